/*
 * Handles the main form's commands: importing a DXF part and sizing it from its perimeter, merging
 * shapes between parts, deleting and copying parts, choosing drawing modes, and rebuilding waste
 * rectangles for nested sheets. Most methods read and change shared form state: the Parts list,
 * the usedMaterials sheets for each material, the Waste list and the sheet viewer control. An
 * import works on the last part appended by LaodPartDXF. It flags perimeter shapes from the layer
 * list in importDXFLayers.xml, with OpenDXFpart also falling back to FindPerimeters, then sets
 * size and material and makes sure the material has a sheet before the viewer shows sheet 1.
 * SetWaste only appends to Waste, so CSDeletPart_Click clears Waste and rebuilds it for every
 * sheet of every used material. Most drawing and editing tools refuse to start when isLite or
 * JustDoors is set.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace PartNester4
{
    public partial class frmMain : System.Windows.Forms.Form
    {
        /// <summary>
        /// Imports a DXF file as a new part and sizes it from its perimeter. LaodPartDXF must
        /// append the part first, since everything after works on the last entry of Parts.
        /// Perimeter shapes are found by matching each shape's layer name, ignoring case, against
        /// the entries of importDXFLayers.xml that are flagged isPerm. When nothing matches,
        /// FindPerimeters is asked and its first result is used.
        /// </summary>
        private void OpenDXFpart(string WhatFile)
        {
            LaodPartDXF(WhatFile);
            int Metric = modMisc.mySettings.Nesting.Grain_Direction;
            // PartIndex is the part LaodPartDXF just appended; with an empty Parts list this is -1
            // and the indexing below throws.
            int PartIndex = checked(Parts.Count - 1);
            string FParthName = System.IO.Path.GetFileName(WhatFile);
            string FName = WhatFile;
            string mEntity = System.IO.Path.GetFileName(WhatFile);
            double mWidth = 30d;
            double mLength = 12d;
            double mDepth = 0.75d;
            string mMaterial = modMisc.mySettings.Nesting.MaterialName;
            int Is_rotated = 0;
            int mgrou = 1;
            int shapeIndex = 0;
            double tempWidth = 0d;
            double tempLength = 0d;
            bool PerimeterByLayer = false;
            // The layer list is optional; without the file a default clsLayerImport is used
            // instead of a deserialized one.
            string layerfile = modMyini.SettingsFolder + @"\importDXFLayers.xml";
            clsLayerImport layerstoImport = new clsLayerImport();
            var serializer = new System.Xml.Serialization.XmlSerializer(typeof(clsLayerImport));
            bool FileExists = System.IO.File.Exists(layerfile);
            if (FileExists)
            {
                using (var stream = new System.IO.FileStream(layerfile, System.IO.FileMode.Open))
                {
                    layerstoImport = (clsLayerImport)serializer.Deserialize(stream);
                }
            }
            else
            {
                layerstoImport = new clsLayerImport();
            }
            // The break leaves only the layer loop and the shape loop goes on, so every shape on a
            // perimeter layer is flagged IsPerimeter and the last one sets the size. Example:
            // perimeter-layer shapes of 30 by 12 and then 20 by 10 leave tempWidth 20 and
            // tempLength 10.
            var lastShape = checked(Parts[PartIndex].Shapes.Count - 1);
            for (shapeIndex = 0; shapeIndex <= lastShape; shapeIndex = checked(shapeIndex + 1))
            {
                var lastLayer = checked(layerstoImport.lstlayers.Count - 1);
                for (int loopIndex = 0; loopIndex <= lastLayer; loopIndex = checked(loopIndex + 1))
                {
                    bool layerMatches = string.Equals(layerstoImport.lstlayers[loopIndex].LayerName, Parts[PartIndex].Shapes[shapeIndex].LayerName, System.StringComparison.OrdinalIgnoreCase);
                    if (layerMatches)
                    {
                        bool isPerimeterLayer = layerstoImport.lstlayers[loopIndex].isPerm;
                        if (isPerimeterLayer)
                        {
                            Parts[PartIndex].Shapes[shapeIndex].IsPerimeter = true;
                            tempWidth = Parts[PartIndex].Shapes[shapeIndex].BoundingBoxWidth;
                            tempLength = Parts[PartIndex].Shapes[shapeIndex].BoundingBoxHeight;
                            PerimeterByLayer = true;
                            break;
                        }
                    }
                }
            }
            // Geometry is searched only when no layer matched. If FindPerimeters returns null or
            // an empty list, tempWidth and tempLength stay 0 and the part is stored with zero
            // size.
            if (!PerimeterByLayer)
            {
                var perimLoop = modExplodeGroupedParts.FindPerimeters(Parts[PartIndex], 5);
                if (perimLoop is object && perimLoop.Count > 0)
                {
                    tempWidth = perimLoop[0].BoundingBoxWidth;
                    tempLength = perimLoop[0].BoundingBoxHeight;
                    perimLoop[0].IsPerimeter = true;
                    PerimeterByLayer = true; // Assume it was found
                }
            }
            // A non-empty material combo text overrides the MaterialName setting.
            if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(cboMaterial.Text, "", false) != 0)
            {
                mMaterial = cboMaterial.Text;
            }

            Parts[PartIndex].File_Name = FName;
            Parts[PartIndex].Part_Name = FParthName;
            // Grain_Direction decides how the axes map. At 0, Length takes the bounding height and
            // Width the bounding width; any other value swaps them. Example: a perimeter 30 wide
            // and 12 high gives Length 12 and Width 30 at 0, and Length 30 and Width 12 otherwise.
            if (Metric == 0)
            {
                Parts[PartIndex].Length = tempLength;
                Parts[PartIndex].Width = tempWidth;
            }
            else
            {
                Parts[PartIndex].Length = tempWidth;
                Parts[PartIndex].Width = tempLength;
            }

            // Depth is fixed at 0.75. The part goes on the sheet shown by the trackbar at (0, 0),
            // with quantity 1 and nest group 0.
            Parts[PartIndex].Depth = mDepth;
            Parts[PartIndex].Material_Type = mMaterial;
            Parts[PartIndex].Nest_Group = 0;
            Parts[PartIndex].Quantity = 1;
            Parts[PartIndex].SheetNumber = trkSheet.Value;
            Parts[PartIndex].Start_X = 0d;
            Parts[PartIndex].Start_Y = 0d;
            shapeIndex = checked(shapeIndex + 1);
            // A material enters the combo once, however many parts use it.
            if (!cboMaterial.Items.Contains(mMaterial))
            {
                cboMaterial.Items.Add(mMaterial);
            }

            // usedMaterials holds the sheets of each material in use. A material already present
            // keeps its sheets, and a new one gets exactly one sheet.
            if (usedMaterials.Sheets.ContainsKey(mMaterial))
            {

            }
            else
            {
                usedMaterials.Sheets.Add(mMaterial, new MaterialOfType());

                // The first sheet of the catalog entry in Materials is reused, so that entry is
                // expected to hold at least one sheet.
                if (Materials.Sheets.ContainsKey(mMaterial))
                {
                    // Add the first sheet if it's available in list of materials
                    usedMaterials.Sheets[mMaterial].cv.Add(Materials.Sheets[mMaterial].cv[0]);
                }

                // if not create a new sheet using default data.
                else
                {
                    // add the material to the usedMaterails with default sheet info.
                    var ts = new clsSheet();
                    // A material missing from the catalog gets a default sheet of 96 by 48 and
                    // 0.75 thick.
                    ts.SheetY = 48d;
                    ts.SheetX = 96d;
                    ts.SheetZ = 0.75d;
                    usedMaterials.Sheets[mMaterial].cv.Add(ts);
                }
            }

            // Selected once the material has its sheet, which the combo's handler reads.
            cboMaterial.SelectedIndex = 0;
            // The viewer switches to sheet 1 of the imported material and redraws; then the tool
            // path form reloads its layers and setSheetInfo runs last.
            SheetViewerControl1.CurrentSheet = 1;
            SheetViewerControl1.CurrentMaterial = mMaterial;
            SheetViewerControl1.InvalidateQueued();
            PartNester4.My.MyProject.Forms.frmToolPath.LoadLayers();
            setSheetInfo();
        }
        /// <summary>
        /// Runs the same import as OpenDXFpart, with three differences in the shown code. Layer
        /// names are compared upper-cased. No FindPerimeters fallback is tried, so a file with no
        /// shape on a perimeter layer gives a part of 0 by 0. The combo is set to index 0 before a
        /// new material's sheet is registered.
        /// </summary>
        private void OpenDXFpart2(string WhatFile)
        {
            LaodPartDXF(WhatFile);
            int Metric = modMisc.mySettings.Nesting.Grain_Direction;
            int PartIndex = checked(Parts.Count - 1);
            string FParthName = System.IO.Path.GetFileName(WhatFile);
            string FName = WhatFile;
            string mEntity = System.IO.Path.GetFileName(WhatFile);
            double mWidth = 30d;
            double mLength = 12d;
            double mDepth = 0.75d;
            string mMaterial = modMisc.mySettings.Nesting.MaterialName;
            int Is_rotated = 0;
            int mgrou = 1;
            int shapeIndex = 0;
            double tempWidth = 0d;
            double tempLength = 0d;
            string layerfile = modMyini.SettingsFolder + @"\importDXFLayers.xml";
            clsLayerImport layerstoImport = new clsLayerImport();
            var serializer = new System.Xml.Serialization.XmlSerializer(typeof(clsLayerImport));
            bool FileExists = System.IO.File.Exists(layerfile);
            if (FileExists)
            {
                using (var stream = new System.IO.FileStream(layerfile, System.IO.FileMode.Open))
                {
                    layerstoImport = (clsLayerImport)serializer.Deserialize(stream);
                }
            }
            else
            {
                layerstoImport = new clsLayerImport();
            }
            {
                // As in OpenDXFpart, break exits only the layer loop, so all perimeter-layer
                // shapes are flagged and the last one sets the size.
                var lastShape = checked(Parts[PartIndex].Shapes.Count - 1);
                for (shapeIndex = 0; shapeIndex <= lastShape; shapeIndex = checked(shapeIndex + 1))
                {
                    var lastLayer = checked(layerstoImport.lstlayers.Count - 1);
                    for (int loopIndex = 0; loopIndex <= lastLayer; loopIndex = checked(loopIndex + 1))
                    {
                        bool layerMatches = string.Equals(layerstoImport.lstlayers[loopIndex].LayerName.ToUpper(), Parts[PartIndex].Shapes[shapeIndex].LayerName.ToUpper());
                        if (layerMatches)
                        {
                            bool isPerimeterLayer = layerstoImport.lstlayers[loopIndex].isPerm;
                            if (isPerimeterLayer)
                            {
                                Parts[PartIndex].Shapes[shapeIndex].IsPerimeter = true;
                                tempWidth = Parts[PartIndex].Shapes[shapeIndex].BoundingBoxWidth;
                                tempLength = Parts[PartIndex].Shapes[shapeIndex].BoundingBoxHeight;
                                break;
                            }
                        }
                    }
                }
            }
            if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(cboMaterial.Text, "", false) != 0)
            {
                mMaterial = cboMaterial.Text;
            }

            Parts[PartIndex].File_Name = FName;
            Parts[PartIndex].Part_Name = FParthName;
            if (Metric == 0)
            {
                Parts[PartIndex].Length = tempLength;
                Parts[PartIndex].Width = tempWidth;
            }
            else
            {
                Parts[PartIndex].Length = tempWidth;
                Parts[PartIndex].Width = tempLength;
            }

            Parts[PartIndex].Depth = mDepth;
            Parts[PartIndex].Material_Type = mMaterial;
            Parts[PartIndex].Nest_Group = 0;
            Parts[PartIndex].Quantity = 1;
            Parts[PartIndex].SheetNumber = trkSheet.Value;
            Parts[PartIndex].Start_X = 0d;
            Parts[PartIndex].Start_Y = 0d;
            shapeIndex = checked(shapeIndex + 1);
            if (!cboMaterial.Items.Contains(mMaterial))
            {
                cboMaterial.Items.Add(mMaterial);
            }

            cboMaterial.SelectedIndex = 0;
            if (usedMaterials.Sheets.ContainsKey(mMaterial))
            {
            }
            else
            {
                usedMaterials.Sheets.Add(mMaterial, new MaterialOfType());

                if (Materials.Sheets.ContainsKey(mMaterial))
                {
                    // Add the first sheet if it's available in list of materials
                    usedMaterials.Sheets[mMaterial].cv.Add(Materials.Sheets[mMaterial].cv[0]);
                }

                // if not create a new sheet using default data.
                else
                {
                    // add the material to the usedMaterails with default sheet info.
                    var ts = new clsSheet();
                    ts.SheetY = 48d;
                    ts.SheetX = 96d;
                    ts.SheetZ = 0.75d;
                    usedMaterials.Sheets[mMaterial].cv.Add(ts);
                }
            }

            SheetViewerControl1.CurrentSheet = 1;
            SheetViewerControl1.CurrentMaterial = mMaterial;
            SheetViewerControl1.InvalidateQueued();
            PartNester4.My.MyProject.Forms.frmToolPath.LoadLayers();
            setSheetInfo();
        }
        /// <summary>
        /// Shifts a part's shapes between their stored position and the origin, turning them 90
        /// degrees when rotation is flagged. With a positive AddSubtract the shift is AddSubtract
        /// times (Start_X, Start_Y). With a negative one it is AddSubtract times the lower left
        /// corner of the perimeter's bounding box, so -1 brings that corner to (0, 0). Example:
        /// Start (10, 20) with AddSubtract 1 moves by (10, 20), and a corner at (5, 3) with -1
        /// moves by (-5, -3). AddSubtract 0 moves nothing.
        /// </summary>
        private void AdjustXYZStart(int PartIndex, int AddSubtract)
        {
            int shapeIdx;
            double adjX = AddSubtract * Parts[PartIndex].Start_X;
            double adjY = AddSubtract * Parts[PartIndex].Start_Y;
            int perimIdx;
            double oldDist;
            double pX = 0d;
            double pY = 0d;
            {
                // Each perimeter shape gets its bounding box recomputed and the corner of the last
                // one is kept. A part with no perimeter leaves pX and pY at 0, so a negative call
                // does not move it.
                var lastShape = checked(Parts[PartIndex].Shapes.Count - 1);
                for (shapeIdx = 0; shapeIdx <= lastShape; shapeIdx = checked(shapeIdx + 1))
                {
                    if (Parts[PartIndex].Shapes[shapeIdx].IsPerimeter)
                    {
                        perimIdx = shapeIdx;
                        Parts[PartIndex].Shapes[shapeIdx].setBounding_box();
                        pX = Parts[PartIndex].Shapes[shapeIdx].BoundingMinX;
                        pY = Parts[PartIndex].Shapes[shapeIdx].BoundingMinY;
                        oldDist = Microsoft.VisualBasic.CompilerServices.Conversions.ToDouble(trig.GetPointDistance(0, pX, 0, pY));
                    }
                }
            }
            if (AddSubtract < 0)
            {
                adjX = AddSubtract * pX;
                adjY = AddSubtract * pY;
            }
            // Rotation runs before the final shift and uses the corner taken before turning. With
            // Is_rotated 1 and wasrotated 0, the shapes turn 90 degrees about (0, 0), shift right
            // by Length, and 90 is recorded. A later call with wasrotated 90 turns them back and
            // clears both flags, so the call after that does not rotate.
            if (Parts[PartIndex].Is_rotated == 1)
            {
                if (Parts[PartIndex].wasrotated == 0d)
                {
                    Parts[PartIndex].Shapes = RotateGeometry.RotatePart(Parts[PartIndex].Shapes, 90d, 0d, 0d);
                    Parts[PartIndex].Shapes = trig.movePart(Parts[PartIndex].Shapes, Parts[PartIndex].Length, 0d);
                    Parts[PartIndex].wasrotated = 90d;
                }
                else
                {
                    // Turned back by -90 about the lower left corner, the part hangs below it by its
                    // turned X size, Length, and is moved up by that.
                    Parts[PartIndex].Shapes = RotateGeometry.RotatePart(Parts[PartIndex].Shapes, -90d, pX, pY);
                    Parts[PartIndex].Shapes = trig.movePart(Parts[PartIndex].Shapes, 0d, Parts[PartIndex].Length);
                    Parts[PartIndex].wasrotated = 0d;
                    Parts[PartIndex].Is_rotated = 0;
                }
            }
            // The translation is applied last, after any turn, in either direction.
            Parts[PartIndex].Shapes = trig.movePart(Parts[PartIndex].Shapes, adjX, adjY);
        }
        /// <summary>
        /// Opens the main settings dialog modally; SettingsToolStripMenuItem1_Click opens the same
        /// dialog.
        /// </summary>
        private void tsbtnSettings_Click(object sender, System.EventArgs e)
        {
            PartNester4.My.MyProject.Forms.frmMainSettings.ShowDialog();
        }

        private void tsbtnMaterial_Click(object sender, System.EventArgs e)
        {
            PartNester4.My.MyProject.Forms.frmMaterial.ShowDialog();
        }

        private void frmMain_Shown(object sender, System.EventArgs e)
        {
        }

        /// <summary>
        /// Looks for .pal files in the user's download folder and, if the user agrees, restores
        /// each one into the settings folder through clsRestore. A file is deleted only when
        /// Restore returns true, so a file that fails stays in place and a later call finds it
        /// again. Answering No leaves every file untouched, and an empty folder produces no prompt.
        /// </summary>
        private void UpdateCheck()
        {
            var restorer = new clsRestore();

            string DownloadFolderKnownFolderID = PartNester4.modMisc.GetDownloadFolderPath();
            string[] PalsInFolder = System.IO.Directory.GetFiles(DownloadFolderKnownFolderID, "*.pal");
            if (PalsInFolder.Length > 0)
            {
                var dialogResult = System.Windows.Forms.MessageBox.Show("Update file have been found.  Would you like update using this files?\r\nIf you were not expecting any update click NO", "Confirmation", System.Windows.Forms.MessageBoxButtons.YesNo);
                if (dialogResult == System.Windows.Forms.DialogResult.Yes)
                {
                    System.Console.WriteLine("User clicked Yes.");
                    string RestoreToFolder = modMyini.SettingsFolder;
                    var lastPal = checked(PalsInFolder.Length - 1);
                    for (int i = 0; i <= lastPal; i = checked(i + 1))
                    {
                        string FName = PalsInFolder[i];
                        // Each file is restored and deleted on its own, so one failure does not
                        // stop the rest.
                        if (restorer.Restore(FName, RestoreToFolder))
                            System.IO.File.Delete(PalsInFolder[i]);
                    }
                }
                else
                {
                    System.Console.WriteLine("User clicked No.");
                }
            }
        }

        /// <summary>
        /// Deletes the right-clicked part, found by reference in Parts, then rebuilds all waste.
        /// The undo snapshot is taken only when a matching part exists. Waste is cleared and
        /// SetWaste runs for each sheet of each used material, with sheets numbered from 1, because
        /// SetWaste only appends. The waste rebuild runs even when no part was removed.
        /// </summary>
        private void CSDeletPart_Click(object sender, System.EventArgs e)
        {
            var partToDelete = Parts.FirstOrDefault(db => ReferenceEquals(db, ClickPart));
            if (partToDelete != null)
            {
                SaveUndoSnapshot(); // 🔒 snapshot before destructive change
                Parts.Remove(partToDelete);
            }

            Waste.Clear();
            var lastMaterial = checked(usedMaterials.Sheets.Count - 1);
            for (int mindex = 0; mindex <= lastMaterial; mindex = checked(mindex + 1))
            {
                // NestingMaterialKey is a form field; the loop sets it to each key in the
                // dictionary's order and leaves it holding the last one.
                NestingMaterialKey = usedMaterials.Sheets.Keys.ElementAtOrDefault(mindex);
                var lastSheet = checked(usedMaterials.Sheets[NestingMaterialKey].cv.Count - 1);
                for (int sindex = 0; sindex <= lastSheet; sindex = checked(sindex + 1))
                {
                    double SheetX = usedMaterials.Sheets[NestingMaterialKey].cv[sindex].SheetX;
                    double SheetY = usedMaterials.Sheets[NestingMaterialKey].cv[sindex].SheetY;
                    double SheetZ = usedMaterials.Sheets[NestingMaterialKey].cv[sindex].SheetZ;
                    SetWaste(checked(sindex + 1), NestingMaterialKey, SheetX, SheetY, SheetZ);
                }
            }

            // The part list and tool path layers refresh only after the waste is rebuilt.
            PartNester4.My.MyProject.Forms.frmPartInfo.refreasPartList();
            PartNester4.My.MyProject.Forms.frmToolPath.LoadLayers();
        }
        /// <summary>
        /// Moves selected shapes into the part that owns the destination perimeter, and deletes
        /// source parts whose only shape was a perimeter merged in. Only ownership changes and no
        /// coordinates are touched, so shapes stay where they are on the sheet. All checks run
        /// before any change, so a call refused by a message leaves every part as it was.
        /// </summary>
        private void PartShapesMove()
        {
            var selected = SheetViewerControl1._selectedShapes;
            if (selected is null || selected.Count == 0)
                return;

            // 1) Find the destination perimeter (the one currently selected with IsPerimeter = True)
            lstShape destinationPerimeter = null;
            // Searching from the end makes the perimeter latest in the selection list the
            // destination when several perimeters are selected.
            for (int i = checked(selected.Count - 1); i >= 0; i = checked(i - 1))
            {
                var sh = selected[i];
                if (sh != null && sh.IsPerimeter)
                {
                    destinationPerimeter = sh;
                    break;
                }
            }
            if (destinationPerimeter is null)
            {
                System.Windows.Forms.MessageBox.Show("No perimeter shape (IsPerimeter=True) was selected. Please include a perimeter shape.");
                return;
            }

            var destinationOwner = modMisc.FindOwningPartByShape(Parts, destinationPerimeter);
            if (destinationOwner is null)
            {
                System.Windows.Forms.MessageBox.Show("Could not determine the owning part for the destination perimeter shape.");
                return;
            }

            // 2) Validate: only ONE perimeter may be moved, and only if its owning part has exactly one shape (the perimeter)
            {
                // Every other selected perimeter must be the only shape of its part. That
                // guarantees moving it empties the part, which step 5 relies on.
                var foreign = selected;
                foreach (var sh in foreign)
                {
                    if (sh is null) continue;
                    if (!sh.IsPerimeter) continue;
                    if (ReferenceEquals(sh, destinationPerimeter)) continue;

                    var owner = modMisc.FindOwningPartByShape(Parts, sh);
                    if (owner is null) continue;

                    // If the owner of another selected perimeter does not consist of that perimeter alone, abort
                    if (owner.Shapes == null || owner.Shapes.Count != 1)
                    {
                        System.Windows.Forms.MessageBox.Show("More than one perimeter was selected, but at least one perimeter belongs to a part that still has other shapes. Operation cancelled.");
                        return;
                    }
                }
            }

            var emptiedParts = new System.Collections.Generic.List<clsParts>();
            // 3) Move all selected shapes that are not already IN the destination blank
            foreach (var shape in selected)
            {
                if (shape is null) continue;

                // Skip shapes already in destination blank
                if (ReferenceEquals(shape, destinationPerimeter)) continue;
                // Shapes with no owning part, and shapes already in the destination part, are left
                // where they are.
                var owner = modMisc.FindOwningPartByShape(Parts, shape);
                if (owner is null) continue;
                if (ReferenceEquals(owner, destinationOwner)) continue; // already in destination

                // 4) Transfer ownership: remove from old parts lstShape, add to destination part's lstShape
                bool removed = false;
                // List.Remove matches by equality; when it finds nothing, a reference search is
                // tried. A shape that cannot be removed is not added, so it never sits in two
                // parts.
                if (owner.Shapes != null)
                {
                    removed = owner.Shapes.Remove(shape);
                    if (!removed)
                    {
                        int removeIdx = owner.Shapes.FindIndex(s => ReferenceEquals(s, shape));
                        if (removeIdx >= 0)
                        {
                            owner.Shapes.RemoveAt(removeIdx);
                            removed = true;
                        }
                    }
                }

                if (!removed)
                    continue;
                destinationOwner.Shapes.Add(shape);

                // If a perimeter is moving into the destination part, demote it to a normal shape
                if (shape.IsPerimeter && !ReferenceEquals(shape, destinationPerimeter))
                {
                    shape.IsPerimeter = false;
                    emptiedParts.Add(owner); // remember the now-empty source part(s)
                }
            }
            // 5) Remove empty parts from the main list (and UI)
            foreach (var emptyPart in emptiedParts)
            {
                // The list box entry is removed by name only when the part info form already
                // exists, which is checked through its backing field. Items.Remove drops the first
                // entry with that name.
                Parts.Remove(emptyPart);
                if (PartNester4.My.MyProject.Forms.m_frmPartInfo is object && PartNester4.My.MyProject.Forms.frmPartInfo.lstParts is object)
                    PartNester4.My.MyProject.Forms.frmPartInfo.lstParts.Items.Remove(emptyPart.Part_Name);
            }
        }
        /// <summary>
        /// Answers from the keysHeld collection, not the live keyboard state.
        /// </summary>
        private bool IsKeyDown(System.Windows.Forms.Keys key)
        {
            bool keyPressed = keysHeld.Contains(key);
            return keyPressed;
        }

        /// <summary>
        /// Enters rectangle drawing mode unless isLite or JustDoors is set. The circle, polyline,
        /// line, move and copy commands use the same check.
        /// </summary>
        private void tsbRectangle_Click(object sender, System.EventArgs e)
        {
            {
                var withBlock = modMisc.isLite | modMisc.JustDoors;
                if (withBlock)
                {
                    System.Windows.Forms.MessageBox.Show("This feature is only available in the Pro version");
                }
                else
                {
                    SheetViewerControl1.CurrentDrawMode = SheetViewerControl.DrawMode.Rectangle;
                }
            }
        }

        private void ToolStripButton1_Click(object sender, System.EventArgs e)
        {
            {
                var withBlock = modMisc.isLite | modMisc.JustDoors;
                if (withBlock)
                {
                    System.Windows.Forms.MessageBox.Show("This feature is only available in the Pro version");
                }
                else
                {
                    SheetViewerControl1.CurrentDrawMode = SheetViewerControl.DrawMode.Circle;
                }
            }
        }

        private void tsbPolyLine_Click(object sender, System.EventArgs e)
        {
            {
                var withBlock = modMisc.isLite | modMisc.JustDoors;
                if (withBlock)
                {
                    System.Windows.Forms.MessageBox.Show("This feature is only available in the Pro version");
                }
                else
                {
                    SheetViewerControl1.CurrentDrawMode = SheetViewerControl.DrawMode.Polyline;
                }
            }
        }

        private void tsbLine_Click(object sender, System.EventArgs e)
        {
            {
                var withBlock = modMisc.isLite | modMisc.JustDoors;
                if (withBlock)
                {
                    System.Windows.Forms.MessageBox.Show("This feature is only available in the Pro version");
                }
                else
                {
                    SheetViewerControl1.CurrentDrawMode = SheetViewerControl.DrawMode.Line;
                }
            }
        }

        /// <summary>
        /// The arc tool is checked against isLite alone, so it stays available when only JustDoors
        /// is set.
        /// </summary>
        private async System.Threading.Tasks.Task tsbArc_Click(object sender, System.EventArgs e)
        {
            {
                var withBlock = modMisc.isLite;
                if (withBlock)
                {
                    System.Windows.Forms.MessageBox.Show("This feature is only available in the Pro version");
                }
                else
                {
                    SheetViewerControl1.CurrentDrawMode = SheetViewerControl.DrawMode.Arc;
                }
            }
        }

        private void conMenuSheet_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Keeps the sheet context menu from opening while any draw mode whose value is above 0
            // is active.
            if ((int)SheetViewerControl1.CurrentDrawMode > 0)
            {
                e.Cancel = true;
            }
        }


        /// <summary>
        /// Dump the currently loaded modules for debugging purpose
        /// </summary>
        /// <remarks></remarks>
        private void DumpLoadedModules(string tag)
        {
            // Writes the sorted file paths of every module loaded in this process to
            // PartNester_modules_<tag>.txt in the Personal folder, replacing an earlier dump with
            // the same tag. Any failure is shown as the exception text.
            try
            {
                var me = System.Diagnostics.Process.GetCurrentProcess();
                string path = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "PartNester_modules_" + tag + ".txt");
                string[] lines = System.Linq.Enumerable.ToArray(System.Linq.Enumerable.OrderBy(System.Linq.Enumerable.Select(System.Linq.Enumerable.Cast<System.Diagnostics.ProcessModule>(me.Modules), m => m.FileName), s => s));
                System.IO.File.WriteAllLines(path, lines);
                System.Windows.Forms.MessageBox.Show("Module list written: " + path);
            }
            catch (System.Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.ToString());
            }
        }
        private void Optimization2DX1_OnProgress()
        {
            System.Console.WriteLine("Nesting");
            // NestProgress counts progress events, and the running count is shown in the splash
            // text.
            NestProgress = checked(NestProgress + 1);
            modMisc.UpdateSplashText("Started Nesting " + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(NestProgress), "");
        }

        private void tsbMove_Click(object sender, System.EventArgs e)
        {
            {
                var withBlock = modMisc.isLite | modMisc.JustDoors;
                if (withBlock)
                {
                    System.Windows.Forms.MessageBox.Show("This feature is only available in the Pro version");
                }
                else
                {
                    // Move mode starts only when segments or shapes are already selected, since
                    // the move works on the current selection.
                    bool partSelected = SheetViewerControl1._selectedSegments.Count > 0 | SheetViewerControl1._selectedShapes.Count > 0;
                    if (partSelected)
                    {
                        SheetViewerControl1.CurrentDrawMode = SheetViewerControl.DrawMode.Move;
                        SheetViewerControl1.InvalidateQueued();
                    }
                    else
                    {
                        System.Windows.Forms.MessageBox.Show("First slelect the items to move");
                    }
                }
            }
        }

        #region "SetWaste"
        /// <summary>
        /// function locates waste shapes on a nested sheet.
        /// </summary>
        /// <param name="SheetNo"></param>
        public void SetWaste(int SheetNo, string MaterialKey, double SheetX, double SheetY, double SheetZ)
        {
            // Collects the parts on one sheet of one material, gets the free rectangles around
            // them from WasteFinder, and appends the large enough ones to Waste as closed
            // rectangle parts. It never clears Waste, so callers clear it before a rebuild.
            double scrapArea = modMisc.mySettings.Nesting.Scrap_SqIn;
            // Material is matched by exact, case-sensitive comparison, and SheetNo is the 1-based
            // sheet number stored on each part.
            var parts = Parts.Where(db => db.SheetNumber == SheetNo && string.Equals(db.Material_Type, MaterialKey)).ToList();
            double[] start = new double[2];
            double[] waste = new double[2];
            int origin = usedMaterials.Sheets[MaterialKey].orign;
            double offsetX = 0d;
            double offsetY = 0d;
            double nestingOffsetX = usedMaterials.Sheets[MaterialKey].OffsetX;
            double nestingOffsetY = usedMaterials.Sheets[MaterialKey].offsetY;
            double sheetSpacingfactor = 1d; // changed for Metric
            // With the ToolPath Metric setting equal to "True", the size threshold below scales by
            // 25.4, from 0.6 to 15.24.
            if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(modMisc.mySettings.ToolPath.Metric, "True", false) == 0)
            {
                sheetSpacingfactor = 25.4d;
            }

            // origin chooses which sheet corner sits at the nesting offset. Example: a 96 by 48
            // sheet with zero offsets spans (0,0) to (96,48) for 1, (-96,0) to (0,48) for 2,
            // (-96,-48) to (0,0) for 3, and (0,-48) to (96,0) for 4. Any other value leaves both
            // offsets at 0.
            switch (origin)
            {
                case 1: // Top left = 1
                    {
                        offsetX = nestingOffsetX;
                        offsetY = nestingOffsetY;
                        break;
                    }

                case 2: // 'Top Right = 2,
                    {
                        offsetX = -SheetX + nestingOffsetX;
                        offsetY = nestingOffsetY;
                        break;
                    }

                case 3: // 'Bot Right = 3
                    {
                        offsetX = -SheetX + nestingOffsetX;
                        offsetY = -SheetY + nestingOffsetY;
                        break;
                    }

                case 4:
                    {
                        offsetX = nestingOffsetX;
                        offsetY = -SheetY + nestingOffsetY;
                        break;
                    }
            }
            // Part spacing is passed both before and after the edge spacing. Each entry returned
            // is a part whose Start, Width and Length give one free rectangle.
            var tempWaste = WasteFinder.FindWasteRectangles(parts, offsetX, offsetY, SheetX, SheetY, modMisc.mySettings.Nesting.Part_Spacing, modMisc.mySettings.Nesting.Edge_Spacing, modMisc.mySettings.Nesting.Part_Spacing, 0d, 0.001d, 0.001d, "waste", 9999);
            int ind;
            List<clsXYZ> tempXYZ = new List<clsXYZ>();
            lstShape temlstshape = new lstShape();
            int lastWaste = checked(tempWaste.Count - 1);
            for (ind = 0; ind <= lastWaste; ind = checked(ind + 1))
            {
                // start and waste hold opposite corners. Example: Start (10, 5), Width 20 and
                // Length 8 give (10, 5) and (30, 13).
                start[0] = tempWaste[ind].Start_X;
                start[1] = tempWaste[ind].Start_Y;
                waste[0] = tempWaste[ind].Start_X + tempWaste[ind].Width;
                waste[1] = tempWaste[ind].Start_Y + tempWaste[ind].Length;

                // don't waste your time on useless sizes
                if (tempWaste[ind].Width > 0.6d * sheetSpacingfactor & tempWaste[ind].Length > 0.6d * sheetSpacingfactor)
                {
                    // A rectangle that passes both size tests becomes a closed shape at sheet
                    // depth SheetZ, tagged with sheet, material and the name Waste. Smaller ones
                    // are dropped and never stored.
                    tempXYZ = new List<clsXYZ>();
                    tempXYZ = Rectangle(start[0], start[1], waste[0], waste[1], SheetZ, "Waste");
                    temlstshape = new lstShape();
                    temlstshape.Shape = tempXYZ;
                    temlstshape.setBounding_box();
                    temlstshape.LayerName = "Waste";
                    temlstshape.isclosed = true;
                    temlstshape.Side = 1;
                    tempWaste[ind].Shapes.Add(temlstshape);
                    tempWaste[ind].SheetNumber = SheetNo;
                    tempWaste[ind].Material_Type = MaterialKey;
                    tempWaste[ind].Part_Name = "Waste";
                    // Useable means a bounding area strictly above Scrap_SqIn. Example: with 36, a
                    // 10 by 5 piece (50) is useable, while a 6 by 5 piece (30) and a 6 by 6 piece
                    // (exactly 36) are not.
                    if (temlstshape.BoundingArea > scrapArea)
                    {
                        tempWaste[ind].WasteUseable = true;
                    }
                    else
                    {
                        tempWaste[ind].WasteUseable = false;
                    }
                    Waste.Add(tempWaste[ind]);
                }
            }
            // The TrimSheet setting is read from XML on each call. When it is "True", an outline
            // inset by half the edge spacing is added and marked useable. Example: Edge_Spacing
            // 0.5 on a 96 by 48 sheet at origin 1 with no offsets gives (0.25, 0.25) to (95.75,
            // 47.75).
            if (Microsoft.VisualBasic.CompilerServices.Operators.CompareString(modMyini.XMLReadSetting("Nesting", "TrimSheet", "False", ""), "True", false) == 0)
            {
                var trimPart = new clsParts();
                double trimOffset = modMisc.mySettings.Nesting.Edge_Spacing / 2d;
                tempXYZ = new List<clsXYZ>();
                tempXYZ = Rectangle(offsetX + trimOffset, offsetY + trimOffset, offsetX + SheetX - trimOffset, offsetY + SheetY - trimOffset, SheetZ, "Trim");
                temlstshape = new lstShape();
                temlstshape.Shape = tempXYZ;
                temlstshape.setBounding_box();
                temlstshape.LayerName = "TrimSheet";
                temlstshape.isclosed = true;
                temlstshape.Side = 1;
                trimPart.Shapes.Add(temlstshape);
                trimPart.SheetNumber = SheetNo;
                trimPart.Material_Type = MaterialKey;
                trimPart.Part_Name = "SheetTrim";
                trimPart.WasteUseable = true;
                Waste.Add(trimPart);
            }
        }
        #endregion

        private void SheetViewerControl1_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            ViewerMouseXY = e.Location;
        }

        private void tsbDistance_Click(object sender, System.EventArgs e)
        {
            // Measure mode is not checked against isLite or JustDoors.
            SheetViewerControl1.CurrentDrawMode = SheetViewerControl.DrawMode.Measure;
        }

        private void SheetViewerControl1_MeasureCompleted(double dist, double dx, double dy, System.Drawing.PointF p1, System.Drawing.PointF p2)
        {
        }

        private void SheetViewerControl1_MouseWheel(object sender, System.Windows.Forms.MouseEventArgs e)
        {
        }

        /// <summary>
        /// Copies the right-clicked part with CloneDynamic and gives the copy a new PartID, so it
        /// no longer shares the source's ID. The undo snapshot is taken before the copy is added,
        /// and the copy is then selected and listed.
        /// </summary>
        private void CopyPartToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            if (modMisc.isLite | modMisc.JustDoors)
            {
                System.Windows.Forms.MessageBox.Show("This feature is only available in the Pro version");
            }
            else
            {
                var sourcePart = Parts.FirstOrDefault(db => ReferenceEquals(db, ClickPart));

                if (sourcePart != null)
                {
                    var newPart = sourcePart.CloneDynamic();
                    newPart.PartID = Guid.NewGuid();
                    SaveUndoSnapshot(); // 🔒 snapshot before add
                    Parts.Add(newPart);
                    SheetViewerControl1.SelectPart(newPart);
                    PartNester4.My.MyProject.Forms.frmPartInfo.refreasPartList();
                }
            }
        }

        private void SettingsToolStripMenuItem1_Click(object sender, System.EventArgs e)
        {
            PartNester4.My.MyProject.Forms.frmMainSettings.ShowDialog();
        }

        private void ScriptSettingsToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            PartNester4.My.MyProject.Forms.frmScriptSettings.ShowDialog();
        }

        private void AbiutToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            PartNester4.My.MyProject.Forms.AboutBox1.ShowDialog();
        }

        private void AboutToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            PartNester4.My.MyProject.Forms.frmActivate.ShowDialog();
        }

        private void NewToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            // Starts an empty job with a fresh usedMaterials and cleared parts, waste, saw cuts
            // and material list. AddSheet must leave an entry in usedMaterials under the combo's
            // current text, since the lookups after it use that text as the key and throw
            // otherwise. The sheet trackbar and the part info sheet selector are then capped at
            // that sheet count.
            usedMaterials = new clsSheets();
            Parts.Clear();
            Waste.Clear();
            SawCut.SawCuts.Clear();
            cboMaterial.Items.Clear();
            SheetViewerControl1.CurrentSheet = 1;
            SheetViewerControl1.FitToScreen(20);
            SheetViewerControl1.CurrentMaterial = cboMaterial.Text;
            trkSheet.Value = 1;
            AddSheet();
            trkSheet.Maximum = usedMaterials.Sheets[cboMaterial.Text].cv.Count;
            PartNester4.My.MyProject.Forms.frmPartInfo.UpDownSheetNumber.Maximum = new decimal(usedMaterials.Sheets[cboMaterial.Text].cv.Count);
            setSheetInfo();
            modMisc.Loaded_File = "";
            Text = "PartNester (" + "" + ")";
            SheetViewerControl1.InvalidateQueued();
        }

        private void AddShhetToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            // After adding a sheet, raises both sheet selector maximums to the current material's
            // sheet count so the new last sheet can be chosen.
            AddSheet();
            trkSheet.Maximum = usedMaterials.Sheets[cboMaterial.Text].cv.Count;
            PartNester4.My.MyProject.Forms.frmPartInfo.UpDownSheetNumber.Maximum = new decimal(usedMaterials.Sheets[cboMaterial.Text].cv.Count);
        }

        private void ExitToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            // Exit asks the message loops to close, and the form is then disposed directly.
            System.Windows.Forms.Application.Exit();
            Dispose();
        }

        private void MovePartToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            // Selects the right-clicked part and calls GetShapeDepths before entering Move mode.
            // Unlike tsbMove_Click, there is no isLite or JustDoors check.
            SheetViewerControl1.SelectPart(ClickPart);
            GetShapeDepths();
            SheetViewerControl1.CurrentDrawMode = SheetViewerControl.DrawMode.Move;
            SheetViewerControl1.InvalidateQueued();
        }
    }
}
