/*
 * Rescales the 2D geometry of a shape set (an lstShape holding clsXYZ segments) by separate X and
 * Y factors about a fixed anchor point, returning a rescaled copy. ScaleShapeToSize and
 * ScaleShapeToSize_ByBounds turn a target width and height into factors, then call ScaleShape
 * (anchor taken from the copy's own bounds) or ScaleShape_WithAnchorPoint (anchor taken from
 * caller-supplied group bounds). Both scalers share one pipeline: every point goes through
 * TransformPoint, and arcs and circles stay true arcs only when the factor magnitudes match.
 * Otherwise they are sampled into straight chords whose spacing comes from StepAngleDegFromChord.
 * Each method refreshes the result's bounding box before returning it.
 */
using System;
using System.Collections.Generic;

namespace PartNester4
{
    /// <summary>
    /// Scales DXFEntity shapes (lstShape -> Shape -> clsXYZ) around an anchor point.
    /// Anchor can be: CircleCentre, BottomLeft, BottomRight, TopRight, TopLeft.
    /// Scaling preserves X/Y mirroring (negative scale factors).
    /// </summary>
    public static class modScaleXYZ
    {
        // ------------------------------------------------------------
        // Scale a shape-set so its current BOUNDING BOX becomes exactly
        // (targetWidth x targetHeight).
        //
        // Purpose:
        //   Uses minX/minY/maxX/maxY for *all shapes in a part* and
        //   scales about the bounding-box anchor using sx/sy derived from bounds,
        //   instead of scaling by radius.
        //
        // Inputs:
        //   input                - shape (or shape-set wrapper if you treat it as one lstShape)
        //   groupMinX..MaxY      - bounds for the whole set (all entities/shapes in part)
        //   targetWidth/Height   - desired overall bounds size
        //   anchor               - which corner/centre cluster stays fixed:
        //                          CircleCentre=center, BottomLeft, BottomRight, TopRight, TopLeft
        //
        // Output:
        //   Deep-cloned, scaled lstShape. Original is not modified.
        //
        // Notes:
        //   - No clipping/outset logic is applied here.
        //   - Handles X/Y mirror sign via sx/sy.
        //   - If bounds have 0 width/height (or near zero), that axis is left unscaled.
        // ------------------------------------------------------------
        public static lstShape ScaleShapeToSize_ByBounds(
            lstShape input,
            double targetWidth,
            double targetHeight,
            AnchorPoint anchor,
            double groupMinX,
            double groupMinY,
            double groupMaxX,
            double groupMaxY,
            double chordLen = 0.25,
            double eps = 1.0E-07)
        {
            // A null input, a null Shape list and an empty Shape list all count as empty, and
            // nothing is scaled.
            bool isEmpty;
            if (input != null && input.Shape != null)
            {
                isEmpty = input.Shape.Count == 0;
            }
            else
            {
                isEmpty = true;
            }

            lstShape result;
            if (isEmpty)
            {
                // For empty input the caller gets the same object back, not a copy. A new lstShape
                // is created only when input is null, so the result is never null.
                lstShape emptyResult = input;
                if (input == null)
                {
                    emptyResult = new lstShape();
                }
                result = emptyResult;
            }
            else
            {
                // Current overall bounds size
                double boundsW = groupMaxX - groupMinX;
                double boundsH = groupMaxY - groupMinY;

                // Example: group bounds 0..50 by 0..20 with a target of 100 x 40 give sx = 2 and
                // sy = 2. A negative target width or height gives a negative factor, which mirrors
                // that axis.
                double sx = 1.0;
                double sy = 1.0;

                // If bounds axis is near-zero, keep 1.0 to avoid divide spikes
                bool hasWidth = Math.Abs(boundsW) > eps;
                if (hasWidth)
                {
                    sx = targetWidth / boundsW;
                }

                bool hasHeight = Math.Abs(boundsH) > eps;
                if (hasHeight)
                {
                    sy = targetHeight / boundsH;
                }

                // Compute anchor point inside the bounds
                GetAnchorPointFromBounds(
                    groupMinX, groupMinY, groupMaxX, groupMaxY,
                    anchor,
                    out double ax, out double ay);

                // The anchor comes from the caller's group bounds, not from this shape's own
                // extent. Several shapes scaled with the same bounds therefore move together as
                // one part.
                result = ScaleShape_WithAnchorPoint(
                    input,
                    sx, sy,
                    ax, ay,
                    chordLen, eps);
            }

            return result;
        }

