Imports System.IO
Imports Xunit

Public Class FeatureFormAndScriptTests
    <Fact>
    Public Sub FeatureSettingsFormSavesAChangedValueToCabinetsXml()
        Dim folder = Seed()
        MainForm()
        Dim settings = CalneLix.My.MyProject.Forms.frmSettings
        ' With Editing off, a save goes to the cabinet type's settings, not to a job cabinet.
        settings.Editing = False
        settings.Show()
        Assert.Equal("Base", settings.CabType)
        ' Removed first, so the File.Exists check below shows the preview wrote it anew.
        File.Delete(folder & "/DXF/Top_0.dxf")

        Using frm = settings.FeatureForm("CamConector")
            frm.Show()
            frm.txtBox.First(Function(c) CStr(c.Tag) = "EdgeInset").Text = "0.9"
            frm.btnSave.PerformClick()
            ' The preview's wood and plastic layers each carry their own material.
            Assert.Equal({"LindbergWood", "Plastic"}, {frm.Design1.Layers(CalneLix.Layers.LindbergWoodLayer).MaterialName, frm.Design1.Layers(CalneLix.Layers.PlasticLayer).MaterialName})
        End Using
        settings.Hide()

        Dim saved As New CalneLix.CamConector
        saved.getSettings("Base")
        ' Read back under Base, the type the settings form opened on.
        Assert.Equal(0.9, saved.EdgeInset)
        ' The preview made the part's files of cabinet 0.
        Assert.True(File.Exists(folder & "/DXF/Top_0.dxf"))
    End Sub

    <Fact>
    Public Sub MakeDxfWithAFeatureScriptCompletesThroughRunScript()
        Dim folder = Seed()
        Dim f = MainForm()
        AddCabinet(f, "Base", 24, 30, 24, 1)
        Dim c = f.Cabinets(0)
        ' With UseScript on, BackDado runs the named script, and the Back part's row and file
        ' still come out.
        c.FetureList("BackDado").UseScript = True
        c.FetureList("BackDado").ScriptName = "MarkCorner"

        Dim csv As String = CalneLix.ModCabinetSizing.makeDXF(c, 5)

        Assert.Contains("Back_5.dxf,Back,", csv)
        Assert.True(File.Exists(folder & "/DXF/Back_5.dxf"))
    End Sub
End Class
