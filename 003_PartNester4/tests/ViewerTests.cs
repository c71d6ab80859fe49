/*
 * The assembly attributes run the test classes one at a time, with collections and cases in
 * ordinal name order, because they share the My.Forms instances and modMisc settings. ViewerTests
 * drive the sheet viewer on the shared frmMain. MainWithPart makes a new job with one 20 x 10
 * perimeter, and each fact then clicks world points, sends keys, or invokes private handlers of
 * frmPartInfo by reflection. The facts check the resulting shapes, parts and draw mode.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using PartNester4.My;
using PartNester4_Labels;
using Xunit;
using Xunit.Abstractions;
using Xunit.Sdk;

// The forms share modMisc's settings and My.Forms' instances, so the test classes run one after another, and
// always in the same order (by name), so that a run repeats the one before it.
[assembly: CollectionBehavior(DisableTestParallelization = true)]
[assembly: TestCollectionOrderer("PartNester4.Tests.ByName", "PartNester4.Tests")]
[assembly: TestCaseOrderer("PartNester4.Tests.ByName", "PartNester4.Tests")]

namespace PartNester4.Tests
{
    /// <summary>
    /// Ordinal comparison keeps the order independent of the machine's culture. One class serves
    /// both orderer attributes, which name it by type and assembly.
    /// </summary>
    public sealed class ByName : ITestCollectionOrderer, ITestCaseOrderer
    {
        public IEnumerable<ITestCollection> OrderTestCollections(IEnumerable<ITestCollection> collections) =>
            collections.OrderBy(c => c.DisplayName, StringComparer.Ordinal);

        public IEnumerable<T> OrderTestCases<T>(IEnumerable<T> testCases) where T : ITestCase =>
            testCases.OrderBy(t => t.DisplayName, StringComparer.Ordinal);
    }

    public class ViewerTests
    {
        // A new job with one 20 x 10 part whose perimeter's lower-left corner is (10, 10) on sheet 1.
        private static (frmMain main, clsParts part) MainWithPart()
        {
            SettingsSeed.Ensure();
            frmMain main = MyProject.Forms.frmMain;
            main.Show();
            // A fixed window size gives the viewer the same client area on each run before
            // FitToScreen.
            main.Size = new Size(1400, 900);
            main.NewToolStripMenuItem.PerformClick();
            // The part takes the material shown in the combo so it belongs to the material on
            // screen.
            var part = new clsParts { Part_Name = "Side", Width = 20, Length = 10, Material_Type = main.cboMaterial.Text, SheetNumber = 1 };
            part.Shapes.Add(Rect(10, 10, 30, 20, true));
            main.Parts.Add(part);
            main.setSheetInfo();
            // The viewer is handed the form's own lists, so later changes to main.Parts are what
            // it draws and picks.
            main.SheetViewerControl1.SetData(main.Parts, main.Waste, main.SawCut);
            main.SheetViewerControl1.FitToScreen(20);
            // Processes pending layout and paint messages so WorldToScreen and the picking use the
            // fitted view.
            Application.DoEvents();
            return (main, part);
        }

        private static lstShape Rect(double x1, double y1, double x2, double y2, bool perimeter = false)
        {
            // The bounding box is set here so Bounding* can be read straight after the shape is
            // made.
            var s = new lstShape { isclosed = true, IsPerimeter = perimeter, LayerName = "Profile", Side = 1 };
            var c = new[] { (x1, y1), (x2, y1), (x2, y2), (x1, y2) };
            for (int i = 0; i < 4; i++)
                s.Shape.Add(new clsXYZ { X1 = c[i].Item1, Y1 = c[i].Item2, X2 = c[(i + 1) % 4].Item1, Y2 = c[(i + 1) % 4].Item2 });
            s.setBounding_box();
            return s;
        }

        private static void Key(Control c, Keys keyData)
        {
            // OnKeyDown is protected, so it is invoked by reflection. This delivers the key to the
            // control without it needing focus.
            typeof(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(c, new object[] { new KeyEventArgs(keyData) });
        }

        [Fact]
        public void FittedPartIsDrawnWherePickingFindsIt()
        {
            var (main, part) = MainWithPart();
            var svc = main.SheetViewerControl1;
            Guid picked = Guid.Empty;
            // The handler is removed straight after the click so later facts' clicks don't
            // overwrite picked.
            SheetViewerControl.MouseWorldPositionClickedEventHandler h = (x, y, id, snap) => picked = id;
            svc.MouseWorldPositionClicked += h;
            // (25, 12) lies inside the 10..30 x 10..20 part.
            svc.ClickWorld(25, 12);
            svc.MouseWorldPositionClicked -= h;

            Assert.Equal(part.PartID, picked);
            Assert.Equal("Side", MyProject.Forms.frmPartInfo.txtPartName.Text);
            // The part's left edge is drawn in black at the screen point the view maps (10, 15) to.
            var at = Point.Round(svc.WorldToScreen(10, 15));
            Assert.True(svc.ClientRectangle.Contains(at));
            using (var bmp = new Bitmap(svc.Width, svc.Height))
            {
                svc.DrawToBitmap(bmp, svc.ClientRectangle);
                // The mapped pixel and its neighbours at d = -1, 0 and 1 are checked, which allows
                // for a one-pixel rounding. Dark means all three channels are under 80.
                var dark = Enumerable.Range(-1, 3).Select(d => bmp.GetPixel(at.X + d, at.Y)).Any(px => px.R < 80 && px.G < 80 && px.B < 80);
                Assert.True(dark);
            }
        }

        [Fact]
        public void RectangleToolDrawsOnTheClickedPartAndCtrlZTakesItBack()
        {
            var (main, part) = MainWithPart();
            var svc = main.SheetViewerControl1;
            main.tsbRectangle.PerformClick();
            // The two clicks are opposite corners of the new rectangle.
            svc.ClickWorld(12, 12);
            svc.ClickWorld(16, 14);

            Assert.Equal(2, part.Shapes.Count);
            var drawn = part.Shapes[1];
            Assert.Equal(4, drawn.Shape.Count);
            Assert.True(drawn.isclosed);
            Assert.Equal(new[] { 12.0, 12.0, 16.0, 14.0 }, new[] { drawn.BoundingMinX, drawn.BoundingMinY, drawn.BoundingMaxX, drawn.BoundingMaxY });

            Key(svc, Keys.Control | Keys.Z);
            // The part is looked up again by name, and only the perimeter must remain.
            Assert.Single(main.Parts.Single(p => p.Part_Name == "Side").Shapes);
        }

        [Fact]
        public void EscLeavesADrawModeWithoutAShape()
        {
            var (main, part) = MainWithPart();
            var svc = main.SheetViewerControl1;
            main.tsbPolyLine.PerformClick();
            svc.ClickWorld(12, 12);
            Key(svc, Keys.Escape);
            // This click comes after Esc, so it must not add a point or make a shape.
            svc.ClickWorld(20, 18);

            Assert.Equal(SheetViewerControl.DrawMode.None, svc.CurrentDrawMode);
            Assert.Single(part.Shapes);
        }

        [Fact]
        public void MovePartMovesItByTheTwoClicks()
        {
            var (main, part) = MainWithPart();
            var svc = main.SheetViewerControl1;
            // ClickPart names the part to move before the menu item starts Move mode.
            main.ClickPart = part;
            main.MovePartToolStripMenuItem.PerformClick();
            Assert.Equal(SheetViewerControl.DrawMode.Move, svc.CurrentDrawMode);
            svc.ClickWorld(20, 15);
            // The clicks are (30, 10) apart, and the asserts expect Start at (40, 20), which is
            // (10, 10) moved by that amount.
            svc.ClickWorld(50, 25);

            Assert.Equal(40.0, part.Start_X, 6);
            Assert.Equal(20.0, part.Start_Y, 6);
            Assert.Equal(SheetViewerControl.DrawMode.None, svc.CurrentDrawMode);
        }

        [Fact]
        public void UnionOfTwoOverlappingRectanglesGivesOneOutline()
        {
            var (main, part) = MainWithPart();
            var svc = main.SheetViewerControl1;
            // The overlap is x 15..18 by y 13..16, 3 x 3. So the union's area is 24 + 35 − 9 = 50.
            part.Shapes.Add(Rect(12, 12, 18, 16));
            part.Shapes.Add(Rect(15, 13, 22, 18));
            svc.ClearSelection();
            // Skip(1) leaves the perimeter out of the selection.
            svc._selectedShapes.AddRange(part.Shapes.Skip(1));
            typeof(frmPartInfo).GetMethod("btnUnion1_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(MyProject.Forms.frmPartInfo, new object[] { null, EventArgs.Empty });

            Assert.Equal(2, part.Shapes.Count);
            var outline = part.Shapes[1].Shape;
            // Shoelace formula: half the absolute sum of X1·Y2 − X2·Y1 over the edges.
            double area = Math.Abs(outline.Sum(s => s.X1 * s.Y2 - s.X2 * s.Y1)) / 2;
            Assert.Equal(6 * 4 + 7 * 5 - 3 * 3, area, 3);
        }

        [Fact]
        public void DifferenceOfAShapeInsideAnotherKeepsItAsAHole()
        {
            var (main, part) = MainWithPart();
            var svc = main.SheetViewerControl1;
            part.Shapes.Add(Rect(12, 12, 28, 18));
            part.Shapes.Add(Rect(15, 14, 17, 16));
            svc.ClearSelection();
            svc._selectedShapes.AddRange(part.Shapes.Skip(1));
            typeof(frmPartInfo).GetMethod("Button2_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(MyProject.Forms.frmPartInfo, new object[] { null, EventArgs.Empty });

            // The 2 x 2 square lies wholly inside the 16 x 6 one. The result keeps the outer area
            // of 96 and the hole's 4 as two shapes.
            Assert.Equal(new[] { 16.0 * 6, 2.0 * 2 }, part.Shapes.Skip(1).Select(s => Math.Round(Math.Abs(s.Shape.Sum(g => g.X1 * g.Y2 - g.X2 * g.Y1)) / 2, 3)));
        }

        [Fact]
        public void HSnapsTheSelectedSlopedSegmentLevel()
        {
            var (main, part) = MainWithPart();
            var svc = main.SheetViewerControl1;
            var line = new lstShape { LayerName = "Profile", Side = 1 };
            line.Shape.Add(new clsXYZ { X1 = 12, Y1 = 12, X2 = 22, Y2 = 15 });
            part.Shapes.Add(line);
            // (17, 13.5) is the midpoint of the segment from (12, 12) to (22, 15).
            svc.SelectSegmentAt(17, 13.5, false);
            Key(svc, Keys.H);

            Assert.Equal(12.0, line.Shape[0].Y2, 6);
            // Both ends take the first point's Y, 12.
            Assert.Equal(12.0, line.Shape[0].Y1, 6);
        }
        [Fact]
        public void CtrlZAfterExplodeGivesBackTheGroupedPartAlone()
        {
            var (main, part) = MainWithPart();
            part.Shapes.Add(Rect(40, 10, 60, 20, true));
            var info = MyProject.Forms.frmPartInfo;
            // RightClickIndex is set to 0 as if the first entry had been right-clicked.
            typeof(frmPartInfo).GetField("RightClickIndex", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(info, 0);
            typeof(frmPartInfo).GetMethod("ExplodeToolStripMenuItem_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(info, new object[] { null, EventArgs.Empty });
            Assert.Equal(2, main.Parts.Count);

            Key(main.SheetViewerControl1, Keys.Control | Keys.Z);
            Assert.Single(main.Parts);
            // Undo leaves one part again, holding both perimeters.
            Assert.Equal(2, main.Parts[0].Shapes.Count);
        }

        [Fact]
        public void PartsListShowsTheShownMaterialsParts()
        {
            var (main, part) = MainWithPart();
            main.Parts.Add(new clsParts { Part_Name = "Shelf", Width = 10, Length = 10, Material_Type = main.cboMaterial.Text, SheetNumber = 1 });
            var list = MyProject.Forms.frmPartsList;
            list.Show();
            Application.DoEvents();
            Assert.Equal(main.cboMaterial.Text, list.cboMaterial.Text);
            // Column 1 holds the name, and rows follow the order the parts were added.
            Assert.Equal(new[] { "Side", "Shelf" }, list.dgvPartsList.Rows.Cast<DataGridViewRow>().Select(row => row.Cells[1].Value));

            // A tick unticked while its cell is still the current one reaches the part when the list is closed.
            Rectangle r = list.dgvPartsList.GetCellDisplayRectangle(0, 0, false);
            var click = new MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width / 2, r.Y + r.Height / 2, 0);
            foreach (string m in new[] { "OnMouseDown", "OnMouseUp", "OnMouseClick" })
                ImportTests.Raise(list.dgvPartsList, m, click);
            list.Close();
            // Closing the list must commit the pending tick change to the part.
            Assert.False(part.IncludeNest);
        }

        [Fact]
        public void SavingTheSameStartTwiceMovesThePartOnce()
        {
            var (main, part) = MainWithPart();
            part.Start_X = 10; part.Start_Y = 10;
            var info = MyProject.Forms.frmPartInfo;
            for (int i = 0; i < 2; i++)
            {
                info.lstParts.SelectedIndex = 0;
                info.txtStartX.Text = "40";
                info.txtStartY.Text = "10";
                // The same start is submitted twice.
                info.btnChangePart.PerformClick();
            }
            // After both saves the shape sits at 40, which shows the second, unchanged save did
            // not move it again.
            Assert.Equal(40.0, part.Shapes[0].BoundingMinX, 6);
            Assert.Equal(40.0, part.Start_X, 6);
        }
}
}
