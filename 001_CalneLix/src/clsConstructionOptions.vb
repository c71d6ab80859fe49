''' <summary>
''' Supplies the six back-panel construction choices as text, each prefixed with its option number.
''' </summary>
Public Class clsConstructionOptions
    Public Function Options() As List(Of String)
        ' Each call builds a new list, so a caller can change the returned list without affecting
        ' later calls.
        Dim _values As New List(Of String)

        _values.Add("1-Backs fit inset in Sides Tops and Bottoms (Option to dado sides)")
        'add tops and bottoms to dado
        _values.Add("2-Backs fit inset in Sides Tops and Bottoms (Option to dado sides, tops and bottoms)")
        _values.Add("3-Backs fit inset in Sides, Overlay Tops and Bottoms")
        _values.Add("4-Backs fit inset in Sides and Bottom, Overlay Tops")
        _values.Add("5-Backs fit inset in Sides and Tops, Overlay Bottom")
        _values.Add("6-Backs overlay Sides, Tops and Bottom")
        Return _values
    End Function
End Class
