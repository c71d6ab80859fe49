/*
 * Renders one rectangular part on a sheet whose origin is its upper-right corner. It then checks
 * pixel colours to show the outline is drawn at the part's true position and the part's interior
 * is not outlined.
 */
using System.Collections.Generic;
using System.Drawing;
using PartNester4_Labels;
using Xunit;

namespace PartNester4.Tests
{
    public class SheetImageTests
    {
        [Fact]
        public void PartOnAnUpperRightOriginSheetIsDrawnWhereItLies()
        {
            // Origin 3 (UR): the 96 x 48 sheet spans X -96..0 and Y -48..0; the part's corner is at (-10, -5).
            var part = new clsParts { Part_Name = "Door", Width = 20, Length = 15 };
            var outline = new lstShape { isclosed = true };
            // Corners run counter-clockwise; segment i joins corner i to corner (i+1) % 4, so the
            // fourth edge closes back onto the first corner.
            double[,] c = { { -30, -20 }, { -10, -20 }, { -10, -5 }, { -30, -5 } };
            for (int i = 0; i < 4; i++)
                outline.Shape.Add(new clsXYZ { X1 = c[i, 0], Y1 = c[i, 1], X2 = c[(i + 1) % 4, 0], Y2 = c[(i + 1) % 4, 1] });
            part.Shapes.Add(outline);

            using (Bitmap bmp = modShetToImage.RenderSheetBitmap(new List<clsParts> { part }, 96, 48, 1400, 900, 25, false,
                       modShetToImage.SheetOriginCorner.UR, 0, 0))
            {
                // 14.0625 px per unit, sheet from x 25 to 1375 and y 112.5 to 787.5 (+Y up)
                Color corner = bmp.GetPixel(1234, 183);
                Color inside = bmp.GetPixel(1100, 250);
                // Corner (-10, -5) maps to x = 25 + 86 × 14.0625 ≈ 1234 and y = 787.5 − 43 ×
                // 14.0625 ≈ 183; the test treats high blue with low red as outline colour.
                Assert.True(corner.B > 150 && corner.R < 100, "part outline at its corner: " + corner);
                Assert.False(inside.B > 150 && inside.R < 100, "part inside is not outlined: " + inside);
            }
        }
    }
}