        // ------------------------------------------------------------
        // Scale about an explicit anchor point (ax, ay) (used by ScaleShapeToSize_ByBounds).
        // This is the same pipeline as ScaleShape(), but it does NOT read anchor
        // from s.BoundingMinX/... because you may want to use RAW group bounds.
        // ------------------------------------------------------------
        public static lstShape ScaleShape_WithAnchorPoint(
            lstShape input,
            double sx,
            double sy,
            double ax,
            double ay,
            double chordLen = 0.25,
            double eps = 1.0E-07)
        {
            // This uses the same emptiness rule as the other public scalers, and an empty input is
            // returned as-is.
            bool isEmpty;
            if (input != null && input.Shape != null)
            {
                isEmpty = input.Shape.Count == 0;
            }
            else
            {
                isEmpty = true;
            }

            lstShape result;
            if (isEmpty)
            {
                lstShape emptyResult = input;
                if (input == null)
                {
                    emptyResult = new lstShape();
                }
                result = emptyResult;
            }
            else
            {
                // All edits below go onto this clone. The general path replaces its Shape list
                // with new segments, while the circle path edits its single segment in place.
                lstShape scaled = input.Clone();

                // Factors whose magnitudes are within eps of each other count as uniform; only then
                // do arcs and circles keep their true arc form, otherwise they are flattened to
                // straight segments.
                bool isUniform = Math.Abs(Math.Abs(sx) - Math.Abs(sy)) <= eps;
                // The result is mirrored only when exactly one factor is negative, e.g. sx = -1
                // and sy = 1. With both negative the product is positive, which is a 180 degree
                // turn, so arc direction is kept.
                bool isMirrored = sx * sy < 0.0;

                bool isSingleCircle;
                if (scaled.isCircle)
                {
                    // A shape flagged isCircle counts as a lone circle only if it holds exactly
                    // one segment. Any other count falls through to the per-segment path.
                    isSingleCircle = (scaled.Shape.Count == 1);
                }
                else
                {
                    isSingleCircle = false;
                }

                if (isSingleCircle)
                {
                    clsXYZ circle = scaled.Shape[0];
                    if (isUniform)
                    {
                        // Preserve full-circle by scaling segment params + center, radius
                        ScaleSegXY(circle, sx, sy, ax, ay);

                        // ScaleSegXY moves only the endpoints and Vx/Vy, so the centre is moved
                        // separately about the same anchor.
                        ValueTuple<double, double> newCentre = TransformPoint(circle.CX, circle.CY, sx, sy, ax, ay);
                        circle.CX = newCentre.Item1;
                        circle.CY = newCentre.Item2;
                        // A single factor fits the radius because the uniform test has already
                        // passed. A mirrored factor still shrinks or grows the radius by its
                        // magnitude only.
                        circle.Radius *= Math.Abs(sx);

                        scaled.isCircle = true;
                        scaled.isclosed = true;
                        // The bounds are refreshed after the geometry changes so that later anchor
                        // or bounds reads see the scaled extent.
                        scaled.setBounding_box();
                        result = scaled;
                    }
                    else
                    {
                        // Unequal factors turn a circle into an ellipse, which one centre and
                        // radius cannot describe. The circle is therefore replaced by closed
                        // chords, and isCircle is cleared so later calls take the general path.
                        List<clsXYZ> chords = ApproxScaledCircleAsPolyline(circle, sx, sy, ax, ay, chordLen);
                        scaled.Shape = chords;
                        scaled.isCircle = false;
                        scaled.isclosed = true;
                        scaled.setBounding_box();
                        result = scaled;
                    }
                }
                else
                {
                    List<clsXYZ> newSegs = new List<clsXYZ>();

                    foreach (clsXYZ seg in scaled.Shape)
                    {
                        bool hasArcData;
                        // A segment counts as curved if it has a positive radius or a nonzero
                        // isArc flag. For example, a segment with Radius 0 and isArc 1 is still
                        // curved.
                        if (!(seg.Radius > 0.0))
                        {
                            hasArcData = (seg.isArc != 0);
                        }
                        else
                        {
                            hasArcData = true;
                        }

                        bool isCurved = hasArcData;
                        bool mustFlatten;
                        if (isCurved)
                        {
                            mustFlatten = !isUniform;
                        }
                        else
                        {
                            mustFlatten = false;
                        }

                        if (mustFlatten)
                        {
                            // A flattened arc adds several straight chords in place of one
                            // segment, so the output can hold more segments than the input.
                            newSegs.AddRange(ApproxScaledArcAsPolyline(seg, sx, sy, ax, ay, chordLen));
                        }
                        else
                        {
                            // Straight segments and arcs under uniform scaling are cloned and
                            // transformed one to one.
                            clsXYZ newSeg = seg.Clone();
                            ScaleSegXY(newSeg, sx, sy, ax, ay);

                            bool keepArc;
                            if (isCurved)
                            {
                                keepArc = isUniform;
                            }
                            else
                            {
                                keepArc = false;
                            }

                            if (keepArc)
                            {
                                ValueTuple<double, double> newCentre = TransformPoint(newSeg.CX, newSeg.CY, sx, sy, ax, ay);
                                newSeg.CX = newCentre.Item1;
                                newSeg.CY = newCentre.Item2;
                                newSeg.Radius *= Math.Abs(sx);

                                // The angles are recomputed from the moved endpoints rather than
                                // scaled, because mirroring changes where each endpoint sits
                                // around the centre.
                                newSeg.StartAngle = AngleDeg(newSeg.CX, newSeg.CY, newSeg.X1, newSeg.Y1);
                                newSeg.EndAngle = AngleDeg(newSeg.CX, newSeg.CY, newSeg.X2, newSeg.Y2);

                                if (isMirrored)
                                {
                                    // A mirror reverses the arc's turning sense. This flip must
                                    // come before MidAngleDeg, or the new midpoint would land on
                                    // the opposite side of the circle.
                                    ref int arcDir = ref newSeg.ArcDir;
                                    arcDir = checked(arcDir * -1);
                                }

                                // This overwrites the Vx/Vy that ScaleSegXY produced, taking the
                                // midpoint from the new centre, radius, angles and direction
                                // instead.
                                double angleDeg = MidAngleDeg(newSeg.StartAngle, newSeg.EndAngle, newSeg.ArcDir);
                                double radius = newSeg.Radius;
                                newSeg.Vx = newSeg.CX + Math.Cos(angleDeg * 3.141592653589793 / 180.0) * radius;
                                newSeg.Vy = newSeg.CY + Math.Sin(angleDeg * 3.141592653589793 / 180.0) * radius;
                            }
                            newSegs.Add(newSeg);
                        }
                    }

                    // The new list replaces the clone's segments, keeping input order, with each
                    // flattened arc's chords in place of that arc.
                    scaled.Shape = newSegs;
                    scaled.setBounding_box();
                    result = scaled;
                }
            }

            return result;
        }

