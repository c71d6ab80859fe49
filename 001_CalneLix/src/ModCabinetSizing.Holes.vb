' Emits the drilling and pocket geometry for named cabinet parts as DXF circles and two-point
' polylines. Each routine looks up its feature settings in cb.FetureList by a fixed key and reads
' part sizes from cb.Parts by name. When a feature has UseScript set, RunScript runs first and the
' built-in layout is skipped unless useDefault is True. The built-in layouts share one pattern: a
' hole inset from each end of the part's Y span, an evenly spaced run centred between them, and a
' single centred hole when the two insets would overlap. BackPocketHoles only chooses which
' back-pocket routines to call, and in what order, from the cabinet's construction type.
Imports System.Text.Json
Imports devDept.Eyeshot
Imports devDept.Eyeshot.Entities
Imports devDept.Eyeshot.Translators
Imports devDept.Geometry
Imports CalneLix.clsHomag
Imports System.Net.Http
Imports System.Security.Cryptography

Partial Module ModCabinetSizing

    ''' <summary>
    ''' Drills four cam holes in a shelf part: a front and a back hole near each X end, all at
    ''' cam.CamDepth and on the cam layer. The Y positions come from the shelf-hole insets and are
    ''' shifted by the back dado, so these holes use the same front and back lines as the shelf pin
    ''' holes.
    ''' </summary>
    Private Sub ClosetCamHole(ByVal cb As clsCabinet, ByVal partname As String)
        Dim cam As New ClosetCam
        Dim ShlHoles As New ShelfHoles
        Dim mypt As New XYZ
        Dim d As Double
        Dim bd As New BackDado
        Dim BackOff As Double
        cam = cb.FetureList.Item("ClosetCam")
        ShlHoles = cb.FetureList.Item("ShelfHoles")
        bd = cb.FetureList.Item("BackDado")
        ' A script can replace the default layout (useDefault False) or run in addition to it
        ' (useDefault True).
        If cam.UseScript Then
            RunScript(cam.ScriptName, cb, partname)
            If cam.useDefault = False Then
                Exit Sub
            End If
        End If

        ' Depth is written as a negative Z, measured down from the face.
        d = -1.0 * cam.CamDepth
        BackOff = 0
        ' When a back dado is cut, the back row is pulled forward by the dado's inset plus its
        ' width. The back edge of the shelf is then measured from the dado, not from the part
        ' edge.
        If bd.Cut Then
            BackOff = bd.Inset + bd.Width
        End If

        ' Fixed shelves reverse the shift. With part Y 24, InsetBack 2, dado inset 0.5 and width
        ' 0.75, BackOff is 1.25, so a normal shelf puts its back hole at 24 - 2 - 1.25 = 20.75. A
        ' fixed shelf puts it at 24 - 2 + 1.25 = 23.25.
        If partname = "Fixed Shelves" Then
            BackOff = -1.0 * BackOff
        End If

        If cam.Cut Then
            ' First column, at cam.Inset from the X = 0 end. It gets a back hole here and a front
            ' hole at ShlHoles.InsetFront below.
            mypt.X = cam.Inset
            mypt.Y = cb.Parts.Item(partname).Y - ShlHoles.InsetBack - BackOff
            mypt.Z = d
            mypt.Radius = cam.Diameter / 2.0
            DXF.WriteCircle(mypt, cam.LayerName, "T")

            mypt.X = cam.Inset
            mypt.Y = ShlHoles.InsetFront
            mypt.Z = d
            mypt.Radius = cam.Diameter / 2.0
            DXF.WriteCircle(mypt, cam.LayerName, "T")

            ' Second column, mirrored to cam.Inset from the far X end, with the same back and
            ' front Y values as the first column.
            mypt.X = cb.Parts.Item(partname).X - cam.Inset
            mypt.Y = cb.Parts.Item(partname).Y - ShlHoles.InsetBack - BackOff
            mypt.Z = d
            mypt.Radius = cam.Diameter / 2.0
            DXF.WriteCircle(mypt, cam.LayerName, "T")

            mypt.X = cb.Parts.Item(partname).X - cam.Inset
            mypt.Y = ShlHoles.InsetFront
            mypt.Z = d
            mypt.Radius = cam.Diameter / 2.0
            DXF.WriteCircle(mypt, cam.LayerName, "T")
        End If
    End Sub

    ''' <summary>
    ''' Drills the matching pin holes in a side panel. There is one column at cam.PegInset from the
    ''' far X end and two holes per side, one on the front line and one on the back line. The holes
    ''' use the ShelfHoles diameter and layer, but they are drilled at cam.CamDepth and only when
    ''' cam.Cut is set. Unlike ClosetCamHole, BackOff is never negated here.
    ''' </summary>
    Private Sub ClosetCamHoleSides(ByVal cb As clsCabinet, ByVal partname As String)
        Dim cam As New ClosetCam
        Dim ShlHoles As New ShelfHoles
        Dim mypt As New XYZ
        Dim d As Double
        Dim bd As New BackDado
        Dim BackOff As Double
        cam = cb.FetureList.Item("ClosetCam")
        ShlHoles = cb.FetureList.Item("ShelfHoles")
        bd = cb.FetureList.Item("BackDado")
        If cam.UseScript Then
            RunScript(cam.ScriptName, cb, partname)
            If cam.useDefault = False Then
                Exit Sub
            End If
        End If

        d = -1.0 * cam.CamDepth
        BackOff = 0
        If bd.Cut Then
            BackOff = bd.Inset + bd.Width
        End If

        If cam.Cut Then
            ' On the left side the back hole sits at the high-Y end and the front hole at
            ' InsetFront. The other side is mirrored, so the Y of each hole lines up when the
            ' panels face each other.
            If partname = "Left Side" Then
                mypt.X = cb.Parts.Item(partname).X - cam.PegInset
                mypt.Y = cb.Parts.Item(partname).Y - ShlHoles.InsetBack - BackOff
                mypt.Z = d
                mypt.Radius = ShlHoles.Diameter / 2.0
                DXF.WriteCircle(mypt, ShlHoles.LayerName, "T")

                mypt.X = cb.Parts.Item(partname).X - cam.PegInset
                mypt.Y = ShlHoles.InsetFront
                mypt.Z = d
                mypt.Radius = ShlHoles.Diameter / 2.0
                DXF.WriteCircle(mypt, ShlHoles.LayerName, "T")
            Else
                ' For any part other than "Left Side", the front hole is measured from the high-Y
                ' end (part Y - InsetFront). The back hole sits at InsetBack + BackOff from Y = 0.
                mypt.X = cb.Parts.Item(partname).X - cam.PegInset
                mypt.Y = cb.Parts.Item(partname).Y - ShlHoles.InsetFront
                mypt.Z = d
                mypt.Radius = ShlHoles.Diameter / 2.0
                DXF.WriteCircle(mypt, ShlHoles.LayerName, "T")

                mypt.X = cb.Parts.Item(partname).X - cam.PegInset
                mypt.Y = ShlHoles.InsetBack + BackOff
                mypt.Z = d
                mypt.Radius = ShlHoles.Diameter / 2.0
                DXF.WriteCircle(mypt, ShlHoles.LayerName, "T")
            End If
        End If
    End Sub


    ''' <summary>
    ''' Drills cam holes in two columns: one at EdgeInset from X = 0 and one at EdgeInset in from
    ''' the Bottom part's X length. In each column, Y holds the front and back holes and a centred
    ''' run between them. The spacing count is always worked out from the "Right Side" depth, so
    ''' tops and bottoms line up with the side panels' peg rows.
    ''' </summary>
    Private Sub CamHolesTops(ByVal cb As clsCabinet, ByVal partname As String)
        Dim Cam As New CamConector
        Dim strch As New TopStrecher
        Dim i As Integer
        Dim off As Double = 0
        Dim pt As New XYZ
        Dim StCount As Integer
        Dim s As Double
        Dim StOF As Double
        Dim j As Integer
        Dim bOff As Integer = 0
        ' This initial depth comes from a freshly constructed CamConector. It is recomputed after
        ' the feature lookup, and only that second value is used for drilling.
        Dim d As Double = -1.0 * Cam.CamHoleDepth

        Cam = cb.FetureList.Item("CamConector")
        If Cam.UseScript Then
            RunScript(Cam.ScriptName, cb, partname)
            If Cam.useDefault = False Then
                Exit Sub
            End If
        End If
        d = -1.0 * Cam.CamHoleDepth

        If Cam.Cut = False Then Exit Sub
        strch = cb.FetureList.Item("TopStrecher")

        ' Assigning the Double quotient to an Integer rounds it to the nearest whole number, with
        ' halves going to the even one. With Right Side Y 23.25, FrontBackInst 2 and Spacing 5,
        ' (23.25 - 4) / 5 = 3.85 becomes 4 holes in the middle run.
        StCount = (cb.Parts.Item("Right Side").Y - CDbl(Cam.FrontBackInst * 2)) / CDbl(Cam.Spacing)
        ' A top that has a stretcher gets no middle run. StCount 0 makes both loops run zero
        ' times, and StOF becomes -Spacing, which only feeds the unused starting value of s.
        If partname = "Top" And strch.Cut = True Then
            StCount = 0
        End If
        ' StOF is the span from the first to the last middle hole, and s puts that span in the
        ' middle of the depth. In the example, StOF = 3 * 5 = 15 and s = (23.25 - 15) / 2 = 4.125,
        ' giving holes at 4.125, 9.125, 14.125 and 19.125.
        StOF = ((StCount) - 1) * Cam.Spacing
        s = (cb.Parts.Item("Right Side").Y - StOF) / 2

        ' If the front and back insets would cross, the column is a single hole at half the Right
        ' Side depth.
        If Cam.FrontBackInst * 2 > cb.Parts.Item("Right Side").Y Then
            pt.X = Cam.EdgeInset + off
            pt.Y = CDbl(cb.Parts.Item("Right Side").Y) / 2.0
            pt.Z = d
            pt.Radius = Cam.CamHoleDiameter / 2.0
            DXF.WriteCircle(pt, Cam.LayerName, "T")
        Else
            pt.X = Cam.EdgeInset + off
            pt.Y = Cam.FrontBackInst
            pt.Z = d
            pt.Radius = Cam.CamHoleDiameter / 2.0
            DXF.WriteCircle(pt, Cam.LayerName, "T")
            ' The middle run is drawn only when the spacing is less than the Right Side depth.
            ' Inside the loop, pt.X keeps the value from the front hole, so every hole stays in
            ' the same column.
            If Cam.Spacing < cb.Parts.Item("Right Side").Y Then
                For j = 0 To StCount - 1
                    pt.Y = s
                    pt.Z = d
                    pt.Radius = Cam.CamHoleDiameter / 2.0
                    DXF.WriteCircle(pt, Cam.LayerName, "T")
                    s += Cam.Spacing
                Next
            End If
            ' The back hole is measured from the named part's own Y, while the middle run was laid
            ' out on the Right Side depth.
            pt.Y = cb.Parts.Item(partname).Y - Cam.FrontBackInst
            pt.Z = d
            pt.Radius = Cam.CamHoleDiameter / 2.0
            DXF.WriteCircle(pt, Cam.LayerName, "T")
        End If

        off = 0
        ' The second column centres its run on the named part's depth but keeps StOF and StCount
        ' from the Right Side. If the two depths differ, the run shifts by half the difference.
        s = (cb.Parts.Item(partname).Y - StOF) / 2

        If Cam.FrontBackInst * 2 > cb.Parts.Item(partname).Y Then
            ' X is measured from the Bottom part's X length, even when partname is "Top".
            pt.X = cb.Parts.Item("Bottom").X - Cam.EdgeInset + off
            pt.Y = cb.Parts.Item(partname).Y / 2.0
            pt.Z = d
            pt.Radius = Cam.CamHoleDiameter / 2.0
            DXF.WriteCircle(pt, Cam.LayerName, "T")
        Else
            pt.X = cb.Parts.Item("Bottom").X - Cam.EdgeInset + off
            pt.Y = Cam.FrontBackInst
            pt.Z = d
            pt.Radius = Cam.CamHoleDiameter / 2.0
            DXF.WriteCircle(pt, Cam.LayerName, "T")
            If Cam.Spacing < cb.Parts.Item("Right Side").Y Then
                For j = 0 To StCount - 1
                    pt.Y = s
                    pt.Z = d
                    pt.Radius = Cam.CamHoleDiameter / 2.0
                    DXF.WriteCircle(pt, Cam.LayerName, "T")
                    s += Cam.Spacing
                Next
            End If
            pt.Y = cb.Parts.Item(partname).Y - Cam.FrontBackInst
            pt.Z = d
            pt.Radius = Cam.CamHoleDiameter / 2.0
            DXF.WriteCircle(pt, Cam.LayerName, "T")
        End If

    End Sub

    ''' <summary>
    ''' Drills the side-panel peg holes that receive the cams from CamHolesTops. The first column,
    ''' near X = 0, is raised by the toe-kick height when a toe kick is cut. The second column, near
    ''' the far X end, follows the same front, run and back pattern when there is no top stretcher.
    ''' When there is a top stretcher, it instead gets pairs of holes inside each stretcher's width,
    ''' plus optional holes for a drawer stretcher.
    ''' </summary>
    Private Sub CamHolesSides(ByVal cb As clsCabinet, ByVal partname As String)
        Dim Cam As New CamConector
        Dim ToeKick As New ToeKickNotch
        Dim Top As New TopStrecher
        Dim DrawerHoles As New DrawerHoles
        Dim TKOFF As Double = 0
        Dim pt As New XYZ
        Dim yDIS As Double
        Dim s As Double
        Dim i As Integer
        Dim j As Integer
        Dim StOF As Double
        Dim StCount As Integer
        Dim off As Integer = 0
        Dim d As Double = -1.0 * Cam.CamHoleDepth

        Top = cb.FetureList.Item("TopStrecher")
        ToeKick = cb.FetureList("ToeKickNotch")
        DrawerHoles = cb.FetureList("DrawerHoles")
        Cam = cb.FetureList.Item("CamConector")
        d = -1.0 * Cam.CamHoleDepth

        If Cam.UseScript Then
            RunScript(Cam.ScriptName, cb, partname)
            If Cam.useDefault = False Then
                Exit Sub
            End If
        End If

        ' TKOFF moves only the first column. It is reset to 0 before the second column is drawn.
        If ToeKick.Cut Then
            TKOFF = ToeKick.height
        End If
        ' The depth used for drilling is PegHoleDepth. The two CamHoleDepth assignments above are
        ' overwritten before any hole is written.
        d = -1.0 * Cam.PegHoleDepth

        If Cam.Cut = False Then Exit Sub
        ' The count and centring use this part's own depth, but the guard on the middle run below
        ' still compares against the Right Side depth.
        StCount = (cb.Parts.Item(partname).Y - CDbl(Cam.FrontBackInst * 2)) / CDbl(Cam.Spacing)
        StOF = ((StCount) - 1) * Cam.Spacing
        s = (cb.Parts.Item(partname).Y - StOF) / 2

        ' A part too shallow for two inset holes gets one peg hole at half its depth, in the first
        ' column.
        If Cam.FrontBackInst * 2 > cb.Parts.Item(partname).Y Then
            pt.X = CDbl(Cam.PegHoleInset) + TKOFF
            pt.Y = cb.Parts.Item(partname).Y / 2.0
            pt.Z = d
            pt.Radius = Cam.PegHoleDiameter / 2.0
            DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")
        Else
            pt.X = CDbl(Cam.PegHoleInset) + TKOFF
            pt.Y = Cam.FrontBackInst
            pt.Z = d
            pt.Radius = Cam.PegHoleDiameter / 2.0
            DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")
            If Cam.Spacing < cb.Parts.Item("Right Side").Y Then
                For j = 0 To StCount - 1
                    pt.Y = s
                    pt.Z = d
                    pt.Radius = Cam.PegHoleDiameter / 2.0
                    DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")
                    s += Cam.Spacing
                Next
            End If
            pt.Y = cb.Parts.Item(partname).Y - Cam.FrontBackInst
            pt.Z = d
            pt.Radius = Cam.PegHoleDiameter / 2.0
            DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")
        End If

        TKOFF = 0

        s = (cb.Parts.Item(partname).Y - StOF) / 2

        ' Without a top stretcher, the far column repeats the first column's layout at part X -
        ' PegHoleInset.
        If Top.Cut = False Then
            If Cam.FrontBackInst * 2 > cb.Parts.Item(partname).Y Then
                pt.X = cb.Parts.Item(partname).X - CDbl(Cam.PegHoleInset) + TKOFF
                pt.Y = cb.Parts.Item(partname).Y / 2.0
                pt.Z = d
                pt.Radius = Cam.PegHoleDiameter / 2.0
                DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")
            Else
                pt.X = cb.Parts.Item(partname).X - CDbl(Cam.PegHoleInset) + TKOFF
                pt.Y = Cam.FrontBackInst
                pt.Z = d
                pt.Radius = Cam.PegHoleDiameter / 2.0
                DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")

                If Cam.Spacing < cb.Parts.Item("Right Side").Y Then
                    For j = 0 To StCount - 1
                        pt.Y = s
                        pt.Z = d
                        pt.Radius = Cam.PegHoleDiameter / 2.0
                        DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")
                        s += Cam.Spacing
                    Next
                End If
                pt.Y = cb.Parts.Item(partname).Y - Cam.FrontBackInst
                pt.Z = d
                pt.Radius = Cam.PegHoleDiameter / 2.0
                DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")
            End If


        Else
            ' This branch reads drawer index DrawCount - 1, so the drawer style must list at least
            ' one drawer. The front height of the first type in the last drawer entry sets how far
            ' below the top the drawer-stretcher holes go.
            Dim DrawCount As Integer = cb.DrawerStyle.DrawerCount
            Dim DrawFrontHeight As Double = cb.DrawerStyle.lstDrawerTypes(DrawCount - 1).lstDrawerType(0).FrontHeight
            ' Stretcher too narrow for two inset holes: there is one hole centred in the stretcher
            ' width at each end of the side. With Top.Width 4 and part Y 23.25, these are at Y 2
            ' and 21.25.
            If Cam.FrontBackInst * 2 > Top.Width Then
                pt.X = cb.Parts.Item(partname).X - CDbl(Cam.PegHoleInset) + TKOFF
                pt.Y = cb.Parts.Item(partname).Y - Top.Width / 2.0
                pt.Z = d
                pt.Radius = Cam.PegHoleDiameter / 2.0
                DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")
                pt.X = cb.Parts.Item(partname).X - CDbl(Cam.PegHoleInset) + TKOFF
                pt.Y = Top.Width / 2.0
                pt.Z = d
                pt.Radius = Cam.PegHoleDiameter / 2.0
                DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")

                ' When DrawerHoles.Stretcher is 1, one more hole goes DrawFrontHeight further from
                ' the far X end. It is placed only at the high-Y stretcher on "Right Side" and
                ' only at the low-Y stretcher on any other part.
                If DrawerHoles.Cut = True And DrawerHoles.Stretcher = 1 Then
                    pt.X = cb.Parts.Item(partname).X - DrawFrontHeight - CDbl(Cam.PegHoleInset) + TKOFF
                    If partname = "Right Side" Then
                        pt.Y = cb.Parts.Item(partname).Y - Top.Width / 2.0
                    Else
                        pt.Y = Top.Width / 2.0
                    End If
                    pt.Z = d
                    pt.Radius = Cam.PegHoleDiameter / 2.0
                    DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")

                End If
            Else
                ' Wide stretcher: two holes inside each stretcher, each FrontBackInst from that
                ' stretcher's edges. With part Y 23.25, Top.Width 4 and FrontBackInst 1.5, they
                ' land at 1.5, 2.5, 21.75 and 20.75.
                pt.X = cb.Parts.Item(partname).X - CDbl(Cam.PegHoleInset) + TKOFF
                pt.Y = Cam.FrontBackInst
                pt.Z = d
                pt.Radius = Cam.PegHoleDiameter / 2.0
                DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")
                pt.X = cb.Parts.Item(partname).X - CDbl(Cam.PegHoleInset) + TKOFF
                pt.Y = (Top.Width - Cam.FrontBackInst)
                pt.Z = d
                pt.Radius = Cam.PegHoleDiameter / 2.0
                DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")
                pt.X = cb.Parts.Item(partname).X - CDbl(Cam.PegHoleInset) + TKOFF
                pt.Y = cb.Parts.Item(partname).Y - Cam.FrontBackInst
                pt.Z = d
                pt.Radius = Cam.PegHoleDiameter / 2.0
                DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")
                pt.X = cb.Parts.Item(partname).X - CDbl(Cam.PegHoleInset) + TKOFF
                pt.Y = (cb.Parts.Item(partname).Y - Top.Width + Cam.FrontBackInst)
                pt.Z = d
                pt.Radius = Cam.PegHoleDiameter / 2.0
                DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")
                ' The drawer stretcher gets both of its holes, again on one end only, chosen by
                ' the part name in the same way as the single-hole case.
                If DrawerHoles.Cut = True And DrawerHoles.Stretcher = 1 Then
                    pt.X = cb.Parts.Item(partname).X - DrawFrontHeight - CDbl(Cam.PegHoleInset) + TKOFF
                    If partname = "Right Side" Then
                        pt.Y = cb.Parts.Item(partname).Y - Cam.FrontBackInst
                    Else
                        pt.Y = (Cam.FrontBackInst)
                    End If
                    pt.Z = d
                    pt.Radius = Cam.PegHoleDiameter / 2.0
                    DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")
                    pt.X = cb.Parts.Item(partname).X - DrawFrontHeight - CDbl(Cam.PegHoleInset) + TKOFF
                    If partname = "Right Side" Then
                        pt.Y = (cb.Parts.Item(partname).Y - Top.Width + Cam.FrontBackInst)
                    Else
                        pt.Y = Top.Width - Cam.FrontBackInst
                    End If
                    pt.Z = d
                    pt.Radius = Cam.PegHoleDiameter / 2.0
                    DXF.WriteCircle(pt, Cam.LayerNamePeg, "T")
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Drills horizontal pilot holes into the two X-end edges of a top or bottom panel, one set per
    ''' edge. Coordinates are remapped for edge drilling: Z carries the position along the part's X,
    ''' X carries the position along its Y (negated on the left edge), and Y carries the drill
    ''' depth. Each edge gets its own "--Left--" or "--Right--" layer prefix and an "L" or "R" tag.
    ''' </summary>
    Private Sub BottomEdgeholes(ByVal cb As clsCabinet, ByVal partname As String)
        Dim PilotTB As New PilotTopsBottom
        Dim ToeKick As New ToeKickNotch
        Dim Top As New TopStrecher
        Dim DrawerHoles As New DrawerHoles
        Dim RecessTop As New RecessTopBottom
        Dim pt As New XYZ
        Dim yDIS As Double
        Dim s As Double
        Dim i As Integer
        Dim j As Integer
        Dim StOF As Double
        Dim StCount As Integer
        Dim off As Integer = 0
        Dim d As Double = -1.0 * PilotTB.Depth

        Top = cb.FetureList.Item("TopStrecher")
        ToeKick = cb.FetureList("ToeKickNotch")
        DrawerHoles = cb.FetureList("DrawerHoles")
        RecessTop = cb.FetureList("RecessTopBottom")
        PilotTB = cb.FetureList("PilotTopsBottom")


        ' Here the script runs before the UseEdgeHoles and Cut checks, so it runs even when the
        ' default edge holes are turned off.
        If PilotTB.UseScript Then
            RunScript(PilotTB.ScriptName, cb, partname)
            If PilotTB.useDefault = False Then
                Exit Sub
            End If
        End If

        If PilotTB.UseEdgeHoles = False Then Exit Sub
        d = -1.0 * PilotTB.Depth


        If PilotTB.Cut = False Then Exit Sub

        ' The run is laid out on the Bottom part's depth. For example, with Bottom Y 23.25, Inset
        ' 2 and Space 6, (23.25 - 4) / 6 rounds to 3 holes, StOF is 12 and s starts at 5.625.
        StCount = (CDbl(cb.Parts.Item("Bottom").Y) - CDbl(PilotTB.Inset * 2)) / CDbl(PilotTB.Space)
        StOF = ((StCount) - 1) * PilotTB.Space
        s = (cb.Parts.Item("Bottom").Y - StOF) / 2

        ' The overlap test uses the named part's depth, but the single fallback hole is still
        ' centred on the Bottom part's depth.
        If PilotTB.Inset * 2 > cb.Parts.Item(partname).Y Then
            ' On the left edge, Z is -EdgeDepth, measured from X = 0. X is negated, so positions
            ' along Y run the other way for that face.
            pt.Z = -1.0 * PilotTB.EdgeDepth
            pt.X = -1.0 * cb.Parts.Item("Bottom").Y / 2.0
            pt.Y = d
            pt.Radius = PilotTB.Diameter / 2.0
            DXF.WriteCircle(pt, "--Left--" & PilotTB.EdgeLayerName, "L")
            ' On the right edge, Z sits at EdgeDepth in from the Bottom part's X length, and the
            ' along-edge position stays positive.
            pt.Z = CDbl(cb.Parts.Item("Bottom").X) - PilotTB.EdgeDepth
            pt.X = cb.Parts.Item("Bottom").Y / 2.0
            pt.Y = d
            pt.Radius = PilotTB.Diameter / 2.0
            DXF.WriteCircle(pt, "--Right--" & PilotTB.EdgeLayerName, "R")
        Else
            pt.Z = -1.0 * PilotTB.EdgeDepth
            pt.X = -1.0 * PilotTB.Inset
            pt.Y = d
            pt.Radius = PilotTB.Diameter / 2.0
            DXF.WriteCircle(pt, "--Left--" & PilotTB.EdgeLayerName, "L")
            pt.Z = CDbl(cb.Parts.Item("Bottom").X) - PilotTB.EdgeDepth
            pt.X = PilotTB.Inset
            pt.Y = d
            pt.Radius = PilotTB.Diameter / 2.0
            DXF.WriteCircle(pt, "--Right--" & PilotTB.EdgeLayerName, "R")

            ' The middle run has no spacing guard here. Each pass writes the left and right holes
            ' at the same along-edge distance before s advances.
            For j = 0 To StCount - 1
                pt.Z = -1.0 * PilotTB.EdgeDepth
                pt.X = -1.0 * s
                pt.Y = d
                pt.Radius = PilotTB.Diameter / 2.0
                DXF.WriteCircle(pt, "--Left--" & PilotTB.EdgeLayerName, "L")
                pt.Z = CDbl(cb.Parts.Item("Bottom").X) - PilotTB.EdgeDepth
                pt.X = s
                pt.Y = d
                pt.Radius = PilotTB.Diameter / 2.0
                DXF.WriteCircle(pt, "--Right--" & PilotTB.EdgeLayerName, "R")
                s += PilotTB.Space
            Next

            pt.Z = -1.0 * PilotTB.EdgeDepth
            ' The closing hole on each edge sits Inset in from the named part's far Y end.
            pt.X = -1.0 * (cb.Parts.Item(partname).Y - PilotTB.Inset)
            pt.Y = d
            pt.Radius = PilotTB.Diameter / 2.0
            DXF.WriteCircle(pt, "--Left--" & PilotTB.EdgeLayerName, "L")
            pt.Z = CDbl(cb.Parts.Item("Bottom").X) - PilotTB.EdgeDepth
            pt.X = cb.Parts.Item(partname).Y - PilotTB.Inset
            pt.Y = d
            pt.Radius = PilotTB.Diameter / 2.0
            DXF.WriteCircle(pt, "--Right--" & PilotTB.EdgeLayerName, "R")

        End If
    End Sub

    ''' <summary>
    ''' Drills vertical pilot holes through a side panel into the edges of the bottom and top
    ''' panels. Each column sits half the Bottom part's thickness in from its position. The bottom
    ''' column is raised by the recess and toe-kick offsets, and the top column is lowered by the
    ''' recess top distance. The top column either repeats the full run or, with a top stretcher,
    ''' uses the stretcher pairs and optional drawer-stretcher holes, as in CamHolesSides.
    ''' </summary>
    Private Sub PilotHolesTopBottom(ByVal cb As clsCabinet, ByVal partname As String)
        Dim PilotTB As New PilotTopsBottom
        Dim ToeKick As New ToeKickNotch
        Dim Top As New TopStrecher
        Dim DrawerHoles As New DrawerHoles
        Dim RecessTop As New RecessTopBottom
        Dim TKOFF As Double = 0
        Dim RiseOne As Double = 0
        Dim pt As New XYZ
        Dim yDIS As Double
        Dim s As Double
        Dim i As Integer
        Dim j As Integer
        Dim StOF As Double
        Dim StCount As Integer
        Dim off As Integer = 0
        Dim d As Double = -1.0 * PilotTB.Depth

        PilotTB = cb.FetureList.Item("PilotTopsBottom")
        Top = cb.FetureList.Item("TopStrecher")
        ToeKick = cb.FetureList("ToeKickNotch")
        DrawerHoles = cb.FetureList("DrawerHoles")
        RecessTop = cb.FetureList("RecessTopBottom")

        ' Unlike BottomEdgeholes, Cut is checked before the script, so a disabled feature never
        ' runs its script.
        If PilotTB.Cut = False Then
            Exit Sub

        End If
        If PilotTB.UseScript Then
            RunScript(PilotTB.ScriptName, cb, partname)
            If PilotTB.useDefault = False Then
                Exit Sub
            End If
        End If

        ' The bottom column's offset adds the recess bottom distance and the toe-kick height.
        ' RiseOne keeps the recess top distance for the top column.
        If RecessTop.Cut Then
            TKOFF = RecessTop.BottomDis
            RiseOne = RecessTop.TopDis
        End If
        If ToeKick.Cut Then
            TKOFF += ToeKick.height
        End If
        d = -1.0 * PilotTB.Depth
        StCount = (cb.Parts.Item("Bottom").Y - CDbl(PilotTB.Inset * 2)) / CDbl(PilotTB.Space)
        StOF = ((StCount) - 1) * PilotTB.Space
        s = (cb.Parts.Item("Bottom").Y - StOF) / 2


        If PilotTB.Inset * 2 > cb.Parts.Item(partname).Y Then
            ' Example: Bottom thickness 0.75, BottomDis 0.5 and toe-kick height 4 put the bottom
            ' column at X = 0.375 + 0.5 + 4 = 4.875.
            pt.X = cb.Parts.Item("Bottom").MaterialThickness / 2.0 + TKOFF
            pt.Y = CDbl(cb.Parts.Item("Bottom").Y) / 2.0
            pt.Z = d
            pt.Radius = PilotTB.Diameter / 2.0
            DXF.WriteCircle(pt, PilotTB.LayerName, "T")
        Else
            pt.X = cb.Parts.Item("Bottom").MaterialThickness / 2.0 + TKOFF
            pt.Y = PilotTB.Inset
            pt.Z = d
            pt.Radius = PilotTB.Diameter / 2.0
            DXF.WriteCircle(pt, PilotTB.LayerName, "T")

            For j = 0 To StCount - 1
                pt.Y = s
                pt.Z = d
                pt.Radius = PilotTB.Diameter / 2.0
                DXF.WriteCircle(pt, PilotTB.LayerName, "T")
                s += PilotTB.Space
            Next
            pt.Y = cb.Parts.Item(partname).Y - PilotTB.Inset
            pt.Z = d
            pt.Radius = PilotTB.Diameter / 2.0
            DXF.WriteCircle(pt, PilotTB.LayerName, "T")
        End If
        ' From here on, TKOFF holds the top offset and is subtracted, not added. With part X 30
        ' and TopDis 0.25, the top column sits at 30 - 0.375 - 0.25 = 29.375.
        TKOFF = RiseOne



        ' The top column restarts its run from the same centred start on the Bottom part's depth.
        s = (cb.Parts.Item("Bottom").Y - StOF) / 2

        If Top.Cut = False Then
            If PilotTB.Inset * 2 > cb.Parts.Item(partname).Y Then
                ' The top panel is assumed to have the Bottom part's thickness, because the column
                ' is centred using the Bottom part's MaterialThickness.
                pt.X = cb.Parts.Item(partname).X - cb.Parts.Item("Bottom").MaterialThickness / 2.0 - TKOFF
                pt.Y = CDbl(cb.Parts.Item(partname).Y) / 2.0
                pt.Z = d
                pt.Radius = PilotTB.Diameter / 2.0
                DXF.WriteCircle(pt, PilotTB.LayerName, "T")
            Else
                pt.X = cb.Parts.Item(partname).X - cb.Parts.Item("Bottom").MaterialThickness / 2.0 - TKOFF

                pt.Y = PilotTB.Inset
                pt.Z = d
                pt.Radius = PilotTB.Diameter / 2.0
                DXF.WriteCircle(pt, PilotTB.LayerName, "T")

                For j = 0 To StCount - 1
                    pt.Y = s
                    pt.Z = d
                    pt.Radius = PilotTB.Diameter / 2.0
                    DXF.WriteCircle(pt, PilotTB.LayerName, "T")

                    s += PilotTB.Space
                Next
                pt.Y = cb.Parts.Item(partname).Y - PilotTB.Inset
                pt.Z = d
                pt.Radius = PilotTB.Diameter / 2.0
                DXF.WriteCircle(pt, PilotTB.LayerName, "T")

            End If


        Else
            ' As in CamHolesSides, reading index DrawCount - 1 requires at least one drawer in the
            ' style.
            Dim DrawCount As Integer = cb.DrawerStyle.DrawerCount
            Dim DrawFrontHeight As Double = cb.DrawerStyle.lstDrawerTypes(DrawCount - 1).lstDrawerType(0).FrontHeight
            ' The narrow-stretcher test and hole positions match CamHolesSides, with PilotTB.Inset
            ' in place of FrontBackInst.
            If PilotTB.Inset * 2 > Top.Width Then
                pt.X = cb.Parts.Item(partname).X - CDbl(cb.Parts.Item("Bottom").MaterialThickness / 2.0) - TKOFF
                pt.Y = cb.Parts.Item(partname).Y - Top.Width / 2.0
                pt.Z = d
                pt.Radius = PilotTB.Diameter / 2.0
                DXF.WriteCircle(pt, PilotTB.LayerName, "T")
                pt.X = cb.Parts.Item(partname).X - CDbl(cb.Parts.Item("Bottom").MaterialThickness / 2.0) - TKOFF
                pt.Y = Top.Width / 2.0
                pt.Z = d
                pt.Radius = PilotTB.Diameter / 2.0
                DXF.WriteCircle(pt, PilotTB.LayerName, "T")

                If DrawerHoles.Cut = True And DrawerHoles.Stretcher = 1 Then
                    pt.X = cb.Parts.Item(partname).X - DrawFrontHeight - CDbl(cb.Parts.Item("Bottom").MaterialThickness / 2.0) - TKOFF
                    If partname = "Right Side" Then
                        pt.Y = cb.Parts.Item(partname).Y - Top.Width / 2.0
                    Else
                        pt.Y = Top.Width / 2.0
                    End If
                    pt.Z = d
                    pt.Radius = PilotTB.Diameter / 2.0
                    DXF.WriteCircle(pt, PilotTB.LayerName, "T")

                End If
            Else
                ' There are four holes, two per stretcher, each Inset in from that stretcher's
                ' front and back edges.
                pt.X = cb.Parts.Item(partname).X - CDbl(cb.Parts.Item("Bottom").MaterialThickness / 2.0) - TKOFF
                pt.Y = PilotTB.Inset
                pt.Z = d
                pt.Radius = PilotTB.Diameter / 2.0
                DXF.WriteCircle(pt, PilotTB.LayerName, "T")
                pt.X = cb.Parts.Item(partname).X - CDbl(cb.Parts.Item("Bottom").MaterialThickness / 2.0) - TKOFF
                pt.Y = (Top.Width - PilotTB.Inset)
                pt.Z = d
                pt.Radius = PilotTB.Diameter / 2.0
                DXF.WriteCircle(pt, PilotTB.LayerName, "T")

                pt.X = cb.Parts.Item(partname).X - CDbl(cb.Parts.Item("Bottom").MaterialThickness / 2.0) - TKOFF
                pt.Y = cb.Parts.Item(partname).Y - PilotTB.Inset
                pt.Z = d
                pt.Radius = PilotTB.Diameter / 2.0
                DXF.WriteCircle(pt, PilotTB.LayerName, "T")
                pt.X = cb.Parts.Item(partname).X - CDbl(cb.Parts.Item("Bottom").MaterialThickness / 2.0) - TKOFF
                pt.Y = (cb.Parts.Item(partname).Y - Top.Width + PilotTB.Inset)
                pt.Z = d
                pt.Radius = PilotTB.Diameter / 2.0
                DXF.WriteCircle(pt, PilotTB.LayerName, "T")
                ' The drawer-stretcher pair is drawn at one end only: the high-Y end for "Right
                ' Side" and the low-Y end for any other part.
                If DrawerHoles.Cut = True And DrawerHoles.Stretcher = 1 Then
                    pt.X = cb.Parts.Item(partname).X - DrawFrontHeight - CDbl(cb.Parts.Item("Bottom").MaterialThickness / 2.0) - TKOFF
                    If partname = "Right Side" Then
                        pt.Y = cb.Parts.Item(partname).Y - PilotTB.Inset
                    Else
                        pt.Y = (PilotTB.Inset)
                    End If
                    pt.Z = d
                    pt.Radius = PilotTB.Diameter / 2.0
                    DXF.WriteCircle(pt, PilotTB.LayerName, "T")
                    pt.X = cb.Parts.Item(partname).X - DrawFrontHeight - CDbl(cb.Parts.Item("Bottom").MaterialThickness / 2.0) - TKOFF
                    If partname = "Right Side" Then
                        pt.Y = (cb.Parts.Item(partname).Y - Top.Width + PilotTB.Inset)
                    Else
                        pt.Y = Top.Width - PilotTB.Inset
                    End If
                    pt.Z = d
                    pt.Radius = PilotTB.Diameter / 2.0
                    DXF.WriteCircle(pt, PilotTB.LayerName, "T")
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Cuts angled pocket holes along both X ends of a top or bottom panel. Each pocket is a
    ''' two-point polyline that starts just above the surface, Length in from the pocket's inner
    ''' end, and slopes down to 3/8 deep at Inset from the part edge. Each end gets a corner pocket
    ''' at CornerInset from the high-Y end, a centred run, and a corner pocket at CornerInset from Y
    ''' = 0.
    ''' </summary>
    Private Sub PocketHolesTopBottom(ByVal cb As clsCabinet, ByVal partname As String)
        Dim Pockets As New PocketHolesTopsBottom
        Dim pt As New XYZ
        Dim ptlist As New List(Of XYZ)
        Dim cnt As Integer
        Dim yOff As Double
        Dim Spacing As Double
        Dim Diameter As Double
        Dim i As Integer
        Dim j As Integer
        Dim ys As Double
        Dim StCount As Integer
        Dim StOF As Double
        Dim sw, y As Double
        Dim p As Integer = 0
        Pockets = cb.FetureList.Item("PocketHolesTopsBottom")
        If Pockets.UseScript Then
            RunScript(Pockets.ScriptName, cb, partname)
            If Pockets.useDefault = False Then
                Exit Sub
            End If

        End If
        If Pockets.Cut = False Then
            Exit Sub
        End If

        ' As in the hole routines, the count is rounded to an Integer. With part Y 23.25,
        ' CornerInset 2 and Space 6, StCount is 3, StOF is 12 and yOff is 5.625, giving run
        ' pockets at 5.625, 11.625 and 17.625.
        StCount = (cb.Parts.Item(partname).Y - CDbl(Pockets.CornerInset * 2)) / CDbl(Pockets.Space)
        StOF = ((StCount) - 1) * Pockets.Space
        yOff = (cb.Parts.Item(partname).Y - StOF) / 2
        ' If the corner pockets reach past the first run position, p = 1 drops the first and last
        ' run pockets. With CornerInset 3 in the example, 6 > 5.625, so only the pocket at 11.625
        ' is cut.
        If Pockets.CornerInset * 2 > yOff Then


            p = 1

        End If

        ptlist.Clear()
        ' Each vertex gets its own XYZ instance before it is added, and the list is cleared before
        ' each pocket, so every polyline is built from two new vertices.
        pt = New XYZ

        pt.X = CDbl(cb.Parts.Item(partname).X) - Pockets.Inset - Pockets.Length
        pt.Y = CDbl(cb.Parts.Item(partname).Y) - Pockets.CornerInset
        ' The start point is 0.01 above the face, and the end point at Inset is 3/8 below it,
        ' which gives the pocket its slope.
        pt.Z = 0.01
        ptlist.Add(pt)
        pt = New XYZ

        pt.X = CDbl(cb.Parts.Item(partname).X) - Pockets.Inset
        pt.Y = CDbl(cb.Parts.Item(partname).Y) - Pockets.CornerInset
        pt.Z = -3.0 / 8.0
        ptlist.Add(pt)
        DXF.WritePolyLine(ptlist, Pockets.LayerName)
        ' Run pockets on the far X end, from index p to StCount - 1 - p. If StCount - 1 - p is
        ' less than p, the loop writes nothing.
        For j = p To StCount - 1 - p
            ptlist.Clear()
            pt = New XYZ

            pt.X = CDbl(cb.Parts.Item(partname).X) - Pockets.Inset - Pockets.Length
            pt.Y = yOff + Pockets.Space * j
            pt.Z = 0.01
            ptlist.Add(pt)
            pt = New XYZ

            pt.X = CDbl(cb.Parts.Item(partname).X) - Pockets.Inset
            pt.Y = yOff + Pockets.Space * j
            pt.Z = -3.0 / 8.0
            ptlist.Add(pt)
            DXF.WritePolyLine(ptlist, Pockets.LayerName)

        Next

        ptlist.Clear()
        pt = New XYZ

        pt.X = CDbl(cb.Parts.Item(partname).X) - Pockets.Inset - Pockets.Length
        pt.Y = Pockets.CornerInset
        pt.Z = 0.01
        ptlist.Add(pt)
        pt = New XYZ

        pt.X = CDbl(cb.Parts.Item(partname).X) - Pockets.Inset
        pt.Y = Pockets.CornerInset
        pt.Z = -3.0 / 8.0
        ptlist.Add(pt)
        DXF.WritePolyLine(ptlist, Pockets.LayerName)

        ' The near X end mirrors the far end. The polyline starts at Inset + Length and descends
        ' to Inset, so it slopes toward the X = 0 edge.
        ptlist.Clear()
        pt = New XYZ

        pt.X = CDbl(Pockets.Inset) + Pockets.Length
        pt.Y = CDbl(cb.Parts.Item(partname).Y) - Pockets.CornerInset
        pt.Z = 0.01
        ptlist.Add(pt)
        pt = New XYZ

        pt.X = CDbl(Pockets.Inset)
        pt.Y = CDbl(cb.Parts.Item(partname).Y) - Pockets.CornerInset
        pt.Z = -3.0 / 8.0
        ptlist.Add(pt)
        DXF.WritePolyLine(ptlist, Pockets.LayerName)
        For j = p To StCount - 1 - p
            ptlist.Clear()
            pt = New XYZ

            pt.X = CDbl(Pockets.Inset) + Pockets.Length
            pt.Y = yOff + Pockets.Space * j
            pt.Z = 0.01
            ptlist.Add(pt)
            pt = New XYZ

            pt.X = CDbl(Pockets.Inset)
            pt.Y = yOff + Pockets.Space * j
            pt.Z = -3.0 / 8.0
            ptlist.Add(pt)
            DXF.WritePolyLine(ptlist, Pockets.LayerName)

        Next
        ptlist.Clear()
        pt = New XYZ

        pt.X = CDbl(Pockets.Inset) + Pockets.Length
        pt.Y = Pockets.CornerInset
        pt.Z = 0.01
        ptlist.Add(pt)
        pt = New XYZ

        pt.X = CDbl(Pockets.Inset)
        pt.Y = CDbl(Pockets.CornerInset)
        pt.Z = -3.0 / 8.0
        ptlist.Add(pt)
        DXF.WritePolyLine(ptlist, Pockets.LayerName)
    End Sub

    ''' <summary>
    ''' Chooses the back pocket-hole routines for the cabinet's construction type. Nothing is cut if
    ''' PocketHolesBack.Cut is off.
    ''' </summary>
    Private Sub BackPocketHoles(ByVal cb As clsCabinet)
        Dim backPocket As New PocketHolesBack
        Dim bd As New BackDado
        backPocket = cb.FetureList.Item("PocketHolesBack")
        bd = cb.FetureList.Item("BackDado")
        If backPocket.Cut = False Then
            Exit Sub
        End If


        ' Type 0 cuts the sides before the top and bottom. Types 1, 3 and 4 cut the top and bottom
        ' first, then the sides. Any other value cuts nothing.
        Select Case cb.constructionType
            Case 0
                If backPocket.OnSides Then
                    PocketHolesBackSides(cb)
                End If

                If backPocket.OnTopBottom Then
                    PocketHolesBackTopBottom(cb, 2)
                End If
            Case 1

                If backPocket.OnTopBottom Then
                    PocketHolesBackTopBottom(cb, 2)
                End If

                If backPocket.OnSides Then
                    PocketHolesBackSides(cb)
                End If
            ' Construction type 2 never gets top and bottom back pockets, even when OnTopBottom is
            ' set.
            Case 2
                If backPocket.OnSides Then
                    PocketHolesBackSides(cb)
                End If

            Case 3
                If backPocket.OnTopBottom Then
                    PocketHolesBackTopBottom(cb, 2)
                End If

                If backPocket.OnSides Then
                    PocketHolesBackSides(cb)
                End If
            Case 4
                If backPocket.OnTopBottom Then
                    PocketHolesBackTopBottom(cb, 2)
                End If

                If backPocket.OnSides Then
                    PocketHolesBackSides(cb)
                End If
        End Select
    End Sub

End Module
