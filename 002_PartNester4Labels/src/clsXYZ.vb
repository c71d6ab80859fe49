' Stores one drawing element: a line or arc segment with start and end points, an optional arc
' center, radius and angles, a direction vector and a layer name. Setting any endpoint or center
' coordinate recomputes the cached Length and SegmentAngle from the current X1/Y1/X2/Y2. A caller
' that sets Length directly keeps that value only until the next coordinate is set. Clone produces
' an independent copy that keeps the same ID.
Imports System.Runtime.InteropServices

<ComVisible(True)> _
<Guid("E77C084C-A654-48A3-89E2-17BFDB49FD05")> _
<ClassInterface(ClassInterfaceType.AutoDual)> _
<Serializable()>
Public Class clsXYZ
    ' adopted this name when converting from point to xyz for the binary bestfit
    ' Will be useful for 3D machining
    Private _ID As Guid = System.Guid.NewGuid()
    ''' <summary>
    ''' Start point (X1,Y1,Z1) and end point (X2,Y2,Z2); only the X and Y values feed Length and
    ''' SegmentAngle.
    ''' </summary>
    Private _X1 As Double
    Private _X2 As Double
    Private _Y1 As Double
    Private _Y2 As Double
    Private _Z1 As Double
    Private _Z2 As Double
    Private _Vx As Double
    Private _Vy As Double
    Private _Vz As Double
    Private _Radius As Double
    Private _CX As Double
    Private _CY As Double
    Private _CZ As Double
    ''' <summary>
    ''' Start and end angles, arc length and arc direction are plain fields, so nothing here checks
    ''' them against the center and radius.
    ''' </summary>
    Public StartAngle As Double
    Public EndAngle As Double
    Public ArcLength As Double
    Public isArc As Integer  ' 0=no arc, 1=circle, 2=true arc segment
    Public ArcDir As Integer ' 1=CCW, -1=CW
    Public LayerName As String

    Private _Length As Double
    ''' <summary>
    ''' Cached direction from start to end in degrees, kept in the range [0, 360) by
    ''' GetAngleBetweenPoints.
    ''' </summary>
    Private _SegmentAngle As Double    ' Relative to +x -x  x>=x2   x.......x2

    Public Property SegmentAngle() As Double ' in degrees, 0-360
        Get
            Return _SegmentAngle
        End Get
        Set(value As Double)
            _SegmentAngle = value
        End Set
    End Property

    Public Property ID As Guid
        Get
            Return _ID
        End Get
        Set(value As Guid)
            _ID = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the value without checking it against the endpoints; any later coordinate
    ''' setter overwrites it with the computed distance.
    ''' </summary>
    Public Property Length() As Double
        Get
            Return _Length
        End Get
        Set(value As Double)
            _Length = value
        End Set
    End Property
    ''' <summary>
    ''' Length and angle depend only on X and Y, so setting CX, CY, CZ, Z1 or Z2 recomputes them
    ''' unchanged.
    ''' </summary>
    Public Property CZ() As Double
        Get
            Return _CZ
        End Get
        Set(ByVal Value As Double)
            _CZ = Value
            _Length = GetLength()
            _SegmentAngle = GetAngleBetweenPoints()
        End Set
    End Property
    Public Property CY() As Double
        Get
            Return _CY
        End Get
        Set(ByVal Value As Double)
            _CY = Value
            _Length = GetLength()
            _SegmentAngle = GetAngleBetweenPoints()
        End Set
    End Property
    Public Property CX() As Double
        Get
            Return _CX
        End Get
        Set(ByVal Value As Double)
            _CX = Value
            _Length = GetLength()
            _SegmentAngle = GetAngleBetweenPoints()
        End Set
    End Property
    ''' <summary>
    ''' Radius and the V components do not trigger any recomputation.
    ''' </summary>
    Public Property Radius() As Double
        Get
            Return _Radius
        End Get
        Set(ByVal Value As Double)
            _Radius = Value
        End Set
    End Property
    Public Property Vy() As Double
        Get
            Return _Vy
        End Get
        Set(ByVal Value As Double)
            _Vy = Value
        End Set
    End Property
    Public Property Vx() As Double
        Get
            Return _Vx
        End Get
        Set(ByVal Value As Double)
            _Vx = Value
        End Set
    End Property
    Public Property Vz() As Double
        Get
            Return _Vz
        End Get
        Set(ByVal Value As Double)
            _Vz = Value
        End Set
    End Property
    Public Property Z2() As Double
        Get
            Return _Z2
        End Get
        Set(ByVal Value As Double)
            _Z2 = Value
            _Length = GetLength()
            _SegmentAngle = GetAngleBetweenPoints()
        End Set
    End Property
    Public Property Z1() As Double
        Get
            Return _Z1
        End Get
        Set(ByVal Value As Double)
            _Z1 = Value
            _Length = GetLength()
            _SegmentAngle = GetAngleBetweenPoints()
        End Set
    End Property
    Public Property Y1() As Double
        Get
            Return _Y1
        End Get
        Set(ByVal Value As Double)
            _Y1 = Value
            _Length = GetLength()
            _SegmentAngle = GetAngleBetweenPoints()
        End Set
    End Property
    Public Property Y2() As Double
        Get
            Return _Y2
        End Get
        Set(ByVal Value As Double)
            _Y2 = Value
            _Length = GetLength()
            _SegmentAngle = GetAngleBetweenPoints()
        End Set
    End Property
    Public Property X2() As Double
        Get
            Return _X2
        End Get
        Set(ByVal Value As Double)
            _X2 = Value
            _Length = GetLength()
            _SegmentAngle = GetAngleBetweenPoints()
        End Set
    End Property
    ''' <summary>
    ''' Each coordinate setter recomputes at once, so between setting X1 and Y1 the cached values
    ''' mix old and new coordinates; they are consistent only after the last coordinate is set.
    ''' </summary>
    Public Property X1() As Double
        Get
            Return _X1
        End Get
        Set(ByVal Value As Double)
            _X1 = Value
            _Length = GetLength()
            _SegmentAngle = GetAngleBetweenPoints()
        End Set
    End Property

    ''' <summary>
    ''' Planar distance that ignores Z; for example, (0,0) to (3,4) gives 5. With no declared type
    ''' the result is an Object, widened to Double when it is assigned to _Length.
    ''' </summary>
    Public Function GetLength()
        Return Math.Sqrt((_X2 - _X1) * (_X2 - _X1) + (_Y2 - _Y1) * (_Y2 - _Y1))
    End Function

    ''' <summary>
    ''' Atan2 handles every quadrant and vertical segments. For example, a delta of (-1,-1) gives
    ''' -135, which is shifted to 225. A zero-length segment gives Atan2(0,0) = 0.
    ''' </summary>
    Function GetAngleBetweenPoints() As Double
        Dim deltaX As Double = _X2 - _X1
        Dim deltaY As Double = _Y2 - _Y1
        ' Calculate angle in radians and then convert to degrees
        Dim angleDeg As Double = Math.Atan2(deltaY, deltaX) * (180.0 / Math.PI)
        ' Ensure positive angle between 0-360
        If angleDeg < 0 Then angleDeg += 360
        Return angleDeg
    End Function

    ''' <summary>
    ''' Properties are copied through their setters, so Length and SegmentAngle are recomputed along
    ''' the way.
    ''' </summary>
    Public Function Clone() As clsXYZ
        Dim new_XYZ As New clsXYZ()
        ' The copy keeps the same Guid, so the original and the clone share one identity.
        new_XYZ.ID = Me.ID

        new_XYZ.X1 = Me.X1
        new_XYZ.Y1 = Me.Y1
        new_XYZ.Z1 = Me.Z1

        new_XYZ.X2 = Me.X2
        new_XYZ.Y2 = Me.Y2
        new_XYZ.Z2 = Me.Z2

        new_XYZ.Vx = Me.Vx
        new_XYZ.Vy = Me.Vy
        new_XYZ.Vz = Me.Vz

        new_XYZ.Radius = Me.Radius
        new_XYZ.CX = Me.CX
        new_XYZ.CY = Me.CY
        new_XYZ.CZ = Me.CZ

        new_XYZ.StartAngle = Me.StartAngle
        new_XYZ.EndAngle = Me.EndAngle
        new_XYZ.ArcLength = Me.ArcLength
        new_XYZ.isArc = Me.isArc  ' 0=no arc, 1=circle, 2=true arc segment
        new_XYZ.ArcDir = Me.ArcDir     ' 1=CCW, -1=CW
        new_XYZ.LayerName = Me.LayerName

        ' Length is assigned last so that a value set directly on the source replaces the one
        ' recomputed by the coordinate setters above.
        new_XYZ.Length = Me.Length

        Return new_XYZ
    End Function
End Class