        // anchor->(x,y) for RAW bounds (no lstShape needed)
        private static void GetAnchorPointFromBounds(
            double minX, double minY, double maxX, double maxY,
            AnchorPoint anchor,
            out double ax, out double ay)
        {
            // Any anchor value not listed, including CircleCentre, falls to the default branch and
            // uses the box centre. Example: bounds 0..10 by 0..4 give (5, 2).
            ValueTuple<double, double> anchorXY;
            switch (anchor)
            {
                case AnchorPoint.BottomLeft:
                    anchorXY = new ValueTuple<double, double>(minX, minY);
                    ax = anchorXY.Item1;
                    ay = anchorXY.Item2;
                    break;
                case AnchorPoint.BottomRight:
                    anchorXY = new ValueTuple<double, double>(maxX, minY);
                    ax = anchorXY.Item1;
                    ay = anchorXY.Item2;
                    break;
                case AnchorPoint.TopRight:
                    anchorXY = new ValueTuple<double, double>(maxX, maxY);
                    ax = anchorXY.Item1;
                    ay = anchorXY.Item2;
                    break;
                case AnchorPoint.TopLeft:
                    anchorXY = new ValueTuple<double, double>(minX, maxY);
                    ax = anchorXY.Item1;
                    ay = anchorXY.Item2;
                    break;
                default:
                    anchorXY = new ValueTuple<double, double>((minX + maxX) / 2.0, (minY + maxY) / 2.0);
                    ax = anchorXY.Item1;
                    ay = anchorXY.Item2;
                    break;
            }
        }
        /// <summary>
        /// Fits a shape to a target size using its own measured extent rather than caller-given
        /// group bounds, then hands the factors to ScaleShape.
        /// </summary>
        public static lstShape ScaleShapeToSize(lstShape input, double targetWidth, double targetHeight, AnchorPoint anchor, double chordLen = 0.25, double eps = 1.0E-07)
        {
            bool isEmpty;
            if (input != null && input.Shape != null)
            {
                isEmpty = (input.Shape.Count == 0);
            }
            else
            {
                isEmpty = true;
            }

            lstShape result;
            if (isEmpty)
            {
                lstShape emptyResult = input;
                if (input == null)
                {
                    emptyResult = new lstShape();
                }
                result = emptyResult;
            }
            else
            {
                lstShape measured = input.Clone();
                // The extent is measured on a throwaway clone so that computing bounds leaves the
                // input's bounding fields untouched.
                measured.CalculateBoundingBox();

                double boundsW = measured.BoundingMaxX - measured.BoundingMinX;
                double boundsH = measured.BoundingMaxY - measured.BoundingMinY;

                double sx = 1.0;
                double sy = 1.0;

                bool hasWidth = Math.Abs(boundsW) > eps;
                if (hasWidth)
                {
                    sx = targetWidth / boundsW;
                }

                bool hasHeight = Math.Abs(boundsH) > eps;
                if (hasHeight)
                {
                    sy = targetHeight / boundsH;
                }

                // The original input is passed, not the measured clone. ScaleShape clones again
                // and finds its anchor through EnsureBoundsForAnchor.
                result = ScaleShape(input, sx, sy, anchor, chordLen, eps);
            }

            return result;
        }

