using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using PartNester4.My;
using PartNester4_Labels;
using Xunit;

namespace PartNester4.Tests
{
    /// <summary>
    /// Nesting through the toolbar Nest button (frmMain.nest() and the Cut2DX engine's OnFinish) on the shipped
    /// Plywood stock: 96 x 48 sheets, part spacing (kerf) 0.5, edge trim 0.25.
    /// </summary>
    public class NestTests
    {
        private const double Kerf = 0.5, Trim = 0.25, Eps = 1e-6;

        private static frmMain NestParts(int style, params clsParts[] parts)
        {
            SettingsSeed.Ensure();
            frmMain main = MyProject.Forms.frmMain;
            main.Show();
            Application.DoEvents();
            main.NewToolStripMenuItem.PerformClick();
            main.Parts.Clear();
            main.Parts.AddRange(parts);
            MaterialOfType plywood = main.Materials.Sheets["Plywood"];
            var shipped = (plywood.NestStyle, plywood.CollectSaw, plywood.CanRotate);
            plywood.NestStyle = style;
            plywood.CollectSaw = true;
            plywood.CanRotate = false;
            main.tsbtnNest.PerformClick();
            // The next test's job nests the shipped stock (CollectSaw sheets get no tool-path files).
            (plywood.NestStyle, plywood.CollectSaw, plywood.CanRotate) = shipped;
            return main;
        }

        // A rectangular part whose perimeter starts at its upper right corner.
        private static clsParts Part(string name, double w, double l, int canRotate = 0, string material = "Plywood")
        {
            var part = new clsParts { Part_Name = name, Width = w, Length = l, Depth = 0.75, Material_Type = material, CanRotate = canRotate };
            var shape = new lstShape { IsPerimeter = true, isclosed = true, LayerName = "Outside" };
            double[,] c = { { w, l }, { 0, l }, { 0, 0 }, { w, 0 }, { w, l } };
            for (int i = 0; i < 4; i++)
                shape.Shape.Add(new clsXYZ { X1 = c[i, 0], Y1 = c[i, 1], X2 = c[i + 1, 0], Y2 = c[i + 1, 1], Z1 = -0.75, Z2 = -0.75, LayerName = "Outside" });
            shape.setBounding_box();
            part.Shapes.Add(shape);
            return part;
        }

        // Where the part lies on its sheet: x0, y0, x1, y1.
        private static double[] Box(clsParts p)
        {
            bool turned = p.Is_rotated == 1;
            return new[] { p.Start_X, p.Start_Y, p.Start_X + (turned ? p.Length : p.Width), p.Start_Y + (turned ? p.Width : p.Length) };
        }

