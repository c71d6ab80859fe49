/*
 * Renders one bitmap label for each part in the main form's parts list, following a label template
 * read from XML. Each bitmap is saved as a BMP file, and a copy is kept on the part. createLabels
 * deserializes the template into clsLabelSet. For each part that is not waste, it clears one
 * shared bitmap and walks the template positions, drawing part text, a Data Matrix barcode from
 * getBarcode, or the part outline through DrawPart. DrawPart gathers the bounds of all shapes with
 * GetShapeBounds and ExpandBounds, scales them to fit the position's box, and passes each shape to
 * DrawOneShape, which builds a path from straight lines and from arcs reduced to points by
 * AddArcApprox and SegmentArcToPoints. The remaining classes are plain field holders for templates
 * and layer data.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D; // SmoothingMode
using System.Drawing.Text;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Serialization;
using MessagingToolkit.Barcode;
using MessagingToolkit.Barcode.QRCode.Decoder;

namespace PartNester4
{
    /// <summary>
    /// Holds the label size in inches and builds the label bitmaps. Width and Height only set the
    /// barcode's pixel size in getBarcode, and both stay 0 until a caller sets them.
    /// </summary>
    public class clsLabels
    {
        private double _width;  // inches
        private double _height; // inches

        public clsLabels()
        {
        }

        public double Width
        {
            get => _width;
            set => _width = value;
        }

        public double Height
        {
            get => _height;
            set => _height = value;
        }

        // barcodeType: 0 = QR, 1 = Code128, 2 = Data Matrix
        private object getBarcode(string data, int barcodeType = -1)
        {
            // Returns the barcode as an Image typed as object, or null when barcodeType is not 0,
            // 1 or 2, which includes the default of -1. Callers cast the result back to Image.
            object returnValue = null;

            var encoder = new BarcodeEncoder();
            Dictionary<string, ErrorCorrectionLevel> errorLevels = new Dictionary<string, ErrorCorrectionLevel>();
            Image barcodeImage = null;
            var bCode = errorLevels.Keys.ElementAtOrDefault(1);

            // These encoder settings are applied before the switch, so all three formats share the
            // character set, colours and quiet zone.
            encoder.CharacterSet = "ISO-8859-1";
            encoder.ErrorCorrectionLevel = ErrorCorrectionLevel.L;
            encoder.ForeColor = System.Drawing.Color.Black;
            encoder.BackColor = System.Drawing.Color.White;
            encoder.QuietZone = 4;

            switch (barcodeType)
            {
                // The QR size is a fixed 1600 by 1600 and ignores Width and Height.
                case 0:
                    // Plain QR
                    encoder.Width = 1600;
                    encoder.Height = 1600;
                    barcodeImage = encoder.Encode(BarcodeFormat.QRCode, data);
                    break;

                case 1:
                    // Code128
                    encoder.Width = checked((int)Math.Round(_width * 80.0));
                    encoder.Height = checked((int)Math.Round(_height * 50.0));
                    barcodeImage = encoder.Encode(BarcodeFormat.Code128, data);
                    break;

                case 2:
                    // Data Matrix
                    encoder.Width = checked((int)Math.Round(_width * 150.0));
                    encoder.Height = checked((int)Math.Round(_height * 150.0));
                    Console.WriteLine(data);
                    barcodeImage = encoder.Encode(BarcodeFormat.DataMatrix, data);
                    break;
            }

            returnValue = barcodeImage;
            return returnValue;
        }

        /// <summary>
        /// WhatFile is used as an output folder, not a file. lblTemplate is a template name without
        /// its extension. A non-empty barCodeText replaces the per-part barcode text on every
        /// label.
        /// </summary>
        public void createLabels(string WhatFile, string lblTemplate, string barCodeText = "")
        {
            XmlSerializer serializer = new XmlSerializer(typeof(clsLabelSet));
            // The path is joined with backslashes. FileMode.Open throws if the template does not
            // exist, and this happens before any label is drawn.
            string templatePath = modMyini.SettingsFolder + @"\LabelTemplates\" + lblTemplate + ".xml";
            clsLabelSet lbl = new clsLabelSet();

            using (System.IO.FileStream fs = new System.IO.FileStream(templatePath, System.IO.FileMode.Open))
            {
                lbl = (clsLabelSet)serializer.Deserialize(fs);
                fs.Close();
            }

            int j, k, labelWidth, labelHeight;
            Image labelImage;

            // labeSize gives the bitmap's size in pixels. A zero or negative size makes the Bitmap
            // constructor throw ArgumentException.
            labelWidth = lbl.labeSize.X;
            labelHeight = lbl.labeSize.Y;
            labelImage = new Bitmap(labelWidth, labelHeight);

            // One bitmap and one Graphics serve every part. Each pass clears the surface, and the
            // clone at the end gives each part its own copy.
            var g = Graphics.FromImage(labelImage);

            for (j = 0; j <= My.MyProject.Forms.frmMain.Parts.Count - 1; j++)
            {
                // Clearing happens before the waste checks, so a skipped part only leaves a blank
                // surface for the next part.
                g.Clear(Color.White);

                // A part is skipped if isWaste is set or its name is exactly "Waste", which is
                // case-sensitive. Skipped parts get no file, and their lblImage is left as it was.
                if (My.MyProject.Forms.frmMain.Parts[j].isWaste)
                    continue;
                if (My.MyProject.Forms.frmMain.Parts[j].Part_Name == "Waste")
                    continue;

                modMisc.UpdateSplashText("Making Label " + My.MyProject.Forms.frmMain.Parts[j].Part_Name, "");

                // Positions are drawn in template order, so where two overlap, the later one
                // paints over the earlier one.
                for (k = 0; k <= lbl.lstLabelPos.Count - 1; k++)
                {
                    // _info chooses what is drawn. Any value not listed here draws nothing, and so
                    // do PartID and AddSheet.
                    switch (lbl.lstLabelPos[k]._info)
                    {
                        case "Part_Name":
                            // Text is drawn in black with its top-left corner at _X_pos, _Y_pos in
                            // bitmap pixels. The font size is in points, and _XL and _YL play no
                            // part in text.
                            g.DrawString(My.MyProject.Forms.frmMain.Parts[j].Part_Name,
                                         new Font(lbl.lstLabelPos[k]._fontName, lbl.lstLabelPos[k]._fontSize),
                                         new SolidBrush(Color.Black),
                                         lbl.lstLabelPos[k]._X_pos,
                                         lbl.lstLabelPos[k]._Y_pos);
                            break;

                        case "SheetNumber":
                            g.DrawString(My.MyProject.Forms.frmMain.Parts[j].SheetNumber.ToString(),
                                         new Font(lbl.lstLabelPos[k]._fontName, lbl.lstLabelPos[k]._fontSize),
                                         new SolidBrush(Color.Black),
                                         lbl.lstLabelPos[k]._X_pos,
                                         lbl.lstLabelPos[k]._Y_pos);
                            break;

                        case "PartRefEdge":
                            g.DrawString(My.MyProject.Forms.frmMain.Parts[j].PartRefEdge,
                                         new Font(lbl.lstLabelPos[k]._fontName, lbl.lstLabelPos[k]._fontSize),
                                         new SolidBrush(Color.Black),
                                         lbl.lstLabelPos[k]._X_pos,
                                         lbl.lstLabelPos[k]._Y_pos);
                            break;

                        case "PartID":
                            break;

                        case "Start_X":
                            // Numbers are turned into text with ToString, so the format follows
                            // the current culture.
                            g.DrawString(My.MyProject.Forms.frmMain.Parts[j].Start_X.ToString(),
                                         new Font(lbl.lstLabelPos[k]._fontName, lbl.lstLabelPos[k]._fontSize),
                                         new SolidBrush(Color.Black),
                                         lbl.lstLabelPos[k]._X_pos,
                                         lbl.lstLabelPos[k]._Y_pos);
                            break;

                        case "Start_Y":
                            g.DrawString(My.MyProject.Forms.frmMain.Parts[j].Start_Y.ToString(),
                                         new Font(lbl.lstLabelPos[k]._fontName, lbl.lstLabelPos[k]._fontSize),
                                         new SolidBrush(Color.Black),
                                         lbl.lstLabelPos[k]._X_pos,
                                         lbl.lstLabelPos[k]._Y_pos);
                            break;

                        case "Quantity":
                            g.DrawString(My.MyProject.Forms.frmMain.Parts[j].Quantity.ToString(),
                                         new Font(lbl.lstLabelPos[k]._fontName, lbl.lstLabelPos[k]._fontSize),
                                         new SolidBrush(Color.Black),
                                         lbl.lstLabelPos[k]._X_pos,
                                         lbl.lstLabelPos[k]._Y_pos);
                            break;

                        case "Unit_Number":
                            g.DrawString(My.MyProject.Forms.frmMain.Parts[j].Unit_Number.ToString(),
                                         new Font(lbl.lstLabelPos[k]._fontName, lbl.lstLabelPos[k]._fontSize),
                                         new SolidBrush(Color.Black),
                                         lbl.lstLabelPos[k]._X_pos,
                                         lbl.lstLabelPos[k]._Y_pos);
                            break;

                        case "Material_Type":
                            g.DrawString(My.MyProject.Forms.frmMain.Parts[j].Material_Type,
                                         new Font(lbl.lstLabelPos[k]._fontName, lbl.lstLabelPos[k]._fontSize),
                                         new SolidBrush(Color.Black),
                                         lbl.lstLabelPos[k]._X_pos,
                                         lbl.lstLabelPos[k]._Y_pos);
                            break;

                        case "Depth":
                            g.DrawString(My.MyProject.Forms.frmMain.Parts[j].Depth.ToString(),
                                         new Font(lbl.lstLabelPos[k]._fontName, lbl.lstLabelPos[k]._fontSize),
                                         new SolidBrush(Color.Black),
                                         lbl.lstLabelPos[k]._X_pos,
                                         lbl.lstLabelPos[k]._Y_pos);
                            break;

                        case "Length":
                            g.DrawString(My.MyProject.Forms.frmMain.Parts[j].Length.ToString(),
                                         new Font(lbl.lstLabelPos[k]._fontName, lbl.lstLabelPos[k]._fontSize),
                                         new SolidBrush(Color.Black),
                                         lbl.lstLabelPos[k]._X_pos,
                                         lbl.lstLabelPos[k]._Y_pos);
                            break;

                        case "Width":
                            g.DrawString(My.MyProject.Forms.frmMain.Parts[j].Width.ToString(),
                                         new Font(lbl.lstLabelPos[k]._fontName, lbl.lstLabelPos[k]._fontSize),
                                         new SolidBrush(Color.Black),
                                         lbl.lstLabelPos[k]._X_pos,
                                         lbl.lstLabelPos[k]._Y_pos);
                            break;

                        case "File_Name":
                            // Only the file name is printed, without folder or extension. The
                            // barcode branch below inserts the full File_Name instead.
                            string fileName = System.IO.Path.GetFileNameWithoutExtension(My.MyProject.Forms.frmMain.Parts[j].File_Name);
                            g.DrawString(fileName,
                                         new Font(lbl.lstLabelPos[k]._fontName, lbl.lstLabelPos[k]._fontSize),
                                         new SolidBrush(Color.Black),
                                         lbl.lstLabelPos[k]._X_pos,
                                         lbl.lstLabelPos[k]._Y_pos);
                            break;

                        case "UserData":
                            // UserData prints _Discription exactly as written, with no token
                            // replacement.
                            g.DrawString(lbl.lstLabelPos[k]._Discription,
                                         new Font(lbl.lstLabelPos[k]._fontName, lbl.lstLabelPos[k]._fontSize),
                                         new SolidBrush(Color.Black),
                                         lbl.lstLabelPos[k]._X_pos,
                                         lbl.lstLabelPos[k]._Y_pos);
                            break;

                        case "AddPart":
                            // DrawPart scales the part outline to fit inside this position's _XL
                            // by _YL box.
                            DrawPart(g, My.MyProject.Forms.frmMain.Parts[j], lbl.lstLabelPos[k]);
                            break;

                        case "AddSheet":
                            break;

                        case "AddBarCode":
                            // An empty barCodeText means the barcode text is built from this
                            // part's fields.
                            if (barCodeText == "")
                            {
                                // build from template fields
                                string barcodeTemplate = lbl.lstLabelPos[k]._Discription;
                                // Each Replace changes every occurrence of a field name, in the
                                // order listed, and text inserted by an earlier step is also
                                // searched by later ones. For example, "Part_Name-Quantity" for
                                // part "A12" with quantity 3 becomes "A12-3".
                                lbl.lstLabelPos[k]._Discription = lbl.lstLabelPos[k]._Discription.Replace("Part_Name", My.MyProject.Forms.frmMain.Parts[j].Part_Name);
                                lbl.lstLabelPos[k]._Discription = lbl.lstLabelPos[k]._Discription.Replace("SheetNumber", My.MyProject.Forms.frmMain.Parts[j].SheetNumber.ToString());
                                lbl.lstLabelPos[k]._Discription = lbl.lstLabelPos[k]._Discription.Replace("PartRefEdge", My.MyProject.Forms.frmMain.Parts[j].PartRefEdge);
                                lbl.lstLabelPos[k]._Discription = lbl.lstLabelPos[k]._Discription.Replace("Start_X", My.MyProject.Forms.frmMain.Parts[j].Start_X.ToString());
                                lbl.lstLabelPos[k]._Discription = lbl.lstLabelPos[k]._Discription.Replace("Start_Y", My.MyProject.Forms.frmMain.Parts[j].Start_Y.ToString());
                                lbl.lstLabelPos[k]._Discription = lbl.lstLabelPos[k]._Discription.Replace("Quantity", My.MyProject.Forms.frmMain.Parts[j].Quantity.ToString());
                                lbl.lstLabelPos[k]._Discription = lbl.lstLabelPos[k]._Discription.Replace("Unit_Number", My.MyProject.Forms.frmMain.Parts[j].Unit_Number.ToString());
                                lbl.lstLabelPos[k]._Discription = lbl.lstLabelPos[k]._Discription.Replace("Material_Type", My.MyProject.Forms.frmMain.Parts[j].Material_Type);
                                lbl.lstLabelPos[k]._Discription = lbl.lstLabelPos[k]._Discription.Replace("Depth", My.MyProject.Forms.frmMain.Parts[j].Depth.ToString());
                                lbl.lstLabelPos[k]._Discription = lbl.lstLabelPos[k]._Discription.Replace("Width", My.MyProject.Forms.frmMain.Parts[j].Width.ToString());
                                lbl.lstLabelPos[k]._Discription = lbl.lstLabelPos[k]._Discription.Replace("File_Name", My.MyProject.Forms.frmMain.Parts[j].File_Name);

                                // createLabels always asks for type 2, Data Matrix, and the image
                                // is stretched to _XL by _YL at the position.
                                g.DrawImage((Image)getBarcode(lbl.lstLabelPos[k]._Discription, 2),
                                            lbl.lstLabelPos[k]._X_pos,
                                            lbl.lstLabelPos[k]._Y_pos,
                                            lbl.lstLabelPos[k]._XL,
                                            lbl.lstLabelPos[k]._YL);
                                // Restoring the template matters here. Without it, the next part
                                // would find the field names already replaced and would get the
                                // first part's data.
                                lbl.lstLabelPos[k]._Discription = barcodeTemplate;
                            }
                            else
                            {
                                // direct text
                                g.DrawImage((Image)getBarcode(barCodeText, 2),
                                            lbl.lstLabelPos[k]._X_pos,
                                            lbl.lstLabelPos[k]._Y_pos,
                                            lbl.lstLabelPos[k]._XL,
                                            lbl.lstLabelPos[k]._YL);
                            }
                            break;

                        case "UserData_XML_Value":
                            // The inner switch tests the position's _Discription, not the entry.
                            // When it is "Job Name", every JobInfo entry's kValue is drawn at the
                            // same point, each over the one before. Any other description draws
                            // nothing.
                            foreach (var kvp in My.MyProject.Forms.frmMain.Parts[j].JobInfo)
                            {
                                switch (lbl.lstLabelPos[k]._Discription)
                                {
                                    case "Job Name":
                                        g.DrawString(kvp.kValue,
                                                     new Font(lbl.lstLabelPos[k]._fontName, lbl.lstLabelPos[k]._fontSize),
                                                     new SolidBrush(Color.Black),
                                                     lbl.lstLabelPos[k]._X_pos,
                                                     lbl.lstLabelPos[k]._Y_pos);
                                        break;
                                }
                            }
                            break;
                    }
                }

                // The folder is created the first time it is needed. The check runs again for each
                // part.
                if (!System.IO.Directory.Exists(WhatFile))
                {
                    System.IO.Directory.CreateDirectory(WhatFile);
                    Console.WriteLine("The directory was created successfully.");
                }

                // Files are named by the part's index in My.MyProject.Forms.frmMain.Parts, not by a running label
                // count, so skipped waste parts leave gaps in the numbering (for example 0.bmp,
                // 2.bmp). A file with the same index is overwritten.
                // Written through a FileStream: a path handed to GDI+ directly is not mapped by Mono.
                using (var fs = new System.IO.FileStream(WhatFile + @"\" + j.ToString() + ".bmp", System.IO.FileMode.Create))
                    labelImage.Save(fs, System.Drawing.Imaging.ImageFormat.Bmp);
                My.MyProject.Forms.frmMain.Parts[j].lblImage = (Image)labelImage.Clone(); // clone so drawing the next label doesn't change this one
            }
        }

        /// <summary>
        /// Draws the part shape inside the label area in 'lp' (X_pos/Y_pos/XL/YL).
        /// </summary>
        private void DrawPart(Graphics gr, clsParts part, clsLabelPos lp, float penWidth = 1.0f)
        {
            // Returns without drawing if the Graphics, the part or its shape list is null or
            // empty.
            if (gr == null || part == null || part.Shapes == null || part.Shapes.Count == 0) return;

            // Compute geometry bounds from part.Shapes
            double minX = double.PositiveInfinity, minY = double.PositiveInfinity;
            double maxX = double.NegativeInfinity, maxY = double.NegativeInfinity;

            // Builds the union of the bounds of all shapes that are not empty. Empty or null
            // shapes are skipped here and again in the drawing loop, so both loops cover the same
            // shapes.
            foreach (var sh in part.Shapes)
            {
                if (sh == null || sh.Shape == null || sh.Shape.Count == 0) continue;

                GetShapeBounds(sh, out double sMinX, out double sMinY, out double sMaxX, out double sMaxY);
                if (sMinX < minX) minX = sMinX;
                if (sMinY < minY) minY = sMinY;
                if (sMaxX > maxX) maxX = sMaxX;
                if (sMaxY > maxY) maxY = sMaxY;
            }

            // The bounds are still infinite only when every shape was skipped. Otherwise all four
            // values are finite.
            if (double.IsInfinity(minX) || double.IsInfinity(minY))
                return; // nothing to draw

            double geomWidth = maxX - minX;
            double geomHeight = maxY - minY;
            // Geometry with no width or no height, such as a single horizontal line, is not drawn.
            // This also avoids dividing by zero in the scale.
            if (geomWidth <= 0.0 || geomHeight <= 0.0)
                return;

            // Fit geometry bounds into the label area (keep aspect)
            float availW = lp._XL;
            float availH = lp._YL;
            float scaleX = availW / (float)geomWidth;
            float scaleY = availH / (float)geomHeight;
            // The smaller scale keeps the aspect ratio. With geometry of 100 by 50 in a 200 by 200
            // box, scaleX is 2 and scaleY is 4, so scale is 2 and the drawing is 200 by 100.
            float scale = Math.Min(scaleX, scaleY);

            float drawW = (float)(geomWidth * scale);
            float drawH = (float)(geomHeight * scale);

            // Start at label origin, then center inside the rectangle
            float ox = lp._X_pos + (availW - drawW) / 2.0f - (float)(minX * scale);
            float oy = lp._Y_pos + (availH - drawH) / 2.0f - (float)(minY * scale);


            // The earlier smoothing mode is restored afterwards, so later text drawn on this
            // shared Graphics is not affected.
            var oldMode = gr.SmoothingMode;
            gr.SmoothingMode = SmoothingMode.AntiAlias;

            // One pen serves all shapes and is disposed once they are drawn.
            using (var p = new Pen(Color.Black, penWidth))
            {
                foreach (var sh in part.Shapes)
                {
                    if (sh == null || sh.Shape == null || sh.Shape.Count == 0) continue;
                    DrawOneShape(gr, sh, p, scale, ox, oy);
                }
            }

            gr.SmoothingMode = oldMode;
        }

        /// <summary>
        /// Render one shape into the current graphics.
        /// - Lines: simple line segments
        /// - Arcs: stored as (Start, Via, End) triples; drawn as a polyline through those points
        /// - Respects scale/offset so the part fits the label
        /// </summary>
        private void DrawOneShape(Graphics gr, lstShape sh, Pen p, float scale, float ox, float oy)
        {
            // Each shape gets its own path, so separate shapes are never joined by a line.
            using (var path = new GraphicsPath())
            {
                // Build a path that may contain both lines and flattened arcs
                path.StartFigure();

                // This local function uses the enclosing path, scale and offsets. A point maps to
                // ox + x * scale. Y is not flipped, so larger Y values appear lower on the label.
                void AddSegment(clsXYZ seg)
                {
                    // start point
                    float sx = ox + (float)seg.X1 * scale;
                    float sy = oy + (float)seg.Y1 * scale;

                    // end point
                    float ex = ox + (float)seg.X2 * scale;
                    float ey = oy + (float)seg.Y2 * scale;

                    // Any non-zero isArc marks the segment as an arc.
                    if (seg.isArc != 0)
                    {
                        // Approximate with points (Start, Via, End)
                        AddArcApprox(path, seg, scale, ox, oy, 16);
                    }
                    else
                    {
                        // Within one figure, GraphicsPath joins each new line to the previous end
                        // point. A gap between stored segments therefore shows as a connecting
                        // line.
                        path.AddLine(sx, sy, ex, ey);
                    }
                }

                foreach (var seg in sh.Shape)
                    AddSegment(seg);

                // CloseFigure adds a line from the last point back to the first point of the
                // figure.
                if (sh.isclosed)
                    path.CloseFigure();

                gr.DrawPath(p, path);
            }
        }

        /// Compute local min/max from one shape (no scaling yet)
        private void GetShapeBounds(lstShape sh,
                            out double minX, out double minY,
                            out double maxX, out double maxY)
        {
            // These start as infinite values so that the first point sets all four bounds. A shape
            // with no segments would leave them infinite, but DrawPart skips such shapes.
            minX = double.PositiveInfinity;
            minY = double.PositiveInfinity;
            maxX = double.NegativeInfinity;
            maxY = double.NegativeInfinity;

            foreach (var seg in sh.Shape)
            {
                // segment start / end
                ExpandBounds(ref minX, ref minY, ref maxX, ref maxY, seg.X1, seg.Y1);
                ExpandBounds(ref minX, ref minY, ref maxX, ref maxY, seg.X2, seg.Y2);

                // arc via point if present
                if (seg.isArc != 0)
                    ExpandBounds(ref minX, ref minY, ref maxX, ref maxY, seg.Vx, seg.Vy);
            }
        }

        /// Expand current min/max to include a new point
        private void ExpandBounds(ref double minX, ref double minY,
                                  ref double maxX, ref double maxY,
                                  double x, double y)
        {
            // Any finite value beats the infinite starting values, so the first point sets min and
            // max on both axes.
            if (x < minX) minX = x;
            if (y < minY) minY = y;
            if (x > maxX) maxX = x;
            if (y > maxY) maxY = y;
        }

        // ---- Arc helpers -----------------------------------------------------

        /// <summary>
        /// Approximate a (Start, Via, End) arc using a polyline through its points.
        /// </summary>
        private void AddArcApprox(GraphicsPath path, clsXYZ seg, float scale, float ox, float oy, int steps = 16)
        {
            // Falls back to one straight line from start to end when fewer than two points come
            // back.
            var pts = SegmentArcToPoints(seg, steps);
            if (pts == null || pts.Count < 2)
            {
                // fallback: straight line
                float sx = ox + (float)seg.X1 * scale;
                float sy = oy + (float)seg.Y1 * scale;
                float ex = ox + (float)seg.X2 * scale;
                float ey = oy + (float)seg.Y2 * scale;
                path.AddLine(sx, sy, ex, ey);
                return;
            }

            // start from second point onward
            var prev = pts[0];
            var prevScaled = new PointF(ox + prev.X * scale, oy + prev.Y * scale);
            for (int i = 1; i < pts.Count; i++)
            {
                var cur = pts[i];
                var curScaled = new PointF(ox + cur.X * scale, oy + cur.Y * scale);
                path.AddLine(prevScaled, curScaled);
                prevScaled = curScaled;
            }
        }

        /// <summary>
        /// Convert a 3-point arc (Start, Via, End) into a polyline in the same coordinate space as the shape.
        /// Returns Start→Via→End.
        /// </summary>
        private List<PointF> SegmentArcToPoints(clsXYZ seg, int steps)
        {
            // Always returns exactly these three points, in shape coordinates and unscaled. An arc
            // is therefore drawn as two straight chords, and the curve between the points is not
            // computed.
            var pts = new List<PointF>();
            // Start
            pts.Add(new PointF((float)seg.X1, (float)seg.Y1));
            // Via
            pts.Add(new PointF((float)seg.Vx, (float)seg.Vy));
            // End
            pts.Add(new PointF((float)seg.X2, (float)seg.Y2));
            return pts;
        }
    }

    /// <summary>
    /// Filled from the template file by XmlSerializer, which maps public fields to XML elements by
    /// their names.
    /// </summary>
    public class clsLabelSet
    {
        public List<clsLabelPos> lstLabelPos;
        /// <summary>
        /// X and Y are used directly as the label bitmap's width and height in pixels.
        /// </summary>
        public Point labeSize;
        public string LabelType;
        public string BandingFH;

        public clsLabelSet()
        {
            // The list is created here so a set made in code starts with an empty list.
            lstLabelPos = new List<clsLabelPos>();
        }
    }

    /// <summary>
    /// One template item: what to draw (_info), where to draw it, and with which font or box.
    /// </summary>
    public class clsLabelPos
    {
        /// <summary>
        /// Matched exactly, including case, against the cases in createLabels, such as "Part_Name",
        /// "AddBarCode" or "AddPart".
        /// </summary>
        public string _info;
        public string _fontName;
        public float _fontSize;
        /// <summary>
        /// _X_pos and _Y_pos are the top-left corner in label bitmap pixels.
        /// </summary>
        public float _X_pos;
        public float _Y_pos;
        /// <summary>
        /// Has three roles: the literal text for UserData, the field-name template for AddBarCode,
        /// and the selector tested by UserData_XML_Value.
        /// </summary>
        public string _Discription;
        /// <summary>
        /// The box width and height used by AddBarCode and AddPart. Text items ignore them.
        /// </summary>
        public float _XL;
        public float _YL;

        public clsLabelPos()
        {
        }
    }

    /// <summary>
    /// Holds a list of layer entries. It is marked Serializable.
    /// </summary>
    [Serializable]
    public class clsLayerImport
    {
        /// <summary>
        /// Created empty by the constructor.
        /// </summary>
        public List<clsimplayer> lstlayers;

        public clsLayerImport()
        {
            lstlayers = new List<clsimplayer>();
        }
    }

    [Serializable]
    public class clsimplayer
    {
        /// <summary>
        /// A layer name paired with a depth value and an isPerm flag.
        /// </summary>
        public string LayerName;
        public double Depth;
        public bool isPerm;

        public clsimplayer()
        {
        }
    }

    /// <summary>
    /// Pairs a name with a colour and an integer line type.
    /// </summary>
    public class clsLayers
    {
        public string Name;
        public Color Color;
        public int linetype;

        public clsLayers()
        {
        }
    }
}