        // ------------------------------
        // Core: scale around anchor
        // ------------------------------
        public static lstShape ScaleShape(lstShape input, double sx, double sy, AnchorPoint anchor, double chordLen = 0.25, double eps = 1.0E-07)
        {
            // ax and ay hold the anchor X and Y read from the clone's bounds.
            double ax;
            double ay;
            bool isEmpty;
            if (input != null && input.Shape != null)
            {
                isEmpty = (input.Shape.Count == 0);
            }
            else
            {
                isEmpty = true;
            }

            lstShape result;
            if (isEmpty)
            {
                lstShape emptyResult = input;
                if (input == null)
                {
                    emptyResult = new lstShape();
                }
                result = emptyResult;
            }
            else
            {
                lstShape scaled = input.Clone();
                // The bounds must be set before GetAnchorPoint runs, because GetAnchorPoint reads
                // only the Bounding fields and does no measuring of its own.
                EnsureBoundsForAnchor(scaled);
                GetAnchorPoint(scaled, anchor, out ax, out ay);

                bool isUniform = Math.Abs(Math.Abs(sx) - Math.Abs(sy)) <= eps;
                bool isMirrored = sx * sy < 0.0;

                // --- Special case: circle that remains a circle (possible DXF CIRCLE entity) ---
                bool isSingleCircle;
                if (scaled.isCircle)
                {
                    isSingleCircle = (scaled.Shape.Count == 1);
                }
                else
                {
                    isSingleCircle = false;
                }

                if (isSingleCircle)
                {
                    clsXYZ circle = scaled.Shape[0];
                    if (isUniform)
                    {
                        ScaleSegXY(circle, sx, sy, ax, ay);

                        ValueTuple<double, double> newCentre = TransformPoint(circle.CX, circle.CY, sx, sy, ax, ay);
                        circle.CX = newCentre.Item1;
                        circle.CY = newCentre.Item2;
                        circle.Radius *= Math.Abs(sx);

                        scaled.isCircle = true;
                        scaled.isclosed = true;
                        scaled.setBounding_box();
                        result = scaled;
                    }
                    else
                    {
                        // Under unequal factors the circle becomes an ellipse, so it is replaced
                        // by chords and loses its circle flag, as in ScaleShape_WithAnchorPoint.
                        List<clsXYZ> chords = ApproxScaledCircleAsPolyline(circle, sx, sy, ax, ay, chordLen);
                        scaled.Shape = chords;
                        scaled.isCircle = false;
                        scaled.isclosed = true;
                        scaled.setBounding_box();
                        result = scaled;
                    }
                }
                else
                {
                    // --- General case: NOT "circle-only" (open arc OR polyline OR closed polyline OR mixture) ---
                    List<clsXYZ> newSegs = new List<clsXYZ>();

                    foreach (clsXYZ seg in scaled.Shape)
                    {
                        bool hasArcData;
                        // The curved test matches the one in ScaleShape_WithAnchorPoint: a
                        // positive radius or a nonzero isArc flag.
                        if (!(seg.Radius > 0.0))
                        {
                            hasArcData = (seg.isArc != 0);
                        }
                        else
                        {
                            hasArcData = true;
                        }

                        bool isCurved = hasArcData;
                        bool mustFlatten;
                        if (isCurved)
                        {
                            mustFlatten = !isUniform;
                        }
                        else
                        {
                            mustFlatten = false;
                        }

                        if (mustFlatten)
                        {
                            // When the factors differ, the arc is sampled on its original centre
                            // and radius, and each sample point is then scaled. This traces the
                            // resulting elliptical arc.
                            List<clsXYZ> arcChords = ApproxScaledArcAsPolyline(seg, sx, sy, ax, ay, chordLen);
                            newSegs.AddRange(arcChords);
                        }
                        else
                        {
                            clsXYZ newSeg = seg.Clone();
                            ScaleSegXY(newSeg, sx, sy, ax, ay);

                            // Uniform arcs remain arcs in the simple sense:
                            bool keepArc;
                            if (isCurved)
                            {
                                keepArc = isUniform;
                            }
                            else
                            {
                                keepArc = false;
                            }

                            if (keepArc)
                            {
                                // Scale the defining arc parameters
                                ValueTuple<double, double> newCentre = TransformPoint(newSeg.CX, newSeg.CY, sx, sy, ax, ay);
                                newSeg.CX = newCentre.Item1;
                                newSeg.CY = newCentre.Item2;
                                // Only valid because sx and sy are equal in magnitude within eps here, so one
                                // factor fits both axes.
                                newSeg.Radius *= Math.Abs(sx);

                                // Recompute angles from transformed endpoints
                                newSeg.StartAngle = AngleDeg(newSeg.CX, newSeg.CY, newSeg.X1, newSeg.Y1);
                                newSeg.EndAngle = AngleDeg(newSeg.CX, newSeg.CY, newSeg.X2, newSeg.Y2);

                                // Update midpoint Vx/Vy using safe angle-sweep midpoint
                                if (isMirrored)
                                {
                                    ref int arcDir = ref newSeg.ArcDir;
                                    arcDir = checked(arcDir * -1);
                                }

                                // The midpoint is taken after the direction flip, so Vx/Vy lie on
                                // the arc's actual sweep and not on its complement.
                                double angleDeg = MidAngleDeg(newSeg.StartAngle, newSeg.EndAngle, newSeg.ArcDir);
                                double radius = newSeg.Radius;
                                newSeg.Vx = newSeg.CX + Math.Cos(angleDeg * 3.141592653589793 / 180.0) * radius;
                                newSeg.Vy = newSeg.CY + Math.Sin(angleDeg * 3.141592653589793 / 180.0) * radius;
                            }
                            newSegs.Add(newSeg);
                        }
                    }

                    scaled.Shape = newSegs;
                    scaled.setBounding_box();
                    result = scaled;
                }
            }

            return result;
        }

