' Stand-in for devDept.Geometry of the Eyeshot 3D CAD control: the point, rotation and transform values that
' 001's frmFeatureSettings designer passes to the viewer.
Namespace devDept.Geometry

    Public Class Point3D
        Public Property X As Double
        Public Property Y As Double
        Public Property Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
    End Class

    Public Class Quaternion
        Public Property X As Double
        Public Property Y As Double
        Public Property Z As Double
        Public Property W As Double

        Public Sub New(x As Double, y As Double, z As Double, w As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
            Me.W = w
        End Sub
    End Class

    Public Class Transformation
    End Class

End Namespace
