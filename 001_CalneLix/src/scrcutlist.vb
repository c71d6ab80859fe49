''' <summary>
''' clsSaw_Sheets keeps one clsSaw per sheet, each listing rip and cross-cut boxes as minMax along
''' with a book count and a compare string. scrSaw reads them by index: the material index picks the
''' key at that position in the Material collection, then the sheet index and cut index pick the
''' box. Coordinates come back divided by 1000, so a rip with minx 0 and maxx 2440 gives RipX1 0,
''' RipX2 2.44 and RipLen 2.44. RipLen measures along X and CrossLen along Y. The max functions
''' return the largest rip maxy or cross maxx, or 0 when the list is empty. Blade and Trim read the
''' Nesting Part_Spacing and Edge_Spacing settings, passing ".5" and ".25" along.
''' </summary>
Public Class clsSaw_Sheets
    Public RipsCust As New List(Of clsSaw)
End Class

Public Class clsSaw
    Public Rips As New List(Of minMax)
    Public Cross As New List(Of minMax)
    Public Book As Integer
    Public compare As String
End Class

Public Class scrSaw
    Public Function GetRipsCount(MaterialIndex As Integer, SheetNo As Integer)
        Dim keyMaterial As String = Material.Keys(MaterialIndex)
        Dim cntX As Integer
        cntX = Material(keyMaterial).SawSheets.RipsCust(SheetNo).Rips.Count
        Return cntX
    End Function
    Public Function GetCrossCount(MaterialIndex As Integer, SheetNo As Integer)
        Dim keyMaterial As String = Material.Keys(MaterialIndex)

        Return Material(keyMaterial).SawSheets.RipsCust(SheetNo).Cross.Count
    End Function
    Public Function RipX1(MaterialIndex As Integer, SheetNo As Integer, Ripcnt As Integer)
        Dim keyMaterial As String = Material.Keys(MaterialIndex)
        Return Material(keyMaterial).SawSheets.RipsCust(SheetNo).Rips(Ripcnt).minx / 1000

    End Function
    Public Function RipX2(MaterialIndex As Integer, SheetNo As Integer, Ripcnt As Integer)
        Dim keyMaterial As String = Material.Keys(MaterialIndex)
        Return Material(keyMaterial).SawSheets.RipsCust(SheetNo).Rips(Ripcnt).maxx / 1000
    End Function
    Public Function RipY1(MaterialIndex As Integer, SheetNo As Integer, Ripcnt As Integer)
        Dim keyMaterial As String = Material.Keys(MaterialIndex)
        Dim itm As New clsMaterial
        itm = Material(keyMaterial)
        Return Material(keyMaterial).SawSheets.RipsCust(SheetNo).Rips(Ripcnt).miny / 1000
    End Function
    Public Function RipY2(MaterialIndex As Integer, SheetNo As Integer, Ripcnt As Integer)
        Dim keyMaterial As String = Material.Keys(MaterialIndex)
        Return Material(keyMaterial).SawSheets.RipsCust(SheetNo).Rips(Ripcnt).maxy / 1000
    End Function
    Public Function RipLen(MaterialIndex As Integer, SheetNo As Integer, Ripcnt As Integer)
        Dim keyMaterial As String = Material.Keys(MaterialIndex)
        Dim x As Double
        Dim y As Double
        x = Material(keyMaterial).SawSheets.RipsCust(SheetNo).Rips(Ripcnt).minx / 1000
        y = Material(keyMaterial).SawSheets.RipsCust(SheetNo).Rips(Ripcnt).maxx / 1000
        Return y - x
    End Function
    Public Function CrossLen(MaterialIndex As Integer, SheetNo As Integer, Ripcnt As Integer)
        Dim keyMaterial As String = Material.Keys(MaterialIndex)
        Dim x As Double
        Dim y As Double
        x = Material(keyMaterial).SawSheets.RipsCust(SheetNo).Cross(Ripcnt).miny / 1000
        y = Material(keyMaterial).SawSheets.RipsCust(SheetNo).Cross(Ripcnt).maxy / 1000
        Return y - x

    End Function
    Public Function GetMaxRipX(MaterialIndex As Integer, SheetNo As Integer)
        Dim keyMaterial As String = Material.Keys(MaterialIndex)
        Dim Y As Double = 0
        Dim maxY As Double = 0
        For ripcnt = 0 To Material(keyMaterial).SawSheets.RipsCust(SheetNo).Rips.Count - 1
            Y = Material(keyMaterial).SawSheets.RipsCust(SheetNo).Rips(ripcnt).maxy
            If Y > maxY Then maxY = Y
        Next
        Return maxY / 1000
    End Function
    Public Function GetMaxCrossX(MaterialIndex As Integer, SheetNo As Integer)
        Dim keyMaterial As String = Material.Keys(MaterialIndex)
        Dim y As Double = 0
        Dim maxY As Double = 0
        For ripcnt = 0 To Material(keyMaterial).SawSheets.RipsCust(SheetNo).Cross.Count - 1
            y = Material(keyMaterial).SawSheets.RipsCust(SheetNo).Cross(ripcnt).maxx
            If y > maxY Then maxY = y
        Next
        Return maxY / 1000
    End Function
    Public Function CrossX1(MaterialIndex As Integer, SheetNo As Integer, Ripcnt As Integer)


        Dim keyMaterial As String = Material.Keys(MaterialIndex)
        Return Material(keyMaterial).SawSheets.RipsCust(SheetNo).Cross(Ripcnt).minx / 1000
    End Function
    Public Function CrossX2(MaterialIndex As Integer, SheetNo As Integer, Ripcnt As Integer)

        Dim keyMaterial As String = Material.Keys(MaterialIndex)
        Return Material(keyMaterial).SawSheets.RipsCust(SheetNo).Cross(Ripcnt).maxx / 1000
    End Function
    Public Function CrossY1(MaterialIndex As Integer, SheetNo As Integer, Ripcnt As Integer)


        Dim keyMaterial As String = Material.Keys(MaterialIndex)
        Return Material(keyMaterial).SawSheets.RipsCust(SheetNo).Cross(Ripcnt).miny / 1000
    End Function
    Public Function CrossY2(MaterialIndex As Integer, SheetNo As Integer, Ripcnt As Integer)

        Dim keyMaterial As String = Material.Keys(MaterialIndex)
        Return Material(keyMaterial).SawSheets.RipsCust(SheetNo).Cross(Ripcnt).maxy / 1000
    End Function
    Public Function Book(MaterialIndex As Integer, SheetNo As Integer)

        Dim keyMaterial As String = Material.Keys(MaterialIndex)
        Return Material(keyMaterial).SawSheets.RipsCust(SheetNo).Book
    End Function
    Public Function Blade()
        Return XMLReadSetting("Nesting", "Part_Spacing", ".5", "")

    End Function
    Public Function Trim()
        Return XMLReadSetting("Nesting", "Edge_Spacing", ".25", "")

    End Function
End Class