        /// <summary>
        /// Fills the Bounding fields of a shape so an anchor can be read from them. Empty or null
        /// shapes are left unchanged.
        /// </summary>
        private static void EnsureBoundsForAnchor(lstShape s)
        {
            bool isEmpty;
            if (s != null && s.Shape != null)
            {
                isEmpty = (s.Shape.Count == 0);
            }
            else
            {
                isEmpty = true;
            }

            if (!isEmpty)
            {
                bool isSingleCircle;
                if (s.isCircle)
                {
                    isSingleCircle = (s.Shape.Count == 1);
                }
                else
                {
                    isSingleCircle = false;
                }

                if (isSingleCircle)
                {
                    clsXYZ circle = s.Shape[0];
                    double radius = circle.Radius;
                    double cx = circle.CX;
                    double cy = circle.CY;
                    // A lone circle's box is taken straight from centre and radius. Example:
                    // centre (5, 5) with radius 2 gives 3..7 on both axes.
                    s.BoundingMinX = cx - radius;
                    s.BoundingMaxX = cx + radius;
                    s.BoundingMinY = cy - radius;
                    s.BoundingMaxY = cy + radius;
                }
                else
                {
                    // Every other shape is measured by CalculateBoundingBox.
                    s.CalculateBoundingBox();
                }
            }
        }

        /// <summary>
        /// Moves both endpoints and the stored midpoint Vx/Vy. The centre, radius, angles and Z
        /// values are left for the caller to handle.
        /// </summary>
        private static void ScaleSegXY(clsXYZ seg, double sx, double sy, double ax, double ay)
        {
            ValueTuple<double, double> newStart = TransformPoint(seg.X1, seg.Y1, sx, sy, ax, ay);
            ValueTuple<double, double> newEnd = TransformPoint(seg.X2, seg.Y2, sx, sy, ax, ay);
            seg.X1 = newStart.Item1;
            seg.Y1 = newStart.Item2;
            seg.X2 = newEnd.Item1;
            seg.Y2 = newEnd.Item2;

            ValueTuple<double, double> newMid = TransformPoint(seg.Vx, seg.Vy, sx, sy, ax, ay);
            seg.Vx = newMid.Item1;
            seg.Vy = newMid.Item2;
        }

        /// <summary>
        /// Scales the point's offset from the anchor, so the anchor itself never moves. Example: ax
        /// = 10, x = 15 and sx = 2 give 10 + 5 * 2 = 20, while sx = -1 gives 5.
        /// </summary>
        private static ValueTuple<double, double> TransformPoint(double x, double y, double sx, double sy, double ax, double ay)
        {
            ValueTuple<double, double> result;
            double newX = ax + (x - ax) * sx;
            double newY = ay + (y - ay) * sy;
            result = new ValueTuple<double, double>(newX, newY);
            return result;
        }

