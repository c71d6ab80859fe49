Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports devDept
Imports devDept.Eyeshot
Imports devDept.Geometry
Imports LicenseProvider
Imports devDept.Graphics
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Runtime.Serialization.Formatters.Binary
Imports System
Imports CalneLix.ModCabinetSizing
Imports System.Text.Json

Partial Module ModCabinetSizing
	''' <summary>
	''' Shared drawing target for this module. makeDXF_Old writes it to a file after each part's
	''' outline and machining have been drawn into it by the calls just before.
	''' </summary>
	Private DXF As clsDXF
    ''' <summary>
    ''' Cleared at the start of makeDXF_Old and shown once in a message box at its end if anything
    ''' has set it.
    ''' </summary>
    Dim ErrorMessage As String
    ''' <summary>
    ''' Sizes every part of the cabinet, then takes each enabled part in turn. For each one it draws
    ''' the outline and machining, writes the drawing to
    ''' SettingsFolder\DXF\&lt;part&gt;_&lt;Number&gt;.dxf, and appends one CSV row for that file.
    ''' With no As clause, the function returns Object, and the value is the CSV text. The sides are
    ''' always written, so the text has at least two rows.
    ''' </summary>
    Public Function makeDXF_Old(cb As clsCabinet, Number As Integer)
        Dim CSV As String = ""
        Dim partHeader As String = ""
        ErrorMessage = ""
        ' The sizing calls change cb in place and return it, and all of them must finish before
        ' any drawing starts. ShelfSize uses the partition thickness, and DoorSize rebuilds
        ' DrawerFronts, which the drawer-front loop below reads.
        cb = ToeKickSize(cb)
        cb = BackNailerSize(cb)
        cb = TopSize(cb)
        cb = BottomSize(cb)
        cb = SideSize(cb)
        cb = BackSize(cb)
        cb = ShelfSize(cb)
        cb = DoorSize(cb)
        cb = FixedShelfSize(cb)

        If cb.FetureList("CutShelves").Cut Then
            ShelfDXF(cb)
            partHeader = "Shelf"
            DXF.WriteDXF(SettingsFolder & "\DXF\" & partHeader & "_" & Number & ".dxf")
            ' Each row lists the file name, the part name, then Y before X, the thickness twice
            ' (the second followed by the material name), then 2 and the part quantity times the
            ' cabinet quantity. For a 564 by 500 shelf of 18 Maple, with Qty 2, cabinet Qty 3 and
            ' Number 3, the row is "Shelf_3.dxf,Shelf,500,564,18,18 Maple,2,6, 0, 0, F,1".
            CSV = CSV & partHeader & "_" & Number & ".dxf," & partHeader & "," & cb.Parts(partHeader).Y & "," & cb.Parts(partHeader).X & "," & cb.Parts(partHeader).MaterialThickness _
                     & "," & cb.Parts(partHeader).MaterialThickness & " " & cb.Parts(partHeader).MaterialName & ",2," & cb.Parts(partHeader).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(partHeader).EdgeBanding & vbCrLf
        End If


        If cb.FetureList("FixedShelves").Cut Then
            FixedShelfDXF(cb)
            FixedShelfRabit(cb)
            partHeader = "Fixed Shelves"
            DXF.WriteDXF(SettingsFolder & "\DXF\" & partHeader & "_" & Number & ".dxf")
            CSV = CSV & partHeader & "_" & Number & ".dxf," & partHeader & "," & cb.Parts(partHeader).Y & "," & cb.Parts(partHeader).X & "," & cb.Parts(partHeader).MaterialThickness _
                     & "," & cb.Parts(partHeader).MaterialThickness & " " & cb.Parts(partHeader).MaterialName & ",2," & cb.Parts(partHeader).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(partHeader).EdgeBanding & vbCrLf
        End If


        ' The back is drawn unless NoBack is cut. Back2 is only considered inside this branch, so
        ' a cabinet with no back never gets a Back2 file.
        If cb.FetureList("NoBack").Cut = False Then
            BackDXF(cb)
            partHeader = "Back"
            BackDadoBacks(cb)
            BackPocketHoles(cb)

            DXF.WriteDXF(SettingsFolder & "\DXF\" & partHeader & "_" & Number & ".dxf")
            CSV = CSV & partHeader & "_" & Number & ".dxf," & partHeader & "," & cb.Parts(partHeader).Y & "," & cb.Parts(partHeader).X & "," & cb.Parts(partHeader).MaterialThickness _
                     & "," & cb.Parts(partHeader).MaterialThickness & " " & cb.Parts(partHeader).MaterialName & ",2," & cb.Parts(partHeader).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(partHeader).EdgeBanding & vbCrLf
            ' Back2 is written only when its size has a positive X.
            If cb.Parts("Back2").X > 0 Then
                Back2DXF(cb)
                partHeader = "Back2"
                BackDadoBacks2(cb)
                DXF.WriteDXF(SettingsFolder & "\DXF\" & partHeader & "_" & Number & ".dxf")
                CSV = CSV & partHeader & "_" & Number & ".dxf," & partHeader & "," & cb.Parts(partHeader).Y & "," & cb.Parts(partHeader).X & "," _
            & cb.Parts(partHeader).MaterialThickness & "," & cb.Parts(partHeader).MaterialThickness & " " & cb.Parts(partHeader).MaterialName & ",2," & cb.Parts(partHeader).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(partHeader).EdgeBanding & vbCrLf
            End If
        End If

        ' The two sides get the same machining sequence, with the part name telling each routine
        ' which side to work on.
        SideRightDXF(cb)

        ShelfHoles(cb, "Right Side")
        HingeHoles(cb, "Right Side")
        DrawerHoles(cb, "Right Side")
        BlindDadoSides(cb, "Right Side")
        BackDadoSides(cb, "Right Side")

        BlindDadoShelves(cb, "Right Side")
        partHeader = "Right Side"
        DXF.WriteDXF(SettingsFolder & "\DXF\" & partHeader & "_" & Number & ".dxf")
        CSV = CSV & partHeader & "_" & Number & ".dxf," & partHeader & "," & cb.Parts(partHeader).Y & "," & cb.Parts(partHeader).X & "," & cb.Parts(partHeader).MaterialThickness _
                 & "," & cb.Parts(partHeader).MaterialThickness & " " & cb.Parts(partHeader).MaterialName & ",2," & cb.Parts(partHeader).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(partHeader).EdgeBanding & vbCrLf

        SideLeftDXF(cb)

        ShelfHoles(cb, "Left Side")
        HingeHoles(cb, "Left Side")
        DrawerHoles(cb, "Left Side")
        BlindDadoSides(cb, "Left Side")
        BackDadoSides(cb, "Left Side")

        BlindDadoShelves(cb, "Left Side")
        partHeader = "Left Side"
        DXF.WriteDXF(SettingsFolder & "\DXF\" & partHeader & "_" & Number & ".dxf")
        CSV = CSV & partHeader & "_" & Number & ".dxf," & partHeader & "," & cb.Parts(partHeader).Y & "," & cb.Parts(partHeader).X & "," & cb.Parts(partHeader).MaterialThickness _
                 & "," & cb.Parts(partHeader).MaterialThickness & " " & cb.Parts(partHeader).MaterialName & ",2," & cb.Parts(partHeader).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(partHeader).EdgeBanding & vbCrLf

        If cb.FetureList("NoBottom").Cut = False Then

            BottomDXF(cb)
            BlindDadoBottomTop(cb, "Bottom")
            BackDadoBottom(cb)
            PocketHolesTopBottom(cb, "Bottom")
            ' Toe kick holes go only on the bottom, and the top branch below has no such call.
            ToeKickHoles(cb)
            BottomEdgeholes(cb, "Bottom")
            partHeader = "Bottom"
            DXF.WriteDXF(SettingsFolder & "\DXF\" & partHeader & "_" & Number & ".dxf")
            CSV = CSV & partHeader & "_" & Number & ".dxf," & partHeader & "," & cb.Parts(partHeader).Y & "," & cb.Parts(partHeader).X & "," & cb.Parts(partHeader).MaterialThickness _
                 & "," & cb.Parts(partHeader).MaterialThickness & " " & cb.Parts(partHeader).MaterialName & ",2," & cb.Parts(partHeader).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(partHeader).EdgeBanding & vbCrLf


        End If
        If cb.FetureList("NoTop").Cut = False Then
            TopDXF(cb)
            BlindDadoBottomTop(cb, "Top")
            BackDadoTop(cb)
            PocketHolesTopBottom(cb, "Top")
            BottomEdgeholes(cb, "Top")
            partHeader = "Top"
            DXF.WriteDXF(SettingsFolder & "\DXF\" & partHeader & "_" & Number & ".dxf")
            CSV = CSV & partHeader & "_" & Number & ".dxf," & partHeader & "," & cb.Parts(partHeader).Y & "," & cb.Parts(partHeader).X & "," & cb.Parts(partHeader).MaterialThickness _
               & "," & cb.Parts(partHeader).MaterialThickness & " " & cb.Parts(partHeader).MaterialName & ",2," & cb.Parts(partHeader).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(partHeader).EdgeBanding & vbCrLf

        End If

        If cb.FetureList("BackNailer").Cut Then
            BackNailerDXF(cb)
            partHeader = "Back Nailer"
            DXF.WriteDXF(SettingsFolder & "\DXF\" & partHeader & "_" & Number & ".dxf")
            CSV = CSV & partHeader & "_" & Number & ".dxf," & partHeader & "," & cb.Parts(partHeader).Y & "," & cb.Parts(partHeader).X & "," & cb.Parts(partHeader).MaterialThickness _
               & "," & cb.Parts(partHeader).MaterialThickness & " " & cb.Parts(partHeader).MaterialName & ",2," & cb.Parts(partHeader).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(partHeader).EdgeBanding & vbCrLf
        End If

        If cb.FetureList("ToeKickplate").Cut Then
            ToeKickDXF(cb)
            partHeader = "Toe Kick"
            DXF.WriteDXF(SettingsFolder & "\DXF\" & partHeader & "_" & Number & ".dxf")
            CSV = CSV & partHeader & "_" & Number & ".dxf," & partHeader & "," & cb.Parts(partHeader).Y & "," & cb.Parts(partHeader).X & "," & cb.Parts(partHeader).MaterialThickness _
                     & "," & cb.Parts(partHeader).MaterialThickness & " " & cb.Parts(partHeader).MaterialName & ",2," & cb.Parts(partHeader).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(partHeader).EdgeBanding & vbCrLf
        End If

        If cb.FetureList("Doors").Cut Then
            ' DoorSize sets the door size to zero when there is more than one drawer, so this
            ' check skips the door file in that case.
            If cb.Parts("Doors").Y > 0 Then
                DoorsDXF(cb)
                partHeader = "Doors"
                DXF.WriteDXF(SettingsFolder & "\DXF\" & partHeader & "_" & Number & ".dxf")
                CSV = CSV & partHeader & "_" & Number & ".dxf," & partHeader & "," & cb.Parts(partHeader).Y & "," & cb.Parts(partHeader).X & "," & cb.Parts(partHeader).MaterialThickness _
                       & "," & cb.Parts(partHeader).MaterialThickness & " " & cb.Parts(partHeader).MaterialName & ",2," & cb.Parts(partHeader).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(partHeader).EdgeBanding & vbCrLf
            End If
        End If

        ' Each drawer front gets its own file, named <part>_<Number>_<DrawerNo>.dxf. The size and
        ' quantity come from the DrawerFronts entry for that index, and the thickness, material
        ' and banding come from Parts("Drawer Front"). The loop expects an entry for every index
        ' from 0 to DrawerCount - 1.
        If (cb.FetureList("Doors").Cut And cb.DrawerFronts.Count > 0) Then
            For DrawerNo As Integer = 0 To cb.DrawerStyle.DrawerCount - 1
                DrawersDXF(cb, DrawerNo)
                partHeader = "Drawer Front"
                DXF.WriteDXF(SettingsFolder & "\DXF\" & partHeader & "_" & Number & "_" & DrawerNo & ".dxf")
                CSV = CSV & partHeader & "_" & Number & "_" & DrawerNo & ".dxf," & partHeader & "," & cb.DrawerFronts(CStr(DrawerNo)).Y & "," & cb.DrawerFronts(CStr(DrawerNo)).X & "," & cb.Parts(partHeader).MaterialThickness _
                     & "," & cb.Parts(partHeader).MaterialThickness & " " & cb.Parts(partHeader).MaterialName & ",2," & cb.Qty * cb.DrawerFronts(CStr(DrawerNo)).Qty & ", 0, 0, F," & cb.Parts(partHeader).EdgeBanding & vbCrLf
            Next
        End If

        ' Drawer boxes are handled by DrawerBoxs and add no CSV row here.
        If cb.FetureList("DrawerBox").Cut = True Then DrawerBoxs(cb)


        ' Comparing a string as greater than "" is true for any non-empty text.
        If ErrorMessage > "" Then MessageBox.Show(ErrorMessage)
        Return CSV

    End Function


    ''' <summary>
    ''' Drawer fronts with no style, or the Slab style, get no profile. Otherwise each offset in the
    ''' stored style becomes one rectangle, inset by RightLeft along X and TopBottom along Y, at
    ''' depth minus Depth. For a 400 by 150 front with offsets of 50 and 40 and a depth of 6, the
    ''' rectangle runs from (50,40,-6) to (350,110,-6).
    ''' </summary>
    Private Sub DrawersMDF(cb As clsCabinet, DrawerNo As Integer)
        If cb.MDFDrawer = "" Then Exit Sub
        If cb.MDFDrawer = "Slab" Then Exit Sub
        Dim lb As clsDoorStyle
        Dim i As Integer
        Dim SerializableObjects As New BinaryFormatter
        Dim s As FileStream
        Dim strMDF As String
        Dim p1 As New XYZ
        Dim p2 As New XYZ

        strMDF = SettingsFolder & "\Doors\" & cb.MDFDrawer & ".bin"
        ' The FileStream constructor throws if SettingsFolder\Doors\<style>.bin does not exist.
        s = New FileStream(strMDF, FileMode.Open)
        Try
            ' Deserialize returns Object, and assigning it to lb converts it to clsDoorStyle at
            ' run time, so a file holding another type fails here. The Finally block closes the
            ' stream in either case.
            lb = SerializableObjects.Deserialize(s)
        Finally
            s.Close()
        End Try
        For i = 0 To lb.lstDoorOffsets.Count - 1

            p1.X = lb.lstDoorOffsets(i).RightLeft
            p1.Y = lb.lstDoorOffsets(i).TopBottom
            p1.Z = -1 * lb.lstDoorOffsets(i).Depth
            p2.X = cb.DrawerFronts(CStr(DrawerNo)).X - lb.lstDoorOffsets(i).RightLeft
            p2.Y = cb.DrawerFronts(CStr(DrawerNo)).Y - lb.lstDoorOffsets(i).TopBottom
            p2.Z = -1 * lb.lstDoorOffsets(i).Depth

            DXF.WriteRectangle(p1, p2, lb.lstDoorOffsets(i).LayerName)

        Next i
    End Sub
    ''' <summary>
    ''' Works like DrawersMDF, but the axes are swapped. For doors X is the height, so TopBottom is
    ''' taken off X and RightLeft off Y.
    ''' </summary>
    Private Sub DoorsMDF(cb As clsCabinet, partName As String)
        If cb.MDFDoor = "" Then Exit Sub
        If cb.MDFDoor = "Slab" Then Exit Sub
        Dim lb As clsDoorStyle
        Dim i As Integer
        Dim SerializableObjects As New BinaryFormatter
        Dim s As FileStream
        Dim strMDF As String
        Dim p1 As New XYZ
        Dim p2 As New XYZ

        strMDF = SettingsFolder & "\Doors\" & cb.MDFDoor & ".bin"
        s = New FileStream(strMDF, FileMode.Open)
        Try
            lb = SerializableObjects.Deserialize(s)
        Finally
            s.Close()
        End Try
        For i = 0 To lb.lstDoorOffsets.Count - 1
            p1.X = lb.lstDoorOffsets(i).TopBottom
            p1.Y = lb.lstDoorOffsets(i).RightLeft
            p1.Z = -1 * lb.lstDoorOffsets(i).Depth
            p2.X = cb.Parts(partName).X - lb.lstDoorOffsets(i).TopBottom
            p2.Y = cb.Parts(partName).Y - lb.lstDoorOffsets(i).RightLeft
            p2.Z = -1 * lb.lstDoorOffsets(i).Depth

            DXF.WriteRectangle(p1, p2, lb.lstDoorOffsets(i).LayerName)

        Next i
    End Sub
    ''' <summary>
    ''' Places holes on the bottom panel, with Y = 0 at the front and Y = part Y at the back. When a
    ''' script is used, the default holes are added only if useDefault is set, and they also need
    ''' Cut. For a 564 by 540 bottom with SideInset 50, BackInset 60 and FrontInset 70, the holes
    ''' are at (50,480), (514,480), (50,70) and (514,70).
    ''' </summary>
    Private Sub ToeKickHoles(cb As clsCabinet)
        Dim p As New XYZ
        Dim tk As New ToeKickHoles

        tk = cb.FetureList.Item("ToeKickHoles")
        If tk.UseScript Then
            RunScript(tk.ScriptName, cb, "Bottom")
            If tk.useDefault = False Then Exit Sub
        End If
        If tk.Cut = False Then Exit Sub

        p.X = tk.SideInset
        p.Y = cb.Parts("Bottom").Y - tk.BackInset
        p.Z = -1 * tk.Depth
        p.radius = tk.Diameter
        ' The radius field is given tk.Diameter as it stands.
        DXF.WriteCircle(p, tk.LayerName, "T")

        p = New XYZ
        p.X = cb.Parts("Bottom").X - tk.SideInset
        p.Y = cb.Parts("Bottom").Y - tk.BackInset
        p.Z = -1 * tk.Depth
        p.radius = tk.Diameter
        DXF.WriteCircle(p, tk.LayerName, "T")

        p.X = tk.SideInset
        p.Y = tk.FrontInset
        p.Z = -1 * tk.Depth
        p.radius = tk.Diameter
        DXF.WriteCircle(p, tk.LayerName, "T")

        p = New XYZ
        p.X = cb.Parts("Bottom").X - tk.SideInset
        p.Y = tk.FrontInset
        p.Z = -1 * tk.Depth
        p.radius = tk.Diameter
        DXF.WriteCircle(p, tk.LayerName, "T")

        ' The centre pair depends on the cabinet width, not the bottom's width. When cb.Width is
        ' at least CenterHole, they sit at half the bottom's X, in the 564 example at X 282, on
        ' the back and front lines.
        If cb.Width >= tk.CenterHole Then
            p = New XYZ
            p.X = cb.Parts("Bottom").X / 2
            p.Y = cb.Parts("Bottom").Y - tk.BackInset
            p.Z = -1 * tk.Depth
            p.radius = tk.Diameter
            DXF.WriteCircle(p, tk.LayerName, "T")

            p = New XYZ
            p.X = cb.Parts("Bottom").X / 2
            p.Y = tk.FrontInset
            p.Z = -1 * tk.Depth
            p.radius = tk.Diameter
            DXF.WriteCircle(p, tk.LayerName, "T")
        End If
    End Sub


End Module
