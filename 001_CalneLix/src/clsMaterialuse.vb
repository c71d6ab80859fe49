' Maps a name key to a material type, each with a rotation flag and a list of scrap pieces giving
' size, quantity, priority, name and part spacing.
Imports System.Collections.Generic
<System.Serializable()> Public Class clsMaterialuse
    Public MaterialTypes As New Dictionary(Of String, clsMaterialTypes)
End Class

<System.Serializable()> Public Class clsMaterialTypes
    Public MaterialType As New List(Of clsscrapmaterial)
    Public _AllowRotation As Boolean
End Class

<System.Serializable()> Public Class clsscrapmaterial
    Public _x As Double
    Public _Y As Double
    Public _qty As Integer
    Public _priority As Integer
    Public _name As String
    Public _PartSpacing As Double
End Class