        /// <summary>
        /// Reads whatever the Bounding fields hold, so they must be current for the shape.
        /// ScaleShape ensures this by calling EnsureBoundsForAnchor first.
        /// </summary>
        private static void GetAnchorPoint(lstShape s, AnchorPoint anchor, out double ax, out double ay)
        {
            ValueTuple<double, double> anchorXY;
            switch (anchor)
            {
                case AnchorPoint.BottomLeft:
                    anchorXY = new ValueTuple<double, double>(s.BoundingMinX, s.BoundingMinY);
                    ax = anchorXY.Item1;
                    ay = anchorXY.Item2;
                    break;
                case AnchorPoint.BottomRight:
                    anchorXY = new ValueTuple<double, double>(s.BoundingMaxX, s.BoundingMinY);
                    ax = anchorXY.Item1;
                    ay = anchorXY.Item2;
                    break;
                case AnchorPoint.TopRight:
                    anchorXY = new ValueTuple<double, double>(s.BoundingMaxX, s.BoundingMaxY);
                    ax = anchorXY.Item1;
                    ay = anchorXY.Item2;
                    break;
                case AnchorPoint.TopLeft:
                    anchorXY = new ValueTuple<double, double>(s.BoundingMinX, s.BoundingMaxY);
                    ax = anchorXY.Item1;
                    ay = anchorXY.Item2;
                    break;
                default:
                    anchorXY = new ValueTuple<double, double>((s.BoundingMinX + s.BoundingMaxX) / 2.0, (s.BoundingMinY + s.BoundingMaxY) / 2.0);
                    ax = anchorXY.Item1;
                    ay = anchorXY.Item2;
                    break;
            }
        }

        // ============================================================
        // Arc midpoint correctness (wraparound-safe)
        // ============================================================

        private static double NormalizeAngle(double a)
        {
            // The C# remainder keeps the sign of the dividend, so negative input needs the extra
            // 360. Example: -90 gives -90 and then 270, and 725 gives 5.
            a %= 360.0;
            double result;
            if (a < 0.0)
            {
                a += 360.0;
            }
            result = a;
            return result;
        }

        private static double AngleDeg(double cx, double cy, double x, double y)
        {
            double result;
            // Atan2 returns radians in the range -pi to pi. Converting to degrees and normalizing
            // gives a compass-style angle counted from +X toward +Y, in 0 up to 360.
            double degrees = Math.Atan2(y - cy, x - cx) * 57.29577951308232;
            result = NormalizeAngle(degrees);
            return result;
        }

        /// <summary>
        /// Returns the angle halfway along the sweep rather than the plain average, so wraparound
        /// is handled. An ArcDir of 1 runs toward increasing angles, and any other value runs
        /// toward decreasing ones.
        /// </summary>
        private static double MidAngleDeg(double startA, double endA, int arcDir)
        {
            startA = NormalizeAngle(startA);
            endA = NormalizeAngle(endA);
            double result;
            if (arcDir == 1)
            {
                double sweep = endA - startA;
                bool isNegative = sweep < 0.0;
                if (isNegative)
                {
                    sweep += 360.0;
                }

                // Example: start 350 and end 10 with direction 1 give sweep -340 + 360 = 20 and a
                // midpoint of 360, normalized to 0. The plain average would wrongly give 180.
                result = NormalizeAngle(startA + sweep / 2.0);
            }
            else
            {
                double sweep = startA - endA;
                bool isNegative = sweep < 0.0;
                if (isNegative)
                {
                    sweep += 360.0;
                }

                // Example: start 350 and end 10 with a non-1 direction give sweep 340 and a
                // midpoint of 350 - 170 = 180. Equal start and end give sweep 0, with the midpoint
                // at the start.
                result = NormalizeAngle(startA - sweep / 2.0);
            }

            return result;
        }

        /// <summary>
        /// Measures the arc's sweep in degrees along its direction, in the range 0 up to 360. Equal
        /// start and end angles give 0, not a full turn.
        /// </summary>
        private static double SweepDeg(double startA, double endA, int arcDir)
        {
            startA = NormalizeAngle(startA);
            endA = NormalizeAngle(endA);
            double result;
            if (arcDir == 1)
            {
                double sweep = endA - startA;
                bool isNegative = sweep < 0.0;
                if (isNegative)
                {
                    sweep += 360.0;
                }

                result = sweep;
            }
            else
            {
                double sweep = startA - endA;
                bool isNegative = sweep < 0.0;
                if (isNegative)
                {
                    sweep += 360.0;
                }

                result = sweep;
            }

            return result;
        }

        // ============================================================
        // Circle approximation
        // ============================================================

