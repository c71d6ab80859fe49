Imports System.Windows.Forms
Imports System.IO
Imports System.Xml
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Module modMyini
#Region "XML settings files"
    ''' <summary>
    ''' Settings, scripts, drawer files and sheets.bin are all resolved under this shared
    ''' application data folder. It is declared without a type, so it is an Object that becomes a
    ''' string when concatenated.
    ''' </summary>
    Public SettingsFolder = Application.CommonAppDataPath
    Public xmlFile As String = SettingsFolder & "\CPP.xml"
    Public xmlCabSettingsFile As String = SettingsFolder & "\Cabinets.xml"
    ''' <summary>
    ''' Returns the text of the first MainHeading/SettingName element found anywhere in the file,
    ''' falling back to DefaultS. A missing file is first created holding this setting with DefaultS
    ''' as its value.
    ''' </summary>
    Public Function XMLReadSetting(MainHeading As String, SettingName As String, DefaultS As String, Optional sfile As String = "") As String
        Dim xmlDoc As New XmlDocument
        Dim s As String
        ' This is a string comparison that is true for any non-empty sfile; an empty one selects
        ' the main xmlFile.
        If sfile > "" Then
            s = sfile
        Else
            s = xmlFile
        End If


        If Not (File.Exists(s)) Then
            MakeNewFile(MainHeading, SettingName, DefaultS, s)
        End If
        xmlDoc.Load(s)

        Dim node As XmlNodeList = xmlDoc.SelectNodes("//" & MainHeading & "/" & SettingName)
        Try
            ' Indexing an empty XmlNodeList yields Nothing, so having no match and having empty
            ' text both return DefaultS.
            If node(0) Is Nothing Then
                Return DefaultS
            ElseIf node(0).InnerText = "" Then
                Return DefaultS
            Else
                Return node(0).InnerText
            End If
        Catch ex As Exception
            Return DefaultS
        End Try

    End Function

    ''' <summary>
    ''' Sets the value at /ProductName/MainHeading/SettingName, creating the heading or setting when
    ''' absent, then saves the whole file.
    ''' </summary>
    Public Sub XMLWriteSettings(MainHeading As String, _
                                SettingName As String, _
                                SettingValue As String, Optional sfile As String = "")
        Dim filename As String
        If sfile > "" Then
            filename = sfile
        Else
            filename = xmlFile
        End If

        Dim s As IO.FileStream

        Dim xmlDoc As New XmlDocument
        If Not File.Exists(filename) Then MakeNewFile(MainHeading, SettingName, SettingValue, filename)
        xmlDoc.Load(filename)

        'Following code enables us to load the existing values. 
        Dim xn As XmlNode
        Dim productname As String = Application.ProductName
        ' This absolute path only matches when the root element is named after
        ' Application.ProductName, the same root MakeNewFile writes.
        xn = xmlDoc.SelectSingleNode("/" & productname _
            & "/" & MainHeading & "/" & SettingName)

        If xn IsNot Nothing Then
            xn.InnerText = SettingValue
        Else
            Dim elem, root As XmlElement
            Dim Node3 As XmlNode
            Dim iNode As XmlNode

            root = xmlDoc.DocumentElement
            elem = xmlDoc.DocumentElement

            'for whole app
            Node3 = xmlDoc.SelectSingleNode("/" & productname & "/" & MainHeading)
            iNode = xmlDoc.CreateElement(SettingName)

            ' A missing heading is created with the new setting and added as the root's last
            ' child.
            If Node3 Is Nothing Then
                Node3 = xmlDoc.CreateElement(MainHeading)
                iNode = xmlDoc.CreateElement(SettingName)
                iNode.InnerText = SettingValue
                Node3.AppendChild(iNode)
                root.AppendChild(Node3)
            Else
                iNode = xmlDoc.CreateElement(SettingName)
                iNode.InnerText = SettingValue
                Node3.AppendChild(iNode)
                ' Node3 already sits under the root, so AppendChild moves it to the end rather
                ' than duplicating it.
                root.AppendChild(Node3)
            End If
        End If

        xmlDoc.Save(filename)
    End Sub
    ''' <summary>
    ''' Writes a fresh file, replacing any existing one, shaped as ProductName &gt; MainHeading &gt;
    ''' SettingName = SettingValue. The XmlTextWriter is given no encoding, so it writes UTF-8.
    ''' </summary>
    Public Sub MakeNewFile(MainHeading As String, SettingName As String, SettingValue As String, sFile As String)
        Dim writer As XmlTextWriter = Nothing

        writer = New XmlTextWriter(sFile, Nothing)
        writer.Formatting = Formatting.Indented
        writer.WriteStartDocument()

        writer.WriteStartElement(Application.ProductName)

        writer.WriteStartElement(MainHeading)
        writer.WriteElementString(SettingName, SettingValue)
        writer.WriteEndElement()

        writer.WriteEndDocument()
        writer.Flush()
        writer.Close()

        Dim xmlDoc As New XmlDocument
        xmlDoc.PreserveWhitespace = True
    End Sub
#End Region

End Module
