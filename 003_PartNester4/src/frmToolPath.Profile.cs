/*
 * Turns a layer's shapes into profile-cutting G-code text by filling the selected post's command
 * templates. Before that, it moves the shapes when the second side of a two-sided sheet is being
 * cut. Profile picks the transform from hasSide2, WhatSide and flipOpt and passes the transformed
 * copies to the post script. It then walks each shape's segments, writing rapid, plunge, line and
 * arc blocks, and finally runs ReplacePostData over the whole text. CloneAndTransformShapes,
 * CloneAndTransformShape and CloneAndTransformXYZ build newly made mirrored and shifted points, so
 * the input points are not modified, while TransformDrillBankInPlace changes drill-bank holes
 * directly. Both mirror paths read the sheet size and origin from the material keyed by
 * wrkMaterialKey and the sheet at wrkSheetno, so those fields must be set before either is called.
 */
using System.Collections.Generic;
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
    public partial class frmToolPath : global::System.Windows.Forms.Form
    {
        /// <summary>
        /// Returns null when the list is empty or the first shape has no segments. Otherwise it
        /// returns the G-code for all shapes with a trailing CRLF. Each shape starts with a rapid
        /// to its first point at safe height and ends with a feed to its last end point and a rapid
        /// back up.
        /// </summary>
        private string Profile(List<lstShape> inshapes)
        {
            string retval = "";
            var header = "";
            var outstr = "";
            int i, j, lastShape, lastCut;
            var thiscuts = new List<clsXYZ>();
            // rt is the number of decimals every formatted coordinate is rounded to, and any
            // commas FormatNumber inserts are then stripped, so 1234.5 with rt 3 is written as
            // 1234.500 rather than 1,234.500.
            int rt = post.RoundTo;
            double safez;

            clsLayerTemp.Direction direct;
            clsLayerTemp.ToolOffsets tOffSet;
            double cirX, cirY;
            double endX = 0.0d, endY = 0.0d;
            var retparams = new List<object>();

            safez = Conversions.ToDouble(_safeZ);

            // oldcircle is declared outside the shape loop, so an arc that ends one shape also
            // suppresses the first straight-line feed of the next shape.
            bool oldcircle = false;
            List<lstShape> recalcindent;
            if (inshapes.Count == 0)
            {
                return null;
            }

            if (hasSide2)   // recalculate shifts for second side
            {
                // First side: no mirror, and every point is shifted by minus half the edge spacing
                // on both axes, so an edge spacing of 0.5 subtracts 0.25 from X and Y.
                if (WhatSide == 1)
                {
                    TrimAmount = modMisc.mySettings.Nesting.Edge_Spacing / 2d;
                    recalcindent = CloneAndTransformShapes(inshapes,- TrimAmount,  -TrimAmount);
                }
                else
                {
                    // Second side: the shift is zero, so only a mirror is applied. TrimAmount is a
                    // form field, so the value set here outlives this call.
                    TrimAmount = 0.0f;
                    // flipOpt 1 passes mirrorY, which reflects the X coordinates across the sheet
                    // width; any other value passes mirrorX, which reflects the Y coordinates
                    // across the sheet height.
                    if (flipOpt == 1) // mirror X
                    {
                        recalcindent = CloneAndTransformShapes(inshapes,- TrimAmount, -TrimAmount, false, true);
                    }
                    else
                    {
                        recalcindent = CloneAndTransformShapes(inshapes, -TrimAmount, -TrimAmount, true, false);
                    }
                }
            }
            else
            {
                recalcindent = inshapes;
            }

            // The post script receives the sheet number, the layer name and the transformed
            // shapes, in this order, under the function name Profile.
            retparams.Add(wrkSheetno);
            retparams.Add(wrkLayerName);
            retparams.Add(recalcindent);
            

            RunScript("post\\" + post.Script, "Profile", retparams);

            Console.WriteLine(NCfile);

            direct = LayerTemps[wrkLayerName].CutDirection;
            tOffSet = LayerTemps[wrkLayerName].ToolOffset;

            header = header + post.RapidCommand;
            // Only the first shape's segment list is checked for being empty here.
            if (recalcindent[0].Shape.Count == 0)
            {
                return null;
            }

            // Shapes are written in list order, and within a shape the segments are written in
            // list order.
            for (j = 0, lastShape = recalcindent.Count - 1; j <= lastShape; j++)
            {
                thiscuts = new List<clsXYZ>();
                thiscuts = recalcindent[j].Shape;
                double sheentz = 0.0d;

                // Safe height is recomputed for each shape. With _ZZero set, the current sheet's Z
                // is added, so a safe Z of 0.26 on a sheet whose Z is 0.75 gives 1.01.
                safez = Conversions.ToDouble(_safeZ);
                if (_ZZero)
                {
                    sheentz = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[wrkMaterialKey].cv[wrkSheetno].SheetZ;
                    safez = safez + sheentz;
                }

                // A null or empty rapid template skips every shape, so the result is only
                // ReplacePostData applied to an empty string plus CRLF.
                if ((post.RapidCommand ?? "") == (string.Empty ?? ""))
                {
                    continue;
                }
                // Each block appends a template and then replaces placeholders across the whole
                // accumulated text. A placeholder left unfilled by one template is therefore
                // filled by the next value written for that name.
                retval = retval + post.RapidCommand;
                retval = retval.Replace("[newX]", Strings.FormatNumber(thiscuts[0].X1, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                retval = retval.Replace("[newY]", Strings.FormatNumber(thiscuts[0].Y1, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                retval = retval.Replace("[newZ]", Strings.FormatNumber(safez, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", "")) + "\r\n";

                // The plunge and after-cut templates both target the first segment's start point
                // at its own Z1, after the rapid has placed the tool above that point at safe Z.
                retval = retval + post.MoveBeforePlunge;
                retval = retval.Replace("[newX]", Strings.FormatNumber(thiscuts[0].X1, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                retval = retval.Replace("[newY]", Strings.FormatNumber(thiscuts[0].Y1, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                retval = retval.Replace("[newZ]", Strings.FormatNumber(thiscuts[0].Z1, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", "")) + "\r\n";

                retval = retval + post.MoveAfterCut;
                retval = retval.Replace("[newX]", Strings.FormatNumber(thiscuts[0].X1, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                retval = retval.Replace("[newY]", Strings.FormatNumber(thiscuts[0].Y1, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                retval = retval.Replace("[newZ]", Strings.FormatNumber(thiscuts[0].Z1, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", "")) + "\r\n";


                for (i = 0, lastCut = thiscuts.Count - 1; i <= lastCut; i++)        // cut the part
                {
                    // A straight segment writes a feed to its own start point X1, Y1, Z1. When an
                    // arc came just before it, that feed is skipped once and the flag is cleared.
                    if (thiscuts[i].isArc == 0)
                    {
                        if (oldcircle)
                        {
                            oldcircle = false;
                        }
                        else
                        {
                            retval = retval + post.CuttingCommad;
                            retval = retval.Replace("[newX]", Strings.FormatNumber(thiscuts[i].X1, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                            retval = retval.Replace("[newY]", Strings.FormatNumber(thiscuts[i].Y1, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                            retval = retval.Replace("[newZ]", Strings.FormatNumber(thiscuts[i].Z1, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", "")) + "\r\n";
                        }
                    }
                    else if (Math.Abs(thiscuts[i].X1 - thiscuts[i].X2) < 0.01 & Math.Abs(thiscuts[i].Y1 - thiscuts[i].Y2) < 0.01) // cut a circle
                    {
                        retval = retval + ProfileCircle(thiscuts[i]);
                    }
                    else
                    {
                        // Setting oldcircle makes the next straight segment skip its feed move.
                        oldcircle = true;
                        Console.WriteLine("Is arc");

                        cirX = thiscuts[i].CX - thiscuts[i].X1;
                        cirY = thiscuts[i].CY - thiscuts[i].Y1;
                        // The end point that is written comes from SnapEndToCircle, given the
                        // center, radius and stored end; X2 and Y2 are not written directly.
                        SnapEndToCircle(thiscuts[i].CX, thiscuts[i].CY, thiscuts[i].Radius, thiscuts[i].X2, thiscuts[i].Y2, out endX, out endY);
                        // ArcDir -1 selects the clockwise template. Any other value, not only 1,
                        // takes the counter-clockwise template.
                        if (thiscuts[i].ArcDir == -1)     // clockwise; 1 is counter-clockwise
                        {
                            retval = retval + post.CircleCommandCW;
                            retval = retval.Replace("[newX]", Strings.FormatNumber(endX, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                            retval = retval.Replace("[newY]", Strings.FormatNumber(endY, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                            retval = retval.Replace("[newI]", Strings.FormatNumber(cirX, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                            retval = retval.Replace("[newJ]", Strings.FormatNumber(cirY, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                            retval = retval.Replace("[NewR]", Strings.FormatNumber(thiscuts[i].Radius, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                            // The center and raw end placeholders use Conversions.ToString, so
                            // they are not rounded to rt decimals and get no comma stripping.
                            retval = retval.Replace("[cenX]", Conversions.ToString(thiscuts[i].CX));        // used for Mach3
                            retval = retval.Replace("[cenY]", Conversions.ToString(thiscuts[i].CY));
                            retval = retval.Replace("[AnewI]", Conversions.ToString(thiscuts[i].X2));     //reversal of endpoints
                            retval = retval.Replace("[AnewJ]", Conversions.ToString(thiscuts[i].Y2)) + "\r\n";
                        }
                        else
                        {
                            retval = retval + post.CircleCommand;
                            retval = retval.Replace("[newX]", Strings.FormatNumber(endX, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                            retval = retval.Replace("[newY]", Strings.FormatNumber(endY, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                            retval = retval.Replace("[newI]", Strings.FormatNumber(cirX, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                            retval = retval.Replace("[newJ]", Strings.FormatNumber(cirY, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                            retval = retval.Replace("[NewR]", Strings.FormatNumber(thiscuts[i].Radius, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                            retval = retval.Replace("[cenX]", Conversions.ToString(thiscuts[i].CX));        // used for Mach3
                            retval = retval.Replace("[cenY]", Conversions.ToString(thiscuts[i].CY));
                            retval = retval.Replace("[AnewI]", Conversions.ToString(thiscuts[i].X2));     //reversal of endpoints
                            retval = retval.Replace("[AnewJ]", Conversions.ToString(thiscuts[i].Y2)) + "\r\n";
                        }
                    }
                }

                // After the loop, i equals the segment count, so i - 1 is the last segment. The
                // tool feeds to that segment's end point, including Z2, and then rapids to safe Z
                // above it.
                retval = retval + post.CuttingCommad;
                retval = retval.Replace("[newX]", Strings.FormatNumber(thiscuts[i - 1].X2, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                retval = retval.Replace("[newY]", Strings.FormatNumber(thiscuts[i - 1].Y2, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                retval = retval.Replace("[newZ]", Strings.FormatNumber(thiscuts[i - 1].Z2, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", "")) + "\r\n";

                retval = retval + post.RapidCommand;
                retval = retval.Replace("[newX]", Strings.FormatNumber(thiscuts[i - 1].X2, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                retval = retval.Replace("[newY]", Strings.FormatNumber(thiscuts[i - 1].Y2, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                retval = retval.Replace("[newZ]", Strings.FormatNumber(safez, rt, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", "")) + "\r\n";
            }

            // ReplacePostData runs once over the whole program text, after all shapes have been
            // written.
            retval = Conversions.ToString(Operators.ConcatenateObject(ReplacePostData(retval), "\r\n"));

            return retval;
        }

        /// <summary>
        /// Returns a new point with every field copied, mirrored if asked and then shifted; a null
        /// point gives null. The Z values, CZ, Vz and Radius are never changed.
        /// </summary>
        private clsXYZ CloneAndTransformXYZ(clsXYZ p, double shiftX, double shiftY, bool mirrorX = false, bool mirrorY = false)
        {
            if (p == null)
            {
                return null;
            }

            // Create a copy so the original point is never modified
            clsXYZ r = new clsXYZ();
            r.X1 = p.X1;
            r.Y1 = p.Y1;
            r.Z1 = p.Z1;
            r.X2 = p.X2;
            r.Y2 = p.Y2;
            r.Z2 = p.Z2;
            r.CX = p.CX;
            r.CY = p.CY;
            r.CZ = p.CZ;
            r.Radius = p.Radius;
            r.ArcDir = p.ArcDir;
            r.isArc = p.isArc;
            r.Vx = p.Vx;
            r.Vy = p.Vy;
            r.Vz = p.Vz;

            if (mirrorX || mirrorY)
            {
                // Mirroring needs the current material, and a null entry throws. The sheet at
                // wrkSheetno supplies the width and height.
                var mat = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[wrkMaterialKey];
                if (mat == null)
                {
                    throw new Exception("MaterialOfType required for mirror");
                }

                double sheetX = mat.cv[wrkSheetno].SheetX;
                double sheetY = mat.cv[wrkSheetno].SheetY;

                double mirrorBaseX, mirrorBaseY;
                // The origin code sets the base the reflection is measured from. Code 1 and
                // unknown codes use the offsets as given; 2 adds -sheetX to X; 3 adds -sheetX and
                // -sheetY; 4 adds -sheetY to Y.
                switch (mat.orign)
                {
                    case 1:
                        {
                            mirrorBaseX = mat.OffsetX;
                            mirrorBaseY = mat.offsetY;
                            break;
                        }

                    case 2:
                        {
                            mirrorBaseX = -sheetX + mat.OffsetX;
                            mirrorBaseY = mat.offsetY;
                            break;
                        }

                    case 3:
                        {
                            mirrorBaseX = -sheetX + mat.OffsetX;
                            mirrorBaseY = -sheetY + mat.offsetY;
                            break;
                        }

                    case 4:
                        {
                            mirrorBaseX = mat.OffsetX;
                            mirrorBaseY = -sheetY + mat.offsetY;
                            break;
                        }

                    default:
                        {
                            mirrorBaseX = mat.OffsetX;
                            mirrorBaseY = mat.offsetY;
                            break;
                        }
                }

                if (mirrorY)
                {
                    // This reflects about the middle of the sheet: x becomes sheetX + 2*base - x.
                    // With origin 1, zero offset and sheetX 48, x = 10 becomes 38. With origin 2
                    // the base is -48, so x = -10 becomes -38.
                    r.X1 = sheetX - (r.X1 - mirrorBaseX) + mirrorBaseX;
                    r.X2 = sheetX - (r.X2 - mirrorBaseX) + mirrorBaseX;
                    r.CX = sheetX - (r.CX - mirrorBaseX) + mirrorBaseX;
                    r.Vx = sheetX - (r.Vx - mirrorBaseX) + mirrorBaseX;
                }

                if (mirrorX)
                {
                    r.Y1 = sheetY - (r.Y1 - mirrorBaseY) + mirrorBaseY;
                    r.Y2 = sheetY - (r.Y2 - mirrorBaseY) + mirrorBaseY;
                    r.CY = sheetY - (r.CY - mirrorBaseY) + mirrorBaseY;
                    r.Vy = sheetY - (r.Vy - mirrorBaseY) + mirrorBaseY;
                }

                // If exactly one axis was mirrored, arc direction flips
                if (mirrorX ^ mirrorY)
                {
                    r.ArcDir = -r.ArcDir;
                }
            }

            // Apply translation after any requested mirrors
            if (shiftX != 0)
            {
                // The shift is added to the reflected coordinates, so with sheetX 48 and a shift
                // of 1, x = 10 ends at 39, not 37.
                r.X1 += shiftX;
                r.X2 += shiftX;
                r.CX += shiftX;
                r.Vx += shiftX;
            }

            if (shiftY != 0)
            {
                r.Y1 += shiftY;
                r.Y2 += shiftY;
                r.CY += shiftY;
                r.Vy += shiftY;
            }

            return r;
        }

        /// <summary>
        /// Returns a deep clone of the shape whose point list is replaced by newly built
        /// transformed points. Null points are dropped, so the result can hold fewer points than
        /// the input.
        /// </summary>
        private lstShape CloneAndTransformShape(lstShape sh, double shiftX, double shiftY, bool mirrorX = false, bool mirrorY = false)
        {
            if (sh == null)
            {
                return null;
            }

            var r = modDeepClone.DeepClone(sh);

            // If sh.Shape is null, produce an empty list.
            var transformedList = new List<clsXYZ>();
            if (sh.Shape != null)
            {
                transformedList.Capacity = sh.Shape.Count;
                foreach (var p in sh.Shape)
                {
                    var clonedP = CloneAndTransformXYZ(p, shiftX, shiftY, mirrorX, mirrorY);
                    if (clonedP != null)
                    {
                        transformedList.Add(clonedP);
                    }
                }
            }

            r.Shape = transformedList;
            return r;
        }

        /// <summary>
        /// A null source gives null. Null shapes are skipped, so the result can be shorter than the
        /// source and indexes need not line up.
        /// </summary>
        private List<lstShape> CloneAndTransformShapes(List<lstShape> source, double shiftX, double shiftY, bool mirrorX = false, bool mirrorY = false)
        {
            if (source == null)
            {
                return null;
            }

            var result = new List<lstShape>(source.Count);
            foreach (var s in source)
            {
                var cloned = CloneAndTransformShape(s, shiftX, shiftY, mirrorX, mirrorY);
                if (cloned != null)
                {
                    result.Add(cloned);
                }
            }

            return result;
        }


        /// <summary>
        /// Unlike the shape clones, this changes the hole objects themselves, and the trim values
        /// are subtracted rather than added: a trimX of 0.25 moves a hole from X 5 to 4.75. Each
        /// outer hole is mirrored, then trimmed, and its inner Holes list gets the same treatment.
        /// </summary>
        private void TransformDrillBankInPlace(List<Holes_XYZ> DBholes, double trimX, double trimY, bool mirrorX = false, bool mirrorY = false)
        {
            // Guard
            if (DBholes is null || DBholes.Count == 0)
            {
                return;
            }

            // Determine sheet dims and mirror center if mirroring requested
            double sheetX = 0.0d;
            double sheetY = 0.0d;
            double mirrorBaseX = 0.0d;
            double mirrorBaseY = 0.0d;

            MaterialOfType mat = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[wrkMaterialKey];

            if (mirrorX || mirrorY)
            {
                if (mat is null)
                {
                    throw new ArgumentNullException(nameof(mat));
                }
                if (mat.cv is null)
                {
                    throw new ArgumentException("mat.MaterialOfType is Nothing");
                }
                // Here the sheet index is checked against mat.cv before the sheet is read, and a
                // bad index throws ArgumentOutOfRangeException.
                if (wrkSheetno < 0 || wrkSheetno >= mat.cv.Count)
                {
                    throw new ArgumentOutOfRangeException(nameof(wrkSheetno));
                }

                sheetX = mat.cv[wrkSheetno].SheetX;
                sheetY = mat.cv[wrkSheetno].SheetY;

                // This is the same origin-to-base mapping as in CloneAndTransformXYZ, so holes and
                // shapes are reflected about the same lines.
                switch (mat.orign)
                {
                    case 1:
                        {
                            mirrorBaseX = mat.OffsetX;
                            mirrorBaseY = mat.offsetY;
                            break;
                        }

                    case 2:
                        {
                            mirrorBaseX = -sheetX + mat.OffsetX;
                            mirrorBaseY = mat.offsetY;
                            break;
                        }

                    case 3:
                        {
                            mirrorBaseX = -sheetX + mat.OffsetX;
                            mirrorBaseY = -sheetY + mat.offsetY;
                            break;
                        }

                    case 4:
                        {
                            mirrorBaseX = mat.OffsetX;
                            mirrorBaseY = -sheetY + mat.offsetY;
                            break;
                        }

                    default:
                        {
                            mirrorBaseX = mat.OffsetX;
                            mirrorBaseY = mat.offsetY;
                            break;
                        }
                }
            }

            // mutate DBholes and the holes inside in place
            int hi, hii;
            for (hi = 0; hi <= DBholes.Count - 1; hi++)
            {
                var outerHole = DBholes[hi];
                if (outerHole is null)
                {
                    continue;
                }

                // mirror outer hole center (if requested)
                if (mirrorY)
                {
                    // When no mirror is requested, sheetX and the bases stay 0, but these lines
                    // run only when mirroring, so those zeros never reach a hole.
                    outerHole.X = sheetX - (outerHole.X - mirrorBaseX) + mirrorBaseX;
                }

                if (mirrorX)
                {
                    outerHole.Y = sheetY - (outerHole.Y - mirrorBaseY) + mirrorBaseY;
                }

                // then shift
                if (!(trimX == 0.0d))
                {
                    outerHole.X -= trimX;
                }

                if (!(trimY == 0.0d))
                {
                    outerHole.Y -= trimY;
                }

                // now transform inner holes
                if (outerHole.Holes != null && outerHole.Holes.Count > 0)
                {
                    // Only this one inner list is walked, and null inner entries are skipped just
                    // as null outer entries are.
                    foreach (var innerHole in outerHole.Holes)
                    {
                        if (innerHole is null)
                        {
                            continue;
                        }

                        if (mirrorY)
                        {
                            innerHole.X = sheetX - (innerHole.X - mirrorBaseX) + mirrorBaseX;
                        }

                        if (mirrorX)
                        {
                            innerHole.Y = sheetY - (innerHole.Y - mirrorBaseY) + mirrorBaseY;
                        }

                        if (!(trimX == 0.0d))
                        {
                            innerHole.X -= trimX;
                        }

                        if (!(trimY == 0.0d))
                        {
                            innerHole.Y -= trimY;
                        }
                    }
                }
            }
        }

        
    }
}
