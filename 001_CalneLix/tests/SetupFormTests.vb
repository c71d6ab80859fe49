Imports System.IO
Imports Xunit

Public Class SetupFormTests
    <Fact>
    Public Sub GlobalPerimeterLayerNamesThePartOutlinesInTheDxfs()
        Dim folder = Seed()
        Using g As New CalneLix.frmGlobalSettings
            g.Show()
            ' The seeded value shows as the text ".125", without a leading zero.
            Assert.Equal(".125", g.txtBitAllowance.Text)
            g.txtPerimeterLayer.Text = "Outline"
            g.btnSave.PerformClick()
        End Using
        Dim f = MainForm()
        AddCabinet(f, "Base", 24, 30, 24, 1)

        CalneLix.ModCabinetSizing.makeDXF(f.Cabinets(0), 9)

        Dim lines = File.ReadAllLines(folder & "/DXF/Left Side_9.dxf").Select(Function(l) l.Trim()).ToList()
        ' The layer name is the perimeter name followed by the thickness with its point made an
        ' underscore: "Outline" and 0.75 give "Outline0_75".
        Assert.Contains("Outline0_75", lines)
    End Sub

    <Fact>
    Public Sub DoorSetupSavesAStyleAndReadsItBack()
        Dim folder = Seed()
        Using d As New CalneLix.frmDoorSetup
            d.Show()
            d.txtOffsetCount.Text = "2"
            ' Two offset rows of four: top/bottom inset, right/left inset, depth, layer.
            Dim values = {"2.5", "2.5", "0.25", "Profile", "3", "3", "0.125", "Bead"}
            For i = 0 To values.Length - 1
                ' Panel1's controls are filled in their order, row after row.
                d.Panel1.Controls(i).Text = values(i)
            Next
            d.cboStyleName.Text = "Shaker"
            d.btnSave.PerformClick()
        End Using
        ' A style is saved as its name with .bin in the Doors folder.
        Assert.True(File.Exists(folder & "/Doors/Shaker.bin"))

        Using d As New CalneLix.frmDoorSetup
            d.Show()
            ' Choosing the style reloads its offsets; control 7 is the second row's layer and
            ' control 6 its depth.
            d.cboStyleName.SelectedItem = "Shaker"
            Assert.Equal("2", d.txtOffsetCount.Text)
            Assert.Equal("Bead", d.Panel1.Controls(7).Text)
            Assert.Equal("0.125", d.Panel1.Controls(6).Text)
        End Using
        ' Offsets left empty stop the save with a message, and no style is written.
        Using d As New CalneLix.frmDoorSetup
            d.Show()
            d.txtOffsetCount.Text = "1"
            d.cboStyleName.Text = "Unfilled"
            Assert.Equal("Offsets need to be numbers", CabinetJobTests.CloseMessageBoxDuring(Sub() d.btnSave.PerformClick()))
        End Using
        Assert.False(File.Exists(folder & "/Doors/Unfilled.bin"))
    End Sub

    <Fact>
    Public Sub ConstructionChosenWhileEditingAJobCabinetChangesThatCabinetOnly()
        Dim f = MainForm()
        AddCabinet(f, "Wall", 30, 36, 12, 1)
        ' ChangedSettings names the job cabinet that an edit made with Editing on goes to.
        f.ChangedSettings = f.Cabinets(0)
        Dim settings = CalneLix.My.MyProject.Forms.frmSettings
        settings.Editing = True
        settings.Show()
        ' Index 3 becomes constructionType 3 on the job cabinet, while the Wall type's saved
        ' settings keep 0.
        settings.cboConstruction.SelectedIndex = 3
        settings.btnSave.PerformClick()
        settings.Hide()
        settings.Editing = False

        Assert.Equal(3, f.Cabinets(0).constructionType)
        Dim saved As New CalneLix.clsCabinet
        saved.LoadSettings("Wall")
        Assert.Equal(0, saved.constructionType)
    End Sub

    <Fact>
    Public Sub MaterialUseForAllWhileEditingAJobCabinetKeepsItsParts()
        Dim f = MainForm()
        AddCabinet(f, "Base", 24, 30, 24, 1)
        f.ChangedSettings = f.Cabinets(0)
        ' Counted before the save, so a save that rebuilt the cabinet's parts would change the
        ' count.
        Dim partCount = f.ChangedSettings.Parts.Count
        CalneLix.My.MyProject.Forms.frmSettings.Editing = True
        Using m As New CalneLix.frmMaterial
            m.Show()
            m.btnSaveAll.PerformClick()
        End Using
        CalneLix.My.MyProject.Forms.frmSettings.Editing = False

        Assert.Equal(partCount, f.Cabinets(0).Parts.Count)
        ' makeDXF still sizes the job cabinet's parts, so its CSV names Left Side.
        Assert.Contains("Left Side", CalneLix.ModCabinetSizing.makeDXF(f.Cabinets(0), 11))
    End Sub
End Class
