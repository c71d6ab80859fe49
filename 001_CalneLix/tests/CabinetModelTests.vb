Imports System.IO
Imports Xunit

''' <summary>
''' The cabinet model against a settings folder of its own, seeded from 001_CalneLix/settings as the
''' start script seeds the program's folder.
''' </summary>
Public Class CabinetModelTests
    Implements IDisposable

    Private ReadOnly oldFolder As Object = modMyini.SettingsFolder
    Private ReadOnly oldXml As String = modMyini.xmlFile
    Private ReadOnly oldCab As String = modMyini.xmlCabSettingsFile
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "CalneLixModel" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Dim shipped As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(shipped, "settings", "Drawers"))
            shipped = Path.GetDirectoryName(shipped.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        My.Computer.FileSystem.CopyDirectory(Path.Combine(shipped, "settings"), folder)
        modMyini.SettingsFolder = folder
        modMyini.xmlFile = folder & "\CPP.xml"
        modMyini.xmlCabSettingsFile = folder & "\Cabinets.xml"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        modMyini.SettingsFolder = oldFolder
        modMyini.xmlFile = oldXml
        modMyini.xmlCabSettingsFile = oldCab
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>A cabinet made the way frmMain.Cabinet_Add makes one.</summary>
    Private Function NewCabinet(cabType As String, w As Double, h As Double, d As Double) As clsCabinet
        Dim c As New clsCabinet
        c.CabinetType = c.lstCabinetTypes.IndexOf(cabType)
        c.Width = w : c.Height = h : c.Depth = d : c.Qty = 1
        c.Load_Features()
        c.LoadSettings(cabType)
        For Each f In c.FetureList.Values
            f.getSettings(cabType)
        Next
        c.DrawerStyle = getDrawerStyleControl("Standard")
        c.DrawerStyle.DrawerCount = 1
        c.DrawerBrand = getDrawerBrandControl(c.DrawerStyle.GlideName)
        Return c
    End Function

    <Fact>
    Public Sub CabinetSettingsComeBackThroughLoadSettingsForTheirTypeOnly()
        Dim c As New clsCabinet
        c.Load_Features()
        c.constructionType = 3
        c.MDFDoor = "Shaker"
        c.SavesUB("Wall")
        ' frmMaterial saves a part's material under the part name without spaces.
        c.Parts("Left Side").MaterialThickness = 0.625
        c.Parts("Left Side").MaterialName = "Birch"
        c.Parts("Left Side").SavesUB("Wall", "LeftSide")

        Dim back As New clsCabinet
        back.Load_Features()
        back.LoadSettings("Wall")
        Assert.Equal(3, back.constructionType)
        Assert.Equal("Shaker", back.MDFDoor)
        Assert.Equal("", back.MDFDrawer)
        Assert.Equal(0.625, back.Parts("Left Side").MaterialThickness)
        Assert.Equal("Birch", back.Parts("Left Side").MaterialName)
        Assert.Equal(0.75, back.Parts("Right Side").MaterialThickness)

        Dim other As New clsCabinet
        other.Load_Features()
        other.LoadSettings("Base")
        Assert.Equal(0, other.constructionType)
        Assert.Equal("", other.MDFDoor)
        Assert.Equal(0.75, other.Parts("Left Side").MaterialThickness)
    End Sub

    <Fact>
    Public Sub MakeDXFWritesOnePartOutlinePerFileOfThePartsSize()
        Dim cb = NewCabinet("Base", 30, 34.5, 24)
        Dim bd As BackDado = cb.FetureList("BackDado")
        Dim csv As String = makeDXF(cb, 7)

        Dim rows = csv.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(r) r.Split(","c)).ToList()
        Dim names = rows.Select(Function(r) r(1)).ToList()
        For Each p In {"Top", "Bottom", "Left Side", "Right Side", "Back"}
            Assert.Contains(p, names)
        Next
        For Each r In rows
            Assert.Equal(r(1) & "_7.dxf", r(0))
            Dim outlines = ReadOutlines(folder & "\DXF\" & r(0), "Cut0_75")
            ' One outline per file: the drawing is cleared after each part is written.
            Assert.Single(outlines)
            Assert.Equal(CDbl(r(3)), outlines(0)(0), 6)
            Assert.Equal(CDbl(r(2)), outlines(0)(1), 6)
        Next
        Dim row = Function(p As String) rows.First(Function(r) r(1) = p)
        Assert.Equal({"34.5", "24"}, {row("Left Side")(3), row("Left Side")(2)})
        Assert.Equal("24", row("Top")(2))
        ' The back fits between the sides and into a dado in each.
        Assert.Equal(30 - 2 * 0.75 + 2 * bd.Depth, CDbl(row("Back")(2)), 6)

        ' An Extra_part cabinet is only its part, the cabinet's height long and depth wide; its partition is never sized.
        Dim extra = NewCabinet("Extra_part", 3, 30, 12)
        extra.PartName = "Top" : extra.Qty = 2
        Dim extraRow = CStr(makeDXF(extra, 5)).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Single().Split(","c)
        Assert.Equal({"Top_5.dxf", "Top", "12", "30", "2"}, extraRow.Take(4).Append(extraRow(7)))
    End Sub

    <Fact>
    Public Sub PartsAreSizedForTheConstructionTypeAndTheFeaturesChosen()
        Dim rowsOf = Function(cb As clsCabinet) CStr(makeDXF(cb, 8)).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).
            Select(Function(r) r.Split(","c)).ToDictionary(Function(r) r(1))

        ' Option 5 (backs inset in the sides and top, overlay bottom) sizes the sides as the other options do.
        Dim typeFive = NewCabinet("Base", 30, 34.5, 24)
        typeFive.constructionType = 4
        ' Without a blind dado, so the flip warning does not stop the run.
        CType(typeFive.FetureList("BlindDado"), BlindDado).Cut = False
        Dim side = rowsOf(typeFive)("Left Side")
        Assert.Equal({"24", "34.5"}, {side(2), side(3)})

        ' A partition in dados reaches into the top's and the bottom's dado.
        Dim plain = NewCabinet("Base", 30, 34.5, 24)
        Dim dadoed = NewCabinet("Base", 30, 34.5, 24)
        Dim add As AddPartition = dadoed.FetureList("AddPartition")
        add.AddDados = True
        Assert.Equal(CDbl(rowsOf(plain)("Partition")(3)) + 2 * add.Depth, CDbl(rowsOf(dadoed)("Partition")(3)), 6)

        ' Stretchers too wide for two to fit leave the solid top in the cut list.
        Dim wide = NewCabinet("Base", 30, 34.5, 24)
        Dim stretcher As TopStrecher = wide.FetureList("TopStrecher")
        stretcher.Cut = True : stretcher.FrontBack = True : stretcher.Width = 13
        Dim top = rowsOf(wide)("Top")
        Assert.Equal({"24", "1"}, {top(2), top(7)})
    End Sub

    <Fact>
    Public Sub HolesAndNotchesAreMachinedWhereThePartsFeaturesPutThem()
        ' A corner fixed shelf is X by Y; with a thinner left side its X is the longer, and its inner corner and left
        ' notch are measured from its Y.
        Dim corner = NewCabinet("Base", 36, 34.5, 24)
        corner.FetureList("IsCornor").Cut = True : corner.FetureList("IsCornor").IsCorner = True
        Dim fixedShelf As FixedShelf = corner.FetureList("FixedShelves")
        fixedShelf.Cut = True
        corner.Parts("Left Side").MaterialThickness = 0.5
        Dim blind As BlindDado = corner.FetureList("BlindDado")
        blind.Cut = True
        makeDXF(corner, 9)
        Dim at = Function(x As Double, y As Double) New Predicate(Of Double())(Function(p) Math.Abs(p(0) - x) < 0.000001 And Math.Abs(p(1) - y) < 0.000001)
        ' So is the top's inner corner, notched for the blind dado.
        Dim top = corner.Parts("Top")
        Assert.Contains(ReadPoints(folder & "\DXF\Top_9.dxf", "Cut0_75", "POLYLINE").Single(), at(top.X - corner.Parts("Right Side").Y, top.Y - corner.Parts("Left Side").Y))
        Dim shelf = corner.Parts("Fixed Shelves")
        Dim dado = CType(corner.FetureList("BackDado"), BackDado).Inset + blind.Width
        Dim innerY = shelf.Y - corner.Parts("Left Side").Y + dado
        Dim outline = ReadPoints(folder & "\DXF\Fixed Shelves_9.dxf", "Cut0_75", "POLYLINE").Single()
        Assert.Contains(outline, at(shelf.X - corner.Parts("Right Side").Y + dado, innerY))
        Assert.Contains(outline, at(fixedShelf.DadoDepth, innerY - fixedShelf.DadoDepth))

        ' The top-end pilot holes of a side sit in the middle of the top, which the recess lowers under a stretcher too.
        Dim recessed = NewCabinet("Base", 30, 34.5, 24)
        recessed.FetureList("PilotTopsBottom").Cut = True
        recessed.FetureList("TopStrecher").Cut = True
        Dim recess As RecessTopBottom = recessed.FetureList("RecessTopBottom")
        recess.Cut = True : recess.TopDis = 2
        makeDXF(recessed, 10)
        Dim pilots = ReadPoints(folder & "\DXF\Left Side_10.dxf", "1Pilot", "CIRCLE")
        Assert.Equal(34.5 - 0.75 / 2 - 2, pilots.Max(Function(c) c(0)(0)), 6)

        ' Without a back dado, the back cam holes of a fixed shelf are as far from its back edge as the shelf holes.
        Dim noDado = NewCabinet("Base", 30, 34.5, 24)
        CType(noDado.FetureList("FixedShelves"), FixedShelf).Cut = True
        CType(noDado.FetureList("BackDado"), BackDado).Cut = False
        Dim cam As ClosetCam = noDado.FetureList("ClosetCam")
        cam.Cut = True
        makeDXF(noDado, 11)
        Dim cams = ReadPoints(folder & "\DXF\Fixed Shelves_11.dxf", cam.LayerName, "CIRCLE")
        Assert.Equal(noDado.Parts("Fixed Shelves").Y - CType(noDado.FetureList("ShelfHoles"), ShelfHoles).InsetBack, cams.Max(Function(c) c(0)(1)), 6)

        ' A euro bottom is shallower than the sides; its last left-face edge hole still mirrors the right-face one.
        Dim euro = NewCabinet("Base", 30, 34.5, 24)
        euro.constructionType = 2
        Dim edge As PilotTopsBottom = euro.FetureList("PilotTopsBottom")
        edge.Cut = True : edge.UseEdgeHoles = True
        makeDXF(euro, 12)
        Dim edgeX = Function(face As String) ReadPoints(folder & "\DXF\Bottom_12.dxf", face & edge.EdgeLayerName, "CIRCLE").Select(Function(c) c(0)(0))
        Assert.Equal(edgeX("--Right--").Max(), -edgeX("--Left--").Min(), 6)
    End Sub

    <Fact>
    Public Sub DrawerStyleSavedByDrawerSetupLoadsBack()
        Using f As New frmDrawerSetup
            f.Show()
            ' Add Type works before any style is chosen.
            f.btnAddType.PerformClick()
            ' A name that is not listed makes a new one-drawer style with the chosen brand.
            f.cboStyles.Text = "Shop"
            f.cboBrands.SelectedIndex = f.cboBrands.Items.IndexOf("Standard")
            f.btnSaveToStyle.PerformClick()
            ' The new style is then the one shown, and a second save keeps its edits.
            f.GroupBox3.Controls(2).Text = "5"
            f.btnSaveToStyle.PerformClick()
        End Using
        Using f As New frmDrawerSetup
            f.Show()
            f.cboStyles.SelectedIndex = f.cboStyles.Items.IndexOf("Shop")
            ' Add Type adds the two-drawer layout; its rows are front, hole and box height.
            f.btnAddType.PerformClick()
            f.GroupBox3.Controls(3).Text = "9.5"
            f.btnSaveToStyle.PerformClick()
        End Using

        Dim ds As clsDrawerStyle = getDrawerStyleControl("Shop")
        Assert.Equal("Standard", ds.GlideName)
        Assert.Equal(2, ds.lstDrawerTypes.Count)
        Assert.Equal({6.1875, 5}, {ds.lstDrawerTypes(0).lstDrawerType(0).FrontHeight, ds.lstDrawerTypes(0).lstDrawerType(0).BoxHeight})
        Assert.Equal(2, ds.lstDrawerTypes(1).lstDrawerType.Count)
        Assert.Equal(9.5, ds.lstDrawerTypes(1).lstDrawerType(1).FrontHeight)
        Assert.Equal(4, ds.lstDrawerTypes(1).lstDrawerType(1).BoxHeight)
    End Sub

    <Fact>
    Public Sub DoorStyleSavedByDoorSetupIsCutOnTheDoor()
        Using f As New frmDoorSetup
            f.Show()
            f.cboStyleName.Text = "Shaker"
            f.txtOffsetCount.Text = "1"
            ' One row: top/bottom inset, right/left inset, depth, layer.
            Dim row = f.Panel1.Controls.OfType(Of TextBox).ToList()
            row(0).Text = "2" : row(1).Text = "2.5" : row(2).Text = "0.25" : row(3).Text = "Profile"
            f.btnSave.PerformClick()
        End Using
        ' The style is chosen for the Base type in the cabinet settings and saved there.
        Using s As New frmSettings
            s.Show()
            s.cboCabinetType.SelectedItem = "Base"
            Assert.Equal({"Slab", "Shaker"}, s.cboMDFDoor.Items.Cast(Of String)())
            s.cboMDFDoor.SelectedItem = "Shaker"
            s.btnSave.PerformClick()
        End Using
        Dim cb = NewCabinet("Base", 18, 30, 12)
        cb.FetureList("Doors").Cut = True
        makeDXF(cb, 3)

        Dim door = cb.Parts("Doors")
        Dim profile = ReadOutlines(folder & "\DXF\Doors_3.dxf", "Profile")
        Assert.Single(profile)
        Assert.Equal(door.X - 4, profile(0)(0), 6)
        Assert.Equal(door.Y - 5, profile(0)(1), 6)
    End Sub

    ''' <summary>Width and height of each POLYLINE on a layer.</summary>
    Private Function ReadOutlines(file As String, layer As String) As List(Of Double())
        Return ReadPoints(file, layer, "POLYLINE").Select(Function(pts) {pts.Max(Function(p) p(0)) - pts.Min(Function(p) p(0)), pts.Max(Function(p) p(1)) - pts.Min(Function(p) p(1))}).ToList()
    End Function

    ''' <summary>
    ''' The points of each entity of a kind on a layer, read from the DXF's group code pairs: a POLYLINE's vertices, a
    ''' CIRCLE's centre.
    ''' </summary>
    Private Function ReadPoints(file As String, layer As String, kind As String) As List(Of List(Of Double()))
        Dim l = System.IO.File.ReadAllLines(file)
        Dim found As New List(Of List(Of Double()))
        Dim pts As List(Of Double()) = Nothing
        Dim current As String = "", inVertex As Boolean
        For i = 0 To l.Length - 2 Step 2
            Dim code As String = l(i).Trim(), value As String = l(i + 1)
            If code = "0" Then
                inVertex = value = "VERTEX"
                If Not inVertex Then current = value : pts = Nothing
            ElseIf code = "8" And current = kind And value = layer And pts Is Nothing Then
                pts = New List(Of Double()) : found.Add(pts)
            ElseIf (code = "10" Or code = "20") And pts IsNot Nothing And (inVertex Or kind <> "POLYLINE") Then
                If code = "10" Then pts.Add({Val(value), 0}) Else pts(pts.Count - 1)(1) = Val(value)
            End If
        Next
        Return found
    End Function
End Class
