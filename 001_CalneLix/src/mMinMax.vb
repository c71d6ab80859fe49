''' <summary>
''' UsedSheet holds a sheet's size, edge trim, blade width and three integer fields. minMax holds a
''' 3D bounding box plus arc data, and computes its derived values from the min and max fields on
''' every read: lenX and lenY are the extents, Length the XY diagonal, MidX and MidY the centre,
''' GetArea the X-by-Y product and GetArcHeight the distance from that centre to (Vx, Vy). Their
''' setters store into private fields the getters never read, so assigning them leaves the results
''' unchanged. For example, minx 0, maxx 30, miny 0 and maxy 40 give Length 50, area 1200 and MidX
''' 15.
''' </summary>
Public Class UsedSheet
    Public sheetx As Long
    Public sheetY As Long
    Public EdgeTrim As Long
    Public BladWidth As Long
    Public external As Integer
    Public pri As Integer
    Public noHoles As Integer
End Class
Public Class minMax
    Public minx As Double
    Public miny As Double
    Public minz As Double
    Public maxx As Double
    Public maxy As Double
    Public maxz As Double
    Public Radius As Double
    Public ArcDir As Double
    Public Vx As Double
    Public Vy As Double
    Public Vz As Double
    Public isArc As Boolean
    Public CenterX As Double
    Public CenterY As Double
    Public StartAngle As Double
    Public EndAngle As Double

    Public Function GetArcHeight()

        Dim D As Double
        D = Math.Sqrt(((MidX - Vx) ^ 2) + ((MidY - Vy) ^ 2))

        Return D
    End Function


    Public Function GetArea()
        Dim Area As Double = 0
        Dim itemX As Double = maxx - minx
        Dim itemY As Double = maxy - miny
        Area = itemX * itemY
        Return Area
    End Function


    Private _midX As Double
    Private _midY As Double
    Private _lenX As Double
    Private _lenY As Double
    Private _Length As Double
    Property Length As Double
        Get

            Dim Len As Double = 0
            Len = Math.Sqrt(((maxx - minx) ^ 2) + ((maxy - miny) ^ 2))

            Return Len
        End Get
        Set(ByVal value As Double)
            _Length = value
        End Set
    End Property
    Property lenY As Double
        Get

            Return maxy - miny
        End Get
        Set(ByVal value As Double)
            _lenY = value
        End Set
    End Property

    Property lenX As Double
        Get

            Console.WriteLine(maxx = minx)
            Return maxx - minx
        End Get
        Set(ByVal value As Double)
            _lenX = value
        End Set
    End Property

    Property MidX As Double
        Get

            Return minx + (maxx - minx) / 2
        End Get
        Set(ByVal value As Double)
            _midX = value
        End Set
    End Property
    Property MidY As Double
        Get

            Return miny + (maxy - miny) / 2
        End Get
        Set(ByVal value As Double)
            _midX = value
        End Set
    End Property


    Public UserData As String
End Class
