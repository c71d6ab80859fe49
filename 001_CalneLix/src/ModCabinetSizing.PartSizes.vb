' Computes cut sizes and quantities for individual cabinet parts and writes DXF cut outlines for
' the bottom and partition panels. Each sizing function looks up feature objects in cb.FetureList
' by string key, writes into cb.Parts or cb.DrawerFronts, and returns the same cabinet it was
' given. The DXF routines build an ordered, closed list of XYZ points at a depth of minus the
' material thickness. They send it to the DXF writer on a layer named from CutLayer plus that
' thickness. Some results depend on earlier calls: PartitionDXF draws from the Partition X and Y
' that PartitionSize writes, and ShelfSize reads the Partition thickness.
Option Explicit On
Imports Eyeshot
Imports devDept.Geometry
Imports devDept.Graphics
Imports System.Math

Partial Module ModCabinetSizing
    ''' <summary>
    ''' Traces the bottom panel outline as one closed polyline, in the order left-edge start,
    ''' back-left, back-right, front-right, right notch, optional inner corner, left notch, back to
    ''' start. Only construction types 0, 1 and 2 write anything. For example, with Bottom 900 by
    ''' 900, both sides' Y at 600, no blind dado and IsCorner True, the points are (0,300) (0,900)
    ''' (900,900) (900,0) (300,0) (300,300) (0,300).
    ''' </summary>
    Private Sub BottomDXFCorner(ByVal cb As clsCabinet)
        Dim Part As New XYZ
        Dim lstXYZ As New List(Of XYZ)
        Dim BackOffset As Double = 0
        Dim BluntCorner As Double = 0
        Dim SideDado As Double = 0

        Dim Corner = cb.FetureList("IsCornor")

        Dim BDado As BlindDado = cb.FetureList("BlindDado")
        Dim BackD As BackDado = cb.FetureList("BackDado")

        ' Offset made of back dado inset plus blind dado width. Only the type 2 branch uses it, to
        ' push every notch coordinate outward by this amount.
        SideDado = BackD.Inset + BDado.Width

        If cb.constructionType = 0 Or cb.constructionType = 1 Then

            ' With a blind dado, the start point sits Blind further along Y. This leaves a tongue
            ' of BDado.Depth by BDado.Blind at the left notch, which the points added near the end
            ' of this branch close off.
            If BDado.Cut = True Then

                Part = New XYZ
                Part.X = 0
                Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y + BDado.Blind
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

            Else

                Part = New XYZ
                Part.X = 0
                Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

            End If

            Part = New XYZ
            Part.X = 0
            Part.Y = cb.Parts("Bottom").Y
            Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
            lstXYZ.Add(Part)

            Part = New XYZ
            Part.X = cb.Parts("Bottom").X
            Part.Y = cb.Parts("Bottom").Y
            Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
            lstXYZ.Add(Part)

            Part = New XYZ
            Part.X = cb.Parts("Bottom").X
            Part.Y = 0
            Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
            lstXYZ.Add(Part)

            ' Right notch: a cut blind dado adds a Blind by Depth step before the notch corner;
            ' without one, the outline goes straight to the notch at Y = 0.
            If BDado.Cut = True Then

                Part = New XYZ
                Part.X = cb.Parts("Bottom").X - cb.Parts("Right Side").Y + BDado.Blind
                Part.Y = 0
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

                Part = New XYZ
                Part.X = cb.Parts("Bottom").X - cb.Parts("Right Side").Y + BDado.Blind
                Part.Y = BDado.Depth
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

                Part = New XYZ
                Part.X = cb.Parts("Bottom").X - cb.Parts("Right Side").Y
                Part.Y = BDado.Depth
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)
                ' When IsCorner is False, no inner point is added, so the outline runs directly
                ' from the right notch to the left notch point and forms a diagonal edge instead
                ' of an L-shaped cutout.
                If Corner.IsCorner = True Then
                    Part = New XYZ
                    Part.X = cb.Parts("Bottom").X - cb.Parts("Right Side").Y
                    Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y
                    Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                    lstXYZ.Add(Part)
                End If
            Else
                Part = New XYZ
                Part.X = cb.Parts("Bottom").X - cb.Parts("Right Side").Y
                Part.Y = 0
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)
                If Corner.IsCorner = True Then
                    Part = New XYZ
                    Part.X = cb.Parts("Bottom").X - cb.Parts("Right Side").Y
                    Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y
                    Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                    lstXYZ.Add(Part)
                End If
            End If

            ' These points mirror the right-notch step on the left side and end on the same
            ' coordinates as the first point, which closes the polyline.
            If BDado.Cut = True Then

                Part = New XYZ
                Part.X = BDado.Depth
                Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

                Part = New XYZ
                Part.X = BDado.Depth
                Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y + BDado.Blind
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

                Part = New XYZ
                Part.X = 0
                Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y + BDado.Blind
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

            Else

                Part = New XYZ
                Part.X = 0
                Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

            End If

            ' The layer name carries the thickness with dots replaced by underscores, so a
            ' thickness of 0.75 yields CutLayer followed by "0_75".
            Dim sTh As String = cb.Parts("Bottom").MaterialThickness.ToString.Replace(".", "_")
            DXF.WritePolyLine(lstXYZ, CutLayer & sTh)

        End If

        ' Same point sequence as types 0 and 1, except that every notch coordinate is shifted by
        ' SideDado. With Bottom 900, sides' Y 600 and SideDado 16, the inner corner lands at
        ' (316,316) instead of (300,300).
        If cb.constructionType = 2 Then

            If BDado.Cut = True Then

                Part = New XYZ
                Part.X = 0
                Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y + SideDado + BDado.Blind
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

            Else

                Part = New XYZ
                Part.X = 0
                Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y + SideDado
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

            End If

            Part = New XYZ
            Part.X = 0
            Part.Y = cb.Parts("Bottom").Y
            Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
            lstXYZ.Add(Part)

            Part = New XYZ
            Part.X = cb.Parts("Bottom").X
            Part.Y = cb.Parts("Bottom").Y
            Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
            lstXYZ.Add(Part)

            Part = New XYZ
            Part.X = cb.Parts("Bottom").X
            Part.Y = 0
            Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
            lstXYZ.Add(Part)

            If BDado.Cut = True Then

                Part = New XYZ
                Part.X = cb.Parts("Bottom").X - cb.Parts("Right Side").Y + SideDado + BDado.Blind
                Part.Y = 0
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

                Part = New XYZ
                Part.X = cb.Parts("Bottom").X - cb.Parts("Right Side").Y + SideDado + BDado.Blind
                Part.Y = BDado.Depth
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

                Part = New XYZ
                Part.X = cb.Parts("Bottom").X - cb.Parts("Right Side").Y + SideDado
                Part.Y = BDado.Depth
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

                If Corner.IsCorner = True Then
                    Part = New XYZ
                    Part.X = cb.Parts("Bottom").X - cb.Parts("Right Side").Y + SideDado
                    Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y + SideDado
                    Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                    lstXYZ.Add(Part)
                End If

            Else
                Part = New XYZ
                Part.X = cb.Parts("Bottom").X - cb.Parts("Right Side").Y + SideDado
                Part.Y = 0
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

                If Corner.IsCorner = True Then
                    Part = New XYZ
                    Part.X = cb.Parts("Bottom").X - cb.Parts("Right Side").Y + SideDado
                    Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y + SideDado
                    Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                    lstXYZ.Add(Part)
                End If

            End If

            If BDado.Cut = True Then

                Part = New XYZ
                Part.X = BDado.Depth
                Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y + SideDado
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

                Part = New XYZ
                Part.X = BDado.Depth
                Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y + SideDado + BDado.Blind
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

                Part = New XYZ
                Part.X = 0
                Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y + SideDado + BDado.Blind
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

            Else

                Part = New XYZ
                Part.X = 0
                Part.Y = cb.Parts("Bottom").Y - cb.Parts("Left Side").Y + SideDado
                Part.Z = -1 * cb.Parts("Bottom").MaterialThickness
                lstXYZ.Add(Part)

            End If

            Dim sTh As String = cb.Parts("Bottom").MaterialThickness.ToString.Replace(".", "_")
            DXF.WritePolyLine(lstXYZ, CutLayer & sTh)

        End If

    End Sub

    ''' <summary>
    ''' Replaces any existing drawer fronts with one front at key 0, sized to the cabinet height by
    ''' depth.
    ''' </summary>
    Private Function DrawerFrontSize(ByVal cb As clsCabinet)
        Dim DF As New Part
        DF.X = cb.Height
        DF.Y = cb.Depth
        cb.DrawerFronts.Clear()
        cb.DrawerFronts.Add(0, DF)
        Return cb
    End Function

    ''' <summary>
    ''' Sizes the toe kick plate. Its length is the width between the two sides, lengthened by twice
    ''' the dado depth when the plate sits in dadoes. Its height is the notch height plus the recess
    ''' bottom distance.
    ''' </summary>
    Private Function ToeKickSize(ByVal cb As clsCabinet)
        Dim TK As New ToeKickNotch
        Dim TKF As New ToeKickplate
        Dim RTB As RecessTopBottom

        RTB = (cb.FetureList("RecessTopBottom"))
        TK = (cb.FetureList("ToeKickNotch"))
        TKF = (cb.FetureList("ToeKickplate"))

        ' Stays 0 unless AddDado is set. For example, width 600, sides 18 each and dado depth 6
        ' give 600 - 36 + 12 = 576.
        Dim AdditionalWidth As Double
        If TKF.AddDado = True Then
            AdditionalWidth = TKF.DadoDepth * 2
        End If
        cb.Parts("Toe Kick").X = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness _
                                + AdditionalWidth
        cb.Parts("Toe Kick").Y = TK.height + RTB.BottomDis

        Return cb
    End Function

    ''' <summary>
    ''' Back nailer quantity comes straight from the feature. Its length is the inside width plus
    ''' AddWidth, and its height is the feature height.
    ''' </summary>
    Private Function BackNailerSize(ByVal cb As clsCabinet)
        Dim BN As New BackNailer
        BN = cb.FetureList("BackNailer")

        cb.Parts("Back Nailer").Qty = BN.qty

        cb.Parts("Back Nailer").X = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness _
                                    + BN.AddWidth
        cb.Parts("Back Nailer").Y = BN.height

        Return cb
    End Function

    ''' <summary>
    ''' Creates a default Doors entry when none exists, so the Cut check below can run. When doors
    ''' are not cut, the cabinet is returned with door and drawer-front sizes untouched.
    ''' </summary>
    Private Function DoorSize(ByVal cb As clsCabinet)
        If Not cb.FetureList.ContainsKey("Doors") Then
            cb.FetureList.Add("Doors", New Doors())

        End If

        If cb.FetureList("Doors").Cut = False Then
            Return cb
        End If

        Dim Doors As New Doors
        Dim DS As New clsDrawerStyle
        Dim DoorHeightOffset As Double = 0
        Dim i As Integer
        Dim DF As New Part

        DS = cb.DrawerStyle
        Doors = cb.FetureList("Doors")

        ' A cut toe kick notch reduces the space available to the last drawer front and to the
        ' door by its height.
        If cb.FetureList("ToeKickNotch").cut Then
            Dim ToeKickNotches As ToeKickNotch = cb.FetureList("ToeKickNotch")
            DoorHeightOffset += ToeKickNotches.height
        End If

        ' curH is the running height used from the top: Top_Reveal plus each front height and one
        ' BetweenReveal after each front.
        Dim curH As Double = Doors.Top_Reveal

        cb.DrawerFronts.Clear()
        For i = 0 To cb.DrawerStyle.DrawerCount - 1
            DF = New Part
            ' Cabinets no wider than SingleDrawer get one full-width front. Wider ones get two
            ' half-width fronts, each with Qty 2, and each loses two side reveals.
            If cb.Width <= Doors.SingleDrawer Then
                DF.X = cb.Width - (Doors.Side_Reveal * 2)
            Else
                DF.X = cb.Width / 2 - (Doors.Side_Reveal * 2)
                DF.Qty = 2
            End If
            ' In a stack of more than one drawer, the last front takes whatever height remains.
            ' For example, Height 720, reveals of 3 each, no notch, and fronts of 150 and 200:
            ' curH reaches 359, so the last front is 720 - 359 - 3 = 358.
            If i = cb.DrawerStyle.DrawerCount - 1 And cb.DrawerStyle.DrawerCount > 1 Then
                DF.Y = cb.Height - curH - Doors.Bottom_Reveal - DoorHeightOffset
            Else
                ' Front heights come from the drawer type list at index DrawerCount - 1, with one
                ' entry per drawer position i.
                DF.Y = cb.DrawerStyle.lstDrawerTypes(cb.DrawerStyle.DrawerCount - 1).lstDrawerType(i).FrontHeight
            End If
            curH += DF.Y + Doors.BetweenReveal
            cb.DrawerFronts.Add(i, DF)
        Next

        ' With drawer holes cut, the door loses the height of the first drawer front from that
        ' same list plus one Top_Reveal.
        If cb.FetureList("DrawerHoles").cut Then
            DoorHeightOffset += cb.DrawerStyle.lstDrawerTypes(cb.DrawerStyle.DrawerCount - 1).lstDrawerType(0).FrontHeight + Doors.Top_Reveal
        End If

        ' For doors, X holds the height and Y the width. SingleDoor decides between one full-width
        ' door and a pair of half-width doors.
        cb.Parts("Doors").X = cb.Height - Doors.Top_Reveal - Doors.Bottom_Reveal - DoorHeightOffset
        If cb.Width <= Doors.SingleDoor Then
            cb.Parts("Doors").Y = cb.Width - Doors.Side_Reveal * 2
        Else
            cb.Parts("Doors").Y = cb.Width / 2 - Doors.Side_Reveal * 2
            cb.Parts("Doors").Qty = 2
        End If
        ' A cabinet with more than one drawer gets no door, so both dimensions are set to 0.
        If cb.DrawerStyle.DrawerCount > 1 Then
            cb.Parts("Doors").X = 0
            cb.Parts("Doors").Y = 0
        End If


        ' A positive Double_HeightDoors splits the door height. Doors2 takes that height, Doors
        ' keeps the remainder, and both share width and quantity. For example, 700 with 300
        ' becomes 300 and 400.
        If Doors.Double_HeightDoors > 0 Then
            cb.Parts("Doors2").X = Doors.Double_HeightDoors
            cb.Parts("Doors2").Y = cb.Parts("Doors").Y
            cb.Parts("Doors").X = cb.Parts("Doors").X - Doors.Double_HeightDoors
            cb.Parts("Doors2").Qty = cb.Parts("Doors").Qty
        End If

        Return cb
    End Function

    ''' <summary>
    ''' Partition height is the cabinet height minus the top and bottom thicknesses minus a summed
    ''' deduction. Its depth is reduced by the back dado inset and width.
    ''' </summary>
    Private Function PartitionSize(ByVal cb As clsCabinet)

        Dim RTB As New RecessTopBottom
        Dim TK As New ToeKickNotch
        Dim NoBack As New NoBack
        Dim ADA As BackDado = cb.FetureList("BackDado")
        Dim ADD As New AddPartition
        Dim DH As New DrawerHoles

        DH = cb.FetureList("DrawerHoles")
        RTB = cb.FetureList("RecessTopBottom")
        TK = cb.FetureList("ToeKickNotch")
        NoBack = cb.FetureList("NoBack")
        ADD = cb.FetureList("AddPartition")

        ' Deduction: recess top and bottom distances, plus the toe kick height when cut. Dadoes
        ' give back 2 × ADD.Depth, because the partition reaches into both dadoes. Drawer holes
        ' add the first drawer front height plus ADD.Depth. Example: H 720, panels 18, no recess,
        ' toe kick 100, dado depth 6 gives 720 - 36 - 88 = 596.
        Dim height As Double = RTB.BottomDis + RTB.TopDis
        If TK.Cut = True Then
            height += TK.height
        End If
        If ADD.AddDados = True Then
            height -= ADD.Depth * 2
        End If
        Dim DepthOffset As Double
        DepthOffset = ADA.Inset + ADA.Width
        If DH.Cut = True Then
            Dim count As Integer = cb.DrawerStyle.DrawerCount
            height += cb.DrawerStyle.lstDrawerTypes(count - 1).lstDrawerType(0).FrontHeight + ADD.Depth
        End If

        cb.Parts("Partition").X = cb.Height - cb.Parts("Bottom").MaterialThickness - cb.Parts("Top").MaterialThickness _
                                    - height
        cb.Parts("Partition").Y = cb.Depth - DepthOffset

        cb.Parts("Partition").EdgeBanding = 1

        Return cb
    End Function


    ''' <summary>
    ''' Draws the partition outline from the X and Y that PartitionSize stored. With dadoes and a
    ''' non-zero Blind, it cuts Depth by Blind notches at Y = 0. Otherwise it writes a plain
    ''' rectangle from the origin to (X, Y).
    ''' </summary>
    Private Sub PartitionDXF(ByVal cb As clsCabinet)
        Dim ADD As New AddPartition
        Dim TS As New TopStrecher

        Dim XYZS As New XYZ, XYZE As New XYZ, XYZT As New XYZ
        Dim lstXYZ As New List(Of XYZ)

        TS = cb.FetureList("TopStrecher")
        ADD = cb.FetureList("AddPartition")

        If ADD.AddDados = True And ADD.Blind <> 0 Then

            XYZT = New XYZ
            XYZT.X = 0
            XYZT.Y = ADD.Blind
            XYZT.Z = -1 * cb.Parts("Partition").MaterialThickness
            lstXYZ.Add(XYZT)

            XYZT = New XYZ
            XYZT.X = ADD.Depth
            XYZT.Y = ADD.Blind
            XYZT.Z = -1 * cb.Parts("Partition").MaterialThickness
            lstXYZ.Add(XYZT)

            XYZT = New XYZ
            XYZT.X = ADD.Depth
            XYZT.Y = 0
            XYZT.Z = -1 * cb.Parts("Partition").MaterialThickness
            lstXYZ.Add(XYZT)

            ' With a top stretcher, the far end is left without a notch and the edge runs straight
            ' to (X, 0). Without one, a second notch mirrors the first at X - Depth.
            If TS.Cut = True Then
                XYZT = New XYZ
                XYZT.X = cb.Parts("Partition").X
                XYZT.Y = 0
                XYZT.Z = -1 * cb.Parts("Partition").MaterialThickness
                lstXYZ.Add(XYZT)
            Else

                XYZT = New XYZ
                XYZT.X = cb.Parts("Partition").X - ADD.Depth
                XYZT.Y = 0
                XYZT.Z = -1 * cb.Parts("Partition").MaterialThickness
                lstXYZ.Add(XYZT)

                XYZT = New XYZ
                XYZT.X = cb.Parts("Partition").X - ADD.Depth
                XYZT.Y = ADD.Blind
                XYZT.Z = -1 * cb.Parts("Partition").MaterialThickness
                lstXYZ.Add(XYZT)

                XYZT = New XYZ
                XYZT.X = cb.Parts("Partition").X
                XYZT.Y = ADD.Blind
                XYZT.Z = -1 * cb.Parts("Partition").MaterialThickness
                lstXYZ.Add(XYZT)
            End If

            XYZT = New XYZ
            XYZT.X = cb.Parts("Partition").X
            XYZT.Y = cb.Parts("Partition").Y
            XYZT.Z = -1 * cb.Parts("Partition").MaterialThickness
            lstXYZ.Add(XYZT)

            XYZT = New XYZ
            XYZT.X = 0
            XYZT.Y = cb.Parts("Partition").Y
            XYZT.Z = -1 * cb.Parts("Partition").MaterialThickness
            lstXYZ.Add(XYZT)

            ' The final point repeats the first point, (0, Blind), so the outline is closed.
            XYZT = New XYZ
            XYZT.X = 0
            XYZT.Y = ADD.Blind
            XYZT.Z = -1 * cb.Parts("Partition").MaterialThickness
            lstXYZ.Add(XYZT)

            Dim sTh As String = cb.Parts("Partition").MaterialThickness.ToString.Replace(".", "_")
            DXF.WritePolyLine(lstXYZ, CutLayer & sTh)
        Else
            XYZS.X = 0
            XYZS.Y = 0
            XYZS.Z = -1 * cb.Parts("Partition").MaterialThickness

            XYZE.X = cb.Parts("Partition").X
            XYZE.Y = cb.Parts("Partition").Y
            XYZE.Z = -1 * cb.Parts("Partition").MaterialThickness

            Dim sTh As String = cb.Parts("Partition").MaterialThickness.ToString.Replace(".", "_")
            DXF.WriteRectangle(XYZS, XYZE, CutLayer & sTh)

        End If

    End Sub

    ''' <summary>
    ''' Corner cabinets are handed to ShelfSizeCorner. Any exception raised by the IsCornor lookup
    ''' or its Cut access is ignored, and the regular sizing below runs instead.
    ''' </summary>
    Private Function ShelfSize(ByVal cb As clsCabinet)

        Dim Cs As CutShelves
        Dim BackD As BackDado
        Dim Add As AddPartition

        Try
            Dim Corner = cb.FetureList("IsCornor")
            If Corner.Cut = True Then
                Dim c As New clsCabinet
                c = ShelfSizeCorner(cb)
                Return c
            End If
        Catch er As Exception

        End Try

        Dim ShelfCount As Integer
        Dim SS As Double
        Dim SpaceOffset As Double

        Cs = cb.FetureList("CutShelves")
        BackD = cb.FetureList("BackDado")
        Add = cb.FetureList("AddPartition")

        SS = Cs.Space
        ' Assigning the Double quotient to an Integer rounds it, with halves going to even. So
        ' Height 720 and Space 300 give 2.4, which becomes 2, and the shelf quantity below becomes
        ' 1.
        ShelfCount = cb.Height / SS

        cb.Parts("Shelf").Qty = ShelfCount - 1

        SpaceOffset = BackD.Inset + BackD.Width

        ' Types 0 to 4 shorten the depth by FromFront and the back dado inset plus width, while
        ' type 5 shortens it by FromFront only. Any other type leaves X and Y as they were.
        If cb.constructionType = 0 Or cb.constructionType = 1 Or cb.constructionType = 2 Or cb.constructionType = 3 Or cb.constructionType = 4 Then
            cb.Parts("Shelf").X = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness _
                                    - Cs.SideClear
            cb.Parts("Shelf").Y = cb.Depth - Cs.FromFront - SpaceOffset

            cb.Parts("Shelf").EdgeBanding = 1

        ElseIf cb.constructionType = 5 Then
            cb.Parts("Shelf").X = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness _
                                    - Cs.SideClear
            cb.Parts("Shelf").Y = cb.Depth - Cs.FromFront

            cb.Parts("Shelf").EdgeBanding = 1

        End If

        ' A partition splits each shelf in two: inside width minus SideClear, less the partition
        ' thickness, halved, with quantity doubled. For example, (562 - 18) / 2 = 272.
        If Add.Cut = True Then
            cb.Parts("Shelf").X = (cb.Parts("Shelf").X - cb.Parts("Partition").MaterialThickness) / 2
            cb.Parts("Shelf").Qty = cb.Parts("Shelf").Qty * 2
        End If

        Return cb
    End Function

    ''' <summary>
    ''' Corner cabinets go to FixedShelfSizeCorner. Here, unlike ShelfSize, a lookup error is not
    ''' caught.
    ''' </summary>
    Private Function FixedShelfSize(ByVal cb As clsCabinet)

        Dim Fs As FixedShelf
        Dim BackD As BackDado
        Dim Doors As Doors

        Dim Corner = cb.FetureList("IsCornor")
        If Corner.Cut = True Then
            Dim c As New clsCabinet
            c = FixedShelfSizeCorner(cb)
            Return c
        End If

        Dim SS As Double
        Dim ShelfCount As Integer
        Dim SpaceOffset As Double

        Doors = cb.FetureList("Doors")
        Fs = New FixedShelf
        Fs = cb.FetureList("FixedShelves")
        BackD = cb.FetureList("BackDado")

        SS = Fs.Space
        ShelfCount = Fs.lstHeights.Count
        ' One fixed shelf per entry in lstHeights. Types 0 to 5 then multiply that count by the
        ' cabinet quantity; any other type keeps the raw count.
        cb.Parts("Fixed Shelves").Qty = ShelfCount

        SpaceOffset = BackD.Inset + BackD.Width

        If cb.constructionType = 0 Or cb.constructionType = 1 Or cb.constructionType = 2 Or cb.constructionType = 3 Or cb.constructionType = 4 Then
            cb.Parts("Fixed Shelves").Qty = cb.Qty * cb.Parts("Fixed Shelves").Qty
            ' The shelf reaches into a dado on each side: inside width minus Allowance plus 2 ×
            ' DadoDepth. For example, 600 - 36 - 1 + 12 = 575.
            cb.Parts("Fixed Shelves").X = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness _
                                            - Fs.Allowance + Fs.DadoDepth * 2
            cb.Parts("Fixed Shelves").Y = cb.Depth - SpaceOffset
            cb.Parts("Fixed Shelves").EdgeBanding = 1

        ElseIf cb.constructionType = 5 Then
            cb.Parts("Fixed Shelves").Qty = cb.Qty * cb.Parts("Fixed Shelves").Qty
            cb.Parts("Fixed Shelves").X = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness _
                                            - Fs.Allowance + Fs.DadoDepth * 2
            ' Type 5 takes its depth from the back panel thickness rather than from the back dado
            ' offset.
            cb.Parts("Fixed Shelves").Y = cb.Depth - cb.Parts("Back").MaterialThickness
            cb.Parts("Fixed Shelves").EdgeBanding = 1
        End If

        Return cb
    End Function


    ''' <summary>
    ''' Corner fixed shelves are sized from cb.Width on both axes. X subtracts the left side
    ''' thickness and Y the right side thickness. Quantity is one less than the number of heights.
    ''' </summary>
    Private Function FixedShelfSizeCorner(ByVal cb As clsCabinet)
        Dim Fs As FixedShelf

        Dim ADA1 As BackDado

        Dim ShelfCount As Integer
        Dim SS As Double
        Dim SpaceOffset As Double

        Fs = cb.FetureList("FixedShelves")

        ADA1 = cb.FetureList("BackDado")

        SS = Fs.Space
        ShelfCount = Fs.lstHeights.Count
        cb.Parts("Fixed Shelves").Qty = ShelfCount - 1

        Dim Cut As Double
        If Fs.Cut = True Then
            Cut = Fs.DadoDepth
        End If
        ' A cut shelf dado lengthens the shelf, so its depth is taken back off the offset. For
        ' example, inset 10, width 18 and dado 6 give an offset of 22, and 900 - 18 - 22 = 860.
        SpaceOffset = ADA1.Inset + ADA1.Width - Cut

        cb.Parts("Fixed Shelves").X = cb.Width - cb.Parts("Left Side").MaterialThickness - SpaceOffset
        cb.Parts("Fixed Shelves").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - SpaceOffset

        Return cb
    End Function

    ''' <summary>
    ''' Corner adjustable shelves are sized like corner fixed shelves, but SideClear is also
    ''' subtracted. Only types 0 to 2 get dimensions.
    ''' </summary>
    Private Function ShelfSizeCorner(ByVal cb As clsCabinet)

        Dim ADA1 As BackDado
        Dim Cs As CutShelves

        Dim ShelfCount As Integer
        Dim SS As Double
        Dim SpaceOffset As Double

        Cs = cb.FetureList("CutShelves")
        ADA1 = cb.FetureList("BackDado")

        SS = Cs.Space
        ' Same Integer rounding as in ShelfSize. The shelf quantity is the rounded quotient minus
        ' one.
        ShelfCount = cb.Height / SS

        cb.Parts("Shelf").Qty = ShelfCount - 1

        Dim OffsetWidth As Double
        ' The back dado offset applies only when the back dado is actually cut; otherwise
        ' OffsetWidth stays 0.
        If ADA1.Cut = True Then OffsetWidth = ADA1.Inset + ADA1.Width
        If cb.constructionType = 0 Or cb.constructionType = 1 Or cb.constructionType = 2 Then
            cb.Parts("Shelf").X = cb.Width - cb.Parts("Left Side").MaterialThickness - OffsetWidth - Cs.SideClear
            cb.Parts("Shelf").Y = cb.Width - cb.Parts("Right Side").MaterialThickness - OffsetWidth - Cs.SideClear
        End If

        Return cb
    End Function

    ''' <summary>
    ''' Sizes metal box drawer bottoms. The quantity is one per drawer, the width is the inside
    ''' width less LessWidth, and the length is the chosen glide length.
    ''' </summary>
    Private Function MetalBoxDrawer(ByVal cb As clsCabinet)
        Dim i As Integer
        Dim MB As MetalBox = cb.FetureList("MetalBox")

        Dim DS As BackDado = New BackDado
        Dim ct As Integer = cb.DrawerStyle.DrawerCount - 1
        DS = cb.FetureList("BackDado")

        ' Usable depth runs behind the back: the back dado inset and width when the dado is cut,
        ' otherwise the back panel thickness.
        Dim SubWidth As Double
        If DS.Cut = True Then
            SubWidth = cb.Depth - DS.Width - DS.Inset
        Else
            SubWidth = cb.Depth - cb.Parts("Back").MaterialThickness
        End If

        Dim GlideLength As Double
        ' Stops at the first glide longer than the usable depth, so GlideLength keeps the previous
        ' length; with lengths in ascending order this is the longest one that fits. For example,
        ' depth 532 and glides 450, 500, 550 give 500. If the first glide is already too long, the
        ' length stays 0.
        For i = 0 To cb.DrawerBrand.lstGlide.Count - 1
            If cb.DrawerBrand.lstGlide.Item(i).Length > SubWidth Then
                Exit For
            End If
            GlideLength = cb.DrawerBrand.lstGlide.Item(i).Length
        Next

        ' Part for "Metal Box" Qty
        cb.Parts("Metal Bottom").Qty = cb.DrawerStyle.DrawerCount

        ' "Metal Box" X Dimension
        cb.Parts("Metal Bottom").X = cb.Width - cb.Parts("Right Side").MaterialThickness - cb.Parts("Left Side").MaterialThickness - MB.LessWidth

        ' Part for "Metal Box" Y Dimension
        cb.Parts("Metal Bottom").Y = GlideLength

        Return cb
    End Function


End Module
