' Stand-in for devDept.Graphics of the Eyeshot 3D CAD control: the background style the viewer's settings name.
Namespace devDept.Graphics

    Public Enum backgroundStyleType
        None
        Solid
        LinearGradient
        CubeMap
        Image
    End Enum

End Namespace

Namespace devDept

    ''' <summary>Stand-in for devDept.WorkCompletedEventArgs: raised when a work unit given to StartWork is done.</summary>
    Public Class WorkCompletedEventArgs
        Inherits EventArgs

        Public ReadOnly Property WorkUnit As devDept.Eyeshot.WorkUnit

        Public Sub New(workUnit As devDept.Eyeshot.WorkUnit)
            Me.WorkUnit = workUnit
        End Sub
    End Class

End Namespace