        [Theory]
        [InlineData(0)]
        [InlineData(1)]
        [InlineData(2)]
        [InlineData(3)]
        public void NestPlacesEveryPartInsideTheTrimsKerfApartOnTheFewestSheets(int style)
        {
            // 31.7 x 15.7 fits 3 x 3 on 95.5 x 47.5 without a kerf but only 2 x 2 with it: 20 parts need 5 sheets.
            // The 40 x 90 part fits only turned, on a sheet of its own.
            var parts = Enumerable.Range(1, 20).Select(i => Part("P" + i, 31.7, 15.7)).Append(Part("Long", 40, 90, 1)).ToArray();
            clsParts turned = parts.Last();
            turned.Shapes.Add(new lstShape { LayerName = "Mark", Shape = { new clsXYZ { X1 = 1, Y1 = 1, X2 = 2, Y2 = 1 } } });
            frmMain main = NestParts(style, parts);

            List<clsSheet> sheets = main.usedMaterials.Sheets["Plywood"].cv;
            Assert.Equal(6, sheets.Count);
            Assert.All(parts, p => Assert.True(p.DidFit && p.SheetNumber >= 1 && p.SheetNumber <= 6));
            Assert.Equal(new[] { 1 }, parts.Where(p => p.Is_rotated == 1).Select(p => p.CanRotate));
            for (int s = 1; s <= 6; s++)
            {
                var boxes = parts.Where(p => p.SheetNumber == s).Select(Box).ToList();
                Assert.All(boxes, b => Assert.True(b[0] >= Trim - Eps && b[1] >= Trim - Eps && b[2] <= 96 - Trim + Eps && b[3] <= 48 - Trim + Eps));
                foreach (var a in boxes)
                    foreach (var b in boxes.Where(b => b != a))
                        Assert.True(a[2] + Kerf <= b[0] + Eps || b[2] + Kerf <= a[0] + Eps || a[3] + Kerf <= b[1] + Eps || b[3] + Kerf <= a[1] + Eps);
                Assert.Equal(100 * boxes.Sum(b => (b[2] - b[0]) * (b[3] - b[1])) / (96 * 48), sheets[s - 1].Covrage, 6);
                // The drawn outline sits where the part was placed, and no waste piece covers a part.
                foreach (var p in parts.Where(p => p.SheetNumber == s))
                {
                    p.Shapes[0].setBounding_box();
                    Assert.Equal(Box(p), new[] { p.Shapes[0].BoundingMinX, p.Shapes[0].BoundingMinY, p.Shapes[0].BoundingMaxX, p.Shapes[0].BoundingMaxY }.Select(v => Math.Round(v, 6)));
                }
                foreach (var w in main.Waste.Where(w => w.SheetNumber == s))
                    Assert.DoesNotContain(boxes, b => w.Start_X < b[2] && b[0] < w.Start_X + w.Width && w.Start_Y < b[3] && b[1] < w.Start_Y + w.Length);
                if (style == 0)
                    continue;
                // Guillotine and multi-stage nests: the saw cuts run through no part and separate every two parts.
                List<clsXYZ> cuts = main.SawCut.SawCuts.Single(c => c.SheetNo == s).Cuts;
                foreach (var c in cuts)
                    Assert.DoesNotContain(boxes, b => c.X1 == c.X2 ? b[0] + Eps < c.X1 && c.X1 < b[2] - Eps && Math.Min(c.Y1, c.Y2) < b[3] && Math.Max(c.Y1, c.Y2) > b[1]
                                                                   : b[1] + Eps < c.Y1 && c.Y1 < b[3] - Eps && Math.Min(c.X1, c.X2) < b[2] && Math.Max(c.X1, c.X2) > b[0]);
                foreach (var a in boxes)
                    foreach (var b in boxes.Where(b => b != a))
                        Assert.Contains(cuts, c => c.X1 == c.X2
                            ? (a[2] <= c.X1 + Eps && c.X1 <= b[0] + Eps || b[2] <= c.X1 + Eps && c.X1 <= a[0] + Eps) && Math.Min(c.Y1, c.Y2) <= Math.Min(a[1], b[1]) + Eps && Math.Max(c.Y1, c.Y2) >= Math.Max(a[3], b[3]) - Eps
                            : (a[3] <= c.Y1 + Eps && c.Y1 <= b[1] + Eps || b[3] <= c.Y1 + Eps && c.Y1 <= a[1] + Eps) && Math.Min(c.X1, c.X2) <= Math.Min(a[0], b[0]) + Eps && Math.Max(c.X1, c.X2) >= Math.Max(a[2], b[2]) - Eps);
            }

            // Nesting again first turns the part back, so it is turned the same way again.
            Func<double[]> mark = () => new[] { turned.Shapes[1].Shape[0].X1 - turned.Start_X, turned.Shapes[1].Shape[0].Y1 - turned.Start_Y }.Select(v => Math.Round(v, 6)).ToArray();
            double[] first = mark();
            NestParts(style, parts);
            Assert.Equal(1, turned.Is_rotated);
            Assert.Equal(first, mark());
        }

