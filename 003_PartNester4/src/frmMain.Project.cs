/*
 * Handles the main form's project-level work: clicks in the sheet viewer, cut order and plunge
 * start points, sheet and material selection, and saving and loading projects. A viewer click does
 * several things. It fills the part info form and records drag start values. It may rotate a
 * part's perimeter so it starts at the clicked corner, and it may push the part to the end of the
 * cut order. SetCutOrder numbers the fitted parts per material and sheet. It then rotates
 * perimeter segment lists so cutting starts at the configured corner or at the vertex nearest the
 * sheet centre. Loading replaces Parts, usedMaterials and Waste together, refills the material
 * list and resets the viewer to the first sheet.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PartNester4.My;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.IO;

namespace PartNester4
{
    public partial class frmMain
    {
        /// <summary>
        /// Viewer click handler. The part info form shows the clicked part, or "None" when no part
        /// was hit. The part's start and the mouse position are kept for dragging. Holding A while
        /// clicking inside a part's box moves its perimeter start to that quadrant's corner.
        /// Depending on viewer and form state, a click also reorders cutting, reads shape depths or
        /// completes a point pick.
        /// </summary>
        private void SheetViewerControl1_MouseWorldPositionClicked(double worldX, double worldY, Guid PartID, SheetViewerControl.SnapResult SnapP)
        {
            var p = Parts.FirstOrDefault(n => n.PartID == PartID);

            Console.WriteLine("Click");

            // PartID is Guid.Empty when the click hits no part; p is only dereferenced inside this
            // branch.
            if (Parts.Count > 0 && PartID != Guid.Empty)
            {
                trig.LowerLeft(p);
                MyProject.Forms.frmPartInfo.txtPartName.Text = p.Part_Name;
                MyProject.Forms.frmPartInfo.txtSizeX.Text = Conversions.ToString(p.Width);
                MyProject.Forms.frmPartInfo.txtSizeY.Text = Conversions.ToString(p.Length);
                MyProject.Forms.frmPartInfo.txtThickness.Text = Conversions.ToString(p.Depth);
                MyProject.Forms.frmPartInfo.txtUnitNumber.Text = Conversions.ToString(p.Unit_Number);
                MyProject.Forms.frmPartInfo.UpDownSheetNumber.Value = p.SheetNumber;
                MyProject.Forms.frmPartInfo.txtStartX.Text = Math.Round(p.Start_X, 3).ToString();
                MyProject.Forms.frmPartInfo.txtStartY.Text = Math.Round(p.Start_Y, 3).ToString();
                dragStartMouseX = worldX;
                dragStartMouseY = worldY;
                // The part start captured here is kept until another part is clicked. A click on
                // empty space leaves the previous values, so the offset computed below is measured
                // from the last clicked part.
                dragStartPartX = p.Start_X;
                dragStartPartY = p.Start_Y;
                ClickPart = p;
                MyProject.Forms.frmPartInfo.AutoSelectPart(p);

            }
            else
            {
                MyProject.Forms.frmPartInfo.txtPartName.Text = "None";
                MyProject.Forms.frmPartInfo.txtPartName.Text = "None";
                MyProject.Forms.frmPartInfo.txtSizeX.Text = "None";
                MyProject.Forms.frmPartInfo.txtSizeY.Text = "None";
                MyProject.Forms.frmPartInfo.txtThickness.Text = "None";
                MyProject.Forms.frmPartInfo.txtUnitNumber.Text = "None";
                MyProject.Forms.frmPartInfo.txtStartX.Text = "None";
                MyProject.Forms.frmPartInfo.txtStartY.Text = "None";
                // With no part selected, the info form's sheet selector follows the sheet shown in
                // the main form.
                MyProject.Forms.frmPartInfo.UpDownSheetNumber.Value = trkSheet.Value;
            }

            // partCorner returns 1 to 4 for the quadrant of the part's perimeter box under the
            // click and 0 outside it. It returns 1 when no part was hit; in that case
            // ChangeStartPoint returns at once for the empty ID. partCorner also resets the part's
            // Start_X and Start_Y.
            var corner = partCorner(PartID, worldX, worldY);
            if (corner > 0)
            {
                // The corner only becomes the new start point while A is held down; a plain click
                // just selects.
                var key = IsKeyDown(Keys.A);
                if (key == true)
                {
                    ChangeStartPoint(PartID, corner);
                }
            }
            if (SheetViewerControl1.showCutOrder == true)
            {
                // Each click in cut-order mode moves the part to the end of the order, so clicking
                // every part in turn leaves them numbered in click order.
                UpdateCutOrder(PartID);
            }
            if (SheetViewerControl1._selectedShapes.Count > 0)
            {
                GetShapeDepths();
            }
            // A green Pick Point button means a move-from point is awaited. The snapped position
            // is preferred over the raw click. Resetting the colour afterwards makes the pick
            // one-shot.
            if (MyProject.Forms.frmPartInfo.btnPickPoint.BackColor == Color.Green)
            {
                if(SnapP != null) {
                    MyProject.Forms.frmPartInfo.txtMoveFromX.Text = Conversions.ToString(Math.Round(SnapP.WorldPosition.X,4));
                    MyProject.Forms.frmPartInfo.txtMoveFromY.Text = Conversions.ToString(Math.Round(SnapP.WorldPosition.Y,4));
                }
                else
                {
                    MyProject.Forms.frmPartInfo.txtMoveFromX.Text = Conversions.ToString(Math.Round(worldX,4));
                    MyProject.Forms.frmPartInfo.txtMoveFromY.Text = Conversions.ToString(Math.Round(worldY,4));
                }
                MyProject.Forms.frmPartInfo.btnPickPoint.BackColor = System.Drawing.SystemColors.Control;
            }
            // Store diagnostics

            ClickedPartID = PartID;
            Console.WriteLine("Click");
            dragStartMouseX = worldX;
            dragStartMouseY = worldY;
            // Offset of the click from the part's start corner. For example, a part starting at
            // (10,20) clicked at (12.5,21) gives (2.5,1).
            DistanceX = worldX - dragStartPartX;
            DistanceY = worldY - dragStartPartY;
            Debug.WriteLine($"DRAG START mouse=({dragStartMouseX:F3},{dragStartMouseY:F3}) part=({dragStartPartX:F3},{dragStartPartY:F3}) clickPart=({ClickPart.Start_X:F3},{ClickPart.Start_Y:F3}, Distance {DistanceX},{DistanceY})");
        }

        /// <summary>
        /// Numbers parts in cut order for every material and sheet. It then moves each fitted
        /// part's perimeter start point to match the Plunge_Point setting.
        /// </summary>
        private void SetCutOrder()
        {
            string key = "";
            foreach (var i in Enumerable.Range(0, usedMaterials.Sheets.Count))
            {
                key = usedMaterials.Sheets.Keys.ElementAtOrDefault(i);

                // Sheet indexes j are zero-based while SheetNumber is one-based, hence sn + 1.
                // Only parts that fitted get a number.
                foreach (var j in Enumerable.Range(0, usedMaterials.Sheets[key].cv.Count))
                {
                    var sn = j;
                    var sl = Parts.Where(n => n.Material_Type == key && n.DidFit && n.SheetNumber == sn + 1).ToList();
                    // Any setting other than 0, 1 or 2 keeps the list in Parts order before
                    // numbering it 1 to n.
                    switch (modMisc.mySettings.Nesting.Cut_Order)
                    {
                        // Square foot (smallest area first)
                        case 0:
                            sl = sl.OrderBy(n => n.Sqin).ToList();
                            break;
                        // Left to Right
                        case 1:
                            sl = sl.OrderBy(n => n.Start_X).ToList();
                            break;
                        // Bottom to Top
                        case 2:
                            sl = sl.OrderBy(n => n.Start_Y).ToList();
                            break;
    }

                    var count = sl.Count;
                    foreach (var k in Enumerable.Range(0, count))
                    {
                        sl[k].CutOrder = k + 1;
                    }
                }
            }

            var startPoint = modMisc.mySettings.ToolPath.Plunge_Point;
            // Maps the setting to the corner codes used by ChangeStartPoint and partCorner: 1
            // lower left, 2 lower right, 3 upper right, 4 upper left. The value -1 means the
            // vertex nearest the sheet centre, and 0 leaves shapes as they are. For example,
            // setting 1 becomes 4, upper left. Values above 5 pass through unchanged.
            switch (startPoint)
            {
                case 0:
                    {
                        startPoint = 0;
                        break;
                    }

                case 1:
                    {
                        startPoint = 4;
                        break;
                    }

                case 2:
                    {
                        startPoint = 1;
                        break;
                    }

                case 3:
                    {
                        startPoint = -1;
                        break;
                    }

                case 4:
                    {
                        startPoint = 3;
                        break;
                    }

                case 5:
                    {
                        startPoint = 2;
                        break;
                    }
            }

            // this code must be executed after the starting point is changed
            double totalMoveDistance = double.MaxValue;
            var closestPointIdx = 0;
            foreach (var i in Enumerable.Range(0, Parts.Count))
            {
                if (!usedMaterials.Sheets.ContainsKey(Parts[i].Material_Type))
                    continue;

                // Skips parts that did not fit on any sheet; the negated value is 0 exactly when
                // DidFit is false.
                if (-(Parts[i].DidFit == true ? 1 : 0) == 0)
                    continue;

                // SheetNumber 0 would index cv at -1 below, so such parts are skipped.
                if (Parts[i].SheetNumber == 0)
                    continue;

                // Sheet centre, taken from the part's own material and its one-based sheet.
                var midSheetX = usedMaterials.Sheets[Parts[i].Material_Type].cv[Parts[i].SheetNumber - 1].SheetX / 2d;
                var midSheetY = usedMaterials.Sheets[Parts[i].Material_Type].cv[Parts[i].SheetNumber - 1].SheetY / 2d;
                if ((startPoint == -1))
                {
                    foreach (var j in Enumerable.Range(0, Parts[i].Shapes.Count))
                    {
                        if (Parts[i].Shapes[j].IsPerimeter)
                        {
                            foreach (var k in Enumerable.Range(0, Parts[i].Shapes[j].Shape.Count))
                            {
                                var moveDistance = Conversions.ToDouble(trig.GetPointDistance(midSheetX, Parts[i].Shapes[j].Shape[k].X1, midSheetY, Parts[i].Shapes[j].Shape[k].Y1));
                                if (moveDistance < totalMoveDistance)
                                {
                                    totalMoveDistance = moveDistance;
                                    closestPointIdx = k;
                                }
                            }

                            // Rotates the segment list so the segment whose start point is closest
                            // comes first, keeping the cyclic order. For four segments with k = 2,
                            // [s0,s1,s2,s3] becomes [s2,s3,s0,s1].
                            Parts[i].Shapes[j].Shape = Parts[i].Shapes[j].Shape.Skip(closestPointIdx).Concat(Parts[i].Shapes[j].Shape.Take(closestPointIdx)).ToList();
                        }
                    }
                }

                // Reset so the next part's nearest-vertex search starts fresh.
                totalMoveDistance = double.MaxValue;
                // Codes 0 and -1 never reach ChangeStartPoint; the corner codes 1 to 4 and any
                // larger passed-through value do.
                if (startPoint > 0)
                    ChangeStartPoint(Parts[i].PartID, startPoint);
            }
        }

        /// <summary>
        /// Moves the given part to the end of the cut order on the sheet and material shown in the
        /// main form. The others are renumbered from 1 upward in their old order. For example, with
        /// A=1, B=2, C=3, clicking A gives B=1, C=2, A=3. Nothing changes when the sheet has no
        /// parts or the part is not on it.
        /// </summary>
        public void UpdateCutOrder(Guid partID)
        {
            var cv = trkSheet.Value;
            var mat = cboMaterial.Text;
            var partsOnSheet = Parts.Where(n => n.Material_Type == mat && n.SheetNumber == cv).ToList();
            if (partsOnSheet.Count == 0)
                return;

            var clickedPart = partsOnSheet.FirstOrDefault(n => n.PartID == partID);
            if (clickedPart == null)
                return;

            // The clicked part takes the current highest number. When orders were 1 to n, it ends
            // at n, right after the renumbered others.
            var maxOrder = partsOnSheet.Max(n => n.CutOrder);
            clickedPart.CutOrder = maxOrder;
            var rest = partsOnSheet.Where(n => n.PartID != partID).OrderBy(n => n.CutOrder).ToList();
            int newOrder = 1;
            foreach (var part in rest)
            {
                part.CutOrder = newOrder;
                newOrder += 1;
            }
        }

        /// <summary>
        /// Rotates the part's first perimeter shape so its segment list starts at the vertex
        /// nearest the chosen corner of that shape's bounding box. Corner codes are 1 min X/min Y,
        /// 2 max X/min Y, 3 max X/max Y and 4 min X/max Y; any other code leaves the target at
        /// (0,0). Only segment start points (X1, Y1) are compared.
        /// </summary>
        private void ChangeStartPoint(Guid partID, int corner)
        {
            var p = Parts.FirstOrDefault(n => n.PartID == partID);
            double x = 0, y = 0;
            var dis = new List<clsXYZ>();
            double shortestDistance = double.MaxValue;
            var closest = 0;
            // Returning here for an empty ID keeps p from being dereferenced below.
            if (partID == Guid.Empty) return;

            foreach (var i in Enumerable.Range(0, p.Shapes.Count))
            {
                if (p.Shapes[i].IsPerimeter)
                {
                    switch (corner)
                    {
                        case 1:
                            x = p.Shapes[i].BoundingMinX;
                            y = p.Shapes[i].BoundingMinY;
                            break;

                        case 2:
                            x = p.Shapes[i].BoundingMaxX;
                            y = p.Shapes[i].BoundingMinY;
                            break;

                        case 3:
                            x = p.Shapes[i].BoundingMaxX;
                            y = p.Shapes[i].BoundingMaxY;
                            break;

                        case 4:
                            x = p.Shapes[i].BoundingMinX;
                            y = p.Shapes[i].BoundingMaxY;
                            break;
                    }

                    foreach (var a in Enumerable.Range(0, p.Shapes[i].Shape.Count))
                    {
                        var d = Conversions.ToDouble(trig.GetPointDistance(x, p.Shapes[i].Shape[a].X1, y, p.Shapes[i].Shape[a].Y1));
                        if (d < shortestDistance)
                        {
                            shortestDistance = d;
                            closest = a;
                        }
                    }

                    // Same rotation as in SetCutOrder: the segments keep their cyclic order and
                    // only the first segment changes.
                    p.Shapes[i].Shape = p.Shapes[i].Shape.Skip(closest).Concat(p.Shapes[i].Shape.Take(closest)).ToList();
                    // Only the first perimeter shape found is changed.
                    break;
                }
            }
        }

        /// <summary>
        /// Finds which quadrant of the part's perimeter bounding box holds the click: 1 lower left,
        /// 2 lower right, 3 upper right, 4 upper left, matching ChangeStartPoint. It returns 0 when
        /// X lies outside the box or exactly on its centre line, or when no perimeter shape exists.
        /// It returns 1 when Parts is empty or no part was given.
        /// </summary>
        private int partCorner(Guid partID, double worldX, double worldY)
        {
            int corner;
            if (Parts.Count == 0 || partID == Guid.Empty)
            {
                corner = 1;
            }
            else
            {
                var p = Parts.FirstOrDefault(n => n.PartID == partID);
                foreach (var i in Enumerable.Range(0, p.Shapes.Count))
                {
                    if (p.Shapes[i].IsPerimeter)
                    {
                        p.Shapes[i].setBounding_box();
                        p.Start_X = p.Shapes[i].BoundingMinX;
                        p.Start_Y = p.Shapes[i].BoundingMinY;
                        // The left half is strictly between min X and the centre. Y is only tested
                        // for the lower half, so any other Y, even one above the box, counts as
                        // upper. For example, a box 0..10 by 0..6 clicked at (2,5) has X left of 5
                        // and Y not below 3, so the result is corner 4.
                        if (worldX > p.Shapes[i].BoundingMinX & worldX < p.Shapes[i].BoundingMaxX - p.Shapes[i].BoundingBoxWidth / 2d)
                        {
                            if (worldY > p.Shapes[i].BoundingMinY & worldY < p.Shapes[i].BoundingMaxY - p.Shapes[i].BoundingBoxHeight / 2d)
                                return 1;
                            else
                                return 4;
                        }
                        else if (worldX < p.Shapes[i].BoundingMaxX & worldX > p.Shapes[i].BoundingMaxX - p.Shapes[i].BoundingBoxWidth / 2d)
                        {
                            if (worldY > p.Shapes[i].BoundingMinY & worldY < p.Shapes[i].BoundingMaxY - p.Shapes[i].BoundingBoxHeight / 2d)
                                return 2;
                            else
                                return 3;
                        }

                        // An X in neither half ends the search, and the method falls through to
                        // corner 0.
                        break;
                    }
                }

                corner = 0;
            }

            return corner;
        }

        /// <summary>
        /// Switches the viewer and sheet slider to the chosen material and shows its first sheet's
        /// thickness. A material missing from usedMaterials, or one with no sheets, throws and is
        /// reported in a message box.
        /// </summary>
        private void cboMaterial_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                SheetViewerControl1.CurrentMaterial = cboMaterial.Text;
                trkSheet.Value = 1;
                trkSheet.Maximum = usedMaterials.Sheets[cboMaterial.Text].cv.Count;
                txtMaterialThickness.Text = Conversions.ToString(usedMaterials.Sheets[cboMaterial.Text].cv[0].SheetZ);
                // Keeps the info form's sheet selector in the same range as the slider.
                MyProject.Forms.frmPartInfo.UpDownSheetNumber.Maximum = usedMaterials.Sheets[cboMaterial.Text].cv.Count;
                setSheetInfo();
            }
            catch (Exception ex)
            {
                MessageBox.Show("There are no parts for this material " + ex.Message);
            }
        }

        private void chkShowToolPath_CheckedChanged(object sender, EventArgs e)
        {
            MyProject.Forms.frmToolPath.Visible = chkShowToolPath.Checked;
            // Re-lays out the main form after the tool path form is shown or hidden.
            myResize();
        }

        private void chkShowInfo_CheckedChanged(object sender, EventArgs e)
        {
            MyProject.Forms.frmPartInfo.Visible = chkShowInfo.Checked;
            // Re-lays out the main form after the part info form is shown or hidden.
            myResize();
        }

        private void trkSheet_Scroll(object sender, EventArgs e)
        {
            setSheetInfo();
        }

        /// <summary>
        /// Pushes the selected material's current sheet size, origin and offsets to the viewer,
        /// updates the label and part list, and queues a repaint. The slider is one-based, so sheet
        /// n is cv[n - 1]. An unknown material only clears the part list.
        /// </summary>
        public void setSheetInfo()
        {
            MyProject.Forms.frmPartInfo.lstParts.Items.Clear();
            if (usedMaterials.Sheets.ContainsKey(cboMaterial.Text))
            {
                SheetViewerControl1.CurrentSheet = trkSheet.Value;
                SheetViewerControl1.sheetX = usedMaterials.Sheets[cboMaterial.Text].cv[trkSheet.Value - 1].SheetX;
                SheetViewerControl1.sheetY = usedMaterials.Sheets[cboMaterial.Text].cv[trkSheet.Value - 1].SheetY;
                SheetViewerControl1.sheetZ = usedMaterials.Sheets[cboMaterial.Text].cv[trkSheet.Value - 1].SheetZ;
                SheetViewerControl1.Machine_Origin = usedMaterials.Sheets[cboMaterial.Text].orign;
                SheetViewerControl1.sheetXOff = usedMaterials.Sheets[cboMaterial.Text].OffsetX;
                SheetViewerControl1.sheetYOff = usedMaterials.Sheets[cboMaterial.Text].offsetY;

                // Reads, for example, "Sheet 2 of 5 Size: 96 x 48 Coverage 71.25", with size and
                // coverage rounded to two places.
                lblSheetInfo.Text = "Sheet " + (trkSheet.Value) + " of " + (trkSheet.Maximum) + " Size: " + (Math.Round(SheetViewerControl1.sheetX, 2)) + " x " + (Math.Round(SheetViewerControl1.sheetY, 2)) + " Coverage " + (Math.Round(usedMaterials.Sheets[cboMaterial.Text].cv[trkSheet.Value - 1].Covrage, 2));

                var sl = Parts.Where(n => n.Material_Type == cboMaterial.Text && n.SheetNumber == trkSheet.Value).ToList();

                MyProject.Forms.frmPartInfo.refreasPartList();
                SheetViewerControl1.InvalidateQueued();
            }
            else
            {
                MyProject.Forms.frmPartInfo.lstParts.Items.Clear();
            }
        }

        private void SaveToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Save();
        }

        private void OpenToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Open();
        }

        /// <summary>
        /// Writes the shapes of every fitted part on one sheet of the selected material to a DXF
        /// file. Sheetno is zero-based and is matched against SheetNumber as Sheetno + 1. Export
        /// runs only when ProgramLevel is above 0; otherwise a message is shown and no file is
        /// written.
        /// </summary>
        private void saveDXF(string Whatfile, int Sheetno)
        {
            clsDxfExporter dx = new clsDxfExporter();
            List<lstShape> sd;
            var sp = Parts.Where(n => n.Material_Type == cboMaterial.Text & n.DidFit == true & n.SheetNumber == Sheetno + 1).ToList();
            sd = sp.SelectMany(n => n.Shapes).ToList();
            if (modMisc.ProgramLevel > 0)
            {
                dx.ExportDxf(Whatfile, sd);
            }
            else
            {
                MessageBox.Show("Free version will not save DXF files");
            }
        }

        /// <summary>
        /// Writes Parts, usedMaterials and Waste as one binary object graph, replacing any existing
        /// file; LoadProjectData reads this format back. Exceptions are not caught here.
        /// </summary>
        public void SaveProjectData(string filePath)
        {
            var projectData = new clsProjectData
            {
                Parts = Parts,
                Materials = usedMaterials,
                Waste = Waste
            };
            using (FileStream writerFilestream = new FileStream(filePath, FileMode.Create))
            {
                BinaryFormatter serializer = new BinaryFormatter();
                serializer.Serialize(writerFilestream, projectData);
            }
        }

        /// <summary>
        /// Saves the same project data as XML. XmlSerializer usually reports failures as an
        /// exception whose inner exception holds the real cause, so both messages are shown.
        /// </summary>
        public void SaveProjectToXml(string filePath)
        {
            try
            {
                var serializer = new XmlSerializer(typeof(clsProjectData));
                var projectData = new clsProjectData
                {
                    Parts = Parts,
                    Materials = usedMaterials,
                    Waste = Waste
                };
                using (var fs = new FileStream(filePath, FileMode.Create))
                {
                    serializer.Serialize(fs, projectData);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message + "\r\n\r\n" + ex.InnerException?.Message);
                Console.WriteLine(ex.Message + "\r\n\r\n" + ex.InnerException?.Message);
            }
        }

        /// <summary>
        /// Reads a binary file written by SaveProjectData and replaces Parts, usedMaterials and
        /// Waste with its contents, then rebuilds the material list and the viewer. Type resolution
        /// goes through ProjectDataBinder, so a file naming a disallowed type throws
        /// SerializationException before any state is replaced.
        /// </summary>
        public void LoadProjectData(string filePath)
        {
            clsProjectData projectData;
            using (FileStream readerFilestream = new FileStream(filePath, FileMode.Open))
            {
                var deserializer = new BinaryFormatter();
                deserializer.Binder = new ProjectDataBinder();
                projectData = (clsProjectData)deserializer.Deserialize(readerFilestream);
            }
            Parts = projectData.Parts;
            usedMaterials = projectData.Materials;
            Waste = projectData.Waste;
            // Materials come from the parts themselves, one entry per distinct Material_Type; the
            // maximum sheet numbers are not used further here.
            var keySheetnumber = Parts.GroupBy(n => n.Material_Type).ToDictionary(n => n.Key, n => n.Max(o => o.SheetNumber));
            var key = "";
            cboMaterial.Items.Clear();
            foreach (var i in Enumerable.Range(0, keySheetnumber.Count))
            {
                key = keySheetnumber.Keys.ElementAtOrDefault(i);
                // Ends holding the last material listed.
                NestingMaterialKey = key;
                cboMaterial.Items.Add(key);
            }

            foreach (var m in Parts)
            {
                foreach (var o in m.Shapes)
                {
                    // Every Inside machining side becomes Outside on load; all other sides stay as
                    // saved.
                    if (o.Side == clsShape.MachineSide.Inside)
                    {
                        o.Side = clsShape.MachineSide.Outside;
                    }
                }
            }

            SheetViewerControl1.SetData(Parts, Waste, SawCut);
            SheetViewerControl1.CurrentMaterial = key;
            SheetViewerControl1.CurrentSheet = 1;
            SheetViewerControl1.FitToScreen(20);
            SheetViewerControl1.InvalidateQueued();
            // Moving from no selection to item 0 raises cboMaterial_SelectedIndexChanged, which
            // switches the viewer to the first listed material and sets the sheet ranges.
            cboMaterial.SelectedIndex = 0;
            MyProject.Forms.frmToolPath.LoadLayers();
        }

        // Limits project file contents to the application's own types and plain data types
        private sealed class ProjectDataBinder : SerializationBinder
        {
            /// <summary>
            /// Resolves each serialized type from its name and assembly. A type that cannot be
            /// found, or that fails IsAllowed, throws and ends the whole deserialization.
            /// </summary>
            public override Type BindToType(string assemblyName, string typeName)
            {
                var type = Type.GetType(typeName + ", " + assemblyName, false);
                if (type == null || !IsAllowed(type))
                    throw new SerializationException("Type not allowed in project file: " + typeName);
                return type;
            }

            /// <summary>
            /// Recursive check. Arrays and generic types pass only if their element type or every
            /// type argument passes, so List&lt;clsParts&gt; is accepted. Delegates are rejected
            /// before the assembly test, including those defined in this application.
            /// </summary>
            private static bool IsAllowed(Type t)
            {
                if (t.IsArray)
                    return IsAllowed(t.GetElementType());
                if (t.IsGenericType && !t.GetGenericArguments().All(IsAllowed))
                    return false;
                if (typeof(Delegate).IsAssignableFrom(t))
                    return false;
                if (t.Assembly == typeof(clsProjectData).Assembly || t.Assembly == typeof(lstShape).Assembly || t.IsPrimitive || t.IsEnum)
                    return true;
                if (t == typeof(string) || t == typeof(System.Drawing.Bitmap) || t == typeof(decimal) || t == typeof(Guid) || t == typeof(DateTime) || t == typeof(TimeSpan) || t == typeof(DateTimeOffset))
                    return true;
                // Accepts comparer types such as the one behind a dictionary built with
                // OrdinalIgnoreCase.
                if (typeof(StringComparer).IsAssignableFrom(t))
                    return true;
                // Reached only after the type arguments passed above, so Nullable<T> needs T
                // itself to be allowed.
                if (t.IsGenericType && t.GetGenericTypeDefinition() == typeof(Nullable<>))
                    return true;
                // Any other System.Collections.Generic type is accepted, as are System.Drawing
                // value types such as Color or PointF.
                return t.Namespace == "System.Collections.Generic" || (t.Namespace == "System.Drawing" && t.IsValueType);
            }
        }

        // Load a DXF or CSV Fiel
        public void LoadCSVDXF(string WhatFile)
        {
            var importer = new clsDxfImporter();


            List<lstShape> Shapes = new List<lstShape>();
            var Part = new clsParts();
            // Imports the file into the project; the viewer is then reset to sheet 1 and shown
            // with the current Parts, Waste and SawCut.
            DXFloadCSVAsync(WhatFile);
            var layers = new List<clsLayers>();
            // Assign a color to each of the layers
            var layerColors = new Dictionary<string, Color>(StringComparer.OrdinalIgnoreCase);
            foreach (var lay in layers)
                layerColors[lay.Name] = Color.Red;

            SheetViewerControl1.CurrentSheet = 1;
            SheetViewerControl1.SetData(Parts, Waste, SawCut);
            SheetViewerControl1.FitToScreen(20);
            // Refreshes the label, part list and viewer sheet from the slider's current value.
            setSheetInfo();
        }
    }
}
