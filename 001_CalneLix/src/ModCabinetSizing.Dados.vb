' Generates the dado and rabbet cuts for a cabinet's sides, backs, top, bottom, fixed shelves and
' partition, writing them as DXF rectangles or closed polylines on the layer named by each
' feature. Each routine gets its settings from cb.FetureList by key. Most routines may first hand
' the part to a named script, and they go on to the built-in geometry only when useDefault is set
' and the feature is switched on. Coordinates lie in the part's own XY plane, negative Z is cut
' depth, and edges that run off the part are pushed past it by the BitAllowance setting. Depth
' problems are appended to the shared ErrorMessage instead of stopping the cut, and the top,
' bottom and bottom/top routines hand corner cabinets to their corner variants through the
' IsCornor feature.
Imports System.Math
Imports devDept.Eyeshot
Imports devDept.Eyeshot.Entities
Imports devDept.Geometry

Partial Module ModCabinetSizing

    ''' <summary>
    ''' Rabbets the edges of Back2, leaving a tongue bd.Width thick; nothing is cut unless bd.Width
    ''' is below Back2's thickness. The cut depth is thickness minus Width, e.g. 0.75 thick and 0.25
    ''' wide gives Z = -0.5.
    ''' </summary>
    Private Sub BackDadoBacks2(cb As clsCabinet) 'Dado new backs into side of Backs 
        Dim p1 As New XYZ
        Dim p2 As New XYZ
        ' Read from the global settings with .125 as default; it pushes cut ends past the panel
        ' edge so the tool runs fully off the part.
        Dim BitAllowance As Double = XMLReadSetting("GlobalSettings", "BitAllowance", ".125", "")
        Dim bd As New BackDado
        Dim kn As New ToeKickNotch
        Dim Nh As Double = 0
        Dim Bd_Allowance As Double = 0
        bd = cb.FetureList("BackDado")

        ' The script runs first; when useDefault is False its output replaces the built-in cut
        ' entirely and the Cut flag below is never looked at.
        If bd.UseScript = True Then
            RunScript(bd.ScriptName, cb, "Back")
            If bd.useDefault = False Then Exit Sub
        End If

        If bd.Cut = False Then Exit Sub

      
        Bd_Allowance = bd.Allowance

        If bd.Width < cb.Parts("Back2").MaterialThickness Then
            ' Types 0, 1 and 2 get a strip along the Y-max edge, Depth plus Allowance wide,
            ' running past both X ends; e.g. Back2.Y = 30, Depth 0.25, Allowance 0.02 gives Y from
            ' 29.73 to 30.125.
            If cb.constructionType = 0 Or cb.constructionType = 1 Or cb.constructionType = 2 Then
                p1.X = -1 * BitAllowance
                p1.Y = cb.Parts("Back2").Y - bd.Depth - Bd_Allowance
                p1.Z = -1 * (cb.Parts("Back2").MaterialThickness - bd.Width)
                p2.X = cb.Parts("Back2").X + BitAllowance
                p2.Y = cb.Parts("Back2").Y + BitAllowance
                p2.Z = -1 * (cb.Parts("Back2").MaterialThickness - bd.Width)

                DXF.WriteRectangle(p1, p2, bd.LayerNameBack)
            End If

            ' Type 1 also rabbets both X edges, so three edges are cut in all; this strip lies
            ' along X = 0, Depth plus Allowance wide and the full height.
            If cb.constructionType = 1 Then
                p1.X = -1 * BitAllowance
                p1.Y = -1 * BitAllowance
                p1.Z = -1 * (cb.Parts("Back2").MaterialThickness - bd.Width)
                p2.X = bd.Depth + Bd_Allowance
                p2.Y = cb.Parts("Back2").Y + BitAllowance
                p2.Z = -1 * (cb.Parts("Back2").MaterialThickness - bd.Width)

                DXF.WriteRectangle(p1, p2, bd.LayerNameBack)
            End If

            ' Mirror of the previous strip along the X-max edge, measured back from Back2.X.
            If cb.constructionType = 1 Then
                p1.X = cb.Parts("Back2").X + BitAllowance
                p1.Y = -1 * BitAllowance
                p1.Z = -1 * (cb.Parts("Back2").MaterialThickness - bd.Width)
                p2.X = cb.Parts("Back2").X - bd.Depth - Bd_Allowance
                p2.Y = cb.Parts("Back2").Y + BitAllowance
                p2.Z = -1 * (cb.Parts("Back2").MaterialThickness - bd.Width)

                DXF.WriteRectangle(p1, p2, bd.LayerNameBack)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cuts the groove in a side panel that takes the back. The groove runs along X at bd.Inset
    ''' from one Y edge, and its X extent depends on the construction type, the toe-kick notch
    ''' height and the recessed top and bottom distances.
    ''' </summary>
    Private Sub BackDadoSides(cb As clsCabinet, PartName As String)  'Dado sides going for back 
        Dim p1 As New XYZ
        Dim p2 As New XYZ
        Dim BitAllowance As Double = XMLReadSetting("GlobalSettings", "BitAllowance", ".125", "")
        Dim bd As New BackDado
        Dim kn As New ToeKickNotch
        Dim Nh As Double = 0
        Dim Bd_Allowance As Double = 0
        Dim td As Double = 0
        Dim bt As Double = 0

        bd = cb.FetureList("BackDado")

        If bd.UseScript = True Then
            RunScript(bd.ScriptName, cb, PartName)
            If bd.useDefault = False Then Exit Sub
        End If

        If bd.Cut = False Then Exit Sub
        kn = cb.FetureList("ToeKickNotch")

        ' RecessTopBottom gives how far the bottom and top are set in from the ends; bt and td
        ' stay 0 when it is not cut.
        Dim rt As RecessTopBottom = cb.FetureList("RecessTopBottom")

        If kn.Cut = True Then Nh = kn.height
        If rt.Cut = True Then
            bt = rt.BottomDis
            td = rt.TopDis
        End If

        ' For type 1 the recess is reduced by the panel thickness and widened by two bit
        ' allowances, so the thickness added back below cancels; e.g. BottomDis 2, bottom 0.75,
        ' bit .125 gives bt = 1.5 and a start of 2.125.
        If cb.constructionType = 1 Then
            bt = bt - cb.Parts("Bottom").MaterialThickness + BitAllowance + BitAllowance
            td = td - cb.Parts("Top").MaterialThickness + BitAllowance + BitAllowance
        End If

        Bd_Allowance = bd.Allowance

        ' An over-deep setting only adds a warning to the shared ErrorMessage; the groove is still
        ' written.
        If bd.Depth + Bd_Allowance > cb.Parts(PartName).MaterialThickness Then
            ErrorMessage = ErrorMessage & "Back Dado Depth for " & PartName & " is deeper than materialThickness" & vbCrLf
            ErrorMessage = ErrorMessage & "   Cabinet type: " & cb.CabinetType & vbCrLf
        End If

        Dim ocon As Integer
        ' FullDado switches the cabinet to type 3 for the length of this routine so the type 3
        ' branch cuts through from -BitAllowance; the saved type is written back at the end, so no
        ' exit may be added between here and the restore.
        If bd.FullDado = True Then
            ocon = cb.constructionType
            cb.constructionType = 3
        End If

        ' Types 0 and 1 give a stopped groove from just above the bottom panel, toe-kick and
        ' recess to just below the top panel and recess. The end uses Left Side's length for
        ' either side.
        If cb.constructionType = 0 Or cb.constructionType = 1 Then
            p1.X = bt + Nh + cb.Parts("Bottom").MaterialThickness - BitAllowance
            ' Y spans Inset - Allowance to Inset + Width; for Left Side it is mirrored from the
            ' far Y edge, e.g. Y = 24, Inset 0.75, Width 0.25, Allowance 0.02 gives 23.27 to 23.0.
            p1.Y = bd.Inset - Bd_Allowance
            If PartName = "Left Side" Then p1.Y = cb.Parts("Left Side").Y - bd.Inset + Bd_Allowance
            p1.Z = -1 * (bd.Depth + Bd_Allowance)

            Console.WriteLine(cb.Parts("Left Side").X - cb.Parts("Top").MaterialThickness)
            p2.X = cb.Parts("Left Side").X - cb.Parts("Top").MaterialThickness + BitAllowance - td

            p2.Y = bd.Inset + bd.Width
            If PartName = "Left Side" Then p2.Y = cb.Parts("Left Side").Y - bd.Inset - bd.Width
            p2.Z = -1 * (bd.Depth + Bd_Allowance)

            DXF.WriteRectangle(p1, p2, bd.LayerName)
        ElseIf cb.constructionType = 2 Then
            ' Type 2 starts at the toe-kick height and runs out past the top end.
            p1.X = Nh - BitAllowance
            p1.Y = bd.Inset - Bd_Allowance
            If PartName = "Left Side" Then p1.Y = cb.Parts("Left Side").Y - bd.Inset + Bd_Allowance
            p1.Z = -1 * (bd.Depth + Bd_Allowance)
            p2.X = cb.Parts("Left Side").X + BitAllowance
            p2.Y = bd.Inset + bd.Width
            If PartName = "Left Side" Then p2.Y = cb.Parts("Left Side").Y - bd.Inset - bd.Width
            p2.Z = -1 * (bd.Depth + Bd_Allowance)

            DXF.WriteRectangle(p1, p2, bd.LayerName)
        ElseIf cb.constructionType = 3 Then
            ' Type 3 stops above the bottom like types 0 and 1 but runs through the top end; under
            ' FullDado it also starts off the bottom end.
            If bd.FullDado = False Then
                p1.X = bt + Nh + cb.Parts("Bottom").MaterialThickness - BitAllowance
            Else
                p1.X = -1 * BitAllowance
            End If
            p1.Y = bd.Inset - Bd_Allowance
            If PartName = "Left Side" Then p1.Y = cb.Parts("Left Side").Y - bd.Inset + Bd_Allowance
            p1.Z = -1 * (bd.Depth + Bd_Allowance)
            p2.X = cb.Parts("Left Side").X + BitAllowance
            p2.Y = bd.Inset + bd.Width
            If PartName = "Left Side" Then p2.Y = cb.Parts("Left Side").Y - bd.Inset - bd.Width
            p2.Z = -1 * (bd.Depth + Bd_Allowance)

            DXF.WriteRectangle(p1, p2, bd.LayerName)
        ElseIf cb.constructionType = 4 Then
            ' Type 4 is the reverse: through at the bottom end, stopped below the top panel and
            ' recess.
            p1.X = -1 * BitAllowance
            p1.Y = bd.Inset - Bd_Allowance
            If PartName = "Left Side" Then p1.Y = cb.Parts("Left Side").Y - bd.Inset + Bd_Allowance
            p1.Z = -1 * (bd.Depth + Bd_Allowance)
            p2.X = cb.Parts("Left Side").X - td + BitAllowance - cb.Parts("Top").MaterialThickness
            p2.Y = bd.Inset + bd.Width
            If PartName = "Left Side" Then p2.Y = cb.Parts("Left Side").Y - bd.Inset - bd.Width
            p2.Z = -1 * (bd.Depth + Bd_Allowance)

            DXF.WriteRectangle(p1, p2, bd.LayerName)
        End If
        ' Restores the saved type so later routines see the cabinet's own construction.
        If bd.FullDado = True Then
            cb.constructionType = ocon
        End If

    End Sub

    ''' <summary>
    ''' Cuts one stopped dado per fixed-shelf height, measured down from the part's X end; an empty
    ''' lstHeights writes nothing. Here Cut is checked before the script, so a disabled feature also
    ''' skips its script.
    ''' </summary>
    Private Sub BlindDadoShelves(cb As clsCabinet, PartName As String)  'Dimes for Blind dado
        Dim p1 As New XYZ
        Dim p2 As New XYZ

        Dim BitAllowance As Double = XMLReadSetting("GlobalSettings", "BitAllowance", ".125", "")
        Dim Fixed As FixedShelf = cb.FetureList("FixedShelves")
        Dim F_Pos As Double = 0
        Dim bd As BackDado = cb.FetureList("BackDado")
        If Fixed.Cut = False Then Exit Sub

        If Fixed.UseScript = True Then
            RunScript(Fixed.ScriptName, cb, PartName)
            If Fixed.useDefault = False Then Exit Sub
        End If

        ' A zero dado depth means the shelves are not dadoed.
        If Fixed.DadoDepth = 0 Then
            Exit Sub
        End If

        Dim Bd_Allowance As Double
        Bd_Allowance = Fixed.Allowance

        For i = 0 To Fixed.lstHeights.Count - 1
            ' The dado spans from X - height down by DadoWidth plus Allowance; e.g. X = 30, height
            ' 10, DadoWidth 0.75, Allowance 0.02 gives 20 to 19.23.
            p1.X = cb.Parts(PartName).X - Fixed.lstHeights.Item(i)
            ' Across Y the dado stops BlindStop short of one edge and ends at the back groove's
            ' inner edge, Inset + Width; Right Side swaps the two edges.
            If PartName = "Right Side" Then
                p1.Y = bd.Inset + bd.Width - BitAllowance
            Else
                p1.Y = Fixed.BlindStop - BitAllowance
            End If


            p1.Z = -1 * (Fixed.DadoDepth + Bd_Allowance)
            p2.X = cb.Parts(PartName).X - Fixed.lstHeights.Item(i) - Fixed.DadoWidth - Bd_Allowance
            If PartName = "Right Side" Then
                p2.Y = cb.Parts(PartName).Y - Fixed.BlindStop + BitAllowance
            Else
                p2.Y = cb.Parts(PartName).Y - bd.Inset - bd.Width + BitAllowance
            End If

            p2.Z = -1 * (Fixed.DadoDepth + Bd_Allowance)

            DXF.WriteRectangle(p1, p2, Fixed.LayerName)

        Next

    End Sub

    ''' <summary>
    ''' Cuts the blind dados in a side for the bottom and for the top or its stretchers. The bottom
    ''' dado is written whenever Cut is on; the top part depends on NoTop, the top stretcher
    ''' settings and the drawer-hole stretcher option.
    ''' </summary>
    Private Sub BlindDadoSides(cb As clsCabinet, PartName As String)      'Dime for Back Blind Dado 
        Dim p1 As New XYZ
        Dim p2 As New XYZ
        Dim BitAllowance As Double = XMLReadSetting("GlobalSettings", "BitAllowance", ".125", "")
        Dim bdt As New BlindDado
        Dim dh As New DrawerHoles
        bdt = cb.FetureList("BlindDado")
        dh = cb.FetureList("DrawerHoles")
        Dim kn As New ToeKickNotch
        Dim Nh As Double = 0
        kn = cb.FetureList("ToeKickNotch")

        Dim ts As TopStrecher = cb.FetureList("TopStrecher")

        If bdt.Cut = False Then Exit Sub

        If bdt.UseScript = True Then
            RunScript(bdt.ScriptName, cb, PartName)
            If bdt.useDefault = False Then Exit Sub
        End If
        Dim Xadd As Double = 0
        Dim Yadd As Double = 0
        Dim bd As BackDado = cb.FetureList("BackDado")
        Dim rt As RecessTopBottom = cb.FetureList("RecessTopBottom")

        Dim bt As Double = 0
        Dim td As Double = 0

        If rt.Cut = True Then
            bt = rt.BottomDis
            td = rt.TopDis
        End If

        Dim Bd_Allowance As Double = bdt.Allowance

        If kn.Cut = True Then
            Nh = kn.height
        End If

        'Back dadoing
        If cb.constructionType = 2 Then
            ' Xadd and Yadd keep the back ends of the top (Xadd) and bottom (Yadd) dados clear of
            ' the back groove: type 2 uses both, type 3 only the top, type 4 only the bottom, and
            ' other types leave both at 0.
            Xadd = bd.Inset + bd.Width
            Yadd = bd.Inset + bd.Width
        ElseIf cb.constructionType = 3 Then
            Xadd = bd.Inset + bd.Width
        ElseIf cb.constructionType = 4 Then
            Yadd = bd.Inset + bd.Width
        End If

        If bdt.Depth + Bd_Allowance > cb.Parts(PartName).MaterialThickness Then
            ErrorMessage = ErrorMessage & "Dado Depth it deeper than materialThickness" & vbCrLf
            ErrorMessage = ErrorMessage & "   Cabinet type: " & cb.CabinetType & vbCrLf
        End If

        ' The bottom dado ends at Nh + bottom thickness + bt and extends down by Width plus
        ' Allowance; e.g. Nh 4, thickness 0.75, bt 0, Width 0.5, Allowance 0.02 gives X 4.23 to
        ' 4.75.
        p1.X = Nh + cb.Parts("Bottom").MaterialThickness - Bd_Allowance - bdt.Width + bt
        ' The front end stops at Blind and the back end stops BlindBack plus Yadd short of the far
        ' edge; Right Side mirrors both.
        p1.Y = bdt.Blind - BitAllowance
        If PartName = "Right Side" Then
            p1.Y = -1 * BitAllowance + Yadd + bdt.BlindBack
        End If

        p1.Z = -1 * (bdt.Depth + Bd_Allowance)

        p2.X = Nh + cb.Parts("Bottom").MaterialThickness + bt
        p2.Y = cb.Parts(PartName).Y + BitAllowance - Yadd - bdt.BlindBack

        If PartName = "Right Side" Then
            p2.Y = cb.Parts(PartName).Y - bdt.Blind + BitAllowance
        End If
        p2.Z = -1 * (bdt.Depth + Bd_Allowance)
        DXF.WriteRectangle(p1, p2, bdt.LayerName)

        'Top DadoP1
        Dim [NoT] As NoTop = cb.FetureList("NoTop")
        ' A stretcher is used only when two of them fit in the side's depth; at 2 * Width >= Y the
        ' full top dado is cut instead.
        Dim CutStretcher As Boolean = ts.Cut

        If [NoT].Cut = False Then
            If CutStretcher = True Then
                If ts.Width * 2 >= cb.Parts(PartName).Y Then
                    CutStretcher = False
                End If
            End If

            If CutStretcher = False Then
                ' Full-depth top dado: its lower edge is at X - top thickness - td, and it extends
                ' up by Width plus Allowance.
                p1.X = cb.Parts(PartName).X - cb.Parts("Top").MaterialThickness - td
                p1.Y = bdt.Blind - BitAllowance
                If PartName = "Right Side" Then
                    p1.Y = -1 * BitAllowance + Xadd + bdt.BlindBack
                End If
                p1.Z = -1 * (bdt.Depth + Bd_Allowance)
                p2.X = cb.Parts(PartName).X - cb.Parts("Top").MaterialThickness + Bd_Allowance + bdt.Width - td
                p2.Y = cb.Parts(PartName).Y + BitAllowance - Xadd - bdt.BlindBack
                If PartName = "Right Side" Then
                    p2.Y = cb.Parts(PartName).Y - bdt.Blind + BitAllowance
                End If

                p2.Z = -1 * (bdt.Depth + Bd_Allowance)
                DXF.WriteRectangle(p1, p2, bdt.LayerName)
            Else

                ' Flat stretcher: the dado reaches only the stretcher's width in from the front,
                ' starting at Blind.
                If ts.IsVert = False Then
                    p1.X = cb.Parts(PartName).X - cb.Parts("Top").MaterialThickness - td
                    p1.Y = bdt.Blind - BitAllowance
                    If PartName = "Right Side" Then
                        p1.Y = cb.Parts(PartName).Y - ts.width - BitAllowance + bdt.BlindBack
                    End If
                    p1.Z = -1 * (bdt.Depth + Bd_Allowance)
                    p2.X = cb.Parts(PartName).X - cb.Parts("Top").MaterialThickness + Bd_Allowance + bdt.Width - td
                    p2.Y = ts.Width + BitAllowance - bdt.BlindBack
                    If PartName = "Right Side" Then
                        p2.Y = cb.Parts(PartName).Y - bdt.Blind + BitAllowance
                    End If

                    p2.Z = -1 * (bdt.Depth + Bd_Allowance)
                    DXF.WriteRectangle(p1, p2, bdt.LayerName)
                Else
                    ' Upright stretcher: a short pocket near the X end, with Y from top thickness
                    ' - Width to top thickness, mirrored about Y for Right Side.
                    p1.X = cb.Parts(PartName).X - td + BitAllowance
                    p1.Y = cb.Parts("Top").MaterialThickness - bdt.Width
                    If PartName = "Right Side" Then
                        p1.Y = cb.Parts(PartName).Y - p1.Y
                    End If
                    p1.Z = -1 * (bdt.Depth + Bd_Allowance)
                    p2.X = cb.Parts(PartName).X - ts.Width - Bd_Allowance - td + bdt.Blind - BitAllowance
                    p2.Y = cb.Parts("Top").MaterialThickness
                    If PartName = "Right Side" Then
                        p2.Y = cb.Parts(PartName).Y - p2.Y
                    End If

                    p2.Z = -1 * (bdt.Depth + Bd_Allowance)
                    DXF.WriteRectangle(p1, p2, bdt.LayerName)

                End If

                ' Unless FrontBack is set, a second stretcher dado is cut at the back, ending Xadd
                ' plus BlindBack short of the far edge.
                If ts.FrontBack = False Then
                    p1.X = cb.Parts(PartName).X - cb.Parts("Top").MaterialThickness - td
                    p1.Y = cb.Parts(PartName).Y - ts.Width - BitAllowance + bdt.Blind - Xadd
                    If PartName = "Right Side" Then
                        p1.Y = -1 * BitAllowance + Xadd + bdt.BlindBack
                    End If
                    p1.Z = -1 * (bdt.Depth + Bd_Allowance)
                    p2.X = cb.Parts(PartName).X - cb.Parts("Top").MaterialThickness + Bd_Allowance + bdt.Width - td
                    p2.Y = cb.Parts(PartName).Y + BitAllowance - Xadd - bdt.BlindBack
                    If PartName = "Right Side" Then
                        p2.Y = ts.Width + BitAllowance - bdt.Blind + Xadd
                    End If

                    p2.Z = -1 * (bdt.Depth + Bd_Allowance)
                    DXF.WriteRectangle(p1, p2, bdt.LayerName)
                End If
                'Add Bottom here
                If dh.Stretcher = 1 Then
                    ' With drawer stretchers, td is reused as the front height of the first type
                    ' in the last drawer entry, so this dado sits that far below the top
                    ' thickness; DrawerCount must be at least 1 for DrawerCount - 1 to index an
                    ' entry.
                    Dim DC As Integer
                    DC = cb.DrawerStyle.DrawerCount
                    td = cb.DrawerStyle.lstDrawerTypes(DC - 1).lstDrawerType(0).FrontHeight
                    p1.X = cb.Parts(PartName).X - cb.Parts("Top").MaterialThickness - td
                    p1.Y = bdt.Blind - BitAllowance
                    If PartName = "Right Side" Then
                        p1.Y = cb.Parts(PartName).Y - ts.width - BitAllowance + bdt.BlindBack
                    End If
                    p1.Z = -1 * (bdt.Depth + Bd_Allowance)
                    p2.X = cb.Parts(PartName).X - cb.Parts("Top").MaterialThickness + Bd_Allowance + bdt.Width - td
                    p2.Y = ts.Width + BitAllowance - bdt.BlindBack
                    If PartName = "Right Side" Then
                        p2.Y = cb.Parts(PartName).Y - bdt.Blind + BitAllowance
                    End If

                    p2.Z = -1 * (bdt.Depth + Bd_Allowance)
                    DXF.WriteRectangle(p1, p2, bdt.LayerName)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cuts the centred dado for an added partition. X runs from half the part length minus half
    ''' its thickness and half the Allowance to the mirrored value; e.g. X = 30, thickness 0.75,
    ''' Allowance 0.02 gives 14.615 to 15.385.
    ''' </summary>
    Private Sub PartionDado(cb As clsCabinet, partname As String)        ''Dime for Blind Dado Add Partion
        Dim AP As New AddPartition
        Dim bd As New BackDado
        Dim ts As New TopStrecher

        Dim p1 As New XYZ
        Dim p2 As New XYZ
        Dim BitAllowance As Double = XMLReadSetting("GlobalSettings", "BitAllowance", ".125", "")
        Dim Bd_Allowance As Double = 0

        ts = cb.FetureList("TopStrecher")
        bd = cb.FetureList("BackDado")
        AP = cb.FetureList("AddPartition")
        Bd_Allowance = AP.Allowance

        If AP.AddDados = False Then Exit Sub

        ' The top is not dadoed when the top stretcher feature is on.
        If ts.Cut = True And partname = "Top" Then Exit Sub

        p1.X = cb.Parts(partname).X / 2 - (cb.Parts(partname).MaterialThickness / 2) - (Bd_Allowance / 2)
        ' A Blind of 0 runs the dado out of the front edge; otherwise it stops at Blind.
        If AP.Blind = 0 Then
            p1.Y = -1 * BitAllowance
        Else
            p1.Y = AP.Blind - BitAllowance
        End If

        ' The depth here carries no allowance, and Y ends at the back groove's inner edge.
        p1.Z = -1 * AP.Depth
        p2.X = cb.Parts(partname).X / 2 + (cb.Parts(partname).MaterialThickness / 2) + (Bd_Allowance / 2)
        p2.Y = cb.Parts(partname).Y + BitAllowance - bd.Width - bd.Inset
        p2.Z = -1 * AP.Depth

        DXF.WriteRectangle(p1, p2, AP.LayerName)


    End Sub

    ''' <summary>
    ''' Cuts the back groove in the top for types 1 and 4, and hands corner cabinets to
    ''' BackDadoTopCorner. The groove runs the full X length at Inset from the Y-max edge, widened
    ''' by Allowance toward that edge.
    ''' </summary>
    Private Sub BackDadoTop(cb As clsCabinet)  'Back dado to top 
        Dim cor As Object
        cor = cb.FetureList("IsCornor")

        If cor.Cut = True Then
            Dim cb2 As New clsCabinet
            BackDadoTopCorner(cb)
            Exit Sub
        End If

        Dim p1 As New XYZ
        Dim p2 As New XYZ
        Dim BitAllowance As Double = XMLReadSetting("GlobalSettings", "BitAllowance", ".125", "")
        Dim bd As New BackDado
        Dim bdt As New BlindDado
        Dim Bd_Allowance As Double = 0
        bdt = cb.FetureList("BlindDado")
        bd = cb.FetureList("BackDado")

        If bd.UseScript = True Then
            RunScript(bd.ScriptName, cb, "Back")
            If bd.useDefault = False Then Exit Sub
        End If

        If bd.Cut = False Then Exit Sub

        Bd_Allowance = bd.Allowance

        If cb.constructionType = 1 Or cb.constructionType = 4 Then
            p1.X = -1 * BitAllowance
            p1.Y = cb.Parts("Top").Y - bd.Inset + Bd_Allowance
            p1.Z = -1 * (bd.Depth + Bd_Allowance)
            p2.X = cb.Parts("Top").X + BitAllowance
            p2.Y = cb.Parts("Top").Y - bd.Inset - bd.Width
            p2.Z = -1 * (bd.Depth + Bd_Allowance)

            DXF.WriteRectangle(p1, p2, bd.LayerName)
            ' Adds a warning, without stopping, when a blind side dado narrower than the bottom
            ' thickness is combined with back grooving.
            If bdt.Cut = True And bdt.Width < cb.Parts("Bottom").MaterialThickness Then
                ErrorMessage = ErrorMessage & "Dadoing in to the backs and blind dado in sides creates a flip operation" & vbCrLf
            End If
        Else
        End If
     
    End Sub
    ''' <summary>
    ''' Corner version: two grooves forming an L along two back edges, both sized from the Bottom
    ''' part. The first runs along the Y-max edge up to X - Inset; the second runs along Y up to Y -
    ''' Inset, and its X span ends Inset plus Width plus Allowance short of X.
    ''' </summary>
    Private Sub BackDadoTopCorner(cb As clsCabinet)  'Back dado to top 
        Dim p1 As New XYZ
        Dim p2 As New XYZ
        Dim BitAllowance As Double = XMLReadSetting("GlobalSettings", "BitAllowance", ".125", "")
        Dim bd As New BackDado
        Dim bdt As New BlindDado
        Dim Bd_Allowance As Double = 0
        bdt = cb.FetureList("BlindDado")
        bd = cb.FetureList("BackDado")

        If bd.UseScript = True Then
            RunScript(bd.ScriptName, cb, "Back")
            If bd.useDefault = False Then Exit Sub
        End If

        If bd.Cut = False Then Exit Sub

        Bd_Allowance = bd.Allowance

        ' Only types 1 and 4 are cut here.
        If cb.constructionType = 1 Or cb.constructionType = 4 Then
            p1.X = -1 * BitAllowance
            p1.Y = cb.Parts("Bottom").Y - bd.Inset + Bd_Allowance
            p1.Z = -1 * (bd.Depth + Bd_Allowance)
            p2.X = cb.Parts("Bottom").X - bd.Inset
            p2.Y = cb.Parts("Bottom").Y - bd.Inset - bd.Width
            p2.Z = -1 * (bd.Depth + Bd_Allowance)

            DXF.WriteRectangle(p1, p2, bd.LayerName)

            p1.X = cb.Parts("Bottom").Y - bd.Inset
            p1.Y = -1 * BitAllowance
            p1.Z = -1 * (bd.Depth + Bd_Allowance)
            p2.X = cb.Parts("Bottom").X - bd.Inset - bd.Width - Bd_Allowance
            p2.Y = cb.Parts("Bottom").Y - bd.Inset
            p2.Z = -1 * (bd.Depth + Bd_Allowance)

            DXF.WriteRectangle(p1, p2, bd.LayerName)
            If bdt.Cut = True And bdt.Width < cb.Parts("Bottom").MaterialThickness Then
                ErrorMessage = ErrorMessage & "Dadoing in to the backs and blind dado in sides creates a flip operation" & vbCrLf
            End If
        Else
        End If
       
    End Sub

    ''' <summary>
    ''' Back groove in the bottom for types 1 and 3, laid out like the top's but from the bottom's
    ''' sizes; corner cabinets go to BackDadoBottomCorner.
    ''' </summary>
    Private Sub BackDadoBottom(cb As clsCabinet)   'Back Dado to bottom 
        Dim cc As Object
        cc = cb.FetureList("IsCornor")
        If cc.Cut = True Then
            Dim cb2 As New clsCabinet
            BackDadoBottomCorner(cb)
            Exit Sub
        End If
        Dim p1 As New XYZ
        Dim p2 As New XYZ
        Dim BitAllowance As Double = XMLReadSetting("GlobalSettings", "BitAllowance", ".125", "")
        Dim bd As New BackDado
        Dim Bd_Allowance As Double = 0
        bd = cb.FetureList("BackDado")

        If bd.UseScript = True Then
            RunScript(bd.ScriptName, cb, "Back")
            If bd.useDefault = False Then Exit Sub
        End If

        If bd.Cut = False Then Exit Sub

        Bd_Allowance = bd.Allowance

        If cb.constructionType = 1 Or cb.constructionType = 3 Then
            p1.X = -1 * BitAllowance
            p1.Y = cb.Parts("Bottom").Y - bd.Inset + Bd_Allowance
            p1.Z = -1 * (bd.Depth + Bd_Allowance)
            p2.X = cb.Parts("Bottom").X + BitAllowance
            p2.Y = cb.Parts("Bottom").Y - bd.Inset - bd.Width
            p2.Z = -1 * (bd.Depth + Bd_Allowance)

            DXF.WriteRectangle(p1, p2, bd.LayerName)
        Else
        End If
       
    End Sub
    ''' <summary>
    ''' Same L-shaped pair as BackDadoTopCorner, cut here for types 1, 3 and 4.
    ''' </summary>
    Private Sub BackDadoBottomCorner(cb As clsCabinet)   'Back Dado to bottom 
        Dim p1 As New XYZ
        Dim p2 As New XYZ
        Dim BitAllowance As Double = XMLReadSetting("GlobalSettings", "BitAllowance", ".125", "")
        Dim bd As New BackDado
        Dim Bd_Allowance As Double = 0
        bd = cb.FetureList("BackDado")

        If bd.UseScript = True Then
            RunScript(bd.ScriptName, cb, "Back")
            If bd.useDefault = False Then Exit Sub
        End If

        If bd.Cut = False Then Exit Sub

        Bd_Allowance = bd.Allowance

        If cb.constructionType = 1 Or cb.constructionType = 3 Or cb.constructionType = 4 Then
            p1.X = -1 * BitAllowance
            p1.Y = cb.Parts("Bottom").Y - bd.Inset + Bd_Allowance
            p1.Z = -1 * (bd.Depth + Bd_Allowance)
            p2.X = cb.Parts("Bottom").X - bd.Inset
            p2.Y = cb.Parts("Bottom").Y - bd.Inset - bd.Width
            p2.Z = -1 * (bd.Depth + Bd_Allowance)

            DXF.WriteRectangle(p1, p2, bd.LayerName)
            p1.X = cb.Parts("Bottom").Y - bd.Inset
            p1.Y = -1 * BitAllowance
            p1.Z = -1 * (bd.Depth + Bd_Allowance)
            p2.X = cb.Parts("Bottom").X - bd.Inset - bd.Width - Bd_Allowance
            p2.Y = cb.Parts("Bottom").Y - bd.Inset
            p2.Z = -1 * (bd.Depth + Bd_Allowance)
            DXF.WriteRectangle(p1, p2, bd.LayerName)
        Else
        End If

    End Sub

    ''' <summary>
    ''' Rabbets both X ends of a bottom or top panel, leaving a tongue bdt.Width thick. It skips
    ''' when thickness &lt;= Width, because the cut depth would then be zero or less. Each strip is
    ''' a closed five-point polyline whose first point is repeated to close it.
    ''' </summary>
    Private Sub BlindDadoBottomTop(cb As clsCabinet, PartName As String)   'Blind Dado For Bottom And Front 
        Dim cor As Object = cb.FetureList("IsCornor")
        If cor.Cut = True Then
            BlindDadoBottomTopCorner(cb, PartName)
            Exit Sub
        End If

        Dim p1 As New XYZ
        Dim lst As New List(Of XYZ)
        Dim BitAllowance As Double = XMLReadSetting("GlobalSettings", "BitAllowance", ".125", "")
        Dim bdt As New BlindDado
        bdt = cb.FetureList("BlindDado")
        If bdt.UseScript = True Then
            RunScript(bdt.ScriptName, cb, PartName)
            If bdt.useDefault = False Then Exit Sub
        End If
        If bdt.Cut = False Then Exit Sub

        If cb.Parts(PartName).MaterialThickness <= bdt.Width Then
            Exit Sub
        End If


        p1 = New XYZ
        p1.X = -1 * BitAllowance
        p1.Y = -1 * BitAllowance
        ' The depth is thickness minus |Width|, e.g. 0.75 and 0.5 gives Z = -0.25.
        p1.Z = -1 * (cb.Parts(PartName).MaterialThickness - Math.Abs(bdt.Width))
        lst.Add(p1)
        p1 = New XYZ
        p1.X = bdt.Depth
        p1.Y = -1 * BitAllowance
        p1.Z = -1 * (cb.Parts(PartName).MaterialThickness - Math.Abs(bdt.Width))
        lst.Add(p1)
        p1 = New XYZ
        p1.X = bdt.Depth
        p1.Y = cb.Parts(PartName).Y + BitAllowance
        p1.Z = -1 * (cb.Parts(PartName).MaterialThickness - Math.Abs(bdt.Width))
        lst.Add(p1)
        p1 = New XYZ
        p1.X = -1 * BitAllowance
        p1.Y = cb.Parts(PartName).Y + BitAllowance
        p1.Z = -1 * (cb.Parts(PartName).MaterialThickness - Math.Abs(bdt.Width))
        lst.Add(p1)
        p1 = New XYZ
        p1.X = -1 * BitAllowance
        p1.Y = -1 * BitAllowance
        p1.Z = -1 * (cb.Parts(PartName).MaterialThickness - Math.Abs(bdt.Width))
        lst.Add(p1)
        DXF.WritePolyLine(lst, bdt.LayerNameBT)
        lst.Clear()

        ' The second strip mirrors the first at the X-max end and is bdt.Depth wide.
        p1 = New XYZ
        p1.X = cb.Parts(PartName).X - bdt.Depth
        p1.Y = -1 * BitAllowance
        p1.Z = -1 * (cb.Parts(PartName).MaterialThickness - Math.Abs(bdt.Width))
        lst.Add(p1)
        p1 = New XYZ
        p1.X = cb.Parts(PartName).X + BitAllowance
        p1.Y = -1 * BitAllowance
        p1.Z = -1 * (cb.Parts(PartName).MaterialThickness - Math.Abs(bdt.Width))
        lst.Add(p1)
        p1 = New XYZ
        p1.X = cb.Parts(PartName).X + BitAllowance
        p1.Y = cb.Parts(PartName).Y + BitAllowance
        p1.Z = -1 * (cb.Parts(PartName).MaterialThickness - Math.Abs(bdt.Width))
        lst.Add(p1)
        p1 = New XYZ
        p1.X = cb.Parts(PartName).X - bdt.Depth
        p1.Y = cb.Parts(PartName).Y + BitAllowance
        p1.Z = -1 * (cb.Parts(PartName).MaterialThickness - Math.Abs(bdt.Width))
        lst.Add(p1)
        p1 = New XYZ
        p1.X = cb.Parts(PartName).X - bdt.Depth
        p1.Y = -1 * BitAllowance
        p1.Z = -1 * (cb.Parts(PartName).MaterialThickness - Math.Abs(bdt.Width))
        lst.Add(p1)
        DXF.WritePolyLine(lst, bdt.LayerNameBT)
    End Sub
    ''' <summary>
    ''' Rabbets a corner fixed shelf along its X = 0 and Y = 0 edges, leaving a tongue DadoWidth
    ''' thick; each strip's length is the shelf dimension less the depth of the side on that edge.
    ''' It has no script hook.
    ''' </summary>
    Private Sub BlindDadoFixedShelfCorner(cb As clsCabinet)
        Dim p1 As New XYZ
        Dim p2 As New XYZ
        Dim BitAllowance As Double = XMLReadSetting("GlobalSettings", "BitAllowance", ".125", "")
        Dim Fixed As FixedShelf = cb.FetureList("FixedShelves")

        If Fixed.Cut = False Then Exit Sub

        If Fixed.DadoDepth = 0 Then
            Exit Sub
        End If

        If cb.Parts("Fixed Shelves").MaterialThickness <= Fixed.DadoWidth Then
            Exit Sub
        End If

        p1.X = -1 * BitAllowance
        p1.Y = cb.Parts("Fixed Shelves").Y - cb.Parts("Left Side").Y - BitAllowance
        p1.Z = -1 * (cb.Parts("Fixed Shelves").MaterialThickness - Math.Abs(Fixed.DadoWidth))
        p2.X = Fixed.DadoDepth
        p2.Y = cb.Parts("Fixed Shelves").Y + BitAllowance
        p2.Z = -1 * (cb.Parts("Fixed Shelves").MaterialThickness - Math.Abs(Fixed.DadoWidth))

        DXF.WriteRectangle(p1, p2, Fixed.LayerName)

        ' The second strip lies along Y = 0, starting Right Side's depth back from the shelf's X
        ' end.
        p1.X = cb.Parts("Fixed Shelves").X - cb.Parts("Right Side").Y - BitAllowance
        p1.Y = -1 * BitAllowance
        p1.Z = -1 * (cb.Parts("Fixed Shelves").MaterialThickness - Math.Abs(Fixed.DadoWidth))
        p2.X = cb.Parts("Fixed Shelves").X + BitAllowance
        p2.Y = Fixed.DadoDepth
        p2.Z = -1 * (cb.Parts("Fixed Shelves").MaterialThickness - Math.Abs(Fixed.DadoWidth))

        DXF.WriteRectangle(p1, p2, Fixed.LayerName)

    End Sub

End Module
