Imports Xunit

Public Class FeatureClassTests
    <Fact>
    Public Sub FixedShelfSettingsComeBackForTheirCabinetTypeOnly()
        Dim fs As New FixedShelf()
        fs.Heights = "10,20.5"
        fs.DadoDepth = 0.3
        fs.LayerName = "Dado3"
        fs.Cut = True
        fs.useDefault = True
        fs.SavesUB("TestFixedBase")

        Dim back As New FixedShelf()
        back.getSettings("TestFixedBase")
        Assert.Equal(New List(Of Double) From {10, 20.5}, back.lstHeights)
        Assert.Equal(0.3, back.DadoDepth)
        Assert.Equal("Dado3", back.LayerName)
        Assert.True(back.Cut)
        Assert.True(back.useDefault)

        Dim other As New FixedShelf()
        other.getSettings("TestFixedWall")
        Assert.Equal(New List(Of Double) From {12}, other.lstHeights)
        Assert.Equal(0.25, other.DadoDepth)
        Assert.False(other.Cut)
    End Sub
End Class
