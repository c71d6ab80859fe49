/*
 * Turns a finished 2D nesting run into the form's shared records, and loads DXF drawings as new
 * parts. The optimizer callback walks each used sheet and records it in usedMaterials under
 * NestingMaterialKey. It converts placements and saw cuts from integer thousandths into sheet
 * coordinates shifted for the sheet's origin and offsets, writes them into Parts and SawCut, and
 * then rebuilds Waste from usedMaterials. The two DXF loaders import shapes, can turn them 90
 * degrees when the grain direction setting is 1, fill cutting depths per layer from
 * importDXFLayers.xml or a prompt, append one new clsParts to Parts, and normalise winding and
 * closed flags. Rectangle builds a closed four-segment outline at a negative depth.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Serialization;

namespace PartNester4
{
    public partial class frmMain : System.Windows.Forms.Form
    {

        /// <summary>
        /// Runs when the optimizer finishes and copies its result into the form's shared state. For
        /// each used sheet it records a sheet in usedMaterials under NestingMaterialKey and sets
        /// each placed part's position, sheet number and cut order in Parts. When the sheet's saw
        /// flag is on, it also adds the sheet's cuts to SawCut. After the loop it rebuilds Waste
        /// from every sheet in usedMaterials. Optimizer coordinates arrive as integers in
        /// thousandths and are divided by 1000 before use.
        /// </summary>
        private void Optimization2DX1_OnFinish()
        {
            int usedSheetCount;
            int i = 0;
            int j;
            int tmpPart = 0;
            int TheRepositoryPieceKey1;
            int DemandKey1;
            int DemandKey2;
            int[] UL = new int[2];
            int[] LR = new int[2];
            int Item_label;
            int DesignTimeFace;
            double PieceHoleInfo = 0d;
            int PieceCutInfo;
            int PieceCount;
            int PieceFaceInfo;
            int k;

            // Offset1 picks the corner that part and cut positions are mirrored to, while
            // CoordSystem, from the machine origin, picks the sheet-size shift added to them;
            // these are two separate settings. The remaining values read here are defaults that
            // stock sheets replace with their material's own setup.
            int Offset1 = modMisc.mySettings.ToolPath.Nesting_Origin;
            clsSheet tmpMaterial;
            double tmpScrap = modMisc.mySettings.Nesting.Scrap_SqIn;
            int CoordSystem = (int)modMisc.mySettings.ToolPath.Machine_Origin;
            double OffsetX = modMisc.mySettings.ToolPath.Offset_X;
            double offsetY = modMisc.mySettings.ToolPath.Offset_Y;
            string draw_scrap = modMisc.mySettings.Nesting.Draw_Scrap;
            string CollectSaw = modMisc.mySettings.ToolPath.BeamSaw;

            // Number of sheets the optimizer used; the loop below reads them by index 0 to
            // usedSheetCount - 1, so a count of zero skips it.
            usedSheetCount = (int)Optimization2DX1.TotalNumberOfUtilizedRepositoryPieces;
            // Reads the first placed piece of the first sheet to learn its part index k; that
            // part's Depth becomes the thickness of every sheet built from settings below.
            Optimization2DX1.GetUtilizedDemandPiece(i, tmpPart, out UL[0], out UL[1], out LR[0], out LR[1], out Item_label, out DesignTimeFace, out DemandKey1, out DemandKey2, out k);

            double Part_Height = Parts[k].Depth;
            double matX, matY, matZ;
            int CutMatX, CutMatY, CutMatZ;
            var removepart = new List<clsParts>();

            i = 0;
            while (i <= usedSheetCount - 1)
            {
                // The repository key tells where the sheet came from. Keys under 1000 are used as
                // an index into Materials.Sheets[NestingMaterialKey].cv, and larger keys lead to a
                // sheet built from the nesting settings.
                Optimization2DX1.GetUtilizedRepositoryPiece(i, out j, out TheRepositoryPieceKey1);
                // PieceHoleInfo receives the covered surface, which is stored as the sheet's
                // Covrage after the branch below.
                Optimization2DX1.SurfaceCovered(i, out PieceHoleInfo, out DesignTimeFace, out PieceCutInfo);
                Optimization2DX1.NumberOfCuttings(i, out PieceCount, out DesignTimeFace, out PieceCutInfo);
                // PieceCount here replaces the value from NumberOfCuttings and sets how many
                // placed parts are read for sheet i.
                Optimization2DX1.NumberOfUtilizedDemandPieces(i, out PieceCount, out DesignTimeFace, out PieceCutInfo);
                Optimization2DX1.NumberOfWastePieces(i, out PieceFaceInfo, out DesignTimeFace, out PieceCutInfo);
                if (TheRepositoryPieceKey1 < 1000)
                {
                    // The material entry is created on first use. Either branch appends one
                    // deep-cloned stock sheet per used sheet, so the same stock index used twice
                    // gives two independent entries.
                    if (usedMaterials.Sheets.ContainsKey(NestingMaterialKey))
                    {
                        // A copy of the stock sheet goes into usedMaterials and tmpMaterial, so
                        // each used sheet keeps its own Covrage.
                        tmpMaterial = modDeepClone.DeepClone(Materials.Sheets[NestingMaterialKey].cv[TheRepositoryPieceKey1]);
                        usedMaterials.Sheets[NestingMaterialKey].cv.Add(tmpMaterial);
                    }
                    else
                    {
                        // First sheet of this material: an empty MaterialOfType is added before
                        // the clone is appended.
                        usedMaterials.Sheets.Add(NestingMaterialKey, new MaterialOfType());
                        tmpMaterial = modDeepClone.DeepClone(Materials.Sheets[NestingMaterialKey].cv[TheRepositoryPieceKey1]);
                        usedMaterials.Sheets[NestingMaterialKey].cv.Add(tmpMaterial);
                    }

                    // The stock material's saw flag, offsets and origin replace the locals read
                    // from settings, and are copied onto the used-materials entry so it carries
                    // the same setup.
                    usedMaterials.Sheets[NestingMaterialKey].CollectSaw = Materials.Sheets[NestingMaterialKey].CollectSaw;
                    // Conversions.ToString turns the Boolean into "True" or "False", which
                    // Conversions.ToBoolean reads back when deciding on saw cuts.
                    CollectSaw = Conversions.ToString(Materials.Sheets[NestingMaterialKey].CollectSaw);
                    OffsetX = Materials.Sheets[NestingMaterialKey].OffsetX;
                    offsetY = Materials.Sheets[NestingMaterialKey].offsetY;
                    CoordSystem = Materials.Sheets[NestingMaterialKey].orign;
                    usedMaterials.Sheets[NestingMaterialKey].OffsetX = OffsetX;
                    usedMaterials.Sheets[NestingMaterialKey].offsetY = offsetY;
                    usedMaterials.Sheets[NestingMaterialKey].orign = CoordSystem;
                }
                else
                {
                    // Convert to matieral sheet.
                    var mat = new clsSheet();
                    var tmpSheets = new MaterialOfType();
                    // The saw flag for a settings-built sheet comes from the BeamSaw setting. It
                    // must be a string Conversions.ToBoolean accepts, such as "True", "False" or a
                    // number, or the conversion throws.
                    CollectSaw = modMisc.mySettings.ToolPath.BeamSaw;

                    mat = new clsSheet();
                    tmpSheets = new MaterialOfType();
                    mat.SheetX = modMisc.mySettings.Nesting.SheetX;
                    mat.SheetY = modMisc.mySettings.Nesting.SheetY;
                    mat.MaterialName = NestingMaterialKey;
                    mat.SheetZ = modMisc.mySettings.Nesting.SheetZ;
                    mat.Quantity = 1;
                    mat.priority = MaxUndoSteps;
                    // tmpMaterial refers to the same object that goes into usedMaterials, so the
                    // Covrage set below lands on the stored sheet.
                    tmpMaterial = mat;
                    tmpSheets.cv.Add(mat);
                    tmpSheets.CollectSaw = Conversions.ToBoolean(CollectSaw);
                    tmpSheets.orign = modMisc.mySettings.ToolPath.Machine_Origin;
                    tmpSheets.OffsetX = modMisc.mySettings.ToolPath.Offset_X;
                    tmpSheets.offsetY = modMisc.mySettings.ToolPath.Offset_Y;
                    // SheetZ from settings is replaced by the depth of the part read before the
                    // loop.
                    mat.SheetZ = Part_Height;
                    // An existing entry keeps its own saw flag, origin and offsets; only a new
                    // entry takes the values just set on tmpSheets.
                    if (usedMaterials.Sheets.ContainsKey(mat.MaterialName))
                    {
                        usedMaterials.Sheets[mat.MaterialName].cv.Add(mat);
                    }
                    else
                    {
                        usedMaterials.Sheets.Add(mat.MaterialName, tmpSheets);
                    }
                }

                // Written through the reference, so it reaches either the deep clone stored in
                // usedMaterials or the settings-built sheet.
                tmpMaterial.Covrage = PieceHoleInfo;
                var Offset = new double[2];
                Offset[0] = 0d;
                Offset[1] = 0d;

                // Compute the offset each material sheet has (from what the optimizer reports).
                // This is because each material sheet can be set with different Origins.
                switch (CoordSystem)
                {
                    // Origin 1 keeps the sheet's own corner, 2 shifts X by -SheetX, 3 shifts both
                    // axes and 4 shifts Y only. The configured offsets are added in each of these
                    // cases, and any other value leaves the shift at 0,0 with no offsets. Example:
                    // origin 3 on a 96 by 48 sheet with offsets 1 and 2 gives Offset = (-95, -46).
                    case 1:
                        Offset[0] = 0d + OffsetX;
                        Offset[1] = 0d + offsetY;
                        break;
                    case 2:
                        Offset[0] = -tmpMaterial.SheetX + OffsetX;
                        Offset[1] = 0d + offsetY;
                        break;
                    case 3:
                        Offset[0] = -tmpMaterial.SheetX + OffsetX;
                        Offset[1] = -tmpMaterial.SheetY + offsetY;
                        break;
                    case 4:
                        Offset[0] = 0d + OffsetX;
                        Offset[1] = -tmpMaterial.SheetY + offsetY;
                        break;
                }

                // PieceFaceInfo is reused as the last part index, so parts 0 to PieceCount - 1 are
                // read; a count of zero skips the loop.
                PieceFaceInfo = PieceCount - 1;
                tmpPart = 0;
                while (tmpPart <= PieceFaceInfo)
                {
                    // k is the index into Parts of the piece placed at slot tmpPart, and UL is its
                    // corner in thousandths. Item_label is stored as Is_rotated; 0 makes Width the
                    // X extent below, and any other value makes it Length.
                    Optimization2DX1.GetUtilizedDemandPiece(i, tmpPart, out UL[0], out UL[1], out LR[0], out LR[1], out Item_label, out DesignTimeFace, out DemandKey1, out DemandKey2, out k);

                    // Placement without origin handling; the switch below overwrites both values
                    // for origins 1 to 4.
                    Parts[k].Start_X = UL[0] / 1000d;
                    Parts[k].Start_Y = UL[1] / 1000d;
                    Parts[k].Is_rotated = Item_label;
                    // Sheet numbers and cut order are 1-based: the third part read on the first
                    // sheet gets SheetNumber 1 and CutOrder 3.
                    Parts[k].SheetNumber = i + 1;
                    Parts[k].CutOrder = tmpPart + 1;
                    Parts[k].DidFit = true;

                    // Offset1 mirrors the placement toward the chosen sheet corner. Origin 1 only
                    // adds Offset, 2 mirrors X, 3 mirrors X and Y, and 4 mirrors Y. Mirroring also
                    // subtracts the part's extent on that axis, so the stored start is the part
                    // corner nearest the new origin.
                    switch (Offset1)
                    {
                        case 1:
                            {
                                Parts[k].Start_X = UL[0] / 1000d + Offset[0];
                                Parts[k].Start_Y = UL[1] / 1000d + Offset[1];
                            }
                            break;

                        case 2:
                            {
                                if (Item_label == 0)
                                {
                                    // Example: SheetX 96, UL[0] 10000 (10 after scaling) and Width
                                    // 20 give Start_X = 96 - 10 - 20 = 66 before Offset[0] is
                                    // added.
                                    Parts[k].Start_X = tmpMaterial.SheetX - UL[0] / 1000d - Parts[k].Width + Offset[0];
                                    Parts[k].Start_Y = UL[1] / 1000d + Offset[1];
                                }
                                else
                                {
                                    // A rotated piece lies with Length along X, so Length replaces
                                    // Width in the mirror.
                                    Parts[k].Start_X = tmpMaterial.SheetX - UL[0] / 1000d - Parts[k].Length + Offset[0];
                                    Parts[k].Start_Y = UL[1] / 1000d + Offset[1];
                                }

                                break;
                            }

                        case 3:
                            {
                                if (Item_label == 0)
                                {
                                    Parts[k].Start_X = tmpMaterial.SheetX - UL[0] / 1000d - Parts[k].Width + Offset[0];
                                    // An unrotated piece uses Length along Y and a rotated one
                                    // uses Width, matching the X extents above.
                                    Parts[k].Start_Y = tmpMaterial.SheetY - UL[1] / 1000d - Parts[k].Length + Offset[1];
                                }
                                else
                                {
                                    Parts[k].Start_X = tmpMaterial.SheetX - UL[0] / 1000d - Parts[k].Length + Offset[0];
                                    Parts[k].Start_Y = tmpMaterial.SheetY - UL[1] / 1000d - Parts[k].Width + Offset[1];
                                }

                                break;
                            }

                        case 4:
                            {
                                if (Item_label == 0)
                                {
                                    // X is not mirrored for this origin; only Y is reflected
                                    // across SheetY.
                                    Parts[k].Start_X = UL[0] / 1000d + Offset[0];
                                    Parts[k].Start_Y = tmpMaterial.SheetY - UL[1] / 1000d - Parts[k].Length + Offset[1];
                                }
                                else
                                {
                                    Parts[k].Start_X = UL[0] / 1000d + Offset[0];
                                    Parts[k].Start_Y = tmpMaterial.SheetY - UL[1] / 1000d - Parts[k].Width + Offset[1];
                                }

                                break;
                            }
                    }

                    tmpPart = tmpPart + 1;
                }

                // For stock sheets the string holds the material's own flag, and for
                // settings-built sheets it holds the BeamSaw setting.
                if (Conversions.ToBoolean(CollectSaw))
                {
                    int cutCount = 0;
                    int y = 0;
                    int z = 0;
                    clsSawCuts sc = new clsSawCuts();
                    clsXYZ sawcut = new clsXYZ();
                    Optimization2DX1.NumberOfCuttings(i, out cutCount, out y, out z);

                    sc = new clsSawCuts();
                    int PieceNumberOfCuttingPatterns = cutCount - 1;
                    int cutIndex = 0;
                    // With a cut count of zero the loop is skipped, but an empty clsSawCuts is
                    // still added for the sheet.
                    for (; cutIndex <= PieceNumberOfCuttingPatterns; cutIndex++)
                    {
                        sawcut = new clsXYZ();
                        int CuttingPattern_X1, CuttingPattern_Y1, CuttingPattern_X2, CuttingPattern_Y2;
                        // Each cut arrives as two integer end points in thousandths.
                        Optimization2DX1.GetCut(i, cutIndex, out CuttingPattern_X1, out CuttingPattern_Y1, out CuttingPattern_X2, out CuttingPattern_Y2, out CutMatX, out CutMatY, out CutMatZ);
                        sawcut.X1 = CuttingPattern_X1;
                        sawcut.Y1 = CuttingPattern_Y1;
                        sawcut.X2 = CuttingPattern_X2;
                        sawcut.Y2 = CuttingPattern_Y2;
                        // Cuts are lines with no width, so the mirror only reflects each end point
                        // across SheetX or SheetY, without subtracting a part size, and then adds
                        // the same Offset as the parts. Example for origin 2 on a 96-wide sheet:
                        // X1 of 12000 becomes 96 - 12 = 84, plus Offset[0].
                        switch (Offset1)
                        {
                            case 1:
                                {
                                    sawcut.X1 = sawcut.X1 / 1000d + Offset[0];
                                    sawcut.X2 = sawcut.X2 / 1000d + Offset[0];
                                    sawcut.Y1 = sawcut.Y1 / 1000d + Offset[1];
                                    sawcut.Y2 = sawcut.Y2 / 1000d + Offset[1];
                                }
                                break;

                            case 2:
                                {
                                    sawcut.X1 = tmpMaterial.SheetX - sawcut.X1 / 1000d + Offset[0];
                                    sawcut.X2 = tmpMaterial.SheetX - sawcut.X2 / 1000d + Offset[0];
                                    sawcut.Y1 = sawcut.Y1 / 1000d + Offset[1];
                                    sawcut.Y2 = sawcut.Y2 / 1000d + Offset[1];
                                    break;
                                }

                            case 3:
                                {
                                    sawcut.X1 = tmpMaterial.SheetX - sawcut.X1 / 1000d + Offset[0];
                                    sawcut.X2 = tmpMaterial.SheetX - sawcut.X2 / 1000d + Offset[0];
                                    sawcut.Y1 = tmpMaterial.SheetY - sawcut.Y1 / 1000d + Offset[1];
                                    sawcut.Y2 = tmpMaterial.SheetY - sawcut.Y2 / 1000d + Offset[1];
                                    break;
                                }

                            case 4:
                                {
                                    sawcut.X1 = sawcut.X1 / 1000d + Offset[0];
                                    sawcut.X2 = sawcut.X2 / 1000d + Offset[0];
                                    sawcut.Y1 = tmpMaterial.SheetY - sawcut.Y1 / 1000d + Offset[1];
                                    sawcut.Y2 = tmpMaterial.SheetY - sawcut.Y2 / 1000d + Offset[1];
                                    break;
                                }
                        }

                        sc.Cuts.Add(sawcut);
                    }

                    // Same 1-based numbering as Parts[k].SheetNumber, so cuts and parts on one
                    // sheet share a number.
                    sc.SheetNo = i + 1;
                    sc.MaterialName = NestingMaterialKey;
                    SawCut.SawCuts.Add(sc);
                }

                i = i + 1;
            }

            // Waste is computed afresh for every used material after all sheets are placed. Sheet
            // numbers restart at 1 within each material.
            Waste.Clear();
            // Item_label and TheRepositoryPieceKey1 are reused as plain loop bounds. Material keys
            // are read by position with ElementAtOrDefault, in dictionary enumeration order.
            Item_label = usedMaterials.Sheets.Count - 1;
            TheRepositoryPieceKey1 = 0;
            for (; TheRepositoryPieceKey1 <= Item_label; TheRepositoryPieceKey1++)
            {
                // NestingMaterialKey is overwritten here; when usedMaterials has entries, it is
                // left holding the last key enumerated.
                NestingMaterialKey = usedMaterials.Sheets.Keys.ElementAtOrDefault(TheRepositoryPieceKey1);
                DesignTimeFace = usedMaterials.Sheets[NestingMaterialKey].cv.Count - 1;
                tmpPart = 0;
                for (; tmpPart <= DesignTimeFace; tmpPart++)
                {
                    // SheetX goes into matY and SheetY into matX, so SetWaste receives SheetX,
                    // SheetY and SheetZ in that argument order.
                    matY = usedMaterials.Sheets[NestingMaterialKey].cv[tmpPart].SheetX;
                    matX = usedMaterials.Sheets[NestingMaterialKey].cv[tmpPart].SheetY;
                    matZ = usedMaterials.Sheets[NestingMaterialKey].cv[tmpPart].SheetZ;
                    // The sheet number passed is the 1-based index within this material's list.
                    SetWaste(tmpPart + 1, NestingMaterialKey, matY, matX, matZ);
                }
            }

            removepart = Parts.Where((Part) => Part.DidFit).ToList();
        }

        /// <summary>
        /// Builds a closed rectangle as four segments: along the start row to endx, across to endy,
        /// back to strx, and down to the start, all at Z = -DepthZ on the given layer. The object
        /// arguments go through the Visual Basic Conversions helpers, so numeric strings work and
        /// non-numeric ones throw. Example: (0, 0, 10, 5, 0.25, "Cut") gives (0,0)-(10,0),
        /// (10,0)-(10,5), (10,5)-(0,5) and (0,5)-(0,0) at Z -0.25. Only the segment list is
        /// returned, not the lstShape flags set around it.
        /// </summary>
        private List<clsXYZ> Rectangle(object strx, object stry, object endx, object endy, object DepthZ, object layer)
        {
            List<clsXYZ> result;
            var tmpXYZ = new clsXYZ();
            var tmpReturn = new List<clsXYZ>();
            var tmpShape = new lstShape();

            // Negated once, so a positive depth becomes a Z below zero for all four segments.
            DepthZ = Operators.MultiplyObject(-1, DepthZ);
            tmpXYZ = new clsXYZ();
            tmpXYZ.X1 = Conversions.ToDouble(strx);
            tmpXYZ.Y1 = Conversions.ToDouble(stry);
            tmpXYZ.Z1 = Conversions.ToDouble(DepthZ);
            tmpXYZ.X2 = Conversions.ToDouble(endx);
            tmpXYZ.Y2 = Conversions.ToDouble(stry);
            tmpXYZ.Z2 = Conversions.ToDouble(DepthZ);
            tmpXYZ.LayerName = Conversions.ToString(layer);
            tmpReturn.Add(tmpXYZ);
            tmpXYZ = new clsXYZ();
            tmpXYZ.X1 = Conversions.ToDouble(endx);
            tmpXYZ.Y1 = Conversions.ToDouble(stry);
            tmpXYZ.Z1 = Conversions.ToDouble(DepthZ);
            tmpXYZ.X2 = Conversions.ToDouble(endx);
            tmpXYZ.Y2 = Conversions.ToDouble(endy);
            tmpXYZ.Z2 = Conversions.ToDouble(DepthZ);
            tmpXYZ.LayerName = Conversions.ToString(layer);
            tmpReturn.Add(tmpXYZ);
            tmpXYZ = new clsXYZ();
            tmpXYZ.X1 = Conversions.ToDouble(endx);
            tmpXYZ.Y1 = Conversions.ToDouble(endy);
            tmpXYZ.Z1 = Conversions.ToDouble(DepthZ);
            tmpXYZ.X2 = Conversions.ToDouble(strx);
            tmpXYZ.Y2 = Conversions.ToDouble(endy);
            tmpXYZ.Z2 = Conversions.ToDouble(DepthZ);
            tmpXYZ.LayerName = Conversions.ToString(layer);
            tmpReturn.Add(tmpXYZ);
            tmpXYZ = new clsXYZ();
            tmpXYZ.X1 = Conversions.ToDouble(strx);
            tmpXYZ.Y1 = Conversions.ToDouble(endy);
            tmpXYZ.Z1 = Conversions.ToDouble(DepthZ);
            tmpXYZ.X2 = Conversions.ToDouble(strx);
            tmpXYZ.Y2 = Conversions.ToDouble(stry);
            tmpXYZ.Z2 = Conversions.ToDouble(DepthZ);
            tmpXYZ.LayerName = Conversions.ToString(layer);
            tmpReturn.Add(tmpXYZ);
            tmpShape.Shape = tmpReturn;
            tmpShape.isToolPath = false;
            tmpShape.isclosed = true;
            tmpShape.LayerName = Conversions.ToString(layer);
            tmpShape.Side = 1;
            tmpShape.setBounding_box();
            result = tmpShape.Shape;
            return result;
        }

        /// <summary>
        /// Loads a DXF file as one new part appended to Parts. When the Grain_Direction setting is
        /// 1 the shapes are turned 90 degrees. Every segment still at zero Z gets a depth, and each
        /// non-circle shape then has its winding normalised and its closed flag set. A missing file
        /// only shows a message and adds nothing.
        /// </summary>
        private void LaodPartDXF(string Whatfile)
        {
            var TheShape = new clsDxfImporter();
            var importedShapes = new List<lstShape>();
            var newPart = new clsParts();
            int i;
            int j;
            int k;
            string SettingLabel;
            var fileLayerSettings = new clsLayerImport();
            XmlSerializer deserializer;
            var depths = default(Dictionary<string, double>);
            int PolyDir = default(int);
            if (!System.IO.File.Exists(Whatfile))
            {
                MessageBox.Show("This DXF file does not exist: " + Whatfile);
            }
            else
            {
                importedShapes = TheShape.ImportDxf(Whatfile);

                // handle rotation if grain direction on
                k = Conversions.ToInteger(modMyini.XMLReadSetting("Nesting", "Grain_Direction", "0", ""));
                // Any other value, including the default 0, leaves the imported geometry as it is.
                if (k == 1)
                {
                    double endx, firstx, firsty;
                    endx = 0d;
                    firstx = 0d;
                    firsty = 0d;

                    // find the bottom left point
                    var lastImported = importedShapes.Count - 1;
                    // Stops at the first shape whose bounding minimum gives a zero
                    // GetPointDistance result and takes that shape's height as the shift. When
                    // none matches, firsty keeps the last shape's BoundingMinY, and with no shapes
                    // it stays 0.
                    for (i = 0; i <= lastImported; i++)
                    {
                        importedShapes[i].setBounding_box();
                        firstx = importedShapes[i].BoundingMinX;
                        firsty = importedShapes[i].BoundingMinY;

                        // check that if this is the start...and not the End.
                        endx = Conversions.ToDouble(trig.GetPointDistance(0, firstx, 0, firsty));
                        if (endx == 0d)
                        {
                            endx = importedShapes[i].BoundingBoxWidth;
                            firsty = importedShapes[i].BoundingBoxHeight;
                            break;
                        }
                    }

                    // Rotation is about 0,0, and the following move shifts X by firsty and Y by 0.
                    importedShapes = RotateGeometry.RotatePart(importedShapes, 90d, 0, 0);
                    // next move the range together
                    importedShapes = trig.movePart(importedShapes, firsty, 0d);
                }

                // Per-layer depths come from importDXFLayers.xml in the settings folder; if the
                // file is absent, the default clsLayerImport created here is used instead.
                SettingLabel = modMyini.SettingsFolder + "\\importDXFLayers.xml";
                fileLayerSettings = new clsLayerImport();
                deserializer = new XmlSerializer(typeof(clsLayerImport));
                if (System.IO.File.Exists(SettingLabel))
                {
                    // The using block closes the stream even when Deserialize throws.
                    using (var reader = new System.IO.FileStream(SettingLabel, System.IO.FileMode.Open))
                    {
                        // Read from file using Deserialize() method.
                        fileLayerSettings = (clsLayerImport)deserializer.Deserialize(reader);
                    }
                }

                // Layer names are trimmed and compared ignoring case, and for duplicate names the
                // first entry in the file wins. Example: entries " Pocket" 0.5 and "POCKET" 0.75
                // give one key, Pocket, with 0.5.
                depths = new Dictionary<string, double>(StringComparer.OrdinalIgnoreCase);
                if (fileLayerSettings != null && fileLayerSettings.lstlayers != null)
                {
                    foreach (var layerSetting in fileLayerSettings.lstlayers)
                    {
                        string layerName = layerSetting.LayerName.Trim();
                        if (!depths.ContainsKey(layerName))
                        {
                            depths.Add(layerName, layerSetting.Depth);
                        }
                    }
                }

                // foreach shape, get layername then find the Z depth value.
                foreach (var importedShape in importedShapes)
                {
                    // Trimmed the same way as the names from the file, so the two can match.
                    string LayerName = importedShape.LayerName.Trim();
                    bool Depthcheck = false;
                    // A shape needs a depth when any segment is still at zero depth; circles are
                    // tested on CZ, and other shapes on both Z1 and Z2.
                    if (importedShape.isCircle)
                    {
                        foreach (var tmpXYZ in importedShape.Shape)
                        {
                            if (tmpXYZ.CZ == 0d)
                            {
                                Depthcheck = true;
                                break;
                            }
                        }
                    }
                    else
                    {
                        foreach (var tmpXYZ in importedShape.Shape)
                        {
                            if (tmpXYZ.Z1 == 0d && tmpXYZ.Z2 == 0d)
                            {
                                Depthcheck = true;
                                break;
                            }
                        }
                    }

                    if (Depthcheck)
                    {
                        // An unknown layer prompts once, and the answer is cached in depths so
                        // later shapes on that layer, in any letter case, reuse it. Depths from
                        // the file are used as stored and are not negated.
                        if (!depths.TryGetValue(LayerName, out double foundDepth))
                        {
                            PartNester4.My.MyProject.Forms.frmDXFsetDepth.LayerName = LayerName;
                            if (PartNester4.My.MyProject.Forms.frmDXFsetDepth.ShowDialog() == DialogResult.OK)
                            {
                                // The dialog takes the depth as typed (0.25); below the top it is -0.25, as it stores it.
                                foundDepth = -PartNester4.My.MyProject.Forms.frmDXFsetDepth.Depth;
                            }
                            else
                            {
                                // Cancelling stores 0, so the same layer is not asked again during
                                // this import.
                                foundDepth = 0d;
                            }

                            depths[LayerName] = foundDepth;
                        }

                        // Only segments still at zero change, and segments that came with a depth
                        // keep it. For circles, Z1 and Z2 take the same value as CZ.
                        if (importedShape.isCircle)
                        {
                            foreach (var tmpXYZ in importedShape.Shape)
                            {
                                if (tmpXYZ.CZ == 0d)
                                {
                                    tmpXYZ.CZ = foundDepth;
                                    tmpXYZ.Z1 = foundDepth;
                                    tmpXYZ.Z2 = foundDepth;
                                }
                            }
                        }
                        else
                        {
                            foreach (var tmpXYZ in importedShape.Shape)
                            {
                                if (tmpXYZ.Z1 == 0d && tmpXYZ.Z2 == 0d)
                                {
                                    tmpXYZ.Z1 = foundDepth;
                                    tmpXYZ.Z2 = foundDepth;
                                }
                            }
                        }
                    }
                }

                // newPart is added to Parts before post-processing; the lstShape objects it holds
                // are shared, so the changes below show through Parts.
                newPart.Shapes.AddRange(importedShapes);
                Parts.Add(newPart);

                // closed up the poly
                var lastShape = newPart.Shapes.Count - 1;
                for (i = 0; i <= lastShape; i++)
                {
                    if (!newPart.Shapes[i].isCircle)
                    {
                        // Circles are skipped. A DetermineDirection result of 1 reverses the shape
                        // with Changedirection and marks it PolyDir -1; any other result leaves
                        // the segments and PolyDir untouched.
                        PolyDir = trig.DetermineDirection(newPart.Shapes[i].Shape);
                        if (PolyDir == 1)
                        {
                            newPart.Shapes[i].Shape = trig.Changedirection(newPart.Shapes[i].Shape);

                            // this is done to determine if the shape is a cutout inside or an external shape.
                            // should change direction to state which direction it's coming from.
                            newPart.Shapes[i].PolyDir = -1;
                        }

                        var lastSegment = newPart.Shapes[i].Shape.Count - 1;
                        // The shape is marked closed when any segment starts exactly where the
                        // last segment ends. The comparison is exact on doubles, and the loop
                        // never clears a flag already set. Example: a square whose first segment
                        // starts at (0,0) and whose last ends at (0,0) matches on the first
                        // segment.
                        for (j = 0; j <= lastSegment; j++)
                        {
                            if (newPart.Shapes[i].Shape[j].X1 == newPart.Shapes[i].Shape[newPart.Shapes[i].Shape.Count - 1].X2 && newPart.Shapes[i].Shape[j].Y1 == newPart.Shapes[i].Shape[newPart.Shapes[i].Shape.Count - 1].Y2)
                            {
                                newPart.Shapes[i].isclosed = true;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Second DXF loader, taking the path as an object, which differs from LaodPartDXF in how
        /// depths are applied. The per-layer depth is used only when every segment of every shape
        /// has Z1 and Z2 at zero, and it then overwrites Z1 and Z2 on all segments, leaving
        /// circles' CZ as is. Dialog depths are stored as typed rather than negated, and layer
        /// names are matched without trimming.
        /// </summary>
        private void LaodPartDXF2(object Whatfile)
        {
            var TheShape = new clsDxfImporter();
            var importedShapes = new List<lstShape>();
            var newPart = new clsParts();
            int i;
            int j;
            int k;
            bool shapesAreMetric;
            string SettingLabel;
            var fileLayerSettings = new clsLayerImport();
            XmlSerializer deserializer;
            int PolyDir = default(int);
            if (!System.IO.File.Exists(Conversions.ToString(Whatfile)))
            {
                // The fixed text and the path are joined with no separator between them.
                MessageBox.Show(Conversions.ToString(Operators.ConcatenateObject("This DXF file does not exist", Whatfile)));
            }
            else
            {
                importedShapes = TheShape.ImportDxf(Conversions.ToString(Whatfile));

                // handle rotation if grain direction on
                k = Conversions.ToInteger(modMyini.XMLReadSetting("Nesting", "Grain_Direction", "0", ""));
                // Same grain handling as LaodPartDXF: the first shape with a zero GetPointDistance
                // result sets the shift.
                if (k == 1)
                {
                    double endx, firstx, firsty;
                    endx = 0d;
                    firstx = 0d;
                    firsty = 0d;

                    // find first
                    var lastImported = importedShapes.Count - 1;
                    for (i = 0; i <= lastImported; i++)
                    {
                        importedShapes[i].setBounding_box();
                        firstx = importedShapes[i].BoundingMinX;
                        firsty = importedShapes[i].BoundingMinY;

                        // check that if this is the start...and not the End.
                        endx = Conversions.ToDouble(trig.GetPointDistance(0, firstx, 0, firsty));
                        if (endx == 0d)
                        {
                            endx = importedShapes[i].BoundingBoxWidth;
                            firsty = importedShapes[i].BoundingBoxHeight;
                            break;
                        }
                    }

                    importedShapes = RotateGeometry.RotatePart(importedShapes, 90d, 0, 0);
                    // next move the range together
                    importedShapes = trig.movePart(importedShapes, firsty, 0d);
                }

                // Stays true only if no segment of any shape has a nonzero Z1 or Z2. One nonzero
                // value anywhere turns off depth assignment for the whole file, and an empty
                // import leaves it true.
                shapesAreMetric = true;
                foreach (var tmpShape in importedShapes)
                {
                    var lastSegment = tmpShape.Shape.Count - 1;
                    for (i = 0; i <= lastSegment; i++)
                    {
                        if (Convert.ToDouble(tmpShape.Shape[i].Z1) != 0d || Convert.ToDouble(tmpShape.Shape[i].Z2) != 0d)
                        {
                            shapesAreMetric = false;
                        }
                    }
                }

                SettingLabel = modMyini.SettingsFolder + "\\importDXFLayers.xml";
                fileLayerSettings = new clsLayerImport();
                deserializer = new XmlSerializer(typeof(clsLayerImport));
                if (System.IO.File.Exists(SettingLabel))
                {
                    // Create an instance of the XmlSerializer class;
                    // specify the type of object to be deserialized.
                    using (var reader = new System.IO.FileStream(SettingLabel, System.IO.FileMode.Open))
                    {
                        // Call the Deserialize method to restore the object's state.
                        fileLayerSettings = (clsLayerImport)deserializer.Deserialize(reader);
                    }
                }

                // When any depth came with the file, the layer settings are read but not applied.
                if (shapesAreMetric)
                {
                    // Ask user what depth to cut each layer that has no depth.
                    var depths = new Dictionary<string, double>(StringComparer.OrdinalIgnoreCase);
                    foreach (var layerSetting in fileLayerSettings.lstlayers)
                    {
                        if (!depths.ContainsKey(layerSetting.LayerName))
                        {
                            depths.Add(layerSetting.LayerName, layerSetting.Depth);
                        }
                    }

                    foreach (var importedShape in importedShapes)
                    {
                        // The lookup ignores case but not spaces, so a layer name with stray
                        // spaces does not match a trimmed entry.
                        if (!depths.TryGetValue(importedShape.LayerName, out double foundDepth))
                        {
                            PartNester4.My.MyProject.Forms.frmDXFsetDepth.LayerName = importedShape.LayerName;
                            if (PartNester4.My.MyProject.Forms.frmDXFsetDepth.ShowDialog() == DialogResult.OK)
                            {
                                // Taken as typed, whereas LaodPartDXF negates the dialog value.
                                foundDepth = PartNester4.My.MyProject.Forms.frmDXFsetDepth.Depth;
                            }
                            else
                            {
                                foundDepth = 0d;
                            }

                            depths[importedShape.LayerName] = foundDepth;
                        }

                        // Every segment of the shape gets the layer depth; after Cancel that depth
                        // is 0, so the segments stay at zero.
                        foreach (var tmpXYZ in importedShape.Shape)
                        {
                            tmpXYZ.Z1 = foundDepth;
                            tmpXYZ.Z2 = foundDepth;
                        }
                    }
                }

                newPart.Shapes.AddRange(importedShapes);
                Parts.Add(newPart);

                // closed up the poly
                var lastShape = newPart.Shapes.Count - 1;
                for (i = 0; i <= lastShape; i++)
                {
                    if (!newPart.Shapes[i].isCircle)
                    {
                        // Same winding and closed-flag handling as LaodPartDXF: a result of 1
                        // reverses the shape and sets PolyDir -1.
                        PolyDir = trig.DetermineDirection(newPart.Shapes[i].Shape);
                        if (PolyDir == 1)
                        {
                            newPart.Shapes[i].Shape = trig.Changedirection(newPart.Shapes[i].Shape);

                            // this is done to determine if the shape is a cutout inside or an external shape.
                            // should change direction to state which direction it's coming from.
                            newPart.Shapes[i].PolyDir = -1;
                        }

                        var lastSegment = newPart.Shapes[i].Shape.Count - 1;
                        for (j = 0; j <= lastSegment; j++)
                        {
                            if (newPart.Shapes[i].Shape[j].X1 == newPart.Shapes[i].Shape[newPart.Shapes[i].Shape.Count - 1].X2 && newPart.Shapes[i].Shape[j].Y1 == newPart.Shapes[i].Shape[newPart.Shapes[i].Shape.Count - 1].Y2)
                            {
                                newPart.Shapes[i].isclosed = true;
                            }
                        }
                    }
                }
            }
        }

    }
}
