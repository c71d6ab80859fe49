Imports System.Globalization
Imports System.IO
Imports System.Text

''' <summary>
''' The drawing of one part: the Write* calls collect entities, WriteDXF saves them as a plain
''' ASCII DXF (R12: CIRCLE and POLYLINE/VERTEX/SEQEND, each on its layer) and starts a new, empty
''' drawing, so one instance serves every part in turn. A point's Z is written as the depth.
''' </summary>
Public Class clsDXF
    Private ReadOnly Entities As New StringBuilder
    Private ReadOnly Layers As New List(Of String)
    Private Shared ReadOnly CI As CultureInfo = CultureInfo.InvariantCulture

    ''' <summary>
    ''' Face "T" is the top face. "L" and "R" are the left and right edge faces: the point is then
    ''' in that face's own frame, which the extrusion direction -X or +X names.
    ''' </summary>
    Public Sub WriteCircle(pt As XYZ, LayerName As String, Face As String)
        AddLayer(LayerName)
        Pair(0, "CIRCLE")
        Pair(8, LayerName)
        Pair(10, pt.X)
        Pair(20, pt.Y)
        Pair(30, pt.Z)
        Pair(40, pt.Radius)
        If Face = "L" Or Face = "R" Then
            Pair(210, If(Face = "L", -1.0R, 1.0R))
            Pair(220, 0.0R)
            Pair(230, 0.0R)
        End If
    End Sub

    ''' <summary>
    ''' A closed rectangle with corners p1 and p2, at p1's depth.
    ''' </summary>
    Public Sub WriteRectangle(p1 As XYZ, p2 As XYZ, LayerName As String)
        Dim pts As New List(Of XYZ)
        pts.Add(New XYZ With {.X = p1.X, .Y = p1.Y, .Z = p1.Z})
        pts.Add(New XYZ With {.X = p2.X, .Y = p1.Y, .Z = p1.Z})
        pts.Add(New XYZ With {.X = p2.X, .Y = p2.Y, .Z = p1.Z})
        pts.Add(New XYZ With {.X = p1.X, .Y = p2.Y, .Z = p1.Z})
        pts.Add(New XYZ With {.X = p1.X, .Y = p1.Y, .Z = p1.Z})
        WritePolyLine(pts, LayerName)
    End Sub

    ''' <summary>
    ''' A list that ends on its first point is written as a closed polyline. Each point's Radius
    ''' is the bulge of the segment from it to the next point. Points at different depths make a
    ''' 3D polyline (a pocket hole ramp); the elevation is then the deepest Z, else the points' Z.
    ''' </summary>
    Public Sub WritePolyLine(pts As List(Of XYZ), LayerName As String)
        If pts Is Nothing OrElse pts.Count < 2 Then Exit Sub
        Dim n As Integer = pts.Count
        Dim closed As Boolean = n > 2 AndAlso pts(0).X = pts(n - 1).X AndAlso pts(0).Y = pts(n - 1).Y AndAlso pts(0).Z = pts(n - 1).Z
        If closed Then n -= 1
        Dim is3D As Boolean = False
        Dim elevation As Double = pts(0).Z
        For i = 1 To n - 1
            If pts(i).Z <> pts(0).Z Then is3D = True
            elevation = Math.Min(elevation, pts(i).Z)
        Next
        AddLayer(LayerName)
        Pair(0, "POLYLINE")
        Pair(8, LayerName)
        Pair(66, 1)
        Pair(10, 0.0R)
        Pair(20, 0.0R)
        Pair(30, elevation)
        Pair(70, If(closed, 1, 0) Or If(is3D, 8, 0))
        For i = 0 To n - 1
            Pair(0, "VERTEX")
            Pair(8, LayerName)
            Pair(10, pts(i).X)
            Pair(20, pts(i).Y)
            Pair(30, pts(i).Z)
            If pts(i).Radius <> 0 Then Pair(42, pts(i).Radius)
            If is3D Then Pair(70, 32)
        Next
        Pair(0, "SEQEND")
        Pair(8, LayerName)
    End Sub

    ''' <summary>
    ''' Saves the drawing (creating the folder if needed) and clears it for the next part.
    ''' </summary>
    Public Sub WriteDXF(FileName As String)
        Dim folder As String = Path.GetDirectoryName(FileName.Replace("\"c, Path.DirectorySeparatorChar))
        If folder > "" Then Directory.CreateDirectory(folder)
        Dim body As String = Entities.ToString()
        Entities.Clear()
        Pair(0, "SECTION") : Pair(2, "HEADER")
        Pair(9, "$ACADVER") : Pair(1, "AC1009")
        Pair(0, "ENDSEC")
        Pair(0, "SECTION") : Pair(2, "TABLES")
        Pair(0, "TABLE") : Pair(2, "LTYPE") : Pair(70, 1)
        Pair(0, "LTYPE") : Pair(2, "CONTINUOUS") : Pair(70, 0) : Pair(3, "Solid line")
        Pair(72, 65) : Pair(73, 0) : Pair(40, 0.0R)
        Pair(0, "ENDTAB")
        Pair(0, "TABLE") : Pair(2, "LAYER") : Pair(70, Layers.Count)
        For Each l In Layers
            Pair(0, "LAYER") : Pair(2, l) : Pair(70, 0) : Pair(62, 7) : Pair(6, "CONTINUOUS")
        Next
        Pair(0, "ENDTAB")
        Pair(0, "ENDSEC")
        Pair(0, "SECTION") : Pair(2, "ENTITIES")
        Entities.Append(body)
        Pair(0, "ENDSEC")
        Pair(0, "EOF")
        File.WriteAllText(FileName, Entities.ToString(), Encoding.ASCII)
        Entities.Clear()
        Layers.Clear()
    End Sub

    Private Sub AddLayer(LayerName As String)
        If Not Layers.Contains(LayerName) Then Layers.Add(LayerName)
    End Sub

    Private Sub Pair(Code As Integer, Value As String)
        Entities.Append(Code.ToString(CI)).Append(vbCrLf).Append(Value).Append(vbCrLf)
    End Sub

    Private Sub Pair(Code As Integer, Value As Integer)
        Pair(Code, Value.ToString(CI))
    End Sub

    Private Sub Pair(Code As Integer, Value As Double)
        Pair(Code, Value.ToString("0.##########", CI))
    End Sub
End Class
