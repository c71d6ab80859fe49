Imports Xunit

Public Class FeatureSettingsTests
    <Fact>
    Public Sub CamConectorSettingsStayWithTheirCabinetType()
        Dim cam As New CamConector()
        cam.EdgeInset = 0.875
        cam.SavesUB("TestBase")

        Dim back As New CamConector()
        back.getSettings("TestBase")
        Assert.Equal(0.875, back.EdgeInset)

        Dim other As New CamConector()
        ' Nothing is saved under TestWall here, so it keeps 0.625, not TestBase's 0.875.
        other.getSettings("TestWall")
        Assert.Equal(0.625, other.EdgeInset)
    End Sub
End Class
