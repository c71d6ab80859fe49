Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' A drawer glide brand, saved with XmlSerializer as Drawers\Brands\BrandName.xml. lstGlide is
''' kept in ascending Length, as the sizing code takes the longest glide that fits.
''' </summary>
Public Class clsDrawers
    Public BrandName As String = ""
    Public lstGlide As New List(Of clsGlide)

    Public Sub addGlide(Glide As clsGlide)
        lstGlide.Add(Glide)
    End Sub

    Public Sub Save(Brand As clsDrawers)
        Dim s As New XmlSerializer(GetType(clsDrawers))
        Dim FileName As String = SettingsFolder & "\Drawers\Brands\" & Brand.BrandName & ".xml"
        Using w As New StreamWriter(FileName)
            s.Serialize(w, Brand)
        End Using
    End Sub
End Class

''' <summary>
''' One glide length with the distances of its front and rear holes from the cabinet front.
''' </summary>
Public Class clsGlide
    Public FrontHole As Double
    Public RearHole As Double
    Public Length As Double
End Class
