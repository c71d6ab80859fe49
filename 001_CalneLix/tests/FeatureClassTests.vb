Imports System.IO
Imports Xunit

Public Class FeatureClassTests
    <Fact>
    Public Sub FixedShelfSettingsComeBackForTheirCabinetTypeOnly()
        TestSettings.Seed()
        Dim fs As New FixedShelf()
        ' Heights is a comma list; after getSettings, lstHeights holds 10 and 20.5.
        fs.Heights = "10,20.5"
        fs.DadoDepth = 0.3
        fs.LayerName = "Dado3"
        fs.Cut = True
        fs.useDefault = True
        ' SavesUB stores the values under the given cabinet type name, and getSettings reads back
        ' only what that name holds.
        fs.SavesUB("TestFixedBase")

        Dim back As New FixedShelf()
        back.getSettings("TestFixedBase")
        Assert.Equal(New List(Of Double) From {10, 20.5}, back.lstHeights)
        Assert.Equal(0.3, back.DadoDepth)
        Assert.Equal("Dado3", back.LayerName)
        Assert.True(back.Cut)
        Assert.True(back.useDefault)

        ' No values were saved under this type name here, so it gives one height of 12, a
        ' DadoDepth of 0.25 and Cut off.
        Dim other As New FixedShelf()
        other.getSettings("TestFixedWall")
        Assert.Equal(New List(Of Double) From {12}, other.lstHeights)
        Assert.Equal(0.25, other.DadoDepth)
        Assert.False(other.Cut)
    End Sub

    <Fact>
    Public Sub BackDadoAndShelfHolesAreCutInTheSidesWhereTheSettingsSay()
        Dim folder = TestSettings.Seed()
        Dim cb As New clsCabinet
        ' No LoadSettings call follows, so the feature values set below are the ones makeDXF uses.
        cb.CabinetType = 0
        cb.Width = 30 : cb.Height = 34.5 : cb.Depth = 24 : cb.Qty = 1
        cb.Load_Features()
        cb.DrawerStyle = getDrawerStyleControl("Standard")
        cb.DrawerStyle.DrawerCount = 1
        cb.DrawerBrand = getDrawerBrandControl(cb.DrawerStyle.GlideName)
        Dim bd As BackDado = cb.FetureList("BackDado")
        bd.Cut = True : bd.Inset = 0.5 : bd.Width = 0.25 : bd.Depth = 0.3 : bd.Allowance = 0.02 : bd.LayerName = "BackGroove"
        Dim sh As ShelfHoles = cb.FetureList("ShelfHoles")
        sh.Cut = True : sh.Diameter = 0.2 : sh.Depth = 0.4 : sh.Spacing = 2 : sh.LayerName = "ShelfPins"
        sh.InsetFront = 1.25 : sh.InsetBack = 1.5 : sh.disTop = 4 : sh.disBottom = 4
        ' Writes "Left Side_5.dxf" and "Right Side_5.dxf" into the DXF folder under the seeded
        ' folder.
        makeDXF(cb, 5)

        For Each side In {"Left Side", "Right Side"}
            Dim circles As New List(Of Double()), grooves As New List(Of Double())
            ReadDXF(folder & "\DXF\" & side & "_5.dxf", circles, grooves)
            ' The groove for the back: Width wide, Inset from the back edge, Depth + Allowance deep.
            Assert.Single(grooves)
            Dim g = grooves(0)
            ' The two sides are drawn mirrored: a groove below Y 12, half the 24 depth, lies near
            ' Y 0. The groove spans Inset less Allowance to Inset plus Width: 0.5 - 0.02 = 0.48 to
            ' 0.5 + 0.25 = 0.75, or 24 - 0.75 = 23.25 to 24 - 0.48 = 23.52.
            Dim rightSide As Boolean = g(1) < 12
            Assert.Equal(If(rightSide, 0.48, 23.25), g(1), 6)
            Assert.Equal(If(rightSide, 0.75, 23.52), g(2), 6)
            ' Z is the negative of Depth plus Allowance: -(0.3 + 0.02) = -0.32.
            Assert.Equal(-0.32, g(0), 6)
            ' (34.5 - 4 - 4) / 2 gives 13 spaces: two rows of 14 holes, centred, 2 apart from X = 4.25.
            Assert.Equal(28, circles.Count)
            ' The front row is InsetFront, 1.25, from the front edge, and the back row InsetBack
            ' plus 0.75, 2.25, from the back edge; both mirror between the sides.
            Dim front = If(rightSide, 24 - 1.25, 1.25), back = If(rightSide, 1.5 + 0.75, 24 - 1.5 - 0.75)
            Assert.Equal(14, circles.Where(Function(c) Math.Abs(c(1) - front) < 0.000001).Count)
            Assert.Equal(14, circles.Where(Function(c) Math.Abs(c(1) - back) < 0.000001).Count)
            Assert.Equal(4.25, circles.Min(Function(c) c(0)), 6)
            ' The first hole at 4.25 plus 13 spaces of 2 gives the last at 30.25.
            Assert.Equal(30.25, circles.Max(Function(c) c(0)), 6)
            ' Z is the negative of Depth, -0.4, and the radius is half of Diameter 0.2, 0.1.
            Assert.All(circles, Sub(c) Assert.Equal({-0.4, 0.1}, {Math.Round(c(2), 6), Math.Round(c(3), 6)}))
        Next
    End Sub

    <Fact>
    Public Sub SaveToAllStoresAWholeNumberSettingUnderEveryCabinetType()
        Seed()
        MainForm()
        Dim settings = CalneLix.My.MyProject.Forms.frmSettings
        settings.Editing = False
        settings.Show()
        ' Using disposes the feature form after the save.
        Using frm = settings.FeatureForm("BackNailer")
            frm.Show()
            ' The text boxes are found by their Tag, whatever their order.
            frm.txtBox.First(Function(c) CStr(c.Tag) = "qty").Text = "2"
            frm.txtBox.First(Function(c) CStr(c.Tag) = "height").Text = "4.25"
            ' Save All writes the values under every cabinet type, so Base, Wall and Closet each
            ' read back qty 2 and height 4.25.
            frm.btnSaveAll.PerformClick()
        End Using
        settings.Hide()

        For Each cabType In {"Base", "Wall", "Closet"}
            Dim saved As New BackNailer
            saved.getSettings(cabType)
            Assert.Equal(2, saved.qty)
            Assert.Equal(4.25, saved.height)
        Next
    End Sub

    ''' <summary>Circles on layer ShelfPins as {X, Y, Z, radius}; polylines on BackGroove as {Z, min Y, max Y}.</summary>
    Private Sub ReadDXF(file As String, circles As List(Of Double()), grooves As List(Of Double()))
        ' An entity's codes collect in v until the next code 0, which records the finished entity,
        ' so one needs a following code 0 to be counted.
        Dim l = System.IO.File.ReadAllLines(file)
        Dim kind As String = "", layer As String = "", v As New Dictionary(Of String, Double), ys As New List(Of Double)
        Dim z As Double
        ' Lines go as code/value pairs; the bound skips an unpaired last line.
        For i = 0 To l.Length - 2 Step 2
            Dim code As String = l(i).Trim(), value As String = l(i + 1)
            If code = "0" Then
                If kind = "CIRCLE" And layer = "ShelfPins" Then circles.Add({v("10"), v("20"), v("30"), v("40")})
                ' z keeps the last vertex's Z; the polyline's Y range is taken over all its
                ' vertices.
                If kind = "VERTEX" Then ys.Add(v("20")) : z = v("30")
                If value = "POLYLINE" Then ys.Clear()
                ' At SEQEND, layer still holds the layer last read, that of the polyline's
                ' vertices.
                If value = "SEQEND" And layer = "BackGroove" Then grooves.Add({z, ys.Min, ys.Max})
                kind = value : v.Clear()
            ElseIf code = "8" Then
                layer = value
            Else
                ' Val parses with a point as the decimal separator, whatever the culture.
                v(code) = Val(value)
            End If
        Next
    End Sub
End Class
