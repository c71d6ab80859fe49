' Builds closed cut outlines for a cabinet's top, bottom and corner shelf, and writes each one as
' a single polyline through DXF.WritePolyLine. Each routine reads part sizes from cb.Parts and
' feature settings from cb.FetureList. It then appends XYZ vertices in drawing order and repeats
' the first vertex at the end so the outline closes. Every vertex sits at Z equal to minus the
' part's material thickness, and the layer name is CutLayer followed by that thickness with its
' dot turned into an underscore. When the "IsCornor" feature's Cut flag is set, TopDXF and
' BottomDXF hand off to TopDXFCorner and BottomDXFCorner; otherwise they draw a rectangle with
' optional blind-dado notches.
Partial Module ModCabinetSizing

  ''' <summary>
  ''' Write out corner shelf
  ''' </summary>
  Private Sub ShelfDXFCorner(cb As clsCabinet)
    ' Traces an L-shaped shelf whose two legs meet at the (Shelf X, Shelf Y) corner. Each leg's
    ' inner end sits at the shelf size less that side's Y size, plus the back-dado offset and
    ' FromFront. For example, Shelf X=Y=36, each side Y=23.25, Inset 0.5, Width 0.25 and FromFront
    ' 1 put both leg ends at 36-23.25+0.75+1 = 14.5.
    Dim vertex As New XYZ
    Dim outline As New List(Of XYZ)
    Dim cs As New CutShelves
    Dim bd As New BackDado
    ' Assigning Nothing to a Double gives 0, so without a back dado cut the leg ends use only the
    ' side sizes and FromFront.
    Dim dPanelOff As Double = Nothing
    ' get blind istance for corner
    Dim corner = cb.FetureList("IsCornor")
    ' FromFront from the CutShelves feature moves both leg ends by the same amount toward the
    ' (Shelf X, Shelf Y) corner.
    cs = cb.FetureList("CutShelves")
    'get back dado offset
    bd = cb.FetureList("BackDado")
    ' The offset is the back dado's Inset plus its Width, and it is applied equally to both legs.
    If bd.Cut Then dPanelOff = bd.Inset + bd.Width
    vertex = New XYZ
    vertex.X = 0
    ' Starts at the inner end of the leg on the X=0 edge; the same point is appended again at the
    ' end to close the shape.
    vertex.Y = cb.Parts("Shelf").Y - cb.Parts("Left Side").Y + dPanelOff + cs.FromFront
    vertex.Z = -1 * cb.Parts("Shelf").MaterialThickness
    outline.Add(vertex)

    vertex = New XYZ
    vertex.X = 0
    vertex.Y = cb.Parts("Shelf").Y
    vertex.Z = -1 * cb.Parts("Shelf").MaterialThickness
    outline.Add(vertex)

    vertex = New XYZ
    vertex.X = cb.Parts("Shelf").X
    vertex.Y = cb.Parts("Shelf").Y
    vertex.Z = -1 * cb.Parts("Shelf").MaterialThickness
    outline.Add(vertex)

    vertex = New XYZ
    vertex.X = cb.Parts("Shelf").X
    vertex.Y = 0
    vertex.Z = -1 * cb.Parts("Shelf").MaterialThickness
    outline.Add(vertex)

    vertex = New XYZ
    ' Inner end of the other leg, on the Y=0 edge, mirrored from the first vertex using the right
    ' side's Y size.
    vertex.X = cb.Parts("Shelf").X - cb.Parts("Right Side").Y + dPanelOff + cs.FromFront
    vertex.Y = 0
    vertex.Z = -1 * cb.Parts("Shelf").MaterialThickness
    outline.Add(vertex)

    ' With IsCorner set, the outline turns through the inside corner point, (14.5, 14.5) in the
    ' example above. Without it, the next segment runs straight from (14.5, 0) to (0, 14.5),
    ' cutting the inside corner off diagonally.
    If corner.IsCorner = True Then
      vertex = New XYZ
      vertex.X = cb.Parts("Shelf").X - cb.Parts("Right Side").Y + dPanelOff + cs.FromFront
      vertex.Y = cb.Parts("Shelf").Y - cb.Parts("Left Side").Y + dPanelOff + cs.FromFront
      vertex.Z = -1 * cb.Parts("Shelf").MaterialThickness
      outline.Add(vertex)
    End If

    ' Repeats the first vertex so the polyline is closed.
    vertex = New XYZ
    vertex.X = 0
    vertex.Y = cb.Parts("Shelf").Y - cb.Parts("Left Side").Y + dPanelOff + cs.FromFront
    vertex.Z = -1 * cb.Parts("Shelf").MaterialThickness
    outline.Add(vertex)

    ' The layer name carries the thickness, so 0.75 material lands on CutLayer + "0_75" and parts
    ' of different stock end up on separate layers.
    Dim ThickName = cb.Parts("Shelf").MaterialThickness.ToString.Replace(".", "_")
    DXF.WritePolyLine(outline, CutLayer + ThickName)
  End Sub
  ''' <summary>
  ''' Write top part
  ''' </summary>
  Private Sub TopDXF(cb As clsCabinet)
    ' The corner feature's Cut flag picks the corner outline instead, and the Exit Sub keeps the
    ' rectangular outline below from also being written.
    Dim corner = cb.FetureList("IsCornor")

    If corner.Cut = True Then
      TopDXFCorner(cb)
      Exit Sub
    End If

    Dim vertex As New XYZ
    Dim outline As New List(Of XYZ)
    ' These stay 0 unless the blind dado is cut. The no-dado branch then starts at (0, 0), and the
    ' final closing vertex (0, BlindWidth) lands back on that start.
    Dim BlindDepth As Double = 0
    Dim BlindWidth As Double = 0
    ' get blind istance for corner
    Dim bd As BlindDado = cb.FetureList("BlindDado")
    'get blind depth
    If bd.Cut = True Then
      BlindDepth = bd.Depth
      BlindWidth = bd.Blind

      vertex = New XYZ
      vertex.X = 0
      vertex.Y = bd.Blind
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = bd.Depth
      vertex.Y = bd.Blind
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = bd.Depth
      vertex.Y = 0
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = cb.Parts("Top").X - bd.Depth
      vertex.Y = 0
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = cb.Parts("Top").X - bd.Depth
      vertex.Y = bd.Blind
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = cb.Parts("Top").X
      vertex.Y = bd.Blind
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)
    Else
      ' BlindDepth and BlindWidth are still 0 here, so this edge runs from the origin straight
      ' along Y=0 to (X, 0).
      vertex = New XYZ
      vertex.X = BlindDepth
      vertex.Y = BlindWidth
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = cb.Parts("Top").X
      vertex.Y = 0
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)
    End If

    ' Far-edge notches need both a positive BlindBack and a cut blind dado; BlindBack alone, with
    ' no cut, leaves the far corners square. Each notch is Depth wide along X and BlindBack deep
    ' from the Y edge, and is walked from the X side back toward X=0.
    If bd.BlindBack > 0 And bd.Cut = True Then
      vertex = New XYZ
      vertex.X = cb.Parts("Top").X
      vertex.Y = cb.Parts("Top").Y - bd.BlindBack
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = cb.Parts("Top").X - bd.Depth
      vertex.Y = cb.Parts("Top").Y - bd.BlindBack
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = cb.Parts("Top").X - bd.Depth
      vertex.Y = cb.Parts("Top").Y
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = bd.Depth
      vertex.Y = cb.Parts("Top").Y
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = bd.Depth
      vertex.Y = cb.Parts("Top").Y - bd.BlindBack
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = 0
      vertex.Y = cb.Parts("Top").Y - bd.BlindBack
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)
    Else

      ' Square far corners: (X, Y), then (0, Y).
      vertex = New XYZ
      vertex.X = cb.Parts("Top").X
      vertex.Y = cb.Parts("Top").Y
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = 0
      vertex.Y = cb.Parts("Top").Y
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)
    End If

    ' Closes the outline by returning to the first vertex, which is (0, Blind) when the dado is
    ' cut and (0, 0) when it is not.
    vertex = New XYZ
    vertex.X = 0
    vertex.Y = BlindWidth
    vertex.Z = -1 * cb.Parts("Top").MaterialThickness
    outline.Add(vertex)

    Dim ThickName = cb.Parts("Top").MaterialThickness.ToString.Replace(".", "_")
    DXF.WritePolyLine(outline, CutLayer + ThickName)
  End Sub

  ''' <summary>
  ''' Write top corner part 
  ''' </summary>
  Private Sub TopDXFCorner(cb As clsCabinet)
    ' Traces an L-shaped top whose legs meet at (Top X, Top Y). Only the FullSide, Flush and
    ' FullSideTrimmedTopAndBottom construction types produce an outline; any other type writes
    ' nothing. Each leg's inner end sits at the top size less the matching side's Y, and a cut
    ' blind dado adds a Depth by Blind notch at each leg end.
    Dim vertex As New XYZ
    Dim outline As New List(Of XYZ)
    Dim BlindDepth As Double = 0
    Dim BlindWidth As Double = 0
    Dim dPanelOff As Double = 0
    Dim oBD As BlindDado, oBackD As BackDado
    ' get blind instance for corner
    Dim corner = cb.FetureList("IsCornor")
    oBD = cb.FetureList("BlindDado")
    oBackD = cb.FetureList("BackDado")
    ' The panel offset adds the back dado's Inset to the blind dado's Width. It is taken whether
    ' or not either dado is cut, and only the trimmed construction branch uses it.
    dPanelOff = oBackD.Inset + oBD.Width
    'first write out back of cabinet that has no blind
    If cb.constructionType = ModGlobals.constTypes.FullSide Or cb.constructionType = ModGlobals.constTypes.Flush Then
      If oBD.Cut = True Then
        vertex = New XYZ
        vertex.X = 0
        vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + oBD.Blind
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)
      Else
        vertex = New XYZ 'back
        vertex.X = 0
        vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)
      End If

      vertex = New XYZ 'Notch back left of back 
      vertex.X = 0
      vertex.Y = cb.Parts("Top").Y
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ 'Next left front of top towards right
      vertex.X = cb.Parts("Top").X
      vertex.Y = cb.Parts("Top").Y
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ 'Next bottom right of top
      vertex.X = cb.Parts("Top").X
      vertex.Y = 0
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      ' The cut branch steps in from the leg end to Depth, then back by Blind to the side line,
      ' forming the notch on the Y=0 leg.
      If oBD.Cut = True Then
        vertex = New XYZ 'Next front left notched corner of top
        vertex.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + oBD.Blind
        vertex.Y = 0
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)
        vertex = New XYZ 'Next front left notched corner of top
        vertex.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + oBD.Blind
        vertex.Y = oBD.Depth
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)

        vertex = New XYZ 'notch end of left of top
        vertex.X = cb.Parts("Top").X - cb.Parts("Right Side").Y
        vertex.Y = oBD.Depth
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)

        ' check for corner clip settings
        If corner.IsCorner = True Then
          vertex = New XYZ 'last corner if there is one
          vertex.X = cb.Parts("Top").X - cb.Parts("Right Side").Y
          vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y
          vertex.Z = -1 * cb.Parts("Top").MaterialThickness
          outline.Add(vertex)
        End If
      Else
        vertex = New XYZ 'left top notch
        vertex.X = cb.Parts("Top").X - cb.Parts("Right Side").Y
        vertex.Y = 0
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)

        ' check for corner clip settings
        If corner.IsCorner = True Then
          vertex = New XYZ 'last corner if there is one
          vertex.X = cb.Parts("Top").X - cb.Parts("Right Side").Y
          vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y
          vertex.Z = -1 * cb.Parts("Top").MaterialThickness
          outline.Add(vertex)
        End If
      End If

      ' Mirrored notch on the X=0 leg, ending on the start vertex so the polyline closes.
      If oBD.Cut = True Then
        vertex = New XYZ 'Next inisid corner
        vertex.X = oBD.Depth
        vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)

        vertex = New XYZ 'Next inisid corner
        vertex.X = oBD.Depth
        vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + oBD.Blind
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)

        vertex = New XYZ
        vertex.X = 0
        vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + oBD.Blind
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)
      Else
        vertex = New XYZ
        vertex.X = 0
        vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)
      End If

      ' The write happens inside the construction branch, so only a matching type produces a
      ' polyline on the thickness layer.
      Dim ThickName = cb.Parts("Top").MaterialThickness.ToString.Replace(".", "_")
      DXF.WritePolyLine(outline, CutLayer + ThickName)
    End If

    ' Both If blocks test different values of constructionType, so at most one fills the shared
    ' outline list. The trimmed construction repeats the same path with dPanelOff added to every
    ' leg-end and inside-corner position, while notch depths at oBD.Depth are not offset. With the
    ' example above and dPanelOff 0.75, the start becomes (0, 14.25) and the inside corner (13.5,
    ' 13.5).
    If cb.constructionType = ModGlobals.constTypes.FullSideTrimmedTopAndBottom Then
      If oBD.Cut = True Then
        vertex = New XYZ 'back
        vertex.X = 0
        vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + dPanelOff + oBD.Blind
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)
      Else
        vertex = New XYZ 'back
        vertex.X = 0
        vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + dPanelOff
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)
      End If

      vertex = New XYZ 'Notch back left of back 
      vertex.X = 0
      vertex.Y = cb.Parts("Top").Y
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ 'Next left front of top towards right
      vertex.X = cb.Parts("Top").X
      vertex.Y = cb.Parts("Top").Y
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ 'Next bottom right of top
      vertex.X = cb.Parts("Top").X
      vertex.Y = 0
      vertex.Z = -1 * cb.Parts("Top").MaterialThickness
      outline.Add(vertex)

      If oBD.Cut = True Then
        vertex = New XYZ 'Next front left notched corner of top
        vertex.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + dPanelOff + oBD.Blind
        vertex.Y = 0
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)
        vertex = New XYZ 'Next front left notched corner of top
        vertex.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + dPanelOff + oBD.Blind
        vertex.Y = oBD.Depth
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)

        vertex = New XYZ 'notch end of left of top
        vertex.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + dPanelOff
        vertex.Y = oBD.Depth
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)

        ' check for corner clip settings
        If corner.IsCorner = True Then
          vertex = New XYZ 'last corner if there is one
          vertex.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + dPanelOff
          vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + dPanelOff
          vertex.Z = -1 * cb.Parts("Top").MaterialThickness
          outline.Add(vertex)
        End If
      Else
        vertex = New XYZ 'left top notch
        vertex.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + dPanelOff
        vertex.Y = 0
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)

        ' check for corner clip settings
        If corner.IsCorner = True Then
          vertex = New XYZ 'last corner if there is one
          vertex.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + dPanelOff
          vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + dPanelOff
          vertex.Z = -1 * cb.Parts("Top").MaterialThickness
          outline.Add(vertex)
        End If
      End If

      If oBD.Cut = True Then
        vertex = New XYZ 'Next inisid corner
        vertex.X = oBD.Depth
        vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + dPanelOff
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)

        vertex = New XYZ 'Next inisid corner
        vertex.X = oBD.Depth
        vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + dPanelOff + oBD.Blind
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)

        vertex = New XYZ
        vertex.X = 0
        vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + dPanelOff + oBD.Blind
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)
      Else
        vertex = New XYZ
        vertex.X = 0
        vertex.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + dPanelOff
        vertex.Z = -1 * cb.Parts("Top").MaterialThickness
        outline.Add(vertex)
      End If
      Dim ThickName = cb.Parts("Top").MaterialThickness.ToString.Replace(".", "_")
      DXF.WritePolyLine(outline, CutLayer + ThickName)
    End If
  End Sub

  ''' <summary>
  ''' Write bottom part
  ''' </summary>
  Private Sub BottomDXF(cb As clsCabinet)
    ' Same flow as TopDXF but sized from the "Bottom" part, with corner cabinets routed to
    ' BottomDXFCorner.
    Dim corner = cb.FetureList("IsCornor")

    If corner.Cut = True Then
      BottomDXFCorner(cb)
      Exit Sub
    End If

    Dim vertex As New XYZ
    Dim outline As New List(Of XYZ)

    Dim BlindDepth As Double = 0
    Dim BlindWidth As Double = 0

    ' get blind istance for corner
    Dim bd As BlindDado = cb.FetureList("BlindDado")
    ' The notches match TopDXF: a Depth by Blind cut-out at both corners on the Y=0 edge when the
    ' blind dado is cut.
    If bd.Cut = True Then
      BlindDepth = bd.Depth
      BlindWidth = bd.Blind

      vertex = New XYZ
      vertex.X = 0
      vertex.Y = bd.Blind
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = bd.Depth
      vertex.Y = bd.Blind
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = bd.Depth
      vertex.Y = 0
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = cb.Parts("Bottom").X - bd.Depth
      vertex.Y = 0
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = cb.Parts("Bottom").X - bd.Depth
      vertex.Y = bd.Blind
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = cb.Parts("Bottom").X
      vertex.Y = bd.Blind
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)
    Else
      ' BlindDepth and BlindWidth are still 0 here, so this vertex is the origin.
      vertex = New XYZ
      vertex.X = BlindDepth
      vertex.Y = BlindWidth
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = cb.Parts("Bottom").X
      vertex.Y = 0
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)
    End If

    ' Far-edge notches again require BlindBack > 0 together with a cut blind dado.
    If bd.BlindBack > 0 And bd.Cut = True Then
      vertex = New XYZ
      vertex.X = cb.Parts("Bottom").X
      vertex.Y = cb.Parts("Bottom").Y - bd.BlindBack
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = cb.Parts("Bottom").X - bd.Depth
      vertex.Y = cb.Parts("Bottom").Y - bd.BlindBack
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = cb.Parts("Bottom").X - bd.Depth
      vertex.Y = cb.Parts("Bottom").Y
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = bd.Depth
      vertex.Y = cb.Parts("Bottom").Y
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = bd.Depth
      vertex.Y = cb.Parts("Bottom").Y - bd.BlindBack
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = 0
      vertex.Y = cb.Parts("Bottom").Y - bd.BlindBack
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)
    Else

      vertex = New XYZ
      vertex.X = cb.Parts("Bottom").X
      vertex.Y = cb.Parts("Bottom").Y
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)

      vertex = New XYZ
      vertex.X = 0
      vertex.Y = cb.Parts("Bottom").Y
      vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
      outline.Add(vertex)
    End If

    ' The closing vertex equals the start: (0, Blind) when the dado is cut and (0, 0) otherwise.
    vertex = New XYZ
    vertex.X = 0
    vertex.Y = BlindWidth
    vertex.Z = -1 * cb.Parts("Bottom").MaterialThickness
    outline.Add(vertex)

    Dim ThickName = cb.Parts("Bottom").MaterialThickness.ToString.Replace(".", "_")
    DXF.WritePolyLine(outline, CutLayer + ThickName)
  End Sub

End Module
