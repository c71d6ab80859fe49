''' <summary>
''' Geometry read from a part's DXF (clsParts.DXFGoe). Nothing in the program reads into it yet.
''' </summary>
<Serializable> Public Class clsDXF_Read
End Class
