Partial Module ModCabinetSizing

  ''' <summary>
  ''' Write out corner shelf
  ''' </summary>
  Private Sub ShelfDXFCorner(cb As clsCabinet)
    Dim v As New XYZ
    Dim pc As New List(Of XYZ)
    Dim cs As New CutShelves
    Dim bd As New BackDado
    Dim dPanelOff As Double = Nothing
    ' get blind istance for corner
    Dim objCorner = cb.FetureList("IsCornor")
    cs = cb.FetureList("CutShelves")
    'get back dado offset
    bd = cb.FetureList("BackDado")
    ' Without a cut back dado the offset stays 0 (Nothing on a Double is 0), so the edges depend
    ' only on the side depths and FromFront.
    If bd.Cut Then dPanelOff = bd.Inset + bd.Width
    v = New XYZ
    v.X = 0
    ' Start of the outline on the left edge. Example: Shelf Y 24, Left Side Y 23, offset 0.5,
    ' FromFront 0.25 gives Y = 1.75.
    v.Y = cb.Parts("Shelf").Y - cb.Parts("Left Side").Y + dPanelOff + cs.FromFront
    ' Every vertex gets the same Z, minus the material thickness, so the outline stays in one
    ' plane.
    v.Z = -1 * cb.Parts("Shelf").MaterialThickness
    pc.Add(v)

    v = New XYZ
    v.X = 0
    v.Y = cb.Parts("Shelf").Y
    v.Z = -1 * cb.Parts("Shelf").MaterialThickness
    pc.Add(v)

    v = New XYZ
    v.X = cb.Parts("Shelf").X
    v.Y = cb.Parts("Shelf").Y
    v.Z = -1 * cb.Parts("Shelf").MaterialThickness
    pc.Add(v)

    v = New XYZ
    v.X = cb.Parts("Shelf").X
    v.Y = 0
    v.Z = -1 * cb.Parts("Shelf").MaterialThickness
    pc.Add(v)

    v = New XYZ
    ' Mirror of the start point on the right-hand edge, using the right side depth instead of the
    ' left.
    v.X = cb.Parts("Shelf").X - cb.Parts("Right Side").Y + dPanelOff + cs.FromFront
    v.Y = 0
    v.Z = -1 * cb.Parts("Shelf").MaterialThickness
    pc.Add(v)

    ' With IsCorner the cut turns through one inside corner point. Without it the outline runs
    ' straight from here back to the start, clipping the corner diagonally.
    If objCorner.IsCorner = True Then
      v = New XYZ
      v.X = cb.Parts("Shelf").X - cb.Parts("Right Side").Y + dPanelOff + cs.FromFront
      v.Y = cb.Parts("Shelf").Y - cb.Parts("Left Side").Y + dPanelOff + cs.FromFront
      v.Z = -1 * cb.Parts("Shelf").MaterialThickness
      pc.Add(v)
    End If

    ' Repeats the first vertex so the polyline closes.
    v = New XYZ
    v.X = 0
    v.Y = cb.Parts("Shelf").Y - cb.Parts("Left Side").Y + dPanelOff + cs.FromFront
    v.Z = -1 * cb.Parts("Shelf").MaterialThickness
    pc.Add(v)

    ' Layer is CutLayer plus the thickness with its dot swapped, e.g. 0.75 becomes "0_75". Parts
    ' of one thickness therefore share a layer.
    Dim ThickName = cb.Parts("Shelf").MaterialThickness.ToString.Replace(".", "_")
    DXF.WritePolyLine(pc, CutLayer + ThickName)
  End Sub
  ''' <summary>
  ''' Write top part
  ''' </summary>
  Private Sub TopDXF(cb As clsCabinet)
    Dim objCorner = cb.FetureList("IsCornor")

    ' Corner cabinets get the corner outline instead, and nothing below runs for them.
    If objCorner.Cut = True Then
      TopDXFCorner(cb)
      Exit Sub
    End If

    Dim v As New XYZ
    Dim pc As New List(Of XYZ)
    Dim BlindDepth As Double = 0
    Dim BlindWidth As Double = 0
    ' get blind istance for corner
    Dim bd As BlindDado = cb.FetureList("BlindDado")
    'get blind depth
    If bd.Cut = True Then
      BlindDepth = bd.Depth
      BlindWidth = bd.Blind

      v = New XYZ
      v.X = 0
      v.Y = bd.Blind
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = bd.Depth
      v.Y = bd.Blind
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = bd.Depth
      v.Y = 0
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = cb.Parts("Top").X - bd.Depth
      v.Y = 0
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = cb.Parts("Top").X - bd.Depth
      v.Y = bd.Blind
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = cb.Parts("Top").X
      v.Y = bd.Blind
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)
    Else
      ' With no blind dado both values are still 0, so the outline starts at the origin.
      v = New XYZ
      v.X = BlindDepth
      v.Y = BlindWidth
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = cb.Parts("Top").X
      v.Y = 0
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)
    End If

    ' Back corners are notched only when the front blind dado is cut as well. BlindBack on its own
    ' changes nothing.
    If bd.BlindBack > 0 And bd.Cut = True Then
      v = New XYZ
      v.X = cb.Parts("Top").X
      v.Y = cb.Parts("Top").Y - bd.BlindBack
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = cb.Parts("Top").X - bd.Depth
      v.Y = cb.Parts("Top").Y - bd.BlindBack
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = cb.Parts("Top").X - bd.Depth
      v.Y = cb.Parts("Top").Y
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = bd.Depth
      v.Y = cb.Parts("Top").Y
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = bd.Depth
      v.Y = cb.Parts("Top").Y - bd.BlindBack
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = 0
      v.Y = cb.Parts("Top").Y - bd.BlindBack
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)
    Else

      v = New XYZ
      v.X = cb.Parts("Top").X
      v.Y = cb.Parts("Top").Y
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = 0
      v.Y = cb.Parts("Top").Y
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)
    End If

    ' Closes back to the first vertex, which is (0, Blind) with a blind dado and (0, 0) without.
    ' BlindWidth is kept for this, so the two must stay in step.
    v = New XYZ
    v.X = 0
    v.Y = BlindWidth
    v.Z = -1 * cb.Parts("Top").MaterialThickness
    pc.Add(v)

    Dim ThickName = cb.Parts("Top").MaterialThickness.ToString.Replace(".", "_")
    DXF.WritePolyLine(pc, CutLayer + ThickName)
  End Sub

  ''' <summary>
  ''' Write top corner part 
  ''' </summary>
  Private Sub TopDXFCorner(cb As clsCabinet)
    Dim v As New XYZ
    Dim pc As New List(Of XYZ)
    Dim BlindDepth As Double = 0
    Dim BlindWidth As Double = 0
    Dim dPanelOff As Double = 0
    Dim oBD As BlindDado, oBackD As BackDado
    ' get blind instance for corner
    Dim bd = cb.FetureList("IsCornor")
    oBD = cb.FetureList("BlindDado")
    oBackD = cb.FetureList("BackDado")
    ' Unlike the shelf, this offset is applied whatever the back dado Cut flag says. Only the
    ' trimmed construction type below uses it.
    dPanelOff = oBackD.Inset + oBD.Width
    'first write out back of cabinet that has no blind
    If cb.constructionType = ModGlobals.constTypes.FullSide Or cb.constructionType = ModGlobals.constTypes.Flush Then
      ' With a blind dado the start moves back by Blind. The last vertex of this branch must land
      ' on the same point.
      If oBD.Cut = True Then
        v = New XYZ
        v.X = 0
        v.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + oBD.Blind
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)
      Else
        v = New XYZ 'back
        v.X = 0
        v.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)
      End If

      v = New XYZ 'Notch back left of back 
      v.X = 0
      v.Y = cb.Parts("Top").Y
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ 'Next left front of top towards right
      v.X = cb.Parts("Top").X
      v.Y = cb.Parts("Top").Y
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ 'Next bottom right of top
      v.X = cb.Parts("Top").X
      v.Y = 0
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      If oBD.Cut = True Then
        v = New XYZ 'Next front left notched corner of top
        v.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + oBD.Blind
        v.Y = 0
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)
        v = New XYZ 'Next front left notched corner of top
        v.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + oBD.Blind
        v.Y = oBD.Depth
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)

        v = New XYZ 'notch end of left of top
        v.X = cb.Parts("Top").X - cb.Parts("Right Side").Y
        v.Y = oBD.Depth
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)

        ' check for corner clip settings
        If bd.IsCorner = True Then
          v = New XYZ 'last corner if there is one
          v.X = cb.Parts("Top").X - cb.Parts("Right Side").Y
          v.Y = cb.Parts("Top").X - cb.Parts("Left Side").Y
          v.Z = -1 * cb.Parts("Top").MaterialThickness
          pc.Add(v)
        End If
      Else
        v = New XYZ 'left top notch
        v.X = cb.Parts("Top").X - cb.Parts("Right Side").Y
        v.Y = 0
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)

        ' check for corner clip settings
        If bd.IsCorner = True Then
          v = New XYZ 'last corner if there is one
          v.X = cb.Parts("Top").X - cb.Parts("Right Side").Y
          v.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y
          v.Z = -1 * cb.Parts("Top").MaterialThickness
          pc.Add(v)
        End If
      End If

      ' These vertices end at the same point the branch started from, closing the polyline.
      If oBD.Cut = True Then
        v = New XYZ 'Next inisid corner
        v.X = oBD.Depth
        v.Y = cb.Parts("Top").X - cb.Parts("Left Side").Y
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)

        v = New XYZ 'Next inisid corner
        v.X = oBD.Depth
        v.Y = cb.Parts("Top").X - cb.Parts("Left Side").Y + oBD.Blind
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)

        v = New XYZ
        v.X = 0
        v.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + oBD.Blind
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)
      Else
        v = New XYZ
        v.X = 0
        v.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)
      End If

      ' Each branch writes its own polyline from the shared point list. The construction types are
      ' exclusive, so the list is only filled once.
      Dim ThickName = cb.Parts("Top").MaterialThickness.ToString.Replace(".", "_")
      DXF.WritePolyLine(pc, CutLayer + ThickName)
    End If

    ' Same outline as the branch above, with every inner edge shifted by dPanelOff. Example: Inset
    ' 0.25 and Width 0.5 add 0.75.
    If cb.constructionType = ModGlobals.constTypes.FullSideTrimmedTopAndBottom Then
      If oBD.Cut = True Then
        v = New XYZ 'back
        v.X = 0
        v.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + dPanelOff + oBD.Blind
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)
      Else
        v = New XYZ 'back
        v.X = 0
        v.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + dPanelOff
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)
      End If

      v = New XYZ 'Notch back left of back 
      v.X = 0
      v.Y = cb.Parts("Top").Y
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ 'Next left front of top towards right
      v.X = cb.Parts("Top").X
      v.Y = cb.Parts("Top").Y
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      v = New XYZ 'Next bottom right of top
      v.X = cb.Parts("Top").X
      v.Y = 0
      v.Z = -1 * cb.Parts("Top").MaterialThickness
      pc.Add(v)

      If oBD.Cut = True Then
        v = New XYZ 'Next front left notched corner of top
        v.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + dPanelOff + oBD.Blind
        v.Y = 0
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)
        v = New XYZ 'Next front left notched corner of top
        v.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + dPanelOff + oBD.Blind
        v.Y = oBD.Depth
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)

        v = New XYZ 'notch end of left of top
        v.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + dPanelOff
        v.Y = oBD.Depth
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)

        ' check for corner clip settings
        If bd.IsCorner = True Then
          v = New XYZ 'last corner if there is one
          v.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + dPanelOff
          v.Y = cb.Parts("Top").X - cb.Parts("Left Side").Y + dPanelOff
          v.Z = -1 * cb.Parts("Top").MaterialThickness
          pc.Add(v)
        End If
      Else
        v = New XYZ 'left top notch
        v.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + dPanelOff
        v.Y = 0
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)

        ' check for corner clip settings
        If bd.IsCorner = True Then
          v = New XYZ 'last corner if there is one
          v.X = cb.Parts("Top").X - cb.Parts("Right Side").Y + dPanelOff
          v.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + dPanelOff
          v.Z = -1 * cb.Parts("Top").MaterialThickness
          pc.Add(v)
        End If
      End If

      ' These vertices end at the same point the branch started from, closing the polyline.
      If oBD.Cut = True Then
        v = New XYZ 'Next inisid corner
        v.X = oBD.Depth
        v.Y = cb.Parts("Top").X - cb.Parts("Left Side").Y + dPanelOff
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)

        v = New XYZ 'Next inisid corner
        v.X = oBD.Depth
        v.Y = cb.Parts("Top").X - cb.Parts("Left Side").Y + dPanelOff + oBD.Blind
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)

        v = New XYZ
        v.X = 0
        v.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + dPanelOff + oBD.Blind
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)
      Else
        v = New XYZ
        v.X = 0
        v.Y = cb.Parts("Top").Y - cb.Parts("Left Side").Y + dPanelOff
        v.Z = -1 * cb.Parts("Top").MaterialThickness
        pc.Add(v)
      End If
      Dim ThickName = cb.Parts("Top").MaterialThickness.ToString.Replace(".", "_")
      DXF.WritePolyLine(pc, CutLayer + ThickName)
    End If
  End Sub

  ''' <summary>
  ''' Write bottom part
  ''' </summary>
  Private Sub BottomDXF(cb As clsCabinet)
    ' Same layout as TopDXF, measured from the Bottom part.
    Dim objCorner = cb.FetureList("IsCornor")

    ' Corner cabinets get the corner outline instead, and nothing below runs for them.
    If objCorner.Cut = True Then
      BottomDXFCorner(cb)
      Exit Sub
    End If

    Dim v As New XYZ
    Dim pc As New List(Of XYZ)

    Dim BlindDepth As Double = 0
    Dim BlindWidth As Double = 0

    ' get blind istance for corner
    Dim bd As BlindDado = cb.FetureList("BlindDado")
    If bd.Cut = True Then
      BlindDepth = bd.Depth
      BlindWidth = bd.Blind

      v = New XYZ
      v.X = 0
      v.Y = bd.Blind
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = bd.Depth
      v.Y = bd.Blind
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = bd.Depth
      v.Y = 0
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = cb.Parts("Bottom").X - bd.Depth
      v.Y = 0
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = cb.Parts("Bottom").X - bd.Depth
      v.Y = bd.Blind
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = cb.Parts("Bottom").X
      v.Y = bd.Blind
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)
    Else
      v = New XYZ
      v.X = BlindDepth
      v.Y = BlindWidth
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = cb.Parts("Bottom").X
      v.Y = 0
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)
    End If

    ' As for the top, back notches need the front blind dado to be cut too.
    If bd.BlindBack > 0 And bd.Cut = True Then
      v = New XYZ
      v.X = cb.Parts("Bottom").X
      v.Y = cb.Parts("Bottom").Y - bd.BlindBack
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = cb.Parts("Bottom").X - bd.Depth
      v.Y = cb.Parts("Bottom").Y - bd.BlindBack
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = cb.Parts("Bottom").X - bd.Depth
      v.Y = cb.Parts("Bottom").Y
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = bd.Depth
      v.Y = cb.Parts("Bottom").Y
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = bd.Depth
      v.Y = cb.Parts("Bottom").Y - bd.BlindBack
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = 0
      v.Y = cb.Parts("Bottom").Y - bd.BlindBack
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)
    Else

      v = New XYZ
      v.X = cb.Parts("Bottom").X
      v.Y = cb.Parts("Bottom").Y
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)

      v = New XYZ
      v.X = 0
      v.Y = cb.Parts("Bottom").Y
      v.Z = -1 * cb.Parts("Bottom").MaterialThickness
      pc.Add(v)
    End If

    ' Matches the first vertex so the outline closes.
    v = New XYZ
    v.X = 0
    v.Y = BlindWidth
    v.Z = -1 * cb.Parts("Bottom").MaterialThickness
    pc.Add(v)

    Dim ThickName = cb.Parts("Bottom").MaterialThickness.ToString.Replace(".", "_")
    DXF.WritePolyLine(pc, CutLayer + ThickName)
  End Sub

End Module
