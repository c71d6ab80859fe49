''' <summary>
''' One point of a drawing. Z is the depth (negative into the part). Radius is the radius of a
''' circle written with clsDXF.WriteCircle; on a point of a polyline it is the bulge of the
''' segment that starts at that point (0 = straight).
''' </summary>
<Serializable> Public Class XYZ
    Public X As Double
    Public Y As Double
    Public Z As Double
    Public Radius As Double
End Class
