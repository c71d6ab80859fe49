' Works out cut sizes (X, Y, quantity, edge banding) for a cabinet's back, top, bottom and side
' panels, and writes drawer-glide, hinge and shelf-pin holes for one side as DXF circles. Every
' sizing function changes the panels in cb.Parts in place and returns the same cabinet, choosing
' its formula by cb.constructionType and the feature objects held in cb.FetureList. The non-corner
' sizers first check the "IsCornor" feature and hand off to a corner variant; any exception from
' that check is swallowed, so normal sizing runs. The hole routines take the side name, mirror Y
' across the "Right Side" panel's Y, and read that panel's X and Y, so SideSize has to run before
' them for those values to be current. A feature script can run first, and when its useDefault is
' False the default drilling is skipped.
Partial Module ModCabinetSizing

    'back stuff


    Private Function BackSize(ByVal cb As clsCabinet)
        ' Back X runs along the cabinet height and Y along its width; each case subtracts the
        ' panels the back fits between and adds back whatever it gains from dados. A missing
        ' "IsCornor" entry or a failed lookup lands in the empty Catch, so the standard sizing
        ' below runs.
        Try
            If cb.FetureList("IsCornor").Cut = True Then
                Dim cb1 As New clsCabinet
                cb1 = BackSizeCorner(cb)
                Return cb1
            End If
        Catch ex As Exception
        End Try

        ' Each allowance starts at zero, so a feature that is not cut adds nothing to the sums
        ' below.
        Dim rces As New RecessTopBottom
        Dim bottomR As Double = 0
        Dim topR As Double = 0
        Dim backD As Double = 0
        Dim toe As Double = 0

        Dim bkDado As BackDado
        Dim ToeKickNotch As ToeKickNotch
        bkDado = cb.FetureList("BackDado")
        ToeKickNotch = cb.FetureList("ToeKickNotch")
        rces = cb.FetureList("RecessTopBottom")

        If rces.Cut = True Then
            bottomR = rces.BottomDis
            topR = rces.TopDis
        End If
        If ToeKickNotch.Cut = True Then toe = ToeKickNotch.height
        ' The dado depth is doubled because the back enters a groove on both sides: width 600,
        ' sides 18 each, depth 6 gives Y = 600 - 36 + 12 = 576.
        If bkDado.Cut = True Then backD = bkDado.Depth * 2

        Select Case cb.constructionType
            Case 0 'english pro 
                ' The back sits between top and bottom, so both thicknesses come off the height,
                ' and the dado only widens Y here. Height 720, 18 mm top and bottom, toe 100 and
                ' no recess gives X = 584.
                cb.Parts("Back").X = cb.Height - cb.Parts("Bottom").MaterialThickness - cb.Parts("Top").MaterialThickness - toe - bottomR - topR
                cb.Parts("Back").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backD
                ' With no bottom panel, the bottom's thickness is added back so the back runs down
                ' to the line the bottom would have held.
                If cb.FetureList("NoBottom").Cut = True Then
                    cb.Parts("Back").X = cb.Parts("Back").X + cb.Parts("Bottom").MaterialThickness
                End If

                If cb.FetureList("NoTop").Cut = True Then
                    cb.Parts("Back").X = cb.Parts("Back").X + cb.Parts("Top").MaterialThickness
                End If
            Case 1 'the excel way 
                ' Unlike case 0, X also gains the doubled dado depth, because the back goes into
                ' grooves in the top and bottom as well.
                cb.Parts("Back").X = cb.Height - cb.Parts("Bottom").MaterialThickness - cb.Parts("Top").MaterialThickness - toe - bottomR - topR + backD
                cb.Parts("Back").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backD
                If cb.FetureList("NoBottom").Cut = True Then
                    ' Only one end is still in a groove once the bottom is gone, so half of backD
                    ' comes off: thickness 18 and backD 12 add 18 - 6 = 12 to X.
                    cb.Parts("Back").X = cb.Parts("Back").X + cb.Parts("Bottom").MaterialThickness - backD / 2
                End If

                If cb.FetureList("NoTop").Cut = True Then
                    cb.Parts("Back").X = cb.Parts("Back").X + cb.Parts("Top").MaterialThickness - backD / 2
                End If
            Case 2 'euro pro, not sure
                ' A full-length back runs past the toe-kick, so the notch height is ignored. X
                ' then takes only that toe off the full height.
                If ToeKickNotch.Cut And ToeKickNotch.FullLengthBack = True Then toe = 0
                cb.Parts("Back").X = cb.Height - toe
                cb.Parts("Back").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backD

            Case 3 'it sits in on a bottom dado cut
                ' Zeroing Depth when no dado is cut keeps it out of the X sum below.
                If bkDado.Cut = False Then bkDado.Depth = 0
                ' Only the bottom thickness is subtracted; the top is not deducted from X in this
                ' case, and NoTop is not handled.
                cb.Parts("Back").X = cb.Height - cb.Parts("Bottom").MaterialThickness - toe - bottomR + bkDado.Depth
                cb.Parts("Back").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backD
                If cb.FetureList("NoBottom").Cut = True Then
                    cb.Parts("Back").X = cb.Parts("Back").X + cb.Parts("Bottom").MaterialThickness - backD / 2
                End If


            Case 4 'Back sits from top to bottom with dados cuts
                If bkDado.Cut = False Then bkDado.Depth = 0
                If ToeKickNotch.Cut And ToeKickNotch.FullLengthBack = True Then toe = 0
                ' The mirror of case 3: the top thickness and top recess come off, and the dado
                ' depth is added back.
                cb.Parts("Back").X = cb.Height - cb.Parts("Top").MaterialThickness - toe - topR + bkDado.Depth
                cb.Parts("Back").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backD
                If cb.FetureList("NoTop").Cut = True Then
                    cb.Parts("Back").X = cb.Parts("Back").X + cb.Parts("Top").MaterialThickness - backD / 2
                End If

            Case 5 ' euro pro manufacturing direct to wall without touching side

                If ToeKickNotch.Cut And ToeKickNotch.FullLengthBack = True Then toe = 0
                ' The back covers the whole carcass, so the dado allowance comes off both
                ' dimensions and no side thickness is subtracted.
                cb.Parts("Back").X = cb.Height - bkDado.Allowance
                cb.Parts("Back").Y = cb.Width - bkDado.Allowance
        End Select

        ' The cabinet passed in is returned after being modified; the function declares no return
        ' type, so callers receive it as Object.
        Return cb

    End Function


    ''' <summary>
    ''' A corner cabinet has two back panels, "Back" and "Back2". The dado depth counts once here,
    ''' not doubled, and backS takes the dado inset only when the dado is cut.
    ''' </summary>
    Private Function BackSizeCorner(ByVal cb As clsCabinet)
        Dim rcesC As New RecessTopBottom
        Dim bottomR As Double = 0
        Dim topR As Double = 0
        Dim backD As Double = 0
        Dim toe As Double = 0
        Dim backS As Double = 0

        Dim bkDado As BackDado
        Dim ToeKickNotch As ToeKickNotch
        bkDado = cb.FetureList("BackDado")
        ToeKickNotch = cb.FetureList("ToeKickNotch")
        rcesC = cb.FetureList("RecessTopBottom")

        If rcesC.Cut = True Then
            bottomR = rcesC.BottomDis
            topR = rcesC.TopDis
        End If
        If ToeKickNotch.Cut = True Then toe = ToeKickNotch.height
        If bkDado.Cut = True Then backD = bkDado.Depth
        If bkDado.Cut = True Then backS = bkDado.Inset

        ' Back2 inherits Back's material, thickness and quantity, so the thickness used in the Y
        ' formulas below is the same for both panels.
        cb.Parts("Back2").MaterialName = cb.Parts("Back").MaterialName
        cb.Parts("Back2").MaterialThickness = cb.Parts("Back").MaterialThickness
        cb.Parts("Back2").Qty = cb.Parts("Back").Qty

        ' constructionType 5 has no case here, so both back panels keep whatever sizes they
        ' already had.
        Select Case cb.constructionType
            Case 0 'english pro 
                cb.Parts("Back").X = cb.Height - cb.Parts("Bottom").MaterialThickness - cb.Parts("Top").MaterialThickness - toe - bottomR - topR
                ' Back loses only the left side, and Back2 loses the right side plus a back
                ' thickness, where it butts against Back. Width 900, 18 mm sides and backs, inset
                ' 0 and depth 6 gives Back Y 888 and Back2 Y 870.
                cb.Parts("Back").Y = cb.Width - cb.Parts("Left Side").MaterialThickness - backS + backD

                cb.Parts("Back2").X = cb.Height - cb.Parts("Bottom").MaterialThickness - cb.Parts("Top").MaterialThickness - toe - bottomR - topR
                cb.Parts("Back2").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Back2").MaterialThickness - backS + backD

            Case 1 'the excel way 
                cb.Parts("Back").X = cb.Height - cb.Parts("Bottom").MaterialThickness - cb.Parts("Top").MaterialThickness - toe - bottomR - topR + backD
                cb.Parts("Back").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backD

                cb.Parts("Back2").X = cb.Height - cb.Parts("Bottom").MaterialThickness - cb.Parts("Top").MaterialThickness - toe - bottomR - topR + backD
                cb.Parts("Back2").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Back").MaterialThickness - backS + backD


            Case 2 'euro pro, not sure
                cb.Parts("Back").X = cb.Height - toe
                ' Here bkDado.Inset is subtracted directly, so it applies whether or not the dado
                ' is cut, unlike backS.
                cb.Parts("Back").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backD - bkDado.Inset

                cb.Parts("Back2").X = cb.Height - toe
                cb.Parts("Back2").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Back").MaterialThickness - backS + backD

            Case 3 'it sits in on a bottom dado cut
                cb.Parts("Back").X = cb.Height - cb.Parts("Bottom").MaterialThickness - toe - bottomR + backD
                cb.Parts("Back").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backD - bkDado.Inset

                cb.Parts("Back2").X = cb.Height - cb.Parts("Bottom").MaterialThickness - toe - bottomR + backD
                cb.Parts("Back2").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Back").MaterialThickness - backS + backD


            Case 4 'Back sits from top to bottom with dados cuts
                cb.Parts("Back").X = cb.Height - cb.Parts("Top").MaterialThickness - toe - topR + backD
                cb.Parts("Back").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backD - bkDado.Inset
                cb.Parts("Back2").X = cb.Height - cb.Parts("Top").MaterialThickness - toe - topR + backD
                cb.Parts("Back2").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Back").MaterialThickness - backS + backD

        End Select
        Return cb
    End Function

    Private Function TopSize(ByVal cb As clsCabinet)
        ' The top's X spans between the sides plus any blind-dado depth; Y is either the usable
        ' depth or, when stretchers replace a solid top, the stretcher width. Corner cabinets go
        ' to TopSizeCorner, and a lookup failure falls through to the standard sizing.
        Try
            If cb.FetureList("IsCornor").Cut = True Then
                Dim cb1 As New clsCabinet
                cb1 = TopSizeCorner(cb)
                Return cb1
            End If
        Catch ex As Exception
        End Try

        Dim backX As Double = 0
        Dim haveStretcher As Boolean = False

        Dim bkDado As BackDado
        Dim blindD As BlindDado
        Dim drh As DrawerHoles
        Dim tpstr As TopStrecher
        Dim rcesT As RecessTopBottom

        bkDado = cb.FetureList("BackDado")
        tpstr = cb.FetureList("TopStrecher")
        blindD = cb.FetureList("BlindDado")
        drh = cb.FetureList("DrawerHoles")
        rcesT = cb.FetureList("RecessTopBottom")

        ' The script runs before the default sizing, and the sizing below always runs afterwards;
        ' useDefault is not checked here.
        If tpstr.UseScript = True Then RunScript(tpstr.ScriptName, cb, "Top")


        ' The blind dado is cut into both sides, so its depth is counted twice in X.
        If blindD.Cut = True Then backX = blindD.Depth * 2

        If tpstr.Cut = True Then
            ' Stretchers are used only if two of them fit within the depth. Width 100 and depth
            ' 560 give 200 < 560, so Qty becomes 2; otherwise Qty is left unchanged and a full top
            ' is sized.
            If tpstr.Width * 2 < cb.Depth Then
                cb.Parts("Top").Qty = 2
                haveStretcher = True
                ' A drawer-hole layout whose Stretcher setting is 1 needs a third stretcher, and
                ' FrontBack takes one away. The two rules together can give 2.
                If drh.Cut = True And drh.Stretcher = 1 Then cb.Parts("Top").Qty = 3
                If tpstr.FrontBack = True Then cb.Parts("Top").Qty -= 1
            End If

        End If

        Select Case cb.constructionType
            Case 0, 1, 4 ' 0 english pro 1 excel
                cb.Parts("Top").X = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backX
                If haveStretcher = False Then
                    cb.Parts("Top").Y = cb.Depth
                Else
                    cb.Parts("Top").Y = tpstr.Width
                End If

            Case 2, 3 '2 euro
                cb.Parts("Top").X = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backX
                If haveStretcher = False Then
                    ' The top stops in front of the back and its groove: depth 560, inset 10 and
                    ' width 18 give Y = 532.
                    cb.Parts("Top").Y = cb.Depth - bkDado.Inset - bkDado.Width
                Else
                    cb.Parts("Top").Y = tpstr.Width
                End If
            Case 5
                cb.Parts("Top").X = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backX
                If haveStretcher = False Then
                    ' With the back covering the rear edges, the top is shortened by the back
                    ' thickness.
                    cb.Parts("Top").Y = cb.Depth - cb.Parts("Back").MaterialThickness
                Else
                    cb.Parts("Top").Y = tpstr.Width
                End If
        End Select

        ' Edge banding code 1 is set for every construction type after the Select.
        cb.Parts("Top").EdgeBanding = 1

        Return cb

    End Function

    ''' <summary>
    ''' A corner top is sized on a square plan, with both X and Y taken from cb.Width: X loses the
    ''' left side and Y the right, and the blind-dado depth counts once. backY is computed even when
    ''' no dado is cut. Types 4 and 5 leave the top unchanged.
    ''' </summary>
    Private Function TopSizeCorner(ByVal cb As clsCabinet)

        Dim backX As Double = 0
        Dim backY As Double = 0

        Dim bkDado As BackDado
        Dim blindD As BlindDado

        bkDado = cb.FetureList("BackDado")
        blindD = cb.FetureList("BlindDado")

        If blindD.Cut = True Then backX = blindD.Depth
        backY = bkDado.Inset + blindD.Width

        Select Case cb.constructionType
            Case 0, 1, 3 ' 0 english pro 1 excel
                cb.Parts("Top").X = cb.Width - cb.Parts("Left Side").MaterialThickness + backX
                cb.Parts("Top").Y = cb.Width - cb.Parts("Right Side").MaterialThickness + backX
            Case 2 '2 euro
                ' Width 900, side 18, inset 10, blind-dado width 6 and depth 0 give X = 900 - 18 -
                ' 16 = 866.
                cb.Parts("Top").X = cb.Width - cb.Parts("Left Side").MaterialThickness - backY + backX
                cb.Parts("Top").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - backY + backX


        End Select

        Return cb

    End Function

    Private Function BottomSize(ByVal cb As clsCabinet)

        ' The bottom mirrors TopSize without stretchers, and a failed corner check falls through
        ' to the standard sizing. Type 3 uses full depth here while type 4 is shortened, which is
        ' the reverse of the grouping in TopSize.
        Try
            If cb.FetureList("IsCornor").Cut = True Then
                Dim cb1 As clsCabinet = BottomSizeCorner(cb)
                Return cb1
            End If
        Catch ex As Exception
        End Try

        Dim backX As Double = 0


        Dim blindD As BlindDado
        Dim bkDado As BackDado
        Dim rcesB As RecessTopBottom

        blindD = cb.FetureList("BlindDado")
        bkDado = cb.FetureList("BackDado")
        rcesB = cb.FetureList("RecessTopBottom")

        ' As for the top, the blind dado on both sides adds twice its depth to the span.
        If blindD.Cut = True Then backX = blindD.Depth * 2

        Select Case cb.constructionType
            Case 0, 1, 3 ' 0 english pro 1 excel
                cb.Parts("Bottom").X = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backX
                cb.Parts("Bottom").Y = cb.Depth
            Case 2, 4 '2 euro
                cb.Parts("Bottom").X = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backX
                ' The bottom stops in front of the back's groove, losing the dado inset and width.
                cb.Parts("Bottom").Y = cb.Depth - bkDado.Inset - bkDado.Width
            Case 5
                cb.Parts("Bottom").X = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness + backX
                cb.Parts("Bottom").Y = cb.Depth - cb.Parts("Back").MaterialThickness

        End Select

        ' Edge banding code 1 is applied after the Select, whatever the construction type.
        cb.Parts("Bottom").EdgeBanding = 1

        Return cb

    End Function

    ''' <summary>
    ''' The corner bottom uses the same square-plan formulas as TopSizeCorner, with the blind-dado
    ''' depth counted once. Construction types 4 and 5 are not handled and leave the bottom
    ''' unchanged.
    ''' </summary>
    Private Function BottomSizeCorner(ByVal cb As clsCabinet)
        Dim backX As Double = 0
        Dim backY As Double = 0

        Dim blindD As BlindDado
        Dim bkDado As BackDado

        bkDado = cb.FetureList("BackDado")
        blindD = cb.FetureList("BlindDado")

        If blindD.Cut = True Then backX = blindD.Depth
        backY = bkDado.Inset + blindD.Width

        Select Case cb.constructionType
            Case 0, 1, 3 ' 0 english pro 1 excel
                cb.Parts("Bottom").X = cb.Width - cb.Parts("Left Side").MaterialThickness + backX
                cb.Parts("Bottom").Y = cb.Width - cb.Parts("Right Side").MaterialThickness + backX
            Case 2 '2 euro
                cb.Parts("Bottom").X = cb.Width - cb.Parts("Left Side").MaterialThickness - backY + backX
                cb.Parts("Bottom").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - backY + backX
        End Select

        Return cb

    End Function

    ''' <summary>
    ''' Each side is one full-height panel, cabinet height by depth. The two sides get different
    ''' edge-banding codes, 14 on the right and 11 on the left.
    ''' </summary>
    Private Function SideSize(ByVal cb As clsCabinet)
        ' Any other value leaves the sides untouched.
        If cb.constructionType = 0 Or cb.constructionType = 1 Or cb.constructionType = 2 Or cb.constructionType = 3 Or cb.constructionType = 4 Then
            cb.Parts("Right Side").Qty = 1
            cb.Parts("Right Side").X = cb.Height
            cb.Parts("Right Side").Y = cb.Depth
            cb.Parts("Right Side").EdgeBanding = 14
            cb.Parts("Left Side").Qty = 1
            cb.Parts("Left Side").X = cb.Height
            cb.Parts("Left Side").Y = cb.Depth
            cb.Parts("Left Side").EdgeBanding = 11

        ElseIf cb.constructionType = 5 Then
            cb.Parts("Right Side").Qty = 1
            cb.Parts("Right Side").X = cb.Height
            ' In type 5 the back covers the side edges, so each side is shortened by the back
            ' thickness, matching TopSize and BottomSize.
            cb.Parts("Right Side").Y = cb.Depth - cb.Parts("Back").MaterialThickness
            cb.Parts("Right Side").EdgeBanding = 14
            cb.Parts("Left Side").Qty = 1
            cb.Parts("Left Side").X = cb.Height
            cb.Parts("Left Side").Y = cb.Depth - cb.Parts("Back").MaterialThickness
            cb.Parts("Left Side").EdgeBanding = 11

        End If
        Return cb
    End Function



    ''' <summary>
    ''' Drills glide holes for each drawer: one front hole always, and a rear hole taken from the
    ''' longest glide that fits. Heights are worked out from the top down as a distance LevelD, then
    ''' converted to X from the bottom. Returns early when a script replaces the default or the
    ''' feature is off.
    ''' </summary>
    Private Sub DrawerHoles(ByVal cb As clsCabinet, ByVal side As String)
        Dim drwrh As New DrawerHoles
        Dim bkDado As New BackDado
        Dim Doors As New Doors
        Dim ToeKickNotch As New ToeKickNotch
        ToeKickNotch = cb.FetureList("ToeKickNotch")
        Dim pnt As New XYZ

        Dim xCount As Integer
        Dim backR As Double
        Dim frontD As Double = 0
        Dim backD As Double = 0
        drwrh = cb.FetureList("DrawerHoles")

        bkDado = cb.FetureList("BackDado")
        Doors = cb.FetureList("Doors")
        If drwrh.UseScript = True Then
            RunScript(drwrh.ScriptName, cb, side)
            If drwrh.useDefault = False Then Exit Sub
        End If

        If drwrh.Cut = False Then Exit Sub

        ' backR is the usable depth in front of the back, whether it sits in a groove or is
        ' applied flat; glides must not be longer than this.
        If bkDado.Cut = True Then
            backR = cb.Depth - bkDado.Width - bkDado.Inset
        Else
            backR = cb.Depth - cb.Parts("Back").MaterialThickness
        End If

        ' The loop stops at the first glide that is too long and keeps the last one that fitted.
        ' Lengths 300, 350, 400 with backR 380 select 350 and its RearHole. If the first glide is
        ' too long, frontD stays 0 and no rear hole is drilled.
        For xCount = 0 To cb.DrawerBrand.lstGlide.Count - 1
            If cb.DrawerBrand.lstGlide(xCount).Length > backR Then
                Exit For
            Else
                frontD = cb.DrawerBrand.lstGlide(xCount).RearHole
                backD = cb.DrawerBrand.lstGlide(xCount).Length
            End If
        Next

        ' Forcing at least one drawer keeps the DLoop - 1 index below valid. The drawer-type list
        ' for N drawers is read at index N - 1.
        If cb.DrawerStyle.DrawerCount <= 0 Then cb.DrawerStyle.DrawerCount = 1
        Dim DLoop As Integer = cb.DrawerStyle.DrawerCount
        ' The first glide line sits one front height plus the top reveal down, less that drawer's
        ' own offset: front 140, reveal 3, offset 40 give LevelD 103, so X = 720 - 103 = 617 on a
        ' 720 cabinet.
        Dim Level As Double = cb.DrawerStyle.lstDrawerTypes(DLoop - 1).lstDrawerType(0).FrontHeight + Doors.Top_Reveal
        Dim LevelD As Double = Level - cb.DrawerStyle.lstDrawerTypes(DLoop - 1).lstDrawerType(0).DistanceUpFromBottom

        For xCount = 0 To cb.DrawerStyle.DrawerCount - 1
            'country change 
            If xCount = DLoop - 1 And DLoop > 1 Then
                If ToeKickNotch.Cut = True Then
                    LevelD = cb.Height - ToeKickNotch.height - Doors.Bottom_Reveal - cb.DrawerStyle.lstDrawerTypes(DLoop - 1).lstDrawerType(xCount).DistanceUpFromBottom
                Else
                    LevelD = cb.Height - Doors.Bottom_Reveal - cb.DrawerStyle.lstDrawerTypes(DLoop - 1).lstDrawerType(xCount).DistanceUpFromBottom
                End If
            End If

            pnt.X = cb.Height - LevelD
            If side = "Left Side" Then
                ' The front hole always uses glide 0's FrontHole, not the glide chosen above. On
                ' the right side, Y is measured back from that panel's far edge.
                pnt.Y = cb.DrawerBrand.lstGlide(0).FrontHole
            Else
                pnt.Y = cb.Parts("Right Side").Y - cb.DrawerBrand.lstGlide(0).FrontHole
            End If

            ' A negative Z is the drilling depth into the face, and the radius is half the
            ' configured diameter.
            pnt.Z = -1 * drwrh.Depth
            pnt.radius = drwrh.Diameter / 2
            DXF.WriteCircle(pnt, drwrh.LayerName, "T")

            If frontD > 0 Then
                If side = "Left Side" Then
                    pnt.Y = frontD
                Else
                    pnt.Y = cb.Parts("Right Side").Y - frontD
                End If
                DXF.WriteCircle(pnt, drwrh.LayerName, "T")
            End If


            ' The level moves down by the next front height plus the gap between fronts. This
            ' reads lstDrawerType(xCount + 1), so the list for this count must hold DrawerCount
            ' entries.
            If xCount < cb.DrawerStyle.DrawerCount - 1 Then
                Level = Level + cb.DrawerStyle.lstDrawerTypes(DLoop - 1).lstDrawerType(xCount + 1).FrontHeight + Doors.BetweenReveal
                LevelD = Level - cb.DrawerStyle.lstDrawerTypes(DLoop - 1).lstDrawerType(xCount + 1).DistanceUpFromBottom
            End If
        Next

    End Sub


    ''' <summary>
    ''' Drills a bottom and a top pair of hinge holes, Space apart and centred on their target
    ''' heights, plus two more pairs when double-height doors are set. Returns early when a script
    ''' replaces the default or hinges are off.
    ''' </summary>
    Private Sub HingeHoles(ByVal cb As clsCabinet, ByVal side As String)

        Dim hings As New HingeHoles
        hings = cb.FetureList("HingeHoles")
        Dim ToeKickNotch As New ToeKickNotch
        ToeKickNotch = cb.FetureList("ToeKickNotch")
        Dim topStr As TopStrecher
        topStr = cb.FetureList("TopStrecher")

        Dim pnt As New XYZ
        Dim toe As Double = 0
        Dim topreveal As Double = 0

        If hings.UseScript = True Then
            RunScript(hings.ScriptName, cb, side)
            If hings.useDefault = False Then Exit Sub
        End If

        Dim doorSet As Doors
        doorSet = cb.FetureList("Doors")

        If hings.Cut = False Then Exit Sub

        If ToeKickNotch.Cut = True Then toe = ToeKickNotch.height
        ' With drawers or a vertical stretcher above the door, the top hinges drop by the first
        ' drawer's front height.
        If cb.FetureList("DrawerHoles").Cut = True Or topStr.IsVert = True Then
            'country change 
            topreveal = cb.DrawerStyle.lstDrawerTypes(0).lstDrawerType(0).FrontHeight
        End If

        pnt = New XYZ
        ' The bottom pair is centred UpBottom above the toe-kick: toe 100, UpBottom 100 and Space
        ' 32 put holes at 184 and 216.
        pnt.X = toe + hings.UpBottom - hings.Space / 2

        If side = "Left Side" Then
            pnt.Y = hings.Inset
        Else
            pnt.Y = cb.Parts("Right Side").Y - hings.Inset
        End If
        pnt.Z = -1 * hings.Depth
        pnt.radius = hings.Diameter / 2
        DXF.WriteCircle(pnt, hings.LayerName, "T")
        pnt.X = pnt.X + hings.Space
        DXF.WriteCircle(pnt, hings.LayerName, "T")

        ' The top pair is centred DownTop below the side height less topreveal: side 720, DownTop
        ' 100 and Space 32 give 636 and then 604.
        pnt.X = cb.Parts("Right Side").X - topreveal - hings.DownTop + hings.Space / 2
        If side = "Left Side" Then
            pnt.Y = hings.Inset
        Else
            pnt.Y = cb.Parts("Right Side").Y - hings.Inset
        End If

        pnt.Z = -1 * hings.Depth
        pnt.radius = hings.Diameter / 2
        DXF.WriteCircle(pnt, hings.LayerName, "T")
        pnt.X = pnt.X - hings.Space
        DXF.WriteCircle(pnt, hings.LayerName, "T")


        If doorSet.Double_HeightDoors > 0 Then

            ' This pair is centred DownTop above the point Double_HeightDoors below the top; the
            ' next pair is centred DownTop below it.
            pnt.X = cb.Parts("Right Side").X - topreveal + hings.DownTop - doorSet.Double_HeightDoors + hings.Space / 2
            If side = "Left Side" Then
                pnt.Y = hings.Inset
            Else
                pnt.Y = cb.Parts("Right Side").Y - hings.Inset
            End If

            pnt.Z = -1 * hings.Depth
            pnt.radius = hings.Diameter / 2
            DXF.WriteCircle(pnt, hings.LayerName, "T")
            pnt.X = pnt.X - hings.Space
            DXF.WriteCircle(pnt, hings.LayerName, "T")

            pnt.X = cb.Parts("Right Side").X - topreveal - hings.DownTop - doorSet.Double_HeightDoors + hings.Space / 2
            If side = "Left Side" Then
                pnt.Y = hings.Inset
            Else
                pnt.Y = cb.Parts("Right Side").Y - hings.Inset
            End If

            pnt.Z = -1 * hings.Depth
            pnt.radius = hings.Diameter / 2
            DXF.WriteCircle(pnt, hings.LayerName, "T")
            pnt.X = pnt.X - hings.Space
            DXF.WriteCircle(pnt, hings.LayerName, "T")
        End If
    End Sub

    ''' <summary>
    ''' Drills only the rear column of shelf-pin holes on a corner side, on a layer named after the
    ''' shelf layer with "Back" appended. The script receives "Side" rather than the side argument.
    ''' </summary>
    Private Sub ShelfHolesCornerBack(ByVal cb As clsCabinet, ByVal side As String)

        Dim shelfh As New ShelfHoles
        shelfh = cb.FetureList("ShelfHoles")
        Dim toe As Double = 0
        Dim topreveal As Double = 0
        Dim ToeKickNotch As New ToeKickNotch
        ToeKickNotch = cb.FetureList("ToeKickNotch")
        Dim bkDado As New BackDado
        bkDado = cb.FetureList("BackDado")
        Dim pnt As New XYZ


        If shelfh.Cut = False Then Exit Sub

        Dim xCount As Integer
        Dim holes As Integer
        Dim start As Double


        If shelfh.UseScript = True Then
            RunScript(shelfh.ScriptName, cb, "Side")
            If shelfh.useDefault = False Then Exit Sub
        End If


        If ToeKickNotch.Cut = True Then toe = ToeKickNotch.height


        'country change
        If cb.FetureList("DrawerHoles").Cut = True Then topreveal = cb.DrawerStyle.lstDrawerTypes(0).lstDrawerType(0).FrontHeight

        ' The count of whole spacings that fit in the usable height; assigning a Double to an
        ' Integer rounds it. The loop from 0 To holes drills holes + 1 pins.
        holes = (cb.Height - shelfh.disBottom - shelfh.disTop - toe - topreveal) / shelfh.Spacing

        ' Center splits the unused span evenly between the two ends. Height 720, 100 at each end
        ' and spacing 32 give 16 spacings, Center -4, and pins from 104 to 616, leaving 104 clear
        ' at each end.
        Dim Center As Double = (shelfh.disTop + topreveal + shelfh.disBottom + toe + holes * shelfh.Spacing - cb.Height) / 2
        start = shelfh.disBottom - Center


        ' From here toe acts only as a negative offset on every X; types 0, 1 and 4 shift the
        ' holes by the bottom thickness instead of the toe height.
        If cb.constructionType = 0 Or cb.constructionType = 1 Or cb.constructionType = 4 Then
            toe = cb.Parts("Bottom").MaterialThickness
        End If

        toe = toe * -1

        Dim backD As Double = 0
        If bkDado.Cut = True Then backD = bkDado.Inset + bkDado.Width

        For xCount = 0 To holes
            pnt = New XYZ
            pnt.X = start + toe + shelfh.Spacing * xCount
            If side = "Left Side" Then
                ' The two sides count Y from opposite edges: the left side measures back from its
                ' own Y, and the right side measures from zero. Both add the groove's inset and
                ' width to clear the back.
                pnt.Y = cb.Parts("Left Side").Y - shelfh.InsetBack - backD
            Else
                pnt.Y = shelfh.InsetBack + backD
            End If
            pnt.Z = -1 * shelfh.Depth

            pnt.radius = shelfh.Diameter / 2
            DXF.WriteCircle(pnt, shelfh.LayerName & "Back", "T")

        Next

    End Sub


    ''' <summary>
    ''' Drills a front and a rear column of shelf-pin holes. A partition is drilled like a right
    ''' side with its own height offset. Returns early if the feature is off or a script replaces
    ''' the default.
    ''' </summary>
    Private Sub ShelfHoles(ByVal cb As clsCabinet, ByVal side As String)
        Dim shelfh As New ShelfHoles
        shelfh = cb.FetureList("ShelfHoles")
        Dim toe As Double = 0
        Dim topreveal As Double = 0
        Dim ToeKickNotch As New ToeKickNotch
        ToeKickNotch = cb.FetureList("ToeKickNotch")
        Dim backD As Double = 0
        Dim bkDado As New BackDado
        bkDado = cb.FetureList("BackDado")
        Dim pnt As New XYZ
        Dim parts As New List(Of XYZ)


        If shelfh.Cut = False Then Exit Sub

        Dim xCount As Integer
        Dim holes As Integer
        Dim start As Double

        Dim addpart As New AddPartition
        addpart = cb.FetureList("AddPartition")

        If shelfh.UseScript = True Then
            RunScript(shelfh.ScriptName, cb, side)
            If shelfh.useDefault = False Then Exit Sub
        End If


        If ToeKickNotch.Cut = True Then toe = ToeKickNotch.height


        'country change
        If cb.FetureList("DrawerHoles").Cut = True Then topreveal = cb.DrawerStyle.lstDrawerTypes(0).lstDrawerType(0).FrontHeight

        holes = (cb.Height - shelfh.disBottom - shelfh.disTop - toe - topreveal) / shelfh.Spacing
        Dim Center As Double = (shelfh.disTop + topreveal + shelfh.disBottom + toe + holes * shelfh.Spacing - cb.Height) / 2
        start = shelfh.disBottom - Center
        ' For a partition, the toe-kick offset is cancelled and the side thickness subtracted, and
        ' a dado depth is added back when partitions sit in dados: toe 100, side 18 and dado 6
        ' give an offset of -12.
        If side = "Partition" Then
            If ToeKickNotch.Cut = True Then toe -= ToeKickNotch.height
            toe -= cb.Parts("Right Side").MaterialThickness
            If addpart.AddDados = True Then toe += addpart.Depth
            side = "Right Side"
        End If

        For xCount = 0 To holes
            pnt = New XYZ
            ' For the left and right sides, the toe height is added to X here, whereas
            ' ShelfHolesCornerBack subtracts its offset.
            pnt.X = start + toe + shelfh.Spacing * xCount
            If side = "Left Side" Then
                pnt.Y = shelfh.InsetFront
            Else
                pnt.Y = cb.Parts("Right Side").Y - shelfh.InsetFront
            End If
            pnt.Z = -1 * shelfh.Depth
            pnt.radius = shelfh.Diameter / 2
            DXF.WriteCircle(pnt, shelfh.LayerName, "T")
            parts.Add(pnt)
        Next

        ' The back-dado clearance is set only after the front column and applies only to the rear
        ' holes.
        If bkDado.Cut = True Then backD = bkDado.Inset + bkDado.Width

        For xCount = 0 To holes
            pnt = New XYZ
            pnt.X = start + toe + shelfh.Spacing * xCount
            If side = "Left Side" Then
                pnt.Y = cb.Parts("Left Side").Y - shelfh.InsetBack - backD
            Else
                pnt.Y = shelfh.InsetBack + backD
            End If

            pnt.Z = -1 * shelfh.Depth
            pnt.radius = shelfh.Diameter / 2
            DXF.WriteCircle(pnt, shelfh.LayerName, "T")
            parts.Add(pnt)
        Next

    End Sub

End Module