        private static List<clsXYZ> ApproxScaledCircleAsPolyline(clsXYZ circle, double sx, double sy, double ax, double ay, double chordLen)
        {
            // Samples the unscaled circle at even angles, maps each sample through TransformPoint,
            // and joins consecutive points into straight chords. Any stretch therefore yields an
            // ellipse outline.
            List<clsXYZ> result;
            List<clsXYZ> chords = new List<clsXYZ>();

            double radius = circle.Radius;
            bool hasNoRadius = radius <= 0.0;
            if (hasNoRadius)
            {
                // A circle with zero or negative radius yields an empty list, and the caller then
                // stores that empty list as the shape's segments.
                result = chords;
            }
            else
            {
                double cx = circle.CX;
                double cy = circle.CY;

                double stepDeg = StepAngleDegFromChord(radius, chordLen);
                bool badStep = stepDeg <= 0.0;
                if (badStep)
                {
                    // If no step can be derived from the radius and chord length, a 10 degree step
                    // is used instead.
                    stepDeg = 10.0;
                }

                // Example: radius 10 with chord length 0.25 gives a step of about 1.4324 degrees
                // and ceil(251.3) = 252 chords. A step small enough to push the count past the int
                // range makes the checked cast throw OverflowException.
                int chordCount = checked((int)Math.Ceiling(360.0 / stepDeg));
                bool tooFewChords = chordCount < 12;
                if (tooFewChords)
                {
                    // At least 12 chords are kept. A chord length of a diameter or more yields a
                    // 180 degree step, which would otherwise give only 2.
                    chordCount = 12;
                }

                List<ValueTuple<double, double, double>> samples = new List<ValueTuple<double, double, double>>();

                int lastSample = chordCount;
                int sampleIndex = 0;
                // Samples run from 0 to chordCount inclusive, so the last point repeats the first at 360
                // degrees and the ring closes.
                while (sampleIndex <= lastSample)
                {
                    // The sampling starts at angle 0 (the +X side of the centre), whatever the
                    // circle's stored start point or direction.
                    double angleDeg = (double)sampleIndex / (double)chordCount * 360.0;
                    double angleRad = angleDeg * 3.141592653589793 / 180.0;

                    double px = cx + Math.Cos(angleRad) * radius;
                    double py = cy + Math.Sin(angleRad) * radius;

                    // Points are placed on the original circle first and only then scaled, which
                    // is how unequal factors stretch the outline into an ellipse.
                    ValueTuple<double, double> moved = TransformPoint(px, py, sx, sy, ax, ay);
                    samples.Add(new ValueTuple<double, double, double>(moved.Item1, moved.Item2, (double)sampleIndex / (double)chordCount));
                    sampleIndex = checked(sampleIndex + 1);
                }

                // Convert the sampled points into polyline segments (open path)
                int lastChord = checked(samples.Count - 2);
                int chordIndex = 0;
                while (chordIndex <= lastChord)
                {
                    clsXYZ chord = new clsXYZ();
                    chord.X1 = samples[chordIndex].Item1;
                    chord.Y1 = samples[chordIndex].Item2;
                    chord.X2 = samples[checked(chordIndex + 1)].Item1;
                    chord.Y2 = samples[checked(chordIndex + 1)].Item2;

                    // Each chord copies the circle's Z1 and Z2 unchanged. Unlike the arc version,
                    // Z is not interpolated.
                    chord.Z1 = circle.Z1;
                    chord.Z2 = circle.Z2;

                    // The arc fields are cleared so the chords read as plain lines to the curved
                    // test in the scalers.
                    chord.isArc = 0;
                    chord.ArcDir = 0;
                    chord.Radius = 0.0;
                    chord.CX = 0.0;
                    chord.CY = 0.0;

                    chords.Add(chord);
                    chordIndex = checked(chordIndex + 1);
                }

                result = chords;
            }

            return result;
        }

