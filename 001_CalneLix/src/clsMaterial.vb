''' <summary>
''' Per-material nesting data: name, sheet count and thickness, with lists of sheets, parts and
''' waste and the saw cuts per sheet; clsSheets records one sheet's size, coverage, key, number and
''' file.
''' </summary>
<System.Serializable()> Public Class clsMaterial
    Public _Name As String
    Public _SheetCount As Integer
    Public _Thicknes As Double
    Public Sheets As New List(Of clsSheets)
    Public Parts As New List(Of clsParts)
    Public Waste As New List(Of clsWaste)
    Public SawSheets As New clsSaw_Sheets
    Public Sub New()

    End Sub


End Class

Public Class clsSheets
    Public _SizeX As Double
    Public _SizeY As Double
    Public _Coverage As Double
    Public _Key As Object
    Public SheetMaterialNo As Integer
    Public FileName As String

    Public Sub New()

    End Sub
End Class
