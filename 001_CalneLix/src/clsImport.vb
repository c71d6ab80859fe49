Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' XmlSerializer writes these public fields for each record. A record maps a name found in an
''' import file to the cabinet type, drawer type, drawer count and part chosen for it.
''' </summary>
<Serializable()>
Public Class clsImport
    Public realName As String
    Public importName As String
    Public drawerType As String
    Public drawerCount As Integer
    Public PartName As String
    ''' <summary>
    ''' Reads a comma-separated import file row by row. For each row it fills frmMain's selectors
    ''' and text entries and then calls Cabinet_Add. Names with no stored mapping are resolved
    ''' through frmImport, and the updated mapping list is written back at the end. Cancel in that
    ''' dialog returns at once, so nothing from this run is saved.
    ''' </summary>
    Public Sub readFile(ByVal importFile)
        Dim i, j As Integer
        Dim lines() As String
        Dim fields() As String
        Dim headers() As String
        Dim IOfile As String = SettingsFolder & "\ImportTable.bin"
        Dim indexFile As String = SettingsFolder & "\ImportIndex.txt"
        Dim indexLine() As String
        Dim varNames() As String
        Dim nameCount As Integer
        Dim imp As New clsImport
        Dim importRecords As New List(Of clsImport)
        Dim inWord As String = ""
        Dim outWord As String = ""
        ' This local shadows the drawerCount field. PartName below has no local, so it writes the
        ' instance field.
        Dim drawerCount As Integer = 1
        Dim frmImp As frmImport
        Dim newImport As Boolean = False
        ' The mapping table is XML despite its extension. If it cannot be deserialized, the run
        ' starts with an empty list, and the file is rewritten in full at the end.
        If File.Exists(IOfile) Then
            Dim formatter As XmlSerializer = New XmlSerializer(GetType(List(Of clsImport)))
            Dim stream As New FileStream(IOfile, FileMode.Open)
            Try
                importRecords = CType(formatter.Deserialize(stream), List(Of clsImport))
            Catch ex As InvalidOperationException
                importRecords = New List(Of clsImport)
            End Try
            stream.Close()
        End If
        ' The index file's first line lists column numbers. The first is the column holding the
        ' name to look up, and the next four are copied into txtEntry(0) to txtEntry(3). Its
        ' second line is the number of leading lines to skip. For example, "3,0,1,2,4" and "1"
        ' skip one header row and look up column 3.
        indexLine = System.IO.File.ReadAllLines(indexFile)
        varNames = indexLine(0).Split(","c)
        nameCount = CInt(indexLine(1))
        lines = System.IO.File.ReadAllLines(importFile)
        For i = nameCount To lines.Count - 1
            fields = lines(i).Split(","c)
            ' Rows with no comma, such as blank lines, are ignored.
            If fields.Count > 1 Then
                'check to see if already have formatting info for this import file
                'look in list importRecords for real names
                For j = 0 To importRecords.Count - 1
                    If fields(CInt(varNames(0))) = importRecords(j).importName Then
                        inWord = importRecords(j).realName
                        outWord = importRecords(j).drawerType
                        drawerCount = importRecords(j).drawerCount
                        PartName = importRecords(j).PartName
                        ' newImport is True when a stored mapping was found, and it is reset after
                        ' every row.
                        newImport = True
                        Exit For
                    End If
                Next
                If Not newImport Then 'need to get names and save
                    frmImp = New frmImport
                    frmImp.lookingfor = fields(CInt(varNames(0)))
                    Dim ans As DialogResult = frmImp.ShowDialog(frmMain)
                    ' Any result other than OK or Cancel leaves the previous row's values in
                    ' place.
                    If ans = DialogResult.OK Then
                        inWord = frmImp.CabType
                        outWord = frmImp.DrawerType
                        drawerCount = frmImp.DrawerCount
                        PartName = frmImp.PartName
                        imp = New clsImport
                        imp.importName = fields(CInt(varNames(0)))
                        imp.drawerType = outWord
                        imp.drawerCount = drawerCount
                        imp.realName = inWord
                        imp.PartName = PartName
                        importRecords.Add(imp)
                    ElseIf ans = DialogResult.Cancel Then
                        Return
                    End If
                End If
                ' A "Skip This" choice is still stored in the list, so that name is skipped
                ' without asking on later imports.
                If inWord <> "Skip This" Then
                    For j = 0 To frmMain.cboCabinetType.Items.Count - 1
                        If inWord = frmMain.cboCabinetType.Items(j) Then
                            frmMain.cboCabinetType.SelectedIndex = j
                            inWord = ""
                            Exit For
                        End If
                    Next
                    ' Unlike the cabinet loop, these loops keep scanning, so the last matching
                    ' item wins. No match leaves the previous selection.
                    For j = 0 To frmMain.cboStyles.Items.Count - 1
                        If outWord = frmMain.cboStyles.Items(j) Then
                            frmMain.cboStyles.SelectedIndex = j
                        End If
                    Next
                    For j = 0 To frmMain.cboDrawerCount.Items.Count - 1
                        If drawerCount = frmMain.cboDrawerCount.Items(j) Then
                            frmMain.cboDrawerCount.SelectedIndex = j
                        End If
                    Next
                    For j = 0 To frmMain.cboParts.Items.Count - 1
                        If PartName = frmMain.cboParts.Items(j) Then
                            frmMain.cboParts.SelectedIndex = j
                        End If
                    Next
                    frmMain.txtEntry(0).Text = fields(CInt(varNames(1)))
                    frmMain.txtEntry(1).Text = fields(CInt(varNames(2)))
                    frmMain.txtEntry(2).Text = fields(CInt(varNames(3)))
                    frmMain.txtEntry(3).Text = fields(CInt(varNames(4)))
                    frmMain.Cabinet_Add()
                End If
            End If  'import all items in file---if fields.count > 1
            newImport = False
        Next
        ' FileMode.Create truncates, so the file holds exactly the current list, including the
        ' mappings added in this run.
        Dim formatter2 As XmlSerializer = New XmlSerializer(GetType(List(Of clsImport)))
        Dim stream2 As New FileStream(IOfile, FileMode.Create)
        formatter2.Serialize(stream2, importRecords)
        stream2.Close()
    End Sub
End Class
