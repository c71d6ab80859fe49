/*
 * Turns one shape of a nested part into tool paths for a chosen cut type (on the line, V-bit,
 * drill, outside, inside with optional pocket) and appends the resulting G-code to NCfile. Each
 * to* method takes the shape at partsOnSheet[P].Shapes[i], copies or offsets it, marks the results
 * as tool paths, stores them back on the same part and passes them to Profile or Drill for text.
 * Layer settings come from LayerTemps[wrkLayerName], so wrkLayerName must name a loaded layer
 * before any call. Drill and ProfileCircle build code by filling [newX], [newY], [newZ], [newI]
 * and [newJ] placeholders in the post's command templates.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace PartNester4
{
    public partial class frmToolPath : Form
    {
        /// <summary>
        /// Cuts along the drawn geometry with no offset, so the bit centre follows the shape's own
        /// points.
        /// </summary>
        private void toTheOnline(List<clsParts> partsOnSheet, int P, int i, double BitDia, double CornerType)
        {
            PartNester4.modMyini.ErrorSub = "toTheOnline";

            var onlineShape = new lstShape();
            onlineShape.isToolPath = true;

            // Each slot is first added as a new clsXYZ and then replaced by the source point's
            // Clone(), so index k stays aligned with the source point list.
            for (int k = 0; k <= partsOnSheet[P].Shapes[i].Shape.Count - 1; k++)
            {
                onlineShape.Shape.Add(new clsXYZ());
                onlineShape.Shape[k] = partsOnSheet[P].Shapes[i].Shape[k].Clone();
            }

            var x = new List<lstShape>();
            x.Add(onlineShape);
            // Cut depth is taken from the first point's Z1; an empty source shape makes Shape[0]
            // throw here.
            x = BuildProfile(x, onlineShape.Shape[0].Z1);

            if (x.Count > 0)
            {
                // Tool paths are appended after the part's existing shapes, so index i still
                // points at the source shape.
                partsOnSheet[P].Shapes.AddRange(x);
                string TP = Profile(x);
                NCfile = NCfile + TP;
            }
        }

        /// <summary>
        /// Builds V-carve paths: the converted outline is offset by a tiny 0.0001, and the carving
        /// depth is the first offset point's Z1.
        /// </summary>
        private void totheVbit(List<clsParts> partsOnSheet, int P, int i, double BitDia, double CornerType)
        {
            PartNester4.modMyini.ErrorSub = "totheVbit";
            var offsetter = new clsNTSOffset();
            var sh = new lstShape();
            double VTip = LayerTemps[wrkLayerName].VBit;
            double vPasses = LayerTemps[wrkLayerName].DepthPerPass;

            sh = partsOnSheet[P].Shapes[i].Clone();
            var loShape = converter.ConvertShape(partsOnSheet[P].Shapes[i], .001);
            sh.Shape = loShape;

            var wrkTP = offsetter.OffsetShape(sh, 0.0001, 2);
            var MaxDepth = wrkTP[0].Shape[0].Z1;

            // When one pass already reaches past the full depth, 0.0 is sent as the pass depth;
            // e.g. depth -0.25 with DepthPerPass 0.5 takes this branch.
            if (vPasses > Math.Abs(MaxDepth))
            {
                wrkTP = modVCarveModule.BuildVCarveToolpaths(wrkTP, VTip, MaxDepth, 1, 0.0, 0.0, 10000);
            }
            else
            {
                wrkTP = modVCarveModule.BuildVCarveToolpaths(wrkTP, VTip, MaxDepth, 1, vPasses, 0.0, 10000);
            }

            // BuildVCarveToolpaths may return null or an empty list, and then nothing is stored or
            // written.
            if (wrkTP != null)
            {
                if (wrkTP.Count > 0)
                {
                    partsOnSheet[P].Shapes.AddRange(wrkTP);
                    var TP = Profile(wrkTP);
                    NCfile += TP;
                }
            }
        }

        /// <summary>
        /// Only circles get a drill hit; any other shape is skipped with no output.
        /// </summary>
        private void toTheDrill(List<clsParts> partsOnSheet, int P, int i, double BitDia, double CornerType)
        {
            PartNester4.modMyini.ErrorSub = "toTheDrill";
            if (partsOnSheet[P].Shapes[i].isCircle == true)
            {
                var drillShape = new lstShape();
                drillShape.Shape.Add(new clsXYZ());
                drillShape.isCircle = true;
                drillShape.isToolPath = true;
                drillShape.isDrill = 1;
                // The single drill point is a clone of the circle's first point, with its Radius
                // overwritten by the BitDia argument.
                drillShape.Shape[0] = partsOnSheet[P].Shapes[i].Shape[0].Clone();
                drillShape.Shape[0].Radius = BitDia;
                partsOnSheet[P].Shapes.Add(drillShape);
                NCfile = NCfile + Drill(drillShape);
            }
        }
        /// <summary>
        /// Offsets the outline outward by +BitDia, using the rounded CornerType as the offsetter's
        /// corner mode.
        /// </summary>
        private void toTheOutside(List<clsParts> partsOnSheet, int P, int i, double BitDia, double CornerType)
        {
            PartNester4.modMyini.ErrorSub = "toTheOutside";
            var offsetter = new clsNTSOffset();
            var sh = new lstShape();
            sh = partsOnSheet[P].Shapes[i].Clone();
            var loShape = converter.ConvertShape(partsOnSheet[P].Shapes[i], .001);
            sh.Shape = loShape;

            List<lstShape> l;
            l = offsetter.OffsetShape(sh, BitDia, Convert.ToInt32(Math.Round(CornerType)));
            for (int k = 0; k <= l.Count - 1; k++)
            {
                l[k].PolyDir = partsOnSheet[P].Shapes[i].PolyDir;
                l[k].isToolPath = true;
                l[k].isclosed = partsOnSheet[P].Shapes[i].isclosed;
                l[k].isCircle = false;
                // Winding is measured by signed area; Conventional forces direction 1 and Climb
                // forces -1, reversing the point order where needed, e.g. Climb with pd = 1 is
                // reversed and stored as -1.
                int pd = trig.DetermineDirectionByArea(l[k].Shape, .000000001);
                l[k].PolyDir = pd;
                if (LayerTemps[wrkLayerName].CutDirection == clsLayerTemp.Direction.Conventional)
                {
                    if (pd == -1)
                    {
                        l[k].Shape = trig.Changedirection(l[k].Shape);
                        l[k].PolyDir = 1;
                    }
                }

                if (LayerTemps[wrkLayerName].CutDirection == clsLayerTemp.Direction.Climb)
                {
                    if (pd == 1)
                    {
                        l[k].Shape = trig.Changedirection(l[k].Shape);
                        l[k].PolyDir = -1;
                    }
                }
            }

            // Depth comes from the first offset path's first point, so an empty offset result
            // throws at l[0].
            l = BuildProfile(l, l[0].Shape[0].Z1);
            if (l != null)
            {
                if (l.Count > 0)
                {
                    partsOnSheet[P].Shapes.AddRange(l);
                    var TP = Profile(l);
                    NCfile += TP;
                }
            }
        }

        /// <summary>
        /// Cuts inside the outline at offset -BitDia and, when the layer's Pocket flag is 1, fills
        /// the area with zig-zag passes bounded by a second offset.
        /// </summary>
        private void toTheInside(List<clsParts> partsOnSheet, int P, int i, double BitDia, double CornerType)
        {
            PartNester4.modMyini.ErrorSub = "toTheInside";
            int pd;
            var offsetter = new clsNTSOffset();
            var sh = new lstShape();
            double ZigAngle = 0.0;
            double StepOver = LayerTemps[wrkLayerName].StepOver;
            sh = partsOnSheet[P].Shapes[i].Clone();
            sh.CalculateBoundingBox();

            // Zig-zag lines run at 90 degrees when the bounding box is taller than wide, otherwise
            // at 0; the box is measured before conversion.
            if (sh.BoundingBoxHeight > sh.BoundingBoxWidth) ZigAngle = 90.0;

            if (partsOnSheet[P].Shapes[i].isCircle == true)
                Console.WriteLine("Circle");

            var loShape = converter.ConvertShape(partsOnSheet[P].Shapes[i], .001);
            sh.Shape = loShape;
            // The source shape itself is replaced by the converted points and loses its circle
            // flag below, so later steps see a point list, not a circle.
            partsOnSheet[P].Shapes[i].Shape = loShape;

            if (sh.isCircle == true)
            {
                sh.isCircle = false;
                partsOnSheet[P].Shapes[i].isCircle = false;
            }

            List<lstShape> l;
            List<lstShape> lin = new List<lstShape>();
            l = offsetter.OffsetShape(sh, -BitDia, Convert.ToInt32(Math.Round(CornerType)));
            // The pocket boundary sits a further half step-over inside; e.g. BitDia 0.125 and
            // StepOver 0.1 give an offset of -0.175.
            lin = offsetter.OffsetShape(sh, -BitDia - (StepOver / 2.0), Convert.ToInt32(Math.Round(CornerType)));
            if (l[0].Shape.Count == 0)
            {
                Console.WriteLine("OK");
            }
            for (int k = 0; k <= l.Count - 1; k++)
            {
                l[k].PolyDir = partsOnSheet[P].Shapes[i].PolyDir;
                l[k].isToolPath = true;
                l[k].isclosed = partsOnSheet[P].Shapes[i].isclosed;
                // lin can hold fewer shapes than l, so only the matching indices are marked.
                if (k < lin.Count)
                {
                    lin[k].PolyDir = partsOnSheet[P].Shapes[i].PolyDir;
                    lin[k].isToolPath = true;
                    lin[k].isclosed = partsOnSheet[P].Shapes[i].isclosed;
                }
                
                pd = trig.DetermineDirectionByArea(l[k].Shape, .000000001);
                // Same winding rule as toTheOutside, but only the point order is reversed here;
                // PolyDir keeps the value copied from the source.
                if (LayerTemps[wrkLayerName].CutDirection == clsLayerTemp.Direction.Conventional & pd == -1)
                {
                    l[k].Shape = trig.Changedirection(l[k].Shape);
                }
                if (LayerTemps[wrkLayerName].CutDirection == clsLayerTemp.Direction.Climb & pd == 1)
                {
                    l[k].Shape = trig.Changedirection(l[k].Shape);
                }
            }

            // If the offset collapsed to an empty shape, BuildProfile is skipped and l is passed
            // on unchanged.
            if (l[0].Shape.Count > 0)
            {
                l = BuildProfile(l, l[0].Shape[0].Z1);
            }

            if (l != null)
            {
                if (l.Count > 0)
                {
                    partsOnSheet[P].Shapes.AddRange(l);
                    var TP = Profile(l);
                    NCfile += TP;
                }
            }
            if (LayerTemps[wrkLayerName].Pocket == 1)
            {
                var pocketgen = new clsOffsetPocketGenerator();
                double rw = LayerTemps[wrkLayerName].StepOver;
                var generator = new clsPocketZigZag_WithIslands();
                List<lstShape> inIslands = new List<lstShape>();
                // Pocketing runs only when the first inner offset is closed; an empty lin list
                // throws here.
                if (lin[0].isclosed == true)
                {
                    for (int k = 0; k <= lin.Count - 1; k++)
                    {
                        // inIslands stays empty, so each inner offset is filled as one region with
                        // no islands, using StepOver as the row spacing.
                        List<lstShape> zigTPs = generator.GenerateZigZagPocket(lin[k], inIslands, rw, ZigAngle);
                        if (zigTPs.Count > 0)
                        {
                            foreach (lstShape w in zigTPs)
                                w.isToolPath = true;

                            // Each pocket is profiled at the depth of its own boundary's first
                            // point; l is reused, so the wall paths are no longer referenced
                            // through it.
                            l = BuildProfile(zigTPs, lin[k].Shape[0].Z1);
                            if (l != null)
                            {
                                if (l.Count > 0)
                                {
                                    partsOnSheet[P].Shapes.AddRange(l);
                                    var TP = Profile(l);
                                    NCfile += TP;
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Emits one drill hit at the circle centre as five moves: rapid to safe Z, approach to
        /// approachZ, feed to plungeZ, feed back to approachZ, then rapid to safe Z.
        /// </summary>
        private string Drill(lstShape inshapes)
        {

            string gCode;

            string CutCode = "";
            string sTempLine = "";
            int rt = post.RoundTo;
            List<clsXYZ> outShape = new List<clsXYZ>();

            double safeZ = Conversions.ToDouble(_safeZ);

            var wshape = new lstShape();
            // For two-sided sheets the hit is shifted by -TrimAmount on both axes; side 1 sets
            // TrimAmount to half the edge spacing, while side 2 uses whatever value the field
            // already holds and passes one of two flip flags chosen by flipOpt.
            if (hasSide2 == true)
            {
                if (WhatSide == 1)
                {
                    TrimAmount = modMisc.mySettings.Nesting.Edge_Spacing / 2.0;
                    wshape = CloneAndTransformShape(inshapes, -TrimAmount, -TrimAmount, false, false);
                }
                else
                {
                    if (flipOpt == 1)
                        wshape = CloneAndTransformShape(inshapes, -TrimAmount, -TrimAmount, false, true);
                    else
                        wshape = CloneAndTransformShape(inshapes, -TrimAmount, -TrimAmount, true, false);
                }
            }
            else
            {
                wshape = inshapes;
            }

            outShape = wshape.Shape;

            var approachZ = 0.0;
            // Plunge depth is the circle centre's CZ; with zero-height offsetting the sheet's
            // SheetZ is added to it, to the retract height and to the approach height approachZ.
            var plungeZ = outShape[0].CZ;
            // Example: SheetZ 0.75, CZ -0.5 and safe Z 0.5 give a plunge to 0.25 and retracts to
            // 1.25.
            if (_ZZero == true)
            {
                approachZ = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[wrkMaterialKey].cv[0].SheetZ;
                plungeZ = approachZ + plungeZ;
                safeZ = safeZ + approachZ;
            }

            CutCode = CutCode + post.RapidCommand;
            // FormatNumber rounds to RoundTo digits and may add group separators under regional
            // settings, which the Replace strips, e.g. 1234.5 with 3 digits becomes 1234.500.
            // Replace runs over all of CutCode, which is correct only because the earlier
            // templates' placeholders are already filled.
            CutCode = CutCode.Replace("[newX]", Strings.FormatNumber(outShape[0].CX, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newY]", Strings.FormatNumber(outShape[0].CY, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newZ]", Strings.FormatNumber(safeZ, rt).Replace(",", "")) + "\r\n";

            CutCode = CutCode + post.MoveBeforePlunge;
            CutCode = CutCode.Replace("[newX]", Strings.FormatNumber(outShape[0].CX, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newY]", Strings.FormatNumber(outShape[0].CY, rt).Replace(",", ""));
            // The approach move stops at approachZ, the sheet top, which is 0 unless zero-height
            // offsetting is on; only the following cutting move feeds down to plungeZ.
            CutCode = CutCode.Replace("[newZ]", Strings.FormatNumber(approachZ, rt).Replace(",", "")) + "\r\n";

            CutCode = CutCode + post.CuttingCommad;
            CutCode = CutCode.Replace("[newX]", Strings.FormatNumber(outShape[0].CX, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newY]", Strings.FormatNumber(outShape[0].CY, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newZ]", Strings.FormatNumber(plungeZ, rt).Replace(",", "")) + "\r\n";

            // Feeding back up to approachZ before the rapid keeps the bit's exit out of the hole at
            // cutting speed.
            CutCode = CutCode + post.CuttingCommad;
            CutCode = CutCode.Replace("[newX]", Strings.FormatNumber(outShape[0].CX, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newY]", Strings.FormatNumber(outShape[0].CY, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newZ]", Strings.FormatNumber(approachZ, rt).Replace(",", "")) + "\r\n";

            CutCode = CutCode + post.RapidCommand;
            CutCode = CutCode.Replace("[newX]", Strings.FormatNumber(outShape[0].CX, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newY]", Strings.FormatNumber(outShape[0].CY, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newZ]", Strings.FormatNumber(safeZ, rt).Replace(",", "")) + "\r\n";

            // ReplacePostData fills any remaining post tokens in the whole block before it is
            // returned.
            gCode = ReplacePostData(CutCode) + "\r\n";
            return gCode;
        }

        /// <summary>
        /// Writes a full circle as two half arcs starting and ending at X1,Y1 with no Z word.
        /// </summary>
        private string ProfileCircle(clsXYZ xyz)
        {
            string localToolPath;

            string CutCode = "";
            string sTempLine = "";
            int rt = post.RoundTo;


            double rad = -1.0 * xyz.Radius;
            int dir = 0;
            string _retractZ;
            _retractZ = _safeZ;
            var sZ = 0.0;
            var eZ = xyz.Z1;
            List<clsXYZ> shape = new List<clsXYZ>();
            double X = xyz.X1;
            double Y = xyz.Y1;
            double rCX = xyz.CX;
            double rCY = xyz.CY;
            double radius = xyz.Radius;

            double rDirX = rCX - X;
            double rDirY = rCY - Y;

            // mirror to inside
            double smirrocontrolX = 2.0 * rCX - X;
            // The first half ends at the point opposite the start, 2·centre − start; e.g. start
            // (1,0) and centre (0,0) end at (-1,0) with I=-1, J=0.
            double smirrocontrolY = 2.0 * rCY - Y;

            // Do first half

            string dCom;
            // ArcDir -1 selects CircleCommand; every other value selects CircleCommandCW.
            if (xyz.ArcDir == -1.0)
            {
                dCom = post.CircleCommand;
            }
            else
            {
                dCom = post.CircleCommandCW;
            }


            CutCode = CutCode + dCom;
            CutCode = CutCode.Replace("[newX]", Strings.FormatNumber(smirrocontrolX, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newY]", Strings.FormatNumber(smirrocontrolY, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newI]", Strings.FormatNumber(rDirX, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newJ]", Strings.FormatNumber(rDirY, rt).Replace(",", "")) + "\r\n";
            // For the second half the centre offset is taken from the opposite point, which is the
            // negated first offset; in the example the arc returns to (1,0) with I=1, J=0.
            var rDirXn = -rDirX;
            var rDirYn = -rDirY;
            CutCode = CutCode + dCom;
            CutCode = CutCode.Replace("[newX]", Strings.FormatNumber(X, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newY]", Strings.FormatNumber(Y, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newI]", Strings.FormatNumber(rDirXn, rt).Replace(",", ""));
            CutCode = CutCode.Replace("[newJ]", Strings.FormatNumber(rDirYn, rt).Replace(",", "")) + "\r\n";
            
            localToolPath = CutCode;
            return localToolPath;
        }
    }
}
