''' <summary>
''' A waste piece of a material (clsMaterial.Waste). Nothing in the program fills the list yet.
''' </summary>
<Serializable> Public Class clsWaste
End Class
