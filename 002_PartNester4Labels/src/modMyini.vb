Imports System.IO
Imports System.Xml
Module modMyini
    ''' <summary>
    ''' Shared by all users of the machine; reading this property creates the folder if it does not
    ''' exist.
    ''' </summary>
    Public SettingsFolder As Object = Application.CommonAppDataPath
    Public xmlFile As String = SettingsFolder & "\PartNesterPrint.xml"

    ''' <summary>
    ''' Returns DefaultS when the setting is absent or empty, or when the lookup throws. A missing
    ''' file is first created holding this setting with its default. Names go into the XPath
    ''' unescaped, and the "//" search takes the first match anywhere in the file.
    ''' </summary>
    Public Function XMLReadSetting(MainHeading As String, SettingName As String, DefaultS As String, Optional sfile As String = "") As String
        Dim returnvalue As String
        Dim xmlDoc As New XmlDocument
        Dim strFileName As String
        ' A non-empty sfile overrides the shared file path.
        If sfile > "" Then
            strFileName = sfile
        Else
            strFileName = xmlFile
        End If

        If Not System.IO.File.Exists(strFileName) Then
            MakeNewFile(MainHeading, SettingName, DefaultS, strFileName)
        End If

        ' Clearly there are easier ways to read a value 
        ' but this was good practice and now your here 
        ' I may as well show you a different way to do it.

        xmlDoc.Load(strFileName)

        ' Instantiate a node object and use the SelectNodes  
        ' method to find text within a specific node within 
        ' the xml file.

        Dim xNode As XmlNodeList = xmlDoc.SelectNodes("//" & MainHeading & "/" & SettingName)

        'check here if the value does not exist
        Try
            'if value exits
            If xNode(0) Is Nothing Then
                returnvalue = DefaultS
            Else
                If xNode(0).InnerText = "" Then
                    returnvalue = DefaultS
                Else
                    returnvalue = xNode(0).InnerText
                End If
            End If
        Catch ex As Exception
            returnvalue = DefaultS
        End Try
        Return returnvalue
    End Function

    ''' <summary>
    ''' Writes under /ProductName/MainHeading/SettingName, the same root that MakeNewFile creates,
    ''' and saves the whole file on every call.
    ''' </summary>
    Public Sub XMLWriteSettings(MainHeading As String, SettingName As String, SettingValue As String, Optional sfile As String = "")
        Dim strFileName As String
        Dim xmlDoc As New XmlDocument
        Dim strroot As String
        Dim headingNode As XmlNode
        Dim settingNode As XmlNode

        If sfile > "" Then
            strFileName = sfile
        Else
            strFileName = xmlFile
        End If


        ' There is a default value for the filename if 
        ' one was not specified when the application is started.

        ' Check to see if file exists. 
        ' If not, create new xml file. 
        If Not File.Exists(strFileName) Then MakeNewFile(MainHeading, SettingName, SettingValue, strFileName)
        xmlDoc.Load(strFileName)


        ' The Application Product Name is the root.
        ' This is assuming nothing ahout the settings file.
        ' To use a different root set a value to strroot.

        strroot = Application.ProductName

        ' Create an XMLNode and select the note.
        ' If the settings file has the setting specified
        ' then change the value, otherwise add it and set
        ' the value.

        settingNode = xmlDoc.SelectSingleNode("/" & strroot & "/" & MainHeading & "/" & SettingName)
        If Not settingNode Is Nothing Then
            ' An existing node's first child, normally its text, takes the new value; a node with
            ' no children gets the value as its InnerText.
            If Not settingNode.ChildNodes(0) Is Nothing Then
                settingNode.ChildNodes(0).InnerText = SettingValue
            Else
                settingNode.InnerText = SettingValue
            End If
        Else
            ' set the value if it exist but are empty otherwise 
            ' create it.

            'Get the document root element  
            Dim xmlRoot As XmlElement = xmlDoc.DocumentElement
            Dim docElement As XmlElement = xmlDoc.DocumentElement
            headingNode = xmlDoc.SelectSingleNode("/" & strroot & "/" & MainHeading)
            settingNode = xmlDoc.CreateElement(SettingName)
            If headingNode Is Nothing Then
                headingNode = xmlDoc.CreateElement(MainHeading)
                settingNode = xmlDoc.CreateElement(SettingName)
                settingNode.InnerText = SettingValue
                headingNode.AppendChild(settingNode)
                xmlRoot.AppendChild(headingNode)
            Else
                settingNode = xmlDoc.CreateElement(SettingName)
                settingNode.InnerText = SettingValue
                headingNode.AppendChild(settingNode)
                ' AppendChild on a node already in the document moves it, so the updated heading
                ' ends up last under the root.
                xmlRoot.AppendChild(headingNode)
            End If
        End If

        ' Save file
        xmlDoc.Save(strFileName)
    End Sub

    ''' <summary>
    ''' Overwrites sFile with the product-name root, one heading and one setting, for example a
    ''' Layout heading holding DPIx set to 300.
    ''' </summary>
    Public Sub MakeNewFile(MainHeading As String, SettingName As String, SettingValue As String, sFile As String)
        Dim strFileName As String
        Dim writer As XmlTextWriter = Nothing
        strFileName = sFile
        ' Create a new instance of an XmlTextWriter
        writer = New XmlTextWriter(strFileName, Nothing)

        ' Sets the indenting format of the text file. 
        writer.Formatting = Formatting.Indented

        ' Create all the XmlNodes in the file. 
        writer.WriteStartDocument()
        'Create the root node from the application name.
        writer.WriteStartElement(Application.ProductName)

        'Create the first node from the heading.
        writer.WriteStartElement(MainHeading)
        'Create a node from the setting.
        writer.WriteElementString(SettingName, SettingValue)

        'Close nodes
        writer.WriteEndElement()
        ' This also closes the root element, which is still open.
        writer.WriteEndDocument()

        ' Clear writer and close out.
        writer.Flush()
        ' Closing releases the file so the Load that follows can open it.
        writer.Close()
        Dim doc1 As New XmlDocument()
        ' Set the PreserveWhitespace property to true.
        doc1.PreserveWhitespace = True
    End Sub
End Module