        [Fact]
        public void PartLargerThanEverySheetOrTurnedOnlyWhenAllowedIsLeftUnplaced()
        {
            clsParts big = Part("Big", 100, 50, 1), upright = Part("Upright", 40, 90), small = Part("Small", 10, 10);
            frmMain main = NestParts(1, big, upright, small);

            Assert.True(small.DidFit);
            Assert.Equal(1, small.SheetNumber);
            Assert.All(new[] { big, upright }, p => Assert.False(p.DidFit || p.SheetNumber != 0));
            Assert.Single(main.usedMaterials.Sheets["Plywood"].cv);
        }

        [Fact]
        public void EachMaterialNestsWithItsOwnEdgeTrimAndTurnsOnlyWhereItMay()
        {
            // Oak, nested first, turns its parts; Plywood does not, and trims 1 from its edges.
            SettingsSeed.Ensure();
            MyProject.Forms.frmMain.Show();
            Dictionary<string, MaterialOfType> materials = MyProject.Forms.frmMain.Materials.Sheets;
            MaterialOfType plywood = materials["Plywood"];
            double trim = plywood.EdgeTrm;
            materials["Oak"] = new MaterialOfType { PartSpacing = 0.5, EdgeTrm = 0.25, CanRotate = true, CollectSaw = true, cv = { new clsSheet { Quantity = 1, SheetX = 96, SheetY = 48, SheetZ = 0.75, MaterialName = "Oak", priority = 1 } } };
            plywood.EdgeTrm = 1;
            clsParts shelf = Part("Shelf", 10, 10, 0, "Oak"), side = Part("Side", 30, 20), upright = Part("Upright", 40, 90);
            try { NestParts(1, shelf, side, upright); }
            finally { plywood.EdgeTrm = trim; materials.Remove("Oak"); }

            Assert.True(shelf.DidFit && side.DidFit);
            Assert.Equal(new[] { 1.0, 1.0 }, new[] { side.Start_X, side.Start_Y });
            Assert.False(upright.DidFit);
        }

        [Fact]
        public void CutOrderLeftToRightAndLowerLeftPlungePointFollowTheirLabels()
        {
            // Placed at A (0.25, 0.25), D (60.75, 0.25), B (0.25, 30.75): by X A, B, D; by Y A, D, B.
            clsParts a = Part("A", 60, 30), d = Part("D", 30, 40), b = Part("B", 30, 15);
            SettingsSeed.Ensure();
            MyProject.Forms.frmMain.Show();   // its Load reads the settings this test changes
            int cutOrder = modMisc.mySettings.Nesting.Cut_Order, plunge = modMisc.mySettings.ToolPath.Plunge_Point;
            modMisc.mySettings.Nesting.Cut_Order = 1;       // "Left to Right"
            modMisc.mySettings.ToolPath.Plunge_Point = 2;   // "Lower " (left)
            try
            {
                NestParts(0, a, d, b);
            }
            finally
            {
                modMisc.mySettings.Nesting.Cut_Order = cutOrder;
                modMisc.mySettings.ToolPath.Plunge_Point = plunge;
            }

            Assert.Equal(new[] { 1, 2, 3 }, new[] { a.CutOrder, b.CutOrder, d.CutOrder });
            Assert.All(new[] { a, d, b }, p => Assert.Equal((p.Start_X, p.Start_Y), (p.Shapes[0].Shape[0].X1, p.Shapes[0].Shape[0].Y1)));
        }

        [Fact]
        public void WasteOfTwoMaterialsIsFoundOnceAndKeepsTheMaterialAskedFor()
        {
            frmMain main = NestParts(0, Part("Ply", 60, 30), Part("Board", 60, 30, 0, "MDF"));

            Assert.Equal(main.Waste.Count, main.Waste.Select(w => (w.Material_Type, w.SheetNumber, w.Start_X, w.Start_Y)).Distinct().Count());
            Assert.Contains(main.Waste, w => w.Material_Type == "Plywood");
            main.Waste.Clear();
            main.SetWaste(1, "Plywood", 96, 48, 0.75);   // as frmPartInfo calls it after a part is deleted
            Assert.NotEmpty(main.Waste);
            Assert.All(main.Waste, w => Assert.Equal("Plywood", w.Material_Type));
        }
    }
}
