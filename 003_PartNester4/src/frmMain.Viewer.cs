using System;
using System.Collections.Generic;
using System.Windows.Forms;
using PartNester4.My;

namespace PartNester4
{
    public partial class frmMain : Form
    {
        /// <summary>
        /// The edition this build is; its text goes to clsKeyGen.GetProgramElevel with the key.
        /// </summary>
        public enum EDITION
        {
            DESKTOP_EDITION
        }

        // Keys held down now (IsKeyDown). The key messages of every control in this window pass
        // through ProcessKeyPreview.
        internal readonly HashSet<Keys> keysHeld = new HashSet<Keys>();

        protected override bool ProcessKeyPreview(ref Message m)
        {
            Keys key = (Keys)(m.WParam.ToInt64() & (long)Keys.KeyCode);
            if (m.Msg == 0x100 || m.Msg == 0x104) // WM_KEYDOWN, WM_SYSKEYDOWN
                keysHeld.Add(key);
            else if (m.Msg == 0x101 || m.Msg == 0x105) // WM_KEYUP, WM_SYSKEYUP
                keysHeld.Remove(key);
            return base.ProcessKeyPreview(ref m);
        }

        /// <summary>
        /// Lays out the sheet view and, right of it, the tool-path and part-info panes that their
        /// check boxes show. With both hidden the sheet view takes the whole width. The sheet is
        /// then fitted to the view's new size.
        /// </summary>
        private void myResize()
        {
            if (WindowState == FormWindowState.Minimized)
                return;
            int top = Math.Max(trkSheet.Bottom, cboMaterial.Bottom) + 2;
            SplitContainer1.SetBounds(0, top, ClientSize.Width, Math.Max(50, StatusStrip1.Top - top));
            int paneWidth = 0;
            foreach (var (pane, shown) in new (Form, bool)[] { (MyProject.Forms.m_frmToolPath, chkShowToolPath.Checked), (MyProject.Forms.m_frmPartInfo, chkShowInfo.Checked) })
            {
                if (pane is null || !shown)
                    continue;
                pane.SetBounds(paneWidth, 0, pane.Width, SplitContainer1.Panel2.ClientSize.Height);
                paneWidth += pane.Width;
            }
            SplitContainer1.Panel2Collapsed = paneWidth == 0;
            if (paneWidth > 0)
                SplitContainer1.SplitterDistance = Math.Max(SplitContainer1.Panel1MinSize, SplitContainer1.Width - paneWidth - SplitContainer1.SplitterWidth - 2);
            SheetViewerControl1.FitToScreen(20);
        }

        /// <summary>
        /// First set-up of the sheet view: the (empty) part lists and the default sheet of the
        /// settings, fitted to the window.
        /// </summary>
        private void setSheetViewer()
        {
            SheetViewerControl1.SetData(Parts, Waste, SawCut);
            SheetViewerControl1.CurrentMaterial = cboMaterial.Text;
            SheetViewerControl1.CurrentSheet = 1;
            SheetViewerControl1.sheetX = modMisc.mySettings.Nesting.SheetX;
            SheetViewerControl1.sheetY = modMisc.mySettings.Nesting.SheetY;
            SheetViewerControl1.sheetZ = modMisc.mySettings.Nesting.SheetZ;
            SheetViewerControl1.Machine_Origin = modMisc.mySettings.ToolPath.Machine_Origin;
            SheetViewerControl1.sheetXOff = modMisc.mySettings.ToolPath.Offset_X;
            SheetViewerControl1.sheetYOff = modMisc.mySettings.ToolPath.Offset_Y;
            SheetViewerControl1.FitToScreen(20);
        }

        private void frmMain_Resize(object sender, EventArgs e)
        {
            myResize();
        }

        private void SheetViewerControl1_MouseWorldPositionChanged(double worldX, double worldY)
        {
            stXY.Text = "X: " + Math.Round(worldX, 3) + "  Y: " + Math.Round(worldY, 3);
        }

        public async void OpenClosetPro(string fileName) => await Project_Bump_XML(fileName);

        private async void DXFloadCSVAsync(string fileName) => await LoadArrangements_CSV(fileName);
    }
}
