using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;

namespace PartNester4
{
    /// <summary>
    /// Draws one nested sheet (its outline and the shapes of the parts on it) into a bitmap for
    /// Sheets.html (modHTML).
    /// </summary>
    static class modShetToImage
    {
        // The machine origin corner of a material (MaterialOfType.orign); the numbers match the
        // origin switch in frmMainOptConstruct.
        public enum SheetOriginCorner
        {
            LL = 1,
            LR = 2,
            UR = 3,
            UL = 4
        }

        /// <summary>
        /// Parts' shapes are in machine coordinates: the sheet lies to the +X/+Y side of the origin
        /// corner, shifted by the material offsets. The image is drawn with +Y up, scaled to fit
        /// pxW x pxH less marginPx on each side. showPartNames writes each part's name at its centre.
        /// </summary>
        public static Bitmap RenderSheetBitmap(List<clsParts> parts, double sheetW, double sheetH, int pxW, int pxH, int marginPx, bool showPartNames,
            SheetOriginCorner origin, double offX, double offY)
        {
            // Sheet rectangle in machine coordinates
            double minX = offX, minY = offY;
            if (origin == SheetOriginCorner.LR || origin == SheetOriginCorner.UR)
                minX = offX - sheetW;
            if (origin == SheetOriginCorner.UR || origin == SheetOriginCorner.UL)
                minY = offY - sheetH;

            var bmp = new Bitmap(pxW, pxH);
            using (var g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                g.SmoothingMode = SmoothingMode.AntiAlias;
                if (sheetW <= 0 || sheetH <= 0)
                    return bmp;

                double scale = Math.Min((pxW - 2.0 * marginPx) / sheetW, (pxH - 2.0 * marginPx) / sheetH);
                // Centre the sheet in the image
                double left = (pxW - sheetW * scale) / 2.0;
                double bottom = pxH - (pxH - sheetH * scale) / 2.0;
                PointF ToPx(double x, double y) => new PointF((float)(left + (x - minX) * scale), (float)(bottom - (y - minY) * scale));

                PointF tl = ToPx(minX, minY + sheetH);
                var sheetRect = new RectangleF(tl.X, tl.Y, (float)(sheetW * scale), (float)(sheetH * scale));
                using (var fill = new SolidBrush(Color.FromArgb(245, 235, 210)))
                    g.FillRectangle(fill, sheetRect);
                using (var pen = new Pen(Color.Black, 2f))
                    g.DrawRectangle(pen, sheetRect.X, sheetRect.Y, sheetRect.Width, sheetRect.Height);

                // Origin mark
                PointF o = ToPx(offX, offY);
                using (var pen = new Pen(Color.Red, 2f))
                {
                    g.DrawLine(pen, o.X - 8, o.Y, o.X + 8, o.Y);
                    g.DrawLine(pen, o.X, o.Y - 8, o.X, o.Y + 8);
                }

                if (parts == null)
                    return bmp;
                using (var partPen = new Pen(Color.Blue, 1.5f))
                using (var wastePen = new Pen(Color.Gray, 1f) { DashStyle = DashStyle.Dash })
                using (var font = new Font("Arial", 10f))
                {
                    foreach (var p in parts)
                    {
                        if (p == null || p.Shapes == null)
                            continue;
                        Pen pen = p.isWaste ? wastePen : partPen;
                        foreach (var sh in p.Shapes)
                        {
                            if (sh == null || sh.Shape == null || sh.Shape.Count == 0)
                                continue;
                            using (var path = ShapePath(sh, ToPx))
                                g.DrawPath(pen, path);
                        }
                        if (showPartNames && !string.IsNullOrEmpty(p.Part_Name))
                        {
                            PointF c = ToPx(p.Start_X + p.Width / 2.0, p.Start_Y + p.Length / 2.0);
                            SizeF sz = g.MeasureString(p.Part_Name, font);
                            g.DrawString(p.Part_Name, font, Brushes.Black, c.X - sz.Width / 2f, c.Y - sz.Height / 2f);
                        }
                    }
                }
            }
            return bmp;
        }

        // Lines as they are; circles and arcs (centre, radius, angles in degrees, ArcDir 1 CCW / -1 CW)
        // flattened into short lines.
        private static GraphicsPath ShapePath(lstShape sh, Func<double, double, PointF> toPx)
        {
            var path = new GraphicsPath();
            path.StartFigure();
            foreach (clsXYZ seg in sh.Shape)
            {
                bool fullCircle = seg.Radius > 0 && (sh.isCircle || Math.Abs(seg.EndAngle - seg.StartAngle) >= 360.0);
                if (fullCircle)
                {
                    AddArc(path, toPx, seg.CX, seg.CY, seg.Radius, 0.0, 360.0);
                }
                else if (seg.Radius > 0 && (seg.isArc != 0 || seg.ArcDir != 0))
                {
                    double sweep = seg.EndAngle - seg.StartAngle;
                    if (seg.ArcDir < 0)
                    {
                        if (sweep > 0) sweep -= 360.0;
                    }
                    else if (sweep < 0)
                    {
                        sweep += 360.0;
                    }
                    AddArc(path, toPx, seg.CX, seg.CY, seg.Radius, seg.StartAngle, sweep);
                }
                else
                {
                    path.AddLine(toPx(seg.X1, seg.Y1), toPx(seg.X2, seg.Y2));
                }
            }
            if (sh.isclosed)
                path.CloseFigure();
            return path;
        }

        private static void AddArc(GraphicsPath path, Func<double, double, PointF> toPx, double cx, double cy, double r, double startDeg, double sweepDeg)
        {
            int steps = Math.Max(8, (int)Math.Ceiling(Math.Abs(sweepDeg) / 5.0));
            var pts = new PointF[steps + 1];
            for (int i = 0; i <= steps; i++)
            {
                double a = (startDeg + sweepDeg * i / steps) * Math.PI / 180.0;
                pts[i] = toPx(cx + r * Math.Cos(a), cy + r * Math.Sin(a));
            }
            path.AddLines(pts);
        }

        /// <summary>The bitmap as a PNG data URI ("data:image/png;base64,...") for an img tag.</summary>
        public static string BitmapToPngDataUri(Bitmap bmp)
        {
            using (var ms = new MemoryStream())
            {
                bmp.Save(ms, ImageFormat.Png);
                return "data:image/png;base64," + Convert.ToBase64String(ms.ToArray());
            }
        }
    }
}