        private static List<clsXYZ> ApproxScaledArcAsPolyline(clsXYZ arc, double sx, double sy, double ax, double ay, double chordLen)
        {
            // Replaces one arc with straight chords that follow it after scaling. Degenerate arcs
            // collapse to a single scaled line.
            List<clsXYZ> result;
            List<clsXYZ> chords = new List<clsXYZ>();

            double radius = arc.Radius;
            bool hasNoRadius = radius <= 0.0;
            if (hasNoRadius)
            {
                // With no positive radius there is no circle to sample, so the segment's endpoints
                // are scaled and it is kept as one line with its arc data cleared.
                clsXYZ line = arc.Clone();
                ScaleSegXY(line, sx, sy, ax, ay);
                line.isArc = 0;
                line.Radius = 0.0;
                chords.Add(line);
                result = chords;
            }
            else
            {
                double cx = arc.CX;
                double cy = arc.CY;

                double startAngle = NormalizeAngle(arc.StartAngle);
                double endAngle = NormalizeAngle(arc.EndAngle);

                int dirSign;
                // Only an ArcDir of 1 runs toward increasing angles. Any other value, including 0,
                // is treated as decreasing.
                if (arc.ArcDir == 1)
                {
                    dirSign = 1;
                }
                else
                {
                    dirSign = -1;
                }

                int direction = dirSign;
                double sweep;
                if (direction == 1)
                {
                    sweep = SweepDeg(startAngle, endAngle, 1);
                }
                else
                {
                    sweep = SweepDeg(startAngle, endAngle, -1);
                }

                // A sweep of at most 1E-06 degrees becomes a single line. Because equal start and
                // end angles give sweep 0, an arc stored that way is not drawn as a full circle.
                bool tinySweep = sweep <= 1E-06;
                if (tinySweep)
                {
                    clsXYZ line = arc.Clone();
                    ScaleSegXY(line, sx, sy, ax, ay);
                    line.isArc = 0;
                    line.Radius = 0.0;
                    chords.Add(line);
                    result = chords;
                }
                else
                {
                    double stepDeg = StepAngleDegFromChord(radius, chordLen);
                    bool badStep = stepDeg <= 0.0;
                    if (badStep)
                    {
                        // If no step can be derived, a 5 degree step is used instead, which is
                        // finer than the 10 degree circle fallback.
                        stepDeg = 5.0;
                    }

                    // Example: radius 10 with chord length 0.25 gives a step of about 1.4324
                    // degrees, so a 90 degree arc needs ceil(62.83) = 63 chords.
                    int chordCount = checked((int)Math.Ceiling(sweep / stepDeg));
                    bool tooFewChords = chordCount < 2;
                    if (tooFewChords)
                    {
                        // At least 2 chords are kept, so even a shallow arc keeps a bend at its
                        // middle.
                        chordCount = 2;
                    }

                    List<ValueTuple<double, double, double>> samples = new List<ValueTuple<double, double, double>>();

                    int lastSample = chordCount;
                    int sampleIndex = 0;
                    // Samples include both ends, giving chordCount + 1 points and chordCount segments.
                    // Example: a 90 degree arc with a 30 degree step gives 4 points and 3
                    // segments.
                    while (sampleIndex <= lastSample)
                    {
                        double fraction = (double)sampleIndex / (double)chordCount;

                        double angleDeg;
                        bool isForward = direction == 1;
                        if (isForward)
                        {
                            // Sample angles step from the start angle along the arc direction, so
                            // the last sample lands on the end angle.
                            angleDeg = NormalizeAngle(startAngle + sweep * fraction);
                        }
                        else
                        {
                            angleDeg = NormalizeAngle(startAngle - sweep * fraction);
                        }

                        double angleRad = angleDeg * 3.141592653589793 / 180.0;
                        // Points come from the centre, radius and stored angles, not from X1/Y1
                        // and X2/Y2. The outer chord ends therefore depend on those angles
                        // agreeing with the stored endpoints.
                        double px = cx + Math.Cos(angleRad) * radius;
                        double py = cy + Math.Sin(angleRad) * radius;

                        ValueTuple<double, double> moved = TransformPoint(px, py, sx, sy, ax, ay);
                        samples.Add(new ValueTuple<double, double, double>(moved.Item1, moved.Item2, fraction));

                        sampleIndex = checked(sampleIndex + 1);
                    }

                    int lastChord = checked(samples.Count - 2);
                    int chordIndex = 0;
                    while (chordIndex <= lastChord)
                    {
                        clsXYZ chord = new clsXYZ();
                        chord.X1 = samples[chordIndex].Item1;
                        chord.Y1 = samples[chordIndex].Item2;
                        chord.X2 = samples[checked(chordIndex + 1)].Item1;
                        chord.Y2 = samples[checked(chordIndex + 1)].Item2;

                        // Z runs linearly from Z1 to Z2 along the sweep fraction. Example: Z1 = 0,
                        // Z2 = 10 and a sample at fraction 0.5 give Z = 5.
                        chord.Z1 = arc.Z1 + (arc.Z2 - arc.Z1) * samples[chordIndex].Item3;
                        chord.Z2 = arc.Z1 + (arc.Z2 - arc.Z1) * samples[checked(chordIndex + 1)].Item3;

                        chord.isArc = 0;
                        chord.ArcDir = 0;
                        chord.Radius = 0.0;
                        chord.CX = 0.0;
                        chord.CY = 0.0;

                        chords.Add(chord);
                        chordIndex = checked(chordIndex + 1);
                    }

                    result = chords;
                }
            }

            return result;
        }

        // ============================================================
        // Step angle: derived from the actual radius and chord length
        // ============================================================
        private static double StepAngleDegFromChord(double r, double chord)
        {
            // Returns the angle that a chord of the given length subtends on a circle of radius r,
            // or 0 when either value is not positive. Callers treat that 0 as a signal to use
            // their own fallback step.
            bool isInvalid;
            if (!(r <= 0.0))
            {
                isInvalid = (chord <= 0.0);
            }
            else
            {
                isInvalid = true;
            }

            double result;
            if (isInvalid)
            {
                result = 0.0;
            }
            else
            {
                // For a chord c on radius r, the half angle satisfies sin(half) = c / (2r).
                // Example: r = 10 and c = 0.25 give asin(0.0125), about 0.7162 degrees, for a step
                // of about 1.4324 degrees.
                double sinHalfStep = chord / (2.0 * r);
                bool atLeastDiameter = sinHalfStep >= 1.0;
                if (atLeastDiameter)
                {
                    // A chord as long as the diameter or longer caps the step at 180 degrees,
                    // because asin is undefined above 1.
                    result = 180.0;
                }
                else
                {
                    result = 2.0 * Math.Asin(sinHalfStep) * 57.29577951308232;
                }
            }

            return result;
        }
    }
}
