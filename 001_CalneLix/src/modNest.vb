Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms.DateTimePicker
Imports System.Collections.Generic
Module modNest

    ''' <summary>
    ''' Maps each material type from CSV column 5 to a clsMaterial holding its parts. LoadParts
    ''' rebuilds it.
    ''' </summary>
    Public Material As New Dictionary(Of String, clsMaterial)
    Public SawSheets As New clsSaw_Sheets

    Private SheetNumber As Integer
    ''' <summary>
    ''' Loads a CSV part list. Each line needs at least 9 fields: file, part name, two sizes,
    ''' thickness, material, group, quantity and rotate flag. Columns 10 to 12 are optional. Each
    ''' line expands into Quantity separate parts.
    ''' </summary>
    Public Sub LoadParts(Optional WhatFile As String = "")
        Dim x As Integer, y As Integer
        Dim lData() As String
        Dim sData() As String
        Dim DXFFileInfo() As String
        Dim MatType As String
        Dim Dir As String
        Dim ofile As OpenFileDialog = New OpenFileDialog

        ' A setting of 0 keeps length and width from columns 2 and 3; any other value swaps them.
        Dim GrainDir As Integer = CInt(XMLReadSetting("Nesting", "Grain_Direction", "0"))
        Dim PartInfo As New clsListofParts
        Dim lNo As Integer = 1
        Dim MatName As String = ""

        PartInfo.LoadList()

        If WhatFile = "" Then

            With ofile
                .Filter = "comma separated values (*.csv & *.txt)|*.csv; *.txt"
                .Multiselect = True
                .ShowDialog()

                ' A cancelled dialog leaves FileName empty, so the method exits with Material
                ' untouched. With several files selected, only the first is loaded.
                If Len(.FileName) = 0 Then
                    WhatFile = ""
                    Exit Sub
                End If

                WhatFile = .FileName
            End With

        End If

        Dir = Path.GetDirectoryName(WhatFile)

        ' Material is cleared before reading, so a short line found later exits with earlier
        ' lines' materials and parts still loaded.
        Material.Clear()

        sData = File.ReadAllLines(WhatFile)

        For x = 0 To sData.Length - 1

            ' The split has no quote handling, so a comma inside a field shifts every later
            ' column.
            lData = sData(x).Split(",")

            If lData.Length < 9 Then

                MessageBox.Show("There is an issue with the selected CSV file")
                Exit Sub

            End If

            MatType = lData(5)

            ' Thickness and name come from the first line seen for a material; later lines only
            ' add parts.
            If Material.ContainsKey(MatType) Then
                Dim na As New clsMaterial
                na = Material(MatType)

            Else

                Dim na As New clsMaterial

                na._Thicknes = lData(4)
                na._Name = lData(5)

                Material.Add(MatType, CType(na, clsMaterial))
            End If

            ' Val("3") gives three copies. A quantity of "0" or non-numeric text adds no parts,
            ' but the material is still registered.
            For y = 0 To Val(lData(7)) - 1
                Dim np As New clsParts
                DXFFileInfo = lData(0).Split("_")

                np.File_Name = Dir & "\" & lData(0)
                np.Part_Name = lData(1)
                If GrainDir = 0 Then

                    np.Length = lData(2)
                    np.Width = lData(3)

                Else

                    np.Length = lData(3)
                    np.Width = lData(2)

                End If

                np.Depth = lData(4)
                np.Material_Type = lData(5)
                np.Nest_Group = lData(6)
                np.Quantity = lData(7)
                np.CanRotate = lData(8)
                np.Unit_Number = lData(6)
                ' Each lookup result is tested as a Boolean. A result that tests False falls back
                ' to the default ID "000", edge "00" or justification 1.
                If PartInfo.GetID(np.Part_Name) Then
                    np.PartID = PartInfo.GetID(np.Part_Name)
                Else
                    np.PartID = "000"
                End If
                If PartInfo.GetRefEdge(np.Part_Name) Then
                    np.PartRefEdge = PartInfo.GetRefEdge(np.Part_Name)
                Else
                    np.PartRefEdge = "00"
                End If
                If PartInfo.GetLabelJust(np.Part_Name) Then
                    np.Labeljustify = PartInfo.GetLabelJust(np.Part_Name)
                Else
                    np.Labeljustify = 1
                End If

                ' Count > 10 means column 10 exists. Column 9 is not read here.
                If lData.Count > 10 Then
                    np.Front_Back = lData(10)
                End If
                If lData.Count > 11 Then
                    np.BandedEdge = lData(11)
                End If

                If lData.Count > 12 Then
                    MatName = lData(12)
                End If
                ' Label numbers run on across lines and materials. If the first line has quantity
                ' 2, it gets lbl_1 and lbl_2, and the next line starts at lbl_3.
                np.LabelID = lNo
                np.LabelName = "lbl_" & lNo

                Material(MatType).Parts.Add(np)
                lNo = lNo + 1
                Console.WriteLine(MatType)
            Next
        Next

        SheetNumber = 0
    End Sub
    ''' <summary>
    ''' Returns the clsMaterialTypes recorded for MaterialName in sheets.bin from the last nest. It
    ''' returns an empty new clsMaterialTypes when the file or the name is absent.
    ''' </summary>
    Private Function GetScrap(MaterialName) As clsMaterialTypes
        Dim FileName As String = SettingsFolder & "\sheets.bin"
        ' Open the file containing the sheets that were used
        ' on last nest.

        Dim Muse As New clsMaterialuse
        Dim mt As New clsMaterialTypes
        If File.Exists(FileName) = True Then
            Dim formatter As New BinaryFormatter
            Dim stream As New FileStream(FileName, FileMode.Open)
            Muse = DirectCast(formatter.Deserialize(stream), clsMaterialuse)
            stream.Close()
        End If

        If Muse.MaterialTypes.ContainsKey(MaterialName) Then
            Return Muse.MaterialTypes(MaterialName)
        Else
            Return mt
        End If

    End Function

End Module
