Imports System.Runtime.InteropServices

''' <summary>
''' One closed or open outline of segments, or a drill, exposed to COM and serializable. The
''' bounding fields are only current after setBounding_box or CalculateBoundingBox runs.
''' </summary>
<ComVisible(True)> _
<Guid("8AE43467-76CF-48DA-B1CC-093271E107D0")> _
<ClassInterface(ClassInterfaceType.AutoDual)> _
<Serializable()>
Public Class lstShape
    ' Holds a Drill or a Segment
    ' future home for - hatched or biteset
    Public Shape As New List(Of clsXYZ)
    Public isclosed As Boolean          ' Segments
    Public isCircle As Boolean
    Public isDrill As Integer
    Public PolyDir As Integer = 0
    Public LayerName As String
    Public isToolPath As Boolean
    Public ID As System.Guid = System.Guid.NewGuid()
    Public Side As Integer = 1

    Public Property IsPerimeter As Boolean = False

    'Bounding Box information
    Public Property BoundingMinX As Double ' Minimum X coordinate
    Public Property BoundingMinY As Double ' Minimum Y coordinate
    Public Property BoundingMaxX As Double ' Maximum X coordinate
    Public Property BoundingMaxY As Double ' Maximum Y coordinate
    Public Property BoundingArea As Double

    Public Sub setBounding_box()
        ' Update the bounding box after any changes to the shape
        CalculateBoundingBox()
        ' The bounds must be recomputed first, since the area is taken from them. An empty Shape
        ' gives an area of positive infinity.
        BoundingArea = (BoundingMaxX - BoundingMinX) * (BoundingMaxY - BoundingMinY)
    End Sub

    Public ReadOnly Property BoundingBoxWidth As Double
        Get
            Return BoundingMaxX - BoundingMinX
        End Get
    End Property

    Public ReadOnly Property BoundingBoxHeight As Double
        Get
            Return BoundingMaxY - BoundingMinY
        End Get
    End Property

    Public Sub CalculateBoundingBox()
        ' Axis-aligned bounding box, including the extremes of arcs
        Dim minX As Double = Double.PositiveInfinity
        Dim minY As Double = Double.PositiveInfinity
        Dim maxX As Double = Double.NegativeInfinity
        Dim maxY As Double = Double.NegativeInfinity

        For Each point In Shape
            ' Check start point
            minX = Math.Min(minX, point.X1)
            minY = Math.Min(minY, point.Y1)
            maxX = Math.Max(maxX, point.X1)
            maxY = Math.Max(maxY, point.Y1)

            ' Check end point
            minX = Math.Min(minX, point.X2)
            minY = Math.Min(minY, point.Y2)
            maxX = Math.Max(maxX, point.X2)
            maxY = Math.Max(maxY, point.Y2)

            ' For arcs, check additional points
            If point.Radius > 0 Then
                ' This replaces the bounds gathered so far with the circle's box rather than
                ' widening them.
                If isCircle Then
                    ' For full circles/drills, use entire circle
                    Dim r As Double = point.Radius
                    Dim x As Double = point.CX
                    Dim y As Double = point.CY

                    minX = x - r
                    maxX = x + r
                    minY = y - r
                    maxY = y + r
                Else
                    ' For arcs, determine if extremes are within arc angles
                    Dim x As Double = point.CX
                    Dim y As Double = point.CY
                    Dim r As Double = point.Radius

                    ' Check each cardinal direction (0°, 90°, 180°, 270°)
                    Dim cardinalAngles As Double() = {0, 90, 180, 270}

                    ' An arc can only reach past its endpoints at these four angles. For example,
                    ' a CCW arc from 45 to 135 with centre (0,0) and radius 10 has endpoints at
                    ' y=7.07, but it spans 90, so maxY becomes 10.
                    For Each angle In cardinalAngles
                        ' Check if this cardinal angle is within the arc's range
                        If AngleIsOnArc(point.StartAngle, point.EndAngle, angle, point.ArcDir) Then
                            ' Convert to radians for calculation
                            Dim angleRad As Double = angle * Math.PI / 180.0

                            ' Calculate the point at this angle
                            Dim arcX As Double = x + Math.Cos(angleRad) * r
                            Dim arcY As Double = y + Math.Sin(angleRad) * r

                            ' Update bounds with this point
                            minX = Math.Min(minX, arcX)
                            minY = Math.Min(minY, arcY)
                            maxX = Math.Max(maxX, arcX)
                            maxY = Math.Max(maxY, arcY)
                        End If
                    Next
                End If
            End If
        Next

        BoundingMinX = minX
        BoundingMinY = minY
        BoundingMaxX = maxX
        BoundingMaxY = maxY
    End Sub

    ' Helper method to normalize angles to 0-360 range
    Private Function NormalizeAngle(a As Double) As Double
        ' Mod keeps the sign of the dividend, so -90 Mod 360 is -90 and needs the +360 to become
        ' 270. 450 becomes 90.
        a = a Mod 360
        If a < 0 Then a += 360
        Return a
    End Function
    Private Function DXFto360(a As Double) As Double
        ' DXF uses -180 to +180 degree format, convert 0-360 scale
        If a < 0 Then
            Return a + 360
        End If
        Return a
    End Function

    ' Helper method to check if an angle is within the arc's range
    Private Function AngleIsOnArc(startA As Double, endA As Double, testA As Double, arcDir As Integer) As Boolean
        ' Normalize all angles to 0-360 range
        startA = DXFto360(startA)
        endA = DXFto360(endA)
        testA = DXFto360(testA)

        startA = NormalizeAngle(startA)
        endA = NormalizeAngle(endA)
        testA = NormalizeAngle(testA)

        ' Check if test angle is within arc range based on direction
        If arcDir = 1 Then ' Counterclockwise
            If endA >= startA Then
                Return testA >= startA AndAlso testA <= endA
            Else
                ' The arc wraps through 0 here. For example, CCW from 300 to 30 contains 0 but not
                ' 180.
                Return testA >= startA OrElse testA <= endA
            End If
        Else ' Clockwise
            If startA >= endA Then
                Return testA <= startA AndAlso testA >= endA
            Else
                Return testA <= startA OrElse testA >= endA
            End If
        End If
    End Function


    Public Function Clone() As lstShape
        Dim new_lstshape As New lstShape
        new_lstshape.isclosed = Me.isclosed
        new_lstshape.isCircle = Me.isCircle
        new_lstshape.isDrill = Me.isDrill
        new_lstshape.Side = Me.Side
        new_lstshape.PolyDir = Me.PolyDir
        new_lstshape.LayerName = Me.LayerName
        new_lstshape.isToolPath = Me.isToolPath
        ' The clone keeps the same ID, so an ID lookup cannot tell it from the original.
        new_lstshape.ID = Me.ID
        new_lstshape.IsPerimeter = Me.IsPerimeter

        ' The bounds are copied as they stand, not recomputed.
        new_lstshape.BoundingMinX = Me.BoundingMinX
        new_lstshape.BoundingMinY = Me.BoundingMinY
        new_lstshape.BoundingMaxX = Me.BoundingMaxX
        new_lstshape.BoundingMaxY = Me.BoundingMaxY
        new_lstshape.BoundingArea = Me.BoundingArea

        ' A fresh list with cloned segments, so editing the clone's geometry leaves the original
        ' untouched.
        new_lstshape.Shape = New List(Of clsXYZ)
        For Each vertex In Me.Shape
            new_lstshape.Shape.Add(vertex.Clone)
        Next

        Return new_lstshape
    End Function

End Class
