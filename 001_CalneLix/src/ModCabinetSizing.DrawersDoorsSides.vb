' Generates cut geometry for a cabinet's back, drawer, door, toe kick, nailer and side parts,
' writing outlines, pocket holes, hinge cups, notches and dados through the DXF writer, and builds
' drawer-box cabinets. Each routine reads part sizes from cb.Parts, keyed by part name, and its
' settings from cb.FetureList, keyed by feature name; X and Y are in-plane sizes and negative Z is
' cut depth. Outline layers are named from the shared CutLayer prefix plus the part thickness.
' Feature routines usually return early unless the feature's Cut or Add flag is set, and some
' first hand control to a script.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Module ModCabinetSizing
	''' <summary>
	''' Layer prefix shared by every outline writer below; each appends its part thickness with "."
	''' turned into "_", so 0.75 becomes CutLayer &amp; "0_75" and parts of different thickness go
	''' to different layers.
	''' </summary>
	Private CutLayer As String
    ''' <summary>
    ''' Draws pocket holes along the back's two X edges: topBottom 0 does the edge near X = Back.X,
    ''' 1 the edge at X = 0, and 2 both. Each edge gets one hole CornerInset from each end plus an
    ''' evenly spaced, centred row between them. Every hole is a two-point polyline from Length in
    ''' from the hole end at Z 0 down to the point Inset from the edge at Z -0.375.
    ''' </summary>
    Private Sub PocketHolesBackTopBottom(ByVal cb As clsCabinet, ByVal topBottom As Integer)
        Dim PocketHole As New PocketHolesBack
        Dim DXFPoint As New XYZ
        Dim DXFPointList As New List(Of XYZ)
        Dim intNumberHoles As Integer
        Dim dblLeft As Double
        Dim dblFirstLast As Double
        Dim CornorI As Integer
        Dim x As Integer
        CornorI = 0
        ' When the feature uses a script it runs first; the built-in holes are drawn only if
        ' useDefault is also True, and then only when Cut is True.
        PocketHole = cb.FetureList.Item("PocketHolesBack")
        If PocketHole.UseScript = True Then
            Call RunScript(PocketHole.ScriptName, cb, "Back")
            If PocketHole.useDefault = False Then Exit Sub
        End If
        If PocketHole.Cut = False Then Exit Sub
        ' Hole count is the usable length over the spacing, and CType rounds to the nearest
        ' integer rather than truncating. Example: Y 30, CornerInset 2, Space 6 gives 26 / 6 =
        ' 4.33, so 4 holes.
        intNumberHoles = CType(((cb.Parts("Back").Y - (PocketHole.CornerInset * 2)) / PocketHole.Space), Integer)
        dblLeft = (intNumberHoles - 1) * PocketHole.Space
        ' Centres the row: the span between the first and last row holes is (count - 1) * Space,
        ' and the rest is split between both ends. In the example, 3 * 6 = 18, so the first row
        ' hole is at (30 - 18) / 2 = 6 and the others are at 12, 18 and 24.
        dblFirstLast = (cb.Parts("Back").Y - dblLeft) / 2
        ' When the row's first hole would sit within twice CornerInset of the end, the loop below
        ' skips the first and last row holes so they do not crowd the corner holes. Example:
        ' CornerInset 4 gives count 4 and first position 6; 8 > 6, so only 12 and 18 are drawn,
        ' next to corner holes at 26 and 4.
        If PocketHole.CornerInset * 2 > dblFirstLast Then
            CornorI = 1
        End If
        ''''''''   TOP EDGE    *******************
        If topBottom = 2 Or topBottom = 0 Then
            DXFPointList.Clear()
            DXFPoint = New XYZ
            ' Corner hole nearest Y = Back.Y. A new XYZ is made for each point so the two list
            ' entries are separate objects.
            DXFPoint.X = cb.Parts("Back").X - PocketHole.Inset - PocketHole.Length
            DXFPoint.Y = cb.Parts("Back").Y - PocketHole.CornerInset
            DXFPoint.Z = 0
            DXFPointList.Add(DXFPoint)
            DXFPoint = New XYZ
            DXFPoint.X = cb.Parts("Back").X - PocketHole.Inset
            DXFPoint.Y = cb.Parts("Back").Y - PocketHole.CornerInset
            DXFPoint.Z = -0.375
            DXFPointList.Add(DXFPoint)
            Call DXF.WritePolyLine(DXFPointList, PocketHole.LayerName)
            ' Row holes from index CornorI to count - 1 - CornorI; with count 0 or 1 and CornorI 1
            ' the range is empty and only the two corner holes are drawn.
            For x = CornorI To intNumberHoles - 1 - CornorI
                DXFPointList.Clear()
                DXFPoint = New XYZ
                DXFPoint.X = cb.Parts("Back").X - PocketHole.Inset - PocketHole.Length
                DXFPoint.Y = dblFirstLast + (PocketHole.Space * x)
                DXFPoint.Z = 0
                DXFPointList.Add(DXFPoint)
                DXFPoint = New XYZ
                DXFPoint.X = cb.Parts("Back").X - PocketHole.Inset
                DXFPoint.Y = dblFirstLast + (PocketHole.Space * x)
                DXFPoint.Z = -0.375
                DXFPointList.Add(DXFPoint)
                Call DXF.WritePolyLine(DXFPointList, PocketHole.LayerName)
            Next
            ' Closing corner hole, CornerInset from Y = 0.
            DXFPointList.Clear()
            DXFPoint = New XYZ
            DXFPoint.X = cb.Parts("Back").X - PocketHole.Inset - PocketHole.Length
            DXFPoint.Y = PocketHole.CornerInset
            DXFPoint.Z = 0
            DXFPointList.Add(DXFPoint)
            DXFPoint = New XYZ
            DXFPoint.X = cb.Parts("Back").X - PocketHole.Inset
            DXFPoint.Y = PocketHole.CornerInset
            DXFPoint.Z = -0.375
            DXFPointList.Add(DXFPoint)
            Call DXF.WritePolyLine(DXFPointList, PocketHole.LayerName)
        End If
        ''''''''   BOTTOM EDGE    *******************
        If topBottom = 2 Or topBottom = 1 Then
            DXFPointList.Clear()
            DXFPoint = New XYZ
            ' The bottom edge mirrors the top: holes start Inset + Length in from X = 0 and run
            ' toward X = Inset.
            DXFPoint.X = PocketHole.Inset + PocketHole.Length
            DXFPoint.Y = cb.Parts("Back").Y - PocketHole.CornerInset
            DXFPoint.Z = 0
            DXFPointList.Add(DXFPoint)
            DXFPoint = New XYZ
            DXFPoint.X = PocketHole.Inset
            DXFPoint.Y = cb.Parts("Back").Y - PocketHole.CornerInset
            DXFPoint.Z = -0.375
            DXFPointList.Add(DXFPoint)
            Call DXF.WritePolyLine(DXFPointList, PocketHole.LayerName)
            For x = CornorI To intNumberHoles - 1 - CornorI
                DXFPointList.Clear()
                DXFPoint = New XYZ
                DXFPoint.X = PocketHole.Inset + PocketHole.Length
                DXFPoint.Y = dblFirstLast + (PocketHole.Space * x)
                DXFPoint.Z = 0
                DXFPointList.Add(DXFPoint)
                DXFPoint = New XYZ
                DXFPoint.X = PocketHole.Inset
                DXFPoint.Y = dblFirstLast + (PocketHole.Space * x)
                DXFPoint.Z = -0.375
                DXFPointList.Add(DXFPoint)
                Call DXF.WritePolyLine(DXFPointList, PocketHole.LayerName)
            Next
            DXFPointList.Clear()
            DXFPoint = New XYZ
            DXFPoint.X = PocketHole.Inset + PocketHole.Length
            DXFPoint.Y = PocketHole.CornerInset
            DXFPoint.Z = 0
            DXFPointList.Add(DXFPoint)
            DXFPoint = New XYZ
            DXFPoint.X = PocketHole.Inset
            DXFPoint.Y = PocketHole.CornerInset
            DXFPoint.Z = -0.375
            DXFPointList.Add(DXFPoint)
            Call DXF.WritePolyLine(DXFPointList, PocketHole.LayerName)
        End If
    End Sub
    ''' <summary>
    ''' Same pocket-hole scheme as the method above, but along the back's two Y edges, so the count
    ''' and spacing come from Back.X. Both edges are always drawn once the feature is enabled. The
    ''' script is run here too whenever UseScript is set.
    ''' </summary>
    Private Sub PocketHolesBackSides(ByVal cb As clsCabinet)
        Dim PocketHole As New PocketHolesBack
        Dim DXFPoint As New XYZ
        Dim DXFPointList As New List(Of XYZ)
        Dim intNumberHoles As Integer
        Dim dblLeft As Double
        Dim dblFirstLast As Double
        Dim CornorI As Integer
        Dim x As Integer
        CornorI = 0
        PocketHole = cb.FetureList.Item("PocketHolesBack")
        If PocketHole.UseScript = True Then
            Call RunScript(PocketHole.ScriptName, cb, "Back")
            If PocketHole.useDefault = False Then Exit Sub
        End If
        If PocketHole.Cut = False Then Exit Sub
        ' Same rounding and centring as before, measured across X. Example: X 20, CornerInset 2,
        ' Space 5 gives 16 / 5 = 3.2, so 3 holes; span 10, first at 5.
        intNumberHoles = CType(((cb.Parts("Back").X - (PocketHole.CornerInset * 2)) / PocketHole.Space), Integer)
        dblLeft = (intNumberHoles - 1) * PocketHole.Space
        dblFirstLast = (cb.Parts("Back").X - dblLeft) / 2
        If PocketHole.CornerInset * 2 > dblFirstLast Then
            CornorI = 1
        End If
        ''''''''   RIGHT EDGE    *******************
        DXFPointList.Clear()
        DXFPoint = New XYZ
        DXFPoint.X = PocketHole.CornerInset
        DXFPoint.Y = cb.Parts("Back").Y - PocketHole.Inset
        DXFPoint.Z = -0.375
        DXFPointList.Add(DXFPoint)
        DXFPoint = New XYZ
        DXFPoint.X = PocketHole.CornerInset
        DXFPoint.Y = cb.Parts("Back").Y - PocketHole.Inset - PocketHole.Length
        DXFPoint.Z = 0
        DXFPointList.Add(DXFPoint)
        Call DXF.WritePolyLine(DXFPointList, PocketHole.LayerName)
        ' Rows skip their end holes when CornorI is 1, as in the top/bottom method.
        For x = CornorI To intNumberHoles - 1 - CornorI
            DXFPointList.Clear()
            DXFPoint = New XYZ
            DXFPoint.X = dblFirstLast + (PocketHole.Space * x)
            DXFPoint.Y = cb.Parts("Back").Y - PocketHole.Inset
            DXFPoint.Z = -0.375
            DXFPointList.Add(DXFPoint)
            DXFPoint = New XYZ
            DXFPoint.X = dblFirstLast + (PocketHole.Space * x)
            DXFPoint.Y = cb.Parts("Back").Y - PocketHole.Inset - PocketHole.Length
            DXFPoint.Z = 0
            DXFPointList.Add(DXFPoint)
            Call DXF.WritePolyLine(DXFPointList, PocketHole.LayerName)
        Next
        DXFPointList.Clear()
        DXFPoint = New XYZ
        DXFPoint.X = cb.Parts("Back").X - PocketHole.CornerInset
        DXFPoint.Y = cb.Parts("Back").Y - PocketHole.Inset
        DXFPoint.Z = -0.375
        DXFPointList.Add(DXFPoint)
        DXFPoint = New XYZ
        DXFPoint.X = cb.Parts("Back").X - PocketHole.CornerInset
        DXFPoint.Y = cb.Parts("Back").Y - PocketHole.Inset - PocketHole.Length
        DXFPoint.Z = 0
        DXFPointList.Add(DXFPoint)
        Call DXF.WritePolyLine(DXFPointList, PocketHole.LayerName)
        ''''''''   LEFT EDGE    *******************
        DXFPointList.Clear()
        DXFPoint = New XYZ
        DXFPoint.X = PocketHole.CornerInset
        DXFPoint.Y = PocketHole.Inset + PocketHole.Length
        DXFPoint.Z = 0
        DXFPointList.Add(DXFPoint)
        DXFPoint = New XYZ
        DXFPoint.X = PocketHole.CornerInset
        DXFPoint.Y = PocketHole.Inset
        DXFPoint.Z = -0.375
        DXFPointList.Add(DXFPoint)
        Call DXF.WritePolyLine(DXFPointList, PocketHole.LayerName)
        For x = CornorI To intNumberHoles - 1 - CornorI
            DXFPointList.Clear()
            DXFPoint = New XYZ
            DXFPoint.X = dblFirstLast + (PocketHole.Space * x)
            DXFPoint.Y = PocketHole.Inset + PocketHole.Length
            DXFPoint.Z = 0
            DXFPointList.Add(DXFPoint)
            DXFPoint = New XYZ
            DXFPoint.X = dblFirstLast + (PocketHole.Space * x)
            DXFPoint.Y = PocketHole.Inset
            DXFPoint.Z = -0.375
            DXFPointList.Add(DXFPoint)
            Call DXF.WritePolyLine(DXFPointList, PocketHole.LayerName)
        Next
        DXFPointList.Clear()
        DXFPoint = New XYZ
        DXFPoint.X = cb.Parts("Back").X - PocketHole.CornerInset
        DXFPoint.Y = PocketHole.Inset + PocketHole.Length
        DXFPoint.Z = 0
        DXFPointList.Add(DXFPoint)
        DXFPoint = New XYZ
        DXFPoint.X = cb.Parts("Back").X - PocketHole.CornerInset
        DXFPoint.Y = PocketHole.Inset
        DXFPoint.Z = -0.375
        DXFPointList.Add(DXFPoint)
        Call DXF.WritePolyLine(DXFPointList, PocketHole.LayerName)
    End Sub
    ''' <summary>
    ''' Creates one drawer-box clsCabinet per drawer in the cabinet's drawer style and adds it to
    ''' frmMain.DrawerBoxes. The box's Height holds the chosen glide length and its Depth holds the
    ''' box height from the style. Boxes with a zero or negative size are not added.
    ''' </summary>
    Private Sub DrawerBoxs(ByVal cb As clsCabinet)
        Dim X As Integer
        Dim Y As Integer
        Dim cbdb As New clsCabinet
        Dim dblDrawerLength As Double
        Dim dblDrawerBoxLength As Double
        Dim bd As BackDado
        Dim d As Doors
        Dim dd As DrawerBox
        Dim CabinetTypeNo As Integer
        dblDrawerLength = 0
        dblDrawerBoxLength = 0
        bd = cb.FetureList.Item("BackDado")
        d = cb.FetureList.Item("Doors")
        dd = cb.FetureList.Item("DrawerBox")
        If dd.Cut = False Then Exit Sub
        ' Room for the box is the cabinet depth less the back dado width and inset. Example: depth
        ' 24, width 0.25, inset 0.75 leaves 23.
        dblDrawerBoxLength = (cb.Depth - bd.Width) - bd.Inset
        ' Walks the glide list until the first glide longer than the room and keeps the last one
        ' that fit; with glides 18, 21, 24 and room 23 this picks 21. If the first glide is
        ' already too long the length stays 0, and the box is later rejected by the size check.
        For X = 0 To cb.DrawerBrand.lstGlide.Count - 1
            If cb.DrawerBrand.lstGlide.Item(X).Length > dblDrawerBoxLength Then
                Exit For
            Else
                dblDrawerLength = cb.DrawerBrand.lstGlide.Item(X).Length
            End If
        Next
        ' Finds the index of "DrawerBox" in the cabinet type list; if it is absent CabinetTypeNo
        ' stays 0.
        For X = 0 To cb.lstCabinetTypes.Count - 1
            If cb.lstCabinetTypes.Item(X) = "DrawerBox" Then
                CabinetTypeNo = X
                Exit For
            End If
        Next
        For X = 0 To cb.DrawerStyle.DrawerCount - 1
            cbdb = New clsCabinet
            cbdb.CabinetType = CabinetTypeNo
            ' When SingleDrawer is no larger than the cabinet width the opening gets two
            ' side-by-side boxes, each from half the width, and the quantity doubles. Example:
            ' width 36, sides 0.75 each, LessWidth 0.5 gives 18 - 1.5 - 1 = 15.5. Otherwise one
            ' box of 36 - 1.5 - 1 = 33.5 is made.
            If d.SingleDrawer <= cb.Width Then
                cbdb.Width = (cb.Width / 2) - cb.Parts("Left Side").MaterialThickness - cb.Parts("Right Side").MaterialThickness - (dd.LessWidth * 2)
                cbdb.Qty = cb.Qty * 2
            Else
                cbdb.Width = cb.Width - cb.Parts("Left Side").MaterialThickness - cb.Parts("Right Side").MaterialThickness - (dd.LessWidth * 2)
                cbdb.Qty = cb.Qty
            End If
            cbdb.Height = dblDrawerLength
            ' Box height comes from the drawer-type entry for this cabinet's drawer count, at
            ' position X for this drawer.
            cbdb.Depth = cb.DrawerStyle.lstDrawerTypes.Item(cb.DrawerStyle.DrawerCount - 1).lstDrawerType.Item(X).BoxHeight
            ' Features must be loaded before settings are applied, because the loop below indexes
            ' cbdb.FetureList by the parent's feature keys and expects cbdb to hold the same keys.
            Call cbdb.Load_Features()
            Call cbdb.LoadSettings("DrawerBox")
            Dim k As List(Of String)
            k = System.Linq.Enumerable.ToList(cb.FetureList.Keys)
            For Y = 0 To cb.FetureList.Count - 1
                Dim ff As Object
                ff = cbdb.FetureList.Item(k.Item(Y))
                ' Late-bound call on Object, which Option Strict Off allows; each feature reloads
                ' its own "DrawerBox" settings.
                Call ff.getSettings("DrawerBox")
            Next
            cbdb.DrawerStyle = getDrawerStyleControl(cb.DrawerStyle.StyleName)
            ' The new box carries a copy of the style with DrawerCount forced to 1, and its glide
            ' brand is looked up from the style's GlideName. Settings are loaded again afterward,
            ' once the style and brand are in place.
            cbdb.DrawerStyle.DrawerCount = 1
            cbdb.DrawerBrand = getDrawerBrandControl(cb.DrawerStyle.GlideName)
            Call cbdb.LoadSettings("DrawerBox")
            If cbdb.Height > 0 And cbdb.Width > 0 And cbdb.Depth > 0 Then frmMain.DrawerBoxes.Add(cbdb)
        Next
    End Sub
    ''' <summary>
    ''' Drills two holes in the drawer part named "Bottom", HoleInset in from each X end and HoleUp
    ''' below its Y edge. Depth is HoleDepth, written as negative Z. The same point object is filled
    ''' in and written twice.
    ''' </summary>
    Private Sub DrawerBackHole(ByVal cb As clsCabinet)
        Dim DXFPoint As New XYZ
        Dim db As DrawerBox
        db = cb.FetureList.Item("DrawerBox")
        If db.AddNotchHole = False Then Exit Sub
        DXFPoint.X = db.holeInset
        DXFPoint.Y = cb.Parts("Bottom").Y - db.HoleUp
        DXFPoint.Z = 1 * db.HoleDepth * -1
        DXFPoint.Radius = db.HoleDiameter / 2
        Call DXF.WriteCircle(DXFPoint, db.HoleLayerName, "T")
        DXFPoint.X = cb.Parts("Bottom").X - db.holeInset
        DXFPoint.Y = cb.Parts("Bottom").Y - db.HoleUp
        DXFPoint.Z = 1 * db.HoleDepth * -1
        DXFPoint.Radius = db.HoleDiameter / 2
        Call DXF.WriteCircle(DXFPoint, db.HoleLayerName, "T")
    End Sub
    Private Sub DrawerBackNotch(ByVal cb As clsCabinet)
        Dim dblBitAllowance As Double
        Dim DXF1 As New XYZ
        Dim DXF2 As New XYZ
        Dim dr As DrawerBox
        ' The bit allowance is read from global settings on each call; ".125" is the default when
        ' the setting is absent.
        dblBitAllowance = CType(modMyini.XMLReadSetting("GlobalSettings", "BitAllowance", ".125", ""), Double)
        dr = cb.FetureList.Item("DrawerBox")
        ' Two rectangular notches centred NotchInset from each X end of "Bottom", each NotchWidth
        ' wide. They run from bit allowance past the Y edge down to NotchHeight below it, so the
        ' pocket opens off the edge, and their depth is the full material thickness. Example:
        ' NotchInset 3, NotchWidth 1 gives X 2.5 to 3.5 and the mirror X - 3.5 to X - 2.5.
        If dr.AddNotch = False Then Exit Sub

        DXF1.X = dr.NotchInset - (dr.NotchWidth / 2)
        DXF1.Y = cb.Parts("Bottom").Y + dblBitAllowance
        DXF1.Z = 1 * cb.Parts("Bottom").MaterialThickness * -1
        DXF2.X = dr.NotchInset + (dr.NotchWidth / 2)
        DXF2.Y = cb.Parts("Bottom").Y - dr.NotchHeight
        DXF2.Z = 1 * cb.Parts("Bottom").MaterialThickness * -1
        Call DXF.WriteRectangle(DXF1, DXF2, dr.NotchLayer)
        DXF1.X = cb.Parts("Bottom").X - dr.NotchInset - (dr.NotchWidth / 2)
        DXF1.Y = cb.Parts("Bottom").Y + dblBitAllowance
        DXF1.Z = 1 * cb.Parts("Bottom").MaterialThickness * -1
        DXF2.X = cb.Parts("Bottom").X - dr.NotchInset + (dr.NotchWidth / 2)
        DXF2.Y = cb.Parts("Bottom").Y - dr.NotchHeight
        DXF2.Z = 1 * cb.Parts("Bottom").MaterialThickness * -1
        Call DXF.WriteRectangle(DXF1, DXF2, dr.NotchLayer)
    End Sub
    ''' <summary>
    ''' Outlines drawer front DrawerNo as a rectangle from the origin to the size stored in
    ''' cb.DrawerFronts. That collection is keyed by the drawer number as text, so CStr(DrawerNo)
    ''' must match the key it was stored under. Thickness comes from the "Drawer Front" part.
    ''' </summary>
    Private Sub DrawersDXF(ByVal cb As clsCabinet, ByVal DrawerNo As Integer)
        Dim DXFPoint1 As New XYZ
        Dim DXFPoint2 As New XYZ
        DXFPoint1.X = 0
        DXFPoint1.Y = 0
        DXFPoint1.Z = 1 * cb.Parts("Drawer Front").MaterialThickness * -1
        DXFPoint2.X = cb.DrawerFronts.Item(CStr(DrawerNo)).X
        DXFPoint2.Y = cb.DrawerFronts.Item(CStr(DrawerNo)).Y
        DXFPoint2.Z = 1 * cb.Parts("Drawer Front").MaterialThickness * -1
        Dim MT As String
        MT = cb.Parts("Drawer Front").MaterialThickness.ToString.Replace(".", "_")
        Call DXF.WriteRectangle(DXFPoint1, DXFPoint2, CutLayer & MT)
    End Sub
    ''' <summary>
    ''' Outlines the "Doors" part and, when AddHingeCup and Cut are both set, bores two hinge cups.
    ''' One is DownFromTop along X from 0 and the other UpFromBottom back from the far X end. Both
    ''' share one Y, the cup radius plus InsetFormEdge, so each cup's edge sits InsetFormEdge from
    ''' the Y = 0 edge. Example: diameter 1.375 and inset 0.125 give centre Y 0.8125.
    ''' </summary>
    Private Sub DoorsDXF(ByVal cb As clsCabinet)
        Dim DXFPoint1 As New XYZ
        Dim DXFPoint2 As New XYZ
        Dim d As Doors
        d = cb.FetureList.Item("Doors")
        DXFPoint1.X = 0
        DXFPoint1.Y = 0
        DXFPoint1.Z = 1 * cb.Parts("Doors").MaterialThickness * -1
        DXFPoint2.X = cb.Parts("Doors").X
        DXFPoint2.Y = cb.Parts("Doors").Y
        DXFPoint2.Z = 1 * cb.Parts("Doors").MaterialThickness * -1
        Dim MT As String
        MT = cb.Parts("Doors").MaterialThickness.ToString.Replace(".", "_")
        Call DXF.WriteRectangle(DXFPoint1, DXFPoint2, CutLayer & MT)
        If d.AddHingeCup And d.Cut Then
            Dim DXFPoint As New XYZ
            DXFPoint.Radius = d.CupDiameter / 2
            DXFPoint.X = d.DownFromTop
            DXFPoint.Y = d.InsetFormEdge + DXFPoint.Radius
            DXFPoint.Z = 1 * d.CupDepth * -1
            Call DXF.WriteCircle(DXFPoint, d.CupLayerName, "T")
            DXFPoint.Radius = d.CupDiameter / 2
            ' The second cup is measured from the far end, using the outline corner already
            ' computed.
            DXFPoint.X = DXFPoint2.X - d.UpFromBottom
            DXFPoint.Y = d.InsetFormEdge + DXFPoint.Radius
            DXFPoint.Z = 1 * d.CupDepth * -1
            Call DXF.WriteCircle(DXFPoint, d.CupLayerName, "T")
        End If
    End Sub
    ''' <summary>
    ''' Same as DoorsDXF for the second door part "Doors2"; hinge-cup settings still come from the
    ''' single "Doors" feature.
    ''' </summary>
    Private Sub DoorsDXF2(ByVal cb As clsCabinet)
        Dim DXFPoint1 As New XYZ
        Dim DXFPoint2 As New XYZ
        Dim d As Doors
        d = cb.FetureList.Item("Doors")

        DXFPoint1.X = 0
        DXFPoint1.Y = 0
        DXFPoint1.Z = 1 * cb.Parts("Doors2").MaterialThickness * -1
        DXFPoint2.X = cb.Parts("Doors2").X
        DXFPoint2.Y = cb.Parts("Doors2").Y
        DXFPoint2.Z = 1 * cb.Parts("Doors2").MaterialThickness * -1
        Dim MT As String
        MT = cb.Parts("Doors2").MaterialThickness.ToString.Replace(".", "_")
        Call DXF.WriteRectangle(DXFPoint1, DXFPoint2, CutLayer & MT)
        If d.AddHingeCup And d.Cut Then
            Dim DXFPoint As New XYZ
            DXFPoint.Radius = d.CupDiameter / 2
            DXFPoint.X = d.DownFromTop
            DXFPoint.Y = d.InsetFormEdge + DXFPoint.Radius
            DXFPoint.Z = 1 * d.CupDepth * -1
            Call DXF.WriteCircle(DXFPoint, d.CupLayerName, "T")
            DXFPoint.Radius = d.CupDiameter / 2
            DXFPoint.X = DXFPoint2.X - d.UpFromBottom
            DXFPoint.Y = d.InsetFormEdge + DXFPoint.Radius
            DXFPoint.Z = 1 * d.CupDepth * -1
            Call DXF.WriteCircle(DXFPoint, d.CupLayerName, "T")
        End If
    End Sub
    ''' <summary>
    ''' Writes the toe kick as a five-point closed polyline; the last point repeats the origin to
    ''' close the loop. Every point is at full thickness depth.
    ''' </summary>
    Private Sub ToeKickDXF(ByVal cb As clsCabinet)
        Dim DXFPoint As New XYZ
        Dim DXFPointList As New List(Of XYZ)
        DXFPoint = New XYZ
        DXFPoint.X = 0
        DXFPoint.Y = 0
        DXFPoint.Z = -1 * cb.Parts("Toe Kick").MaterialThickness
        DXFPointList.Add(DXFPoint)
        DXFPoint = New XYZ
        DXFPoint.X = cb.Parts("Toe Kick").X
        DXFPoint.Y = 0
        DXFPoint.Z = -1 * cb.Parts("Toe Kick").MaterialThickness
        DXFPointList.Add(DXFPoint)
        DXFPoint = New XYZ
        DXFPoint.X = cb.Parts("Toe Kick").X
        DXFPoint.Y = cb.Parts("Toe Kick").Y
        DXFPoint.Z = -1 * cb.Parts("Toe Kick").MaterialThickness
        DXFPointList.Add(DXFPoint)
        DXFPoint = New XYZ
        DXFPoint.X = 0
        DXFPoint.Y = cb.Parts("Toe Kick").Y
        DXFPoint.Z = -1 * cb.Parts("Toe Kick").MaterialThickness
        DXFPointList.Add(DXFPoint)
        DXFPoint = New XYZ
        DXFPoint.X = 0
        DXFPoint.Y = 0
        DXFPoint.Z = -1 * cb.Parts("Toe Kick").MaterialThickness
        DXFPointList.Add(DXFPoint)
        Dim mt As String
        mt = cb.Parts("Toe Kick").MaterialThickness.ToString.Replace(".", "_")

        Call DXF.WritePolyLine(DXFPointList, (CutLayer & mt))
    End Sub
    ''' <summary>
    ''' Cuts a dado across each X end of the toe kick plate, each DadoDepth wide along X. Each runs
    ''' the full Y length plus bit allowance at both ends, and is skipped when the feature is off.
    ''' </summary>
    Private Sub ToeKickPlateDado(ByVal cb As clsCabinet)
        Dim DXF1 As New XYZ
        Dim DXF2 As New XYZ
        Dim dblBitAllowance As Double
        Dim dblDadoDepth As Double
        Dim tkp As ToeKickplate

        dblBitAllowance = CType(modMyini.XMLReadSetting("GlobalSettings", "BitAllowance", ".125", ""), Double)

        tkp = cb.FetureList.Item("ToeKickplate")
        If tkp.AddDado = False Then Exit Sub

        ' A dado width that reaches the plate thickness would give a depth of zero or less, so
        ' nothing is cut.
        If tkp.DadoWidth >= cb.Parts("Toe Kick").MaterialThickness Then Exit Sub

        ' Z depth is thickness minus DadoWidth, which leaves DadoWidth of material. Example:
        ' thickness 0.75 and DadoWidth 0.25 cut 0.5 deep.
        dblDadoDepth = cb.Parts("Toe Kick").MaterialThickness - tkp.DadoWidth
        DXF1.X = -1 * dblBitAllowance
        DXF1.Y = -1 * dblBitAllowance
        DXF1.Z = -1 * dblDadoDepth
        DXF2.X = tkp.DadoDepth
        DXF2.Y = cb.Parts("Toe Kick").Y + dblBitAllowance
        DXF2.Z = -1 * dblDadoDepth
        Call DXF.WriteRectangle(DXF1, DXF2, tkp.LayerName)
        ' Mirror of the first dado, from bit allowance past X back to X - DadoDepth.
        DXF1.X = cb.Parts("Toe Kick").X + dblBitAllowance
        DXF1.Y = -1 * dblBitAllowance
        DXF1.Z = -1 * dblDadoDepth
        DXF2.X = cb.Parts("Toe Kick").X - tkp.DadoDepth
        DXF2.Y = cb.Parts("Toe Kick").Y + dblBitAllowance
        DXF2.Z = -1 * dblDadoDepth
        Call DXF.WriteRectangle(DXF1, DXF2, tkp.LayerName)
    End Sub
    ''' <summary>
    ''' Cuts one dado on a side panel to receive the toe kick plate. It starts bit allowance before
    ''' X = 0 and runs past the toe kick notch height plus the recessed bottom's BottomDis. Any Side
    ''' other than "Right Side" is treated as the left side.
    ''' </summary>
    Private Sub ToeKickDadoSides(ByVal cb As clsCabinet, ByVal Side As String)
        Dim DXF1 As New XYZ
        Dim DXF2 As New XYZ
        Dim dblBitAllowance As Double
        Dim dblMaterialThickness As Double
        Dim tkp As ToeKickplate
        Dim tkn As ToeKickNotch

        Dim rtb As RecessTopBottom = cb.FetureList.Item("RecessTopBottom")

        dblBitAllowance = CType(modMyini.XMLReadSetting("GlobalSettings", "BitAllowance", ".125", ""), Double)

        tkp = cb.FetureList.Item("ToeKickplate")
        tkn = cb.FetureList("ToeKickNotch")
        If tkp.AddDado = False Then Exit Sub
        ' On the right side the toe kick sits near Y = Y, so the dado starts notch depth plus toe
        ' kick thickness below Y and extends DadoWidth up. The left side mirrors this from Y = 0
        ' and extends down.
        If Side = "Right Side" Then
            dblMaterialThickness = cb.Parts(Side).MaterialThickness - tkp.DadoWidth
            DXF1.X = -1 * dblBitAllowance
            DXF1.Y = cb.Parts(Side).Y - tkn.Depth - cb.Parts("Toe Kick").MaterialThickness
            DXF1.Z = -1 * tkp.DadoDepth
            DXF2.X = tkn.height + dblBitAllowance + rtb.BottomDis
            DXF2.Y = DXF1.Y + tkp.DadoWidth
            DXF2.Z = -1 * tkp.DadoDepth
        Else
            dblMaterialThickness = cb.Parts(Side).MaterialThickness - tkp.DadoWidth
            DXF1.X = -1 * dblBitAllowance
            DXF1.Y = tkn.Depth + cb.Parts("Toe Kick").MaterialThickness
            DXF1.Z = -1 * tkp.DadoDepth
            DXF2.X = tkn.height + dblBitAllowance + rtb.BottomDis
            DXF2.Y = DXF1.Y - tkp.DadoWidth
            DXF2.Z = -1 * tkp.DadoDepth
        End If
        Call DXF.WriteRectangle(DXF1, DXF2, tkp.LayerName)

    End Sub
    ''' <summary>
    ''' Outlines the back nailer as a closed five-point polyline at full thickness. Its script, if
    ''' enabled, runs after the outline is written and cannot suppress it.
    ''' </summary>
    Private Sub BackNailerDXF(ByVal cb As clsCabinet)
        Dim DXFPoint As New XYZ
        Dim DXFPointList As New List(Of XYZ)

        DXFPoint = New XYZ
        DXFPoint.X = 0
        DXFPoint.Y = 0
        DXFPoint.Z = -1 * cb.Parts("Back Nailer").MaterialThickness
        DXFPointList.Add(DXFPoint)

        DXFPoint = New XYZ
        DXFPoint.X = cb.Parts("Back Nailer").X
        DXFPoint.Y = 0
        DXFPoint.Z = -1 * cb.Parts("Back Nailer").MaterialThickness
        DXFPointList.Add(DXFPoint)

        DXFPoint = New XYZ
        DXFPoint.X = cb.Parts("Back Nailer").X
        DXFPoint.Y = cb.Parts("Back Nailer").Y
        DXFPoint.Z = -1 * cb.Parts("Back Nailer").MaterialThickness
        DXFPointList.Add(DXFPoint)

        DXFPoint = New XYZ
        DXFPoint.X = 0
        DXFPoint.Y = cb.Parts("Back Nailer").Y
        DXFPoint.Z = -1 * cb.Parts("Back Nailer").MaterialThickness
        DXFPointList.Add(DXFPoint)

        DXFPoint = New XYZ
        DXFPoint.X = 0
        DXFPoint.Y = 0
        DXFPoint.Z = -1 * cb.Parts("Back Nailer").MaterialThickness
        DXFPointList.Add(DXFPoint)

        Dim mt As String
        mt = cb.Parts("Back Nailer").MaterialThickness.ToString.Replace(".", "_")
        Call DXF.WritePolyLine(DXFPointList, (CutLayer & mt))

        Dim tp As New BackNailer
        tp = cb.FetureList.Item("BackNailer")
        If tp.UseScript = True Then Call RunScript(tp.ScriptName, cb, "BackNailer")
    End Sub
    ''' <summary>
    ''' Outlines the left side. When the toe kick notch is cut, the profile starts at (0, Depth),
    ''' steps to (height, Depth) and (height, 0), then goes round the rest of the panel. This
    ''' removes a height-by-Depth corner at the origin. Otherwise the start is (0, 0) and the
    ''' outline is a plain rectangle.
    ''' </summary>
    Private Sub SideLeftDXF(ByVal cb As clsCabinet)
        Dim DXFPoint As New XYZ
        Dim DXFPointList As New List(Of XYZ)
        Dim tkn As New ToeKickNotch
        tkn = cb.FetureList.Item("ToeKickNotch")
        Dim x As Double = 0
        Dim y As Double = 0
        If tkn.Cut Then

            y = tkn.Depth
            DXFPoint = New XYZ
            DXFPoint.X = x
            DXFPoint.Y = y
            DXFPoint.Z = -1 * cb.Parts("Left Side").MaterialThickness
            DXFPointList.Add(DXFPoint)

            DXFPoint = New XYZ
            DXFPoint.X = tkn.height
            DXFPoint.Y = y
            DXFPoint.Z = -1 * cb.Parts("Left Side").MaterialThickness
            DXFPointList.Add(DXFPoint)

            DXFPoint = New XYZ
            DXFPoint.X = tkn.height
            DXFPoint.Y = 0
            DXFPoint.Z = -1 * cb.Parts("Left Side").MaterialThickness
            DXFPointList.Add(DXFPoint)
        Else
            DXFPoint = New XYZ
            DXFPoint.X = x
            DXFPoint.Y = y
            DXFPoint.Z = -1 * cb.Parts("Left Side").MaterialThickness
            DXFPointList.Add(DXFPoint)
        End If

        DXFPoint = New XYZ
        DXFPoint.X = cb.Parts("Left Side").X
        DXFPoint.Y = 0
        DXFPoint.Z = -1 * cb.Parts("Left Side").MaterialThickness
        DXFPointList.Add(DXFPoint)

        DXFPoint = New XYZ
        DXFPoint.X = cb.Parts("Left Side").X
        DXFPoint.Y = cb.Parts("Left Side").Y
        DXFPoint.Z = -1 * cb.Parts("Left Side").MaterialThickness
        DXFPointList.Add(DXFPoint)

        DXFPoint = New XYZ
        DXFPoint.X = 0
        DXFPoint.Y = cb.Parts("Left Side").Y
        DXFPoint.Z = -1 * cb.Parts("Left Side").MaterialThickness
        DXFPointList.Add(DXFPoint)

        ' Closes the loop by returning to the start point held in x and y, which is (0, Depth) or
        ' (0, 0).
        DXFPoint = New XYZ
        DXFPoint.X = x
        DXFPoint.Y = y
        DXFPoint.Z = -1 * cb.Parts("Left Side").MaterialThickness
        DXFPointList.Add(DXFPoint)
        Dim ss As String
        ss = cb.Parts("Left Side").MaterialThickness.ToString.Replace(".", "_")
        ss = CutLayer & ss
        Call DXF.WritePolyLine(DXFPointList, ss)

        ' The script runs after the outline, with "LeftSide" as the part label.
        If tkn.UseScript = True Then Call RunScript(tkn.ScriptName, cb, "LeftSide")

    End Sub
    ''' <summary>
    ''' Outlines the right side. With the notch cut, the removed corner is at (0, Y) instead of the
    ''' origin: the path goes (X, Y) to (height, Y), (height, Y - Depth), (0, Y - Depth) and back to
    ''' (0, 0). This mirrors the left side.
    ''' </summary>
    Private Sub SideRightDXF(ByVal cb As clsCabinet)
        Dim DXFPoint As New XYZ
        Dim DXFPointList As New List(Of XYZ)
        Dim tkn As New ToeKickNotch
        tkn = cb.FetureList.Item("ToeKickNotch")
        DXFPoint = New XYZ
        DXFPoint.X = 0
        DXFPoint.Y = 0
        DXFPoint.Z = -1 * cb.Parts("Right Side").MaterialThickness
        DXFPointList.Add(DXFPoint)

        DXFPoint = New XYZ
        DXFPoint.X = cb.Parts("Right Side").X
        DXFPoint.Y = 0
        DXFPoint.Z = -1 * cb.Parts("Right Side").MaterialThickness
        DXFPointList.Add(DXFPoint)

        DXFPoint = New XYZ
        DXFPoint.X = cb.Parts("Right Side").X
        DXFPoint.Y = cb.Parts("Right Side").Y
        DXFPoint.Z = -1 * cb.Parts("Right Side").MaterialThickness
        DXFPointList.Add(DXFPoint)
        If tkn.Cut Then

            DXFPoint = New XYZ
            DXFPoint.X = tkn.height
            DXFPoint.Y = cb.Parts("Right Side").Y
            DXFPoint.Z = -1 * cb.Parts("Right Side").MaterialThickness
            DXFPointList.Add(DXFPoint)

            DXFPoint = New XYZ
            DXFPoint.X = tkn.height
            DXFPoint.Y = cb.Parts("Right Side").Y - tkn.Depth
            DXFPoint.Z = -1 * cb.Parts("Right Side").MaterialThickness
            DXFPointList.Add(DXFPoint)

            DXFPoint = New XYZ
            DXFPoint.X = 0
            DXFPoint.Y = cb.Parts("Right Side").Y - tkn.Depth
            DXFPoint.Z = -1 * cb.Parts("Right Side").MaterialThickness
            DXFPointList.Add(DXFPoint)
        Else
            DXFPoint = New XYZ
            DXFPoint.X = 0
            DXFPoint.Y = cb.Parts("Right Side").Y
            DXFPoint.Z = -1 * cb.Parts("Right Side").MaterialThickness
            DXFPointList.Add(DXFPoint)
        End If
        DXFPoint = New XYZ
        DXFPoint.X = 0
        DXFPoint.Y = 0
        DXFPoint.Z = -1 * cb.Parts("Right Side").MaterialThickness
        DXFPointList.Add(DXFPoint)
        Dim mt As String
        mt = cb.Parts("Right Side").MaterialThickness.ToString.Replace(".", "_")

        Call DXF.WritePolyLine(DXFPointList, (CutLayer & mt))
        If tkn.UseScript = True Then Call RunScript(tkn.ScriptName, cb, "RightSide")
    End Sub
    ''' <summary>
    ''' Cuts rabbets along the back's edges to a depth that leaves bd.Width of material. Each strip
    ''' is Depth + Allowance wide and runs bit allowance past the part edges. The strip along Y = 0
    ''' is always cut; the other three depend on the corner feature and constructionType.
    ''' </summary>
    Private Sub BackDadoBacks(ByVal cb As clsCabinet)
        Dim DXF1 As New XYZ
        Dim DXF2 As New XYZ
        Dim dblBitAllowance As Double

        dblBitAllowance = CType(modMyini.XMLReadSetting("GlobalSettings", "BitAllowance", ".125", ""), Double)

        Dim bd As New BackDado
        Dim tkn As New ToeKickNotch
        Dim dblLeft As Double = 0
        Dim dblOver As Double = 0
        bd = cb.FetureList.Item("BackDado")
        ' A script runs first, and useDefault decides whether the built-in rabbets follow.
        If bd.UseScript = True Then
            Call RunScript(bd.ScriptName, cb, "Back")
            If bd.useDefault = False Then Exit Sub
        End If
        If bd.Cut = False Then Exit Sub
        dblOver = bd.Allowance

        ' A Width that reaches the back thickness would mean a depth of zero or less, so no rabbet
        ' is cut.
        If bd.Width >= cb.Parts("Back").MaterialThickness Then Exit Sub
        DXF1.X = -1 * dblBitAllowance
        DXF1.Y = -1 * dblBitAllowance
        DXF1.Z = -1 * (cb.Parts("Back").MaterialThickness - bd.Width)
        DXF2.X = cb.Parts("Back").X + dblBitAllowance
        ' Strip along Y = 0. Example: Depth 0.5 and Allowance 0.0625 make it 0.5625 wide.
        DXF2.Y = bd.Depth + dblOver
        DXF2.Z = -1 * (cb.Parts("Back").MaterialThickness - bd.Width)
        Call DXF.WriteRectangle(DXF1, DXF2, bd.LayerNameBack)

        ' The strip along Y = Back.Y is left off when the "IsCornor" feature's Cut is set; this is
        ' a late-bound lookup on the feature object.
        If cb.FetureList.Item("IsCornor").Cut = False Then
            DXF1.X = -1 * dblBitAllowance
            DXF1.Y = cb.Parts("Back").Y - bd.Depth - dblOver
            DXF1.Z = -1 * (cb.Parts("Back").MaterialThickness - bd.Width)
            DXF2.X = cb.Parts("Back").X + dblBitAllowance
            DXF2.Y = cb.Parts("Back").Y + dblBitAllowance
            DXF2.Z = -1 * (cb.Parts("Back").MaterialThickness - bd.Width)
            Call DXF.WriteRectangle(DXF1, DXF2, bd.LayerNameBack)
        End If
        ' constructionType 1 or 3 adds the strip along X = 0 and 1 or 4 adds the one along X =
        ' Back.X, so type 1 gets both and other values get neither.
        If cb.constructionType = 1 Or cb.constructionType = 3 Then
            DXF1.X = -1 * dblBitAllowance
            DXF1.Y = -1 * dblBitAllowance
            DXF1.Z = -1 * (cb.Parts("Back").MaterialThickness - bd.Width)
            DXF2.X = bd.Depth + dblOver
            DXF2.Y = cb.Parts("Back").Y + dblBitAllowance
            DXF2.Z = -1 * (cb.Parts("Back").MaterialThickness - bd.Width)
            Call DXF.WriteRectangle(DXF1, DXF2, bd.LayerNameBack)
        End If

        If cb.constructionType = 1 Or cb.constructionType = 4 Then
            DXF1.X = cb.Parts("Back").X + dblBitAllowance
            DXF1.Y = -1 * dblBitAllowance
            DXF1.Z = -1 * (cb.Parts("Back").MaterialThickness - bd.Width)
            DXF2.X = cb.Parts("Back").X - bd.Depth - dblOver
            DXF2.Y = cb.Parts("Back").Y + dblBitAllowance
            DXF2.Z = -1 * (cb.Parts("Back").MaterialThickness - bd.Width)
            Call DXF.WriteRectangle(DXF1, DXF2, bd.LayerNameBack)
        End If


    End Sub
End Module
