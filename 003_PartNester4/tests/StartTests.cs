/*
 * Opens the shared frmMain instance over seeded settings and checks its hosted panels and shipped
 * defaults. It then runs New and Add Sheet and checks that the sheet label and viewer follow sheet
 * 2. Both tests reuse the same form instance.
 */
using System.Windows.Forms;
using PartNester4.My;
using Xunit;

namespace PartNester4.Tests
{
    public class StartTests
    {
        private static frmMain OpenMain()
        {
            SettingsSeed.Ensure();
            frmMain main = MyProject.Forms.frmMain;
            main.Show();
            // Pending window messages are processed so work queued by showing the form has run
            // before the asserts read it.
            Application.DoEvents();
            return main;
        }

        [Fact]
        public void MainWindowLoadsWithShippedSettingsAtFreeLevel()
        {
            frmMain main = OpenMain();

            Assert.Same(main.SplitContainer1.Panel1, main.SheetViewerControl1.Parent);
            Assert.Same(main.SplitContainer1.Panel2, MyProject.Forms.frmToolPath.Parent);
            Assert.Same(main.SplitContainer1.Panel2, MyProject.Forms.frmPartInfo.Parent);
            Assert.Equal(96.0, modMisc.mySettings.Nesting.SheetX);
            Assert.Equal("0.75", main.txtMaterialThickness.Text);
            Assert.True(main.Materials.Sheets.ContainsKey("Plywood"));
            Assert.Equal(0, modMisc.ProgramLevel);
        }

        [Fact]
        public void NewThenAddSheetGivesTwoSheetsShownInTheView()
        {
            frmMain main = OpenMain();

            main.NewToolStripMenuItem.PerformClick();
            main.AddShhetToolStripMenuItem.PerformClick();
            main.trkSheet.Value = 2;
            // setSheetInfo is called directly after the trackbar is set so the label and viewer
            // reflect sheet 2 when asserted.
            main.setSheetInfo();

            Assert.Equal("Plywood", main.cboMaterial.Text);
            Assert.Equal(2, main.usedMaterials.Sheets["Plywood"].cv.Count);
            Assert.StartsWith("Sheet 2 of 2 Size: 96 x 48", main.lblSheetInfo.Text);
            Assert.Equal(2, main.SheetViewerControl1.CurrentSheet);
            Assert.Equal("Plywood", main.SheetViewerControl1.CurrentMaterial);
        }
    }
}
