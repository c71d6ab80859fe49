' Generates DXF cutting geometry for cabinet backs, shelves, fillers, metal drawer parts and blind
' dadoes. Each routine reads a part's X, Y and MaterialThickness from the cabinet's Parts
' collection and the matching feature settings from FetureList. Points are XYZ values whose Z is
' the negative depth below the top face. Outlines go to a layer named CutLayer plus the thickness
' with its decimal point turned to an underscore, while pockets and holes go to the feature's own
' layer. Several routines first hand the part to RunScript when the feature asks for it, and stop
' there unless useDefault is set, and corner cabinets are routed by the IsCornor feature's Cut
' flag to separate corner routines. Of these routines, only MetalBottomDXF calls WriteDXF and
' appends rows to the shared csv text.
Imports devDept.Eyeshot.Translators
Imports devDept.Eyeshot.Entities
Imports devDept.Geometry

Partial Module ModCabinetSizing
    ''' <summary>
    ''' Accumulates one comma-separated line per DXF file written: file name, part name, Y, X,
    ''' thickness, thickness with material name, the cabinet Number, total quantity (part Qty times
    ''' cabinet Qty), then the fixed fields 0, 0, F. Nothing shown here clears it, so rows keep
    ''' adding up across calls.
    ''' </summary>
    Dim csv As String
    ''' <summary>
    ''' Layer Auto Cad Uses to cut all Rect
    ''' </summary>

    Private Sub BlindDadoBottomTopCorner(ByVal cb As clsCabinet, ByVal PartName As String)
        ' Pockets two strips on the face of PartName for a corner cabinet, each BD.Depth wide. One
        ' runs along the X=0 edge and covers the last Left Side depth of the part's Y. The other
        ' runs along the Y=0 edge and covers the last Right Side depth of the part's X.
        Dim p1 As New XYZ
        Dim P2 As New XYZ
        With cb
            ' The bit allowance pushes each strip past the part's outer edges so the bit clears
            ' them; the setting defaults to .125.
            Dim Allowance As Double = XMLReadSetting("GlobalSettings", "BitAllowance", ".125", "")
            Dim BD As BlindDado = .FetureList("BlindDado")
            ' A script can take over the cut; without useDefault the default strips are skipped
            ' entirely.
            If BD.UseScript Then
                RunScript(BD.ScriptName, cb, PartName)
                If BD.useDefault = False Then
                    Exit Sub
                End If
            End If
            If BD.Cut = False Then
                Exit Sub
            End If
            ' Nothing is cut when the part is no thicker than the material meant to remain, since
            ' the pocket depth would be zero or negative.
            If .Parts(PartName).MaterialThickness <= BD.Width Then
                Exit Sub
            End If
            ' Z leaves BD.Width of material under the pocket: thickness 0.75 and width 0.25 give Z
            ' = -0.5. For Y, a part Y of 24, Left Side Y of 23 and allowance 0.125 give a strip
            ' from Y 0.875 to 24.125, with X from -0.125 to BD.Depth.
            p1.X = -1 * Allowance
            p1.Y = .Parts(PartName).Y - .Parts("Left Side").Y - Allowance
            p1.Z = -1 * (.Parts(PartName).MaterialThickness - Math.Abs(BD.Width))
            P2.X = BD.Depth
            P2.Y = .Parts(PartName).Y + Allowance
            P2.Z = -1 * (.Parts(PartName).MaterialThickness - Math.Abs(BD.Width))
            DXF.WriteRectangle(p1, P2, BD.LayerNameBT)
            ' The second strip mirrors the first on the other axis, sized by Right Side's Y and
            ' running past the part's X by the allowance.
            p1.X = .Parts(PartName).X - .Parts("Right Side").Y - Allowance
            p1.Y = -1 * Allowance
            p1.Z = -1 * (.Parts(PartName).MaterialThickness - Math.Abs(BD.Width))
            P2.X = .Parts(PartName).X + Allowance
            P2.Y = BD.Depth
            P2.Z = -1 * (.Parts(PartName).MaterialThickness - Math.Abs(BD.Width))
            DXF.WriteRectangle(p1, P2, BD.LayerNameBT)
        End With
    End Sub

    ''' <summary>
    ''' Traces the Back panel as a closed polyline of five points, the last repeating the first, at
    ''' the full material depth so it cuts through.
    ''' </summary>
    Private Sub BackDXF(ByVal cb As clsCabinet)
        Dim p As New XYZ
        Dim Path As New List(Of XYZ)

        p = New XYZ
        p.X = 0
        p.Y = 0
        p.Z = -1 * cb.Parts("Back").MaterialThickness
        Path.Add(p)

        p = New XYZ
        p.X = cb.Parts("Back").X
        p.Y = 0
        p.Z = -1 * cb.Parts("Back").MaterialThickness
        Path.Add(p)

        p = New XYZ
        p.X = cb.Parts("Back").X
        p.Y = cb.Parts("Back").Y
        p.Z = -1 * cb.Parts("Back").MaterialThickness
        Path.Add(p)

        p = New XYZ
        p.X = 0
        p.Y = cb.Parts("Back").Y
        p.Z = -1 * cb.Parts("Back").MaterialThickness
        Path.Add(p)

        p = New XYZ
        p.X = 0
        p.Y = 0
        p.Z = -1 * cb.Parts("Back").MaterialThickness
        Path.Add(p)

        ' The layer name carries the thickness, so parts of different thickness land on separate
        ' layers; 0.75 gives the suffix 0_75. ToString follows the current culture's decimal
        ' separator.
        Dim MatT As String = cb.Parts("Back").MaterialThickness.ToString.Replace(".", "_")
        DXF.WritePolyLine(Path, CutLayer & MatT)
    End Sub

    ''' <summary>
    ''' Same through-cut closed rectangle as BackDXF, for the part keyed Back2.
    ''' </summary>
    Private Sub Back2DXF(ByVal cb As clsCabinet)
        Dim p As New XYZ
        Dim Path As New List(Of XYZ)

        p = New XYZ
        p.X = 0
        p.Y = 0
        p.Z = -1 * cb.Parts("Back2").MaterialThickness
        Path.Add(p)

        p = New XYZ
        p.X = cb.Parts("Back2").X
        p.Y = 0
        p.Z = -1 * cb.Parts("Back2").MaterialThickness
        Path.Add(p)

        p = New XYZ
        p.X = cb.Parts("Back2").X
        p.Y = cb.Parts("Back2").Y
        p.Z = -1 * cb.Parts("Back2").MaterialThickness
        Path.Add(p)

        p = New XYZ
        p.X = 0
        p.Y = cb.Parts("Back2").Y
        p.Z = -1 * cb.Parts("Back2").MaterialThickness
        Path.Add(p)

        p = New XYZ
        p.X = 0
        p.Y = 0
        p.Z = -1 * cb.Parts("Back2").MaterialThickness
        Path.Add(p)

        Dim MatT As String = cb.Parts("Back2").MaterialThickness.ToString.Replace(".", "_")
        DXF.WritePolyLine(Path, CutLayer & MatT)
    End Sub


    ''' <summary>
    ''' Draws the Metal Bottom blank and its optional holes and writes it as its own DXF file and
    ''' csv row. It then draws, writes and records one Metal Back blank per drawer. Number tags each
    ''' file name and csv row.
    ''' </summary>
    Private Sub MetalBottomDXF(ByVal cb As clsCabinet, ByVal Number As Integer)
        With cb
            Dim I As Integer
            Dim Part As String
            Dim MB As New MetalBox 'metal box feature
            Dim p1 As New XYZ
            Dim P2 As New XYZ
            MB = cb.FetureList("MetalBox")
            p1.X = 0
            p1.Y = 0
            p1.Z = -1 * .Parts("Metal Bottom").MaterialThickness
            P2.X = .Parts("Metal Bottom").X
            P2.Y = .Parts("Metal Bottom").Y
            P2.Z = -1 * .Parts("Metal Bottom").MaterialThickness
            Dim MatT As String = .Parts("Metal Bottom").MaterialThickness.ToString.Replace(".", "_")
            ' The outline is written before the script check, so it stays in the drawing even when
            ' a script ends the routine early. In that case no file is written and no csv row is
            ' added here.
            DXF.WriteRectangle(p1, P2, CutLayer & MatT)

            If MB.UseScript Then
                RunScript(MB.ScriptName, cb, "MetalBottom")
                If MB.useDefault = False Then
                    Exit Sub
                End If
            End If

            ' Four holes, two near each side edge inset by InsetFormEdge, at Y = DistanceFromBack
            ' and DistanceFromBack minus DistanceBetween; values 3 and 2 give rows at Y 3 and 1.
            ' Radius is half of Diameter and depth is MB.Depth.
            If MB.AddHoles Then
                p1.X = MB.InsetFormEdge
                p1.Y = MB.DistanceFromBack
                p1.Z = -1 * (MB.Depth)
                p1.radius = MB.Diameter / 2
                DXF.WriteCircle(p1, MB.LayerName, "T")

                p1.X = MB.InsetFormEdge
                p1.Y = MB.DistanceFromBack - MB.DistanceBetween
                p1.Z = -1 * (MB.Depth)
                p1.radius = MB.Diameter / 2
                DXF.WriteCircle(p1, MB.LayerName, "T")

                p1.X = .Parts("Metal Bottom").X - MB.InsetFormEdge
                p1.Y = MB.DistanceFromBack
                p1.Z = -1 * (MB.Depth)
                p1.radius = MB.Diameter / 2
                DXF.WriteCircle(p1, MB.LayerName, "T")

                p1.X = .Parts("Metal Bottom").X - MB.InsetFormEdge
                p1.Y = MB.DistanceFromBack - MB.DistanceBetween
                p1.Z = -1 * (MB.Depth)
                p1.radius = MB.Diameter / 2
                DXF.WriteCircle(p1, MB.LayerName, "T")
            End If

            Part = "Metal Bottom"
            ' The file goes under the DXF folder of SettingsFolder; Number 5 gives Metal
            ' Bottom_5.dxf.
            DXF.WriteDXF(SettingsFolder & "\DXF\" & Part & "_" & Number & ".dxf")
            ' Y is written before X in the row.
            csv = csv & Part & "_" & Number & ".dxf," & Part & "," & .Parts(Part).Y & "," & .Parts(Part).X & "," & .Parts(Part).MaterialThickness & "," & .Parts(Part).MaterialThickness & " " & .Parts(Part).MaterialName & "," & Number & "," & .Parts(Part).Qty * .Qty & ", 0, 0, F" & vbNewLine
            '-----------------------------------------------------------------------------
            Part = "Metal Back"
            ' One back per drawer, so zero drawers skips the loop. Heights come from the drawer
            ' type at the last index of lstDrawerTypes, indexed by drawer I.
            For I = 0 To .DrawerStyle.DrawerCount - 1
                ' Overwrites the Metal Back part's X and Y in the cabinet on each pass, so after
                ' the loop they hold the last drawer's sizes. The width always matches the Metal
                ' Bottom.
                .Parts(Part).X = .Parts("Metal Bottom").X
                .Parts(Part).Y = .DrawerStyle.lstDrawerTypes(.DrawerStyle.DrawerCount - 1).lstDrawerType(I).BoxHeight

                p1.X = 0
                p1.Y = 0
                p1.Z = -1 * .Parts("Metal Back").MaterialThickness
                P2.X = .Parts(Part).X
                P2.Y = .Parts(Part).Y
                P2.Z = -1 * .Parts("Metal Back").MaterialThickness
                DXF.WriteRectangle(p1, P2, CutLayer & MatT)
                ' Back holes sit at the same side insets as the bottom holes, at BackHoleUp and
                ' BackHoleUp plus BackSpacing.
                If MB.AddBackHoles Then
                    p1.X = MB.InsetFormEdge
                    p1.Y = MB.BackHoleUp
                    p1.Z = -1 * (MB.Depth)
                    p1.radius = MB.Diameter / 2
                    DXF.WriteCircle(p1, MB.LayerName, "T")

                    p1.X = MB.InsetFormEdge
                    p1.Y = MB.BackHoleUp + MB.BackSpacing
                    p1.Z = -1 * (MB.Depth)
                    p1.radius = MB.Diameter / 2
                    DXF.WriteCircle(p1, MB.LayerName, "T")

                    p1.X = .Parts("Metal Bottom").X - MB.InsetFormEdge
                    p1.Y = MB.BackHoleUp
                    p1.Z = -1 * (MB.Depth)
                    p1.radius = MB.Diameter / 2
                    DXF.WriteCircle(p1, MB.LayerName, "T")

                    p1.X = .Parts("Metal Bottom").X - MB.InsetFormEdge
                    p1.Y = MB.BackHoleUp + MB.BackSpacing
                    p1.Z = -1 * (MB.Depth)
                    p1.radius = MB.Diameter / 2
                    DXF.WriteCircle(p1, MB.LayerName, "T")
                End If
                ' The loop index goes into the name: three drawers and Number 5 give Metal
                ' Back0_5, Metal Back1_5 and Metal Back2_5.
                DXF.WriteDXF(SettingsFolder & "\DXF\" & Part & I & "_" & Number & ".dxf")
                csv = csv & Part & I & "_" & Number & ".dxf," & Part & "," & .Parts(Part).Y & "," & .Parts(Part).X & "," & .Parts(Part).MaterialThickness & "," & .Parts(Part).MaterialThickness & " " & .Parts(Part).MaterialName & "," & Number & "," & .Parts(Part).Qty * .Qty & ", 0, 0, F" & vbNewLine
            Next
        End With
    End Sub

    ''' <summary>
    ''' Filler blank sized from the cabinet's overall Height and Depth rather than from the Filler
    ''' part's X and Y; only the thickness comes from the part.
    ''' </summary>
    Private Sub FillerDXF(ByVal cb As clsCabinet)
        Dim p1 As New XYZ
        Dim P2 As New XYZ
        With cb
            p1.X = 0
            p1.Y = 0
            p1.Z = -1 * .Parts("Filler").MaterialThickness
            P2.X = .Height
            P2.Y = .Depth
            P2.Z = -1 * .Parts("Filler").MaterialThickness
            Dim MatT As String = .Parts("Filler").MaterialThickness.ToString.Replace(".", "_")
            DXF.WriteRectangle(p1, P2, CutLayer & MatT)
        End With
    End Sub

    ''' <summary>
    ''' Corner cabinets, flagged by the Cut property of the late-bound IsCornor feature, go to
    ''' ShelfDXFCorner and skip the script hook. Others get the script check and then a through-cut
    ''' closed rectangle of the Shelf part.
    ''' </summary>
    Private Sub ShelfDXF(ByVal cb As clsCabinet)
        Dim S As CutShelves = cb.FetureList("CutShelves")
        Dim c As Object = cb.FetureList("IsCornor")
        If c.Cut = True Then
            ShelfDXFCorner(cb)
        Else
            If S.UseScript Then
                RunScript(S.ScriptName, cb, "Shelf")
                If S.useDefault = False Then
                    Exit Sub
                End If
            End If
            Dim p1 As New XYZ
            Dim Path As New List(Of XYZ)

            p1 = New XYZ
            p1.X = 0
            p1.Y = 0
            p1.Z = -1 * cb.Parts("Shelf").MaterialThickness
            Path.Add(p1)

            p1 = New XYZ
            p1.X = cb.Parts("Shelf").X
            p1.Y = 0
            p1.Z = -1 * cb.Parts("Shelf").MaterialThickness
            Path.Add(p1)

            p1 = New XYZ
            p1.X = cb.Parts("Shelf").X
            p1.Y = cb.Parts("Shelf").Y
            p1.Z = -1 * cb.Parts("Shelf").MaterialThickness
            Path.Add(p1)

            p1 = New XYZ
            p1.X = 0
            p1.Y = cb.Parts("Shelf").Y
            p1.Z = -1 * cb.Parts("Shelf").MaterialThickness
            Path.Add(p1)

            p1 = New XYZ
            p1.X = 0
            p1.Y = 0
            p1.Z = -1 * cb.Parts("Shelf").MaterialThickness
            Path.Add(p1)
            Dim MatT As String = cb.Parts("Shelf").MaterialThickness.ToString.Replace(".", "_")
            DXF.WritePolyLine(Path, CutLayer & MatT)
        End If
    End Sub
    ''' <summary>
    ''' Cuts rabbets along both X ends of a fixed shelf, or hands corner cabinets to
    ''' BlindDadoFixedShelfCorner.
    ''' </summary>
    Private Sub FixedShelfRabit(ByVal cb As clsCabinet)
        Dim c As Object = cb.FetureList("IsCornor")
        If c.Cut = True Then
            BlindDadoFixedShelfCorner(cb)
        Else
            Dim F As New FixedShelf
            F = cb.FetureList("FixedShelves")
            If F.UseScript Then
                RunScript(F.ScriptName, cb, "FixedShelf")
                If F.useDefault = False Then
                    Exit Sub
                End If
            End If
            Dim Allowance As Double = XMLReadSetting("GlobalSettings", "BitAllowance", ".125", "")
            ' The feature is read again after the script hook and before its dado sizes are used.
            F = cb.FetureList("FixedShelves")
            ' Both a positive depth and a width below the shelf thickness are needed, otherwise no
            ' rabbet is drawn. Z leaves DadoWidth of material, so thickness 0.75 and width 0.5
            ' give Z -0.25.
            If F.DadoDepth > 0 And F.DadoWidth < cb.Parts("Fixed Shelves").MaterialThickness Then
                Dim p1 As New XYZ
                Dim P2 As New XYZ
                ' The left strip runs from X -Allowance to DadoDepth, over the full Y plus the
                ' allowance at both ends.
                p1.X = -1 * Allowance
                p1.Y = -1 * Allowance
                p1.Z = -1 * (cb.Parts("Fixed Shelves").MaterialThickness - Math.Abs(F.DadoWidth))
                P2.X = F.DadoDepth
                P2.Y = cb.Parts("Fixed Shelves").Y + Allowance
                P2.Z = -1 * (cb.Parts("Fixed Shelves").MaterialThickness - Math.Abs(F.DadoWidth))
                DXF.WriteRectangle(p1, P2, F.LayerName)

                ' The right strip mirrors it: with X 30, DadoDepth 0.375 and allowance 0.125 it
                ' spans 29.625 to 30.125.
                p1.X = cb.Parts("Fixed Shelves").X - F.DadoDepth
                p1.Y = -1 * Allowance
                p1.Z = -1 * (cb.Parts("Fixed Shelves").MaterialThickness - Math.Abs(F.DadoWidth))
                P2.X = cb.Parts("Fixed Shelves").X + Allowance
                P2.Y = cb.Parts("Fixed Shelves").Y + Allowance
                P2.Z = -1 * (cb.Parts("Fixed Shelves").MaterialThickness - Math.Abs(F.DadoWidth))
                DXF.WriteRectangle(p1, P2, F.LayerName)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Outlines a fixed shelf as a through cut; corner cabinets go to FixedShelfDXFCorner.
    ''' </summary>
    Private Sub FixedShelfDXF(ByVal cb As clsCabinet)

        Dim c As Object = cb.FetureList("IsCornor")
        If c.Cut = True Then
            FixedShelfDXFCorner(cb)
        Else
            Dim p1 As New XYZ
            Dim Path As New List(Of XYZ)
            Dim F As New FixedShelf
            ' Closing point of the path. It stays at the origin for a plain rectangle and moves to
            ' (0, BlindStop) when notches are drawn, so the polyline ends where it started.
            Dim BStopX As Double = 0
            Dim BStopY As Double = 0
            F = cb.FetureList("FixedShelves")
            ' Notches both ends of the Y=0 edge, DadoDepth wide and BlindStop deep. With X 30,
            ' DadoDepth 0.375 and BlindStop 1 the points are (0,1), (0.375,1), (0.375,0),
            ' (29.625,0), (29.625,1), (30,1), then the shared corners and back to (0,1).
            If F.DadoDepth > 0 Then
                'Draw Dado on rear edge
                BStopX = 0
                BStopY = F.BlindStop
                p1 = New XYZ
                p1.X = 0
                p1.Y = F.BlindStop
                p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
                Path.Add(p1)

                p1 = New XYZ
                p1.X = F.DadoDepth
                p1.Y = F.BlindStop
                p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
                Path.Add(p1)

                p1 = New XYZ
                p1.X = F.DadoDepth
                p1.Y = 0
                p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
                Path.Add(p1)

                p1 = New XYZ
                p1.X = cb.Parts("Fixed Shelves").X - F.DadoDepth
                p1.Y = 0
                p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
                Path.Add(p1)

                p1 = New XYZ
                p1.X = cb.Parts("Fixed Shelves").X - F.DadoDepth
                p1.Y = F.BlindStop
                p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
                Path.Add(p1)

                p1 = New XYZ
                p1.X = cb.Parts("Fixed Shelves").X
                p1.Y = F.BlindStop
                p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
                Path.Add(p1)
            Else
                p1 = New XYZ
                p1.X = 0
                p1.Y = 0
                p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
                Path.Add(p1)

                p1 = New XYZ
                p1.X = cb.Parts("Fixed Shelves").X
                p1.Y = 0
                p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
                Path.Add(p1)

            End If

            ' Both branches finish through the far corners (X,Y) and (0,Y) and then the closing
            ' point.
            p1 = New XYZ
            p1.X = cb.Parts("Fixed Shelves").X
            p1.Y = cb.Parts("Fixed Shelves").Y
            p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
            Path.Add(p1)

            p1 = New XYZ
            p1.X = 0
            p1.Y = cb.Parts("Fixed Shelves").Y
            p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
            Path.Add(p1)

            p1 = New XYZ
            p1.X = BStopX
            p1.Y = BStopY
            p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
            Path.Add(p1)

            Dim MatT As String = cb.Parts("Fixed Shelves").MaterialThickness.ToString.Replace(".", "_")
            DXF.WritePolyLine(Path, CutLayer & MatT)
        End If
    End Sub

    ''' <summary>
    ''' Outlines a corner-cabinet fixed shelf that keeps its full edges at Y and at X. The corner at
    ''' the origin is trimmed back, so the shelf reaches only the Left Side depth along the X=0 edge
    ''' and the Right Side depth along the Y=0 edge, each extended by Dado.
    ''' </summary>
    Private Sub FixedShelfDXFCorner(ByVal cb As clsCabinet)
        Dim p1 As New XYZ
        Dim Path As New List(Of XYZ)

        Dim BStopX As Double = 0
        Dim BStopY As Double = 0
        Dim Dado As Double = 0
        Dim F As New FixedShelf
        Dim C As Object = cb.FetureList("IsCornor")
        F = cb.FetureList("FixedShelves")
        Dim BD As BlindDado = cb.FetureList("BlindDado")
        Dim BkD As BackDado = cb.FetureList("BackDado")
        ' Dado is the back dado inset plus the blind dado width, taken whether or not either
        ' feature's Cut is set. Y 24, Left Side Y 23, Inset 0.25 and Width 0.25 give a Dado of 0.5
        ' and a start at Y 1.5.
        Dado = BkD.Inset + BD.Width
        ' With a dado, the start moves BlindStop minus DadoDepth further along, to where the notch
        ' on this edge ends.
        If F.DadoDepth > 0 Then
            p1 = New XYZ
            p1.X = 0
            p1.Y = cb.Parts("Fixed Shelves").Y - cb.Parts("Left Side").Y + Dado + F.BlindStop - F.DadoDepth
            p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
            Path.Add(p1)
        Else
            p1 = New XYZ
            p1.X = 0
            p1.Y = cb.Parts("Fixed Shelves").Y - cb.Parts("Left Side").Y + Dado
            p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
            Path.Add(p1)
        End If

        p1 = New XYZ
        p1.X = 0
        p1.Y = cb.Parts("Fixed Shelves").Y
        p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
        Path.Add(p1)

        p1 = New XYZ
        p1.X = cb.Parts("Fixed Shelves").X
        p1.Y = cb.Parts("Fixed Shelves").Y
        p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
        Path.Add(p1)

        p1 = New XYZ
        p1.X = cb.Parts("Fixed Shelves").X
        p1.Y = 0
        p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
        Path.Add(p1)

        ' With a dado, the Y=0 edge steps in: up to DadoDepth, then back by BlindStop, forming a
        ' notch that is mirrored on the X=0 edge further on.
        If F.DadoDepth > 0 Then
            p1 = New XYZ
            p1.X = cb.Parts("Fixed Shelves").X - cb.Parts("Right Side").Y + Dado + F.BlindStop - F.DadoDepth
            p1.Y = 0
            p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
            Path.Add(p1)

            p1 = New XYZ
            p1.X = cb.Parts("Fixed Shelves").X - cb.Parts("Right Side").Y + Dado + F.BlindStop - F.DadoDepth
            p1.Y = F.DadoDepth
            p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
            Path.Add(p1)

            p1 = New XYZ
            p1.X = cb.Parts("Fixed Shelves").X - cb.Parts("Right Side").Y + Dado - F.DadoDepth
            p1.Y = F.DadoDepth
            p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
            Path.Add(p1)
            ' IsCorner adds the inner corner point so the cut-back forms an L. Without it the path
            ' runs straight to the X=0 edge, leaving a diagonal edge.
            If C.IsCorner = True Then
                p1 = New XYZ
                p1.X = cb.Parts("Fixed Shelves").X - cb.Parts("Right Side").Y + Dado
                p1.Y = cb.Parts("Fixed Shelves").Y - cb.Parts("Left Side").Y + Dado
                p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
                Path.Add(p1)
            End If
        Else
            p1 = New XYZ
            p1.X = cb.Parts("Fixed Shelves").X - cb.Parts("Right Side").Y + Dado
            p1.Y = 0
            p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
            Path.Add(p1)
            If C.IsCorner = True Then
                p1 = New XYZ
                p1.X = cb.Parts("Fixed Shelves").X - cb.Parts("Right Side").Y + Dado
                p1.Y = cb.Parts("Fixed Shelves").Y - cb.Parts("Left Side").Y + Dado
                p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
                Path.Add(p1)
            End If
        End If

        ' Mirror notch on the X=0 edge; in both branches the final point equals the first, which
        ' closes the polyline.
        If F.DadoDepth > 0 Then

            p1 = New XYZ
            p1.X = F.DadoDepth
            p1.Y = cb.Parts("Fixed Shelves").Y - cb.Parts("Left Side").Y + Dado - F.DadoDepth
            p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
            Path.Add(p1)

            p1 = New XYZ
            p1.X = F.DadoDepth
            p1.Y = cb.Parts("Fixed Shelves").Y - cb.Parts("Left Side").Y + Dado + F.BlindStop - F.DadoDepth
            p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
            Path.Add(p1)

            p1 = New XYZ
            p1.X = 0
            p1.Y = cb.Parts("Fixed Shelves").Y - cb.Parts("Left Side").Y + Dado + F.BlindStop - F.DadoDepth
            p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
            Path.Add(p1)

        Else

            p1 = New XYZ
            p1.X = 0
            p1.Y = cb.Parts("Fixed Shelves").Y - cb.Parts("Left Side").Y + Dado
            p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
            Path.Add(p1)
        End If
        Dim MatT As String = cb.Parts("Fixed Shelves").MaterialThickness.ToString.Replace(".", "_")
        DXF.WritePolyLine(Path, CutLayer & MatT)
    End Sub
    ''' <summary>
    ''' Simpler corner outline without notches. Dado counts the back dado inset and width only when
    ''' BackDado.Cut is set and is otherwise 0. The inner corner point again depends on IsCorner.
    ''' </summary>
    Private Sub FixedShelfDXFCorner2(ByVal cb As clsCabinet)
        Dim p1 As New XYZ
        Dim Path As New List(Of XYZ)
        Dim F As New FixedShelf
        Dim Bkd As New BackDado
        Dim Dado As Double
        Dim C As Object = cb.FetureList("IsCornor")
        F = cb.FetureList("FixedShelves")
        Bkd = cb.FetureList("BackDado")
        If Bkd.Cut Then
            Dado = Bkd.Inset + Bkd.Width
        End If

        p1 = New XYZ
        p1.X = 0
        p1.Y = cb.Parts("Fixed Shelves").Y - cb.Parts("Left Side").Y + Dado
        p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
        Path.Add(p1)

        p1 = New XYZ
        p1.X = 0
        p1.Y = cb.Parts("Fixed Shelves").Y
        p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
        Path.Add(p1)

        p1 = New XYZ
        p1.X = cb.Parts("Fixed Shelves").X
        p1.Y = cb.Parts("Fixed Shelves").Y
        p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
        Path.Add(p1)

        p1 = New XYZ
        p1.X = cb.Parts("Fixed Shelves").X
        p1.Y = 0
        p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
        Path.Add(p1)


        p1 = New XYZ
        p1.X = cb.Parts("Fixed Shelves").X - cb.Parts("Right Side").Y + Dado
        p1.Y = 0
        p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
        Path.Add(p1)


        If C.IsCorner = True Then
            p1 = New XYZ
            p1.X = cb.Parts("Fixed Shelves").X - cb.Parts("Right Side").Y + Dado
            p1.Y = cb.Parts("Fixed Shelves").Y - cb.Parts("Left Side").Y + Dado
            p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
            Path.Add(p1)
        End If

        ' Repeats the first point to close the polyline.
        p1 = New XYZ
        p1.X = 0
        p1.Y = cb.Parts("Fixed Shelves").Y - cb.Parts("Left Side").Y + Dado
        p1.Z = -1 * cb.Parts("Fixed Shelves").MaterialThickness
        Path.Add(p1)

        Dim MatT As String = cb.Parts("Fixed Shelves").MaterialThickness.ToString.Replace(".", "_")
        DXF.WritePolyLine(Path, CutLayer & MatT)
    End Sub

End Module
