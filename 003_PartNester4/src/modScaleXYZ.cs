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
            // Null input, a null Shape list or an empty list all count as nothing to scale; the
            // input is then handed back unchanged rather than cloned.
            bool flag;
            if (input != null && input.Shape != null)
            {
                flag = input.Shape.Count == 0;
            }
            else
            {
                flag = true;
            }

            bool flag2 = flag;
            lstShape result;
            if (flag2)
            {
                // On the empty path the caller gets the same object it passed in, not a copy; only
                // a null input is replaced by a new empty lstShape.
                lstShape lstShape = input;
                if (input == null)
                {
                    lstShape = new lstShape();
                }
                result = lstShape;
            }
            else
            {
                // Current overall bounds size
                double boundsW = groupMaxX - groupMinX;
                double boundsH = groupMaxY - groupMinY;

                double sx = 1.0;
                double sy = 1.0;

                // If bounds axis is near-zero, keep 1.0 to avoid divide spikes
                bool flag3 = Math.Abs(boundsW) > eps;
                // A near-zero span (for example a vertical line, width 0) keeps factor 1.0 on that
                // axis instead of dividing by almost nothing.
                if (flag3)
                {
                    // Example: bounds width 50 with target 100 gives sx = 2; a negative target
                    // width gives a negative sx and mirrors in X.
                    sx = targetWidth / boundsW;
                }

                bool flag4 = Math.Abs(boundsH) > eps;
                if (flag4)
                {
                    sy = targetHeight / boundsH;
                }

                // Compute anchor point inside the bounds
                GetAnchorPointFromBounds(
                    groupMinX, groupMinY, groupMaxX, groupMaxY,
                    anchor,
                    out double ax, out double ay);

                // Scaling goes through the explicit-anchor path so the anchor comes from the group
                // bounds and not from this shape's own bounding box.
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
            // Same empty-input rule as above: the input comes back itself, or a new lstShape when
            // it is null.
            bool flag;
            if (input != null && input.Shape != null)
            {
                flag = input.Shape.Count == 0;
            }
            else
            {
                flag = true;
            }

            bool flag2 = flag;
            lstShape result;
            if (flag2)
            {
                lstShape lstShape = input;
                if (input == null)
                {
                    lstShape = new lstShape();
                }
                result = lstShape;
            }
            else
            {
                // All further edits work on the clone, so the caller's shape and its segments are
                // never modified.
                lstShape lstShape2 = input.Clone();

                // Factors whose magnitudes are within eps of each other count as uniform; only then
                // do arcs and circles keep their true arc form, otherwise they are flattened to
                // straight segments.
                bool flag3 = Math.Abs(Math.Abs(sx) - Math.Abs(sy)) <= eps;
                // True when exactly one factor is negative, i.e. the result is mirrored, which
                // reverses the turning direction of a kept arc.
                bool flag4 = sx * sy < 0.0;

                bool flag5;
                if (lstShape2.isCircle)
                {
                    // The circle path applies only when the shape is flagged as a circle and holds
                    // exactly one segment; any other circle-flagged shape goes through the segment
                    // loop.
                    flag5 = (lstShape2.Shape.Count == 1);
                }
                else
                {
                    flag5 = false;
                }

                bool flag6 = flag5;
                if (flag6)
                {
                    clsXYZ clsXYZ = lstShape2.Shape[0];
                    if (flag3)
                    {
                        // Preserve full-circle by scaling segment params + center, radius
                        ScaleSegXY(clsXYZ, sx, sy, ax, ay);

                        // The centre is moved with the same transform as the endpoints so the
                        // circle stays aligned with the rest of the part.
                        ValueTuple<double, double> valueTuple = TransformPoint(clsXYZ.CX, clsXYZ.CY, sx, sy, ax, ay);
                        clsXYZ.CX = valueTuple.Item1;
                        clsXYZ.CY = valueTuple.Item2;
                        // The absolute value keeps the radius positive when the factor is
                        // negative; a mirrored circle is still the same circle.
                        clsXYZ.Radius *= Math.Abs(sx);

                        lstShape2.isCircle = true;
                        lstShape2.isclosed = true;
                        lstShape2.setBounding_box();
                        result = lstShape2;
                    }
                    else
                    {
                        // Under uneven factors a circle becomes an ellipse, which has no single
                        // radius, so it is replaced by straight chords.
                        List<clsXYZ> list = ApproxScaledCircleAsPolyline(clsXYZ, sx, sy, ax, ay, chordLen);
                        lstShape2.Shape = list;
                        // The result is now a closed ring of line segments, so the circle flag is
                        // cleared while closed stays set.
                        lstShape2.isCircle = false;
                        lstShape2.isclosed = true;
                        lstShape2.setBounding_box();
                        result = lstShape2;
                    }
                }
                else
                {
                    List<clsXYZ> list2 = new List<clsXYZ>();

                    foreach (clsXYZ clsXYZ2 in lstShape2.Shape)
                    {
                        bool flag7;
                        // A segment counts as curved when it has a positive radius or a nonzero
                        // isArc flag; either one is enough.
                        if (!(clsXYZ2.Radius > 0.0))
                        {
                            flag7 = (clsXYZ2.isArc != 0);
                        }
                        else
                        {
                            flag7 = true;
                        }

                        bool flag8 = flag7;
                        bool flag9;
                        if (flag8)
                        {
                            flag9 = !flag3;
                        }
                        else
                        {
                            flag9 = false;
                        }

                        bool flag10 = flag9;
                        if (flag10)
                        {
                            // One arc turns into two or more line segments here, so the output
                            // list may be longer than the input list.
                            list2.AddRange(ApproxScaledArcAsPolyline(clsXYZ2, sx, sy, ax, ay, chordLen));
                        }
                        else
                        {
                            // The segment is cloned because the list being filled replaces the
                            // cloned shape's segments.
                            clsXYZ clsXYZ3 = clsXYZ2.Clone();
                            // Endpoints and the Vx/Vy point are moved first; for a kept arc the
                            // angles below are then derived from these moved endpoints.
                            ScaleSegXY(clsXYZ3, sx, sy, ax, ay);

                            bool flag11;
                            if (flag8)
                            {
                                flag11 = flag3;
                            }
                            else
                            {
                                flag11 = false;
                            }

                            bool flag12 = flag11;
                            if (flag12)
                            {
                                ValueTuple<double, double> valueTuple2 = TransformPoint(clsXYZ3.CX, clsXYZ3.CY, sx, sy, ax, ay);
                                clsXYZ3.CX = valueTuple2.Item1;
                                clsXYZ3.CY = valueTuple2.Item2;
                                clsXYZ3.Radius *= Math.Abs(sx);

                                // Angles are rebuilt from the moved endpoints rather than scaled,
                                // since mirroring changes them in ways a plain scale does not.
                                clsXYZ3.StartAngle = AngleDeg(clsXYZ3.CX, clsXYZ3.CY, clsXYZ3.X1, clsXYZ3.Y1);
                                clsXYZ3.EndAngle = AngleDeg(clsXYZ3.CX, clsXYZ3.CY, clsXYZ3.X2, clsXYZ3.Y2);

                                bool flag13 = flag4;
                                if (flag13)
                                {
                                    // Negating ArcDir reverses the sweep for a mirrored arc; the
                                    // checked multiply throws on int.MinValue.
                                    ref int ptr = ref clsXYZ3.ArcDir;
                                    int num = ptr;
                                    ptr = checked(num * -1);
                                }

                                // The midpoint has to follow ArcDir after any flip, otherwise
                                // Vx/Vy could land on the complementary arc.
                                double angleDeg = MidAngleDeg(clsXYZ3.StartAngle, clsXYZ3.EndAngle, clsXYZ3.ArcDir);
                                double radius = clsXYZ3.Radius;
                                // Vx/Vy are recomputed on the true arc, replacing the value
                                // ScaleSegXY moved.
                                clsXYZ3.Vx = clsXYZ3.CX + Math.Cos(angleDeg * 3.141592653589793 / 180.0) * radius;
                                clsXYZ3.Vy = clsXYZ3.CY + Math.Sin(angleDeg * 3.141592653589793 / 180.0) * radius;
                            }
                            list2.Add(clsXYZ3);
                        }
                    }

                    lstShape2.Shape = list2;
                    // Bounds are refreshed because the segments and possibly their number have
                    // changed.
                    lstShape2.setBounding_box();
                    result = lstShape2;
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
            ValueTuple<double, double> valueTuple;
            switch (anchor)
            {
                // The corner cases read the bounds passed in; CircleCentre and any other enum
                // value fall to the default centre.
                case AnchorPoint.BottomLeft:
                    valueTuple = new ValueTuple<double, double>(minX, minY);
                    ax = valueTuple.Item1;
                    ay = valueTuple.Item2;
                    break;
                case AnchorPoint.BottomRight:
                    valueTuple = new ValueTuple<double, double>(maxX, minY);
                    ax = valueTuple.Item1;
                    ay = valueTuple.Item2;
                    break;
                case AnchorPoint.TopRight:
                    valueTuple = new ValueTuple<double, double>(maxX, maxY);
                    ax = valueTuple.Item1;
                    ay = valueTuple.Item2;
                    break;
                case AnchorPoint.TopLeft:
                    valueTuple = new ValueTuple<double, double>(minX, maxY);
                    ax = valueTuple.Item1;
                    ay = valueTuple.Item2;
                    break;
                default:
                    // Example: bounds 0..10 by 0..4 give the centre anchor (5, 2).
                    valueTuple = new ValueTuple<double, double>((minX + maxX) / 2.0, (minY + maxY) / 2.0);
                    ax = valueTuple.Item1;
                    ay = valueTuple.Item2;
                    break;
            }
        }
        public static lstShape ScaleShapeToSize(lstShape input, double targetWidth, double targetHeight, AnchorPoint anchor, double chordLen = 0.25, double eps = 1.0E-07)
        {
            bool flag;
            if (input != null && input.Shape != null)
            {
                flag = (input.Shape.Count == 0);
            }
            else
            {
                flag = true;
            }

            bool flag2 = flag;
            lstShape result;
            if (flag2)
            {
                lstShape lstShape = input;
                if (input == null)
                {
                    lstShape = new lstShape();
                }
                result = lstShape;
            }
            else
            {
                // The clone is only used to measure bounds; scaling below starts again from the
                // input, which ScaleShape clones itself.
                lstShape lstShape = input.Clone();
                // Bounds here come from CalculateBoundingBox for every shape, while ScaleShape
                // anchors a single circle on centre plus or minus radius.
                lstShape.CalculateBoundingBox();

                double num = lstShape.BoundingMaxX - lstShape.BoundingMinX;
                double num2 = lstShape.BoundingMaxY - lstShape.BoundingMinY;

                double sx = 1.0;
                double sy = 1.0;

                bool flag3 = Math.Abs(num) > eps;
                if (flag3)
                {
                    // Example: measured width 20 and target 60 give sx = 3.
                    sx = targetWidth / num;
                }

                bool flag4 = Math.Abs(num2) > eps;
                if (flag4)
                {
                    sy = targetHeight / num2;
                }

                // The factors are fixed from this shape's own bounds, so each shape sized this way
                // fills the target alone.
                result = ScaleShape(input, sx, sy, anchor, chordLen, eps);
            }

            return result;
        }

        // ------------------------------
        // Core: scale around anchor
        // ------------------------------
        public static lstShape ScaleShape(lstShape input, double sx, double sy, AnchorPoint anchor, double chordLen = 0.25, double eps = 1.0E-07)
        {
            // num and num2 hold the anchor X and Y read from the clone's bounds.
            double num;
            double num2;
            bool flag;
            if (input != null && input.Shape != null)
            {
                flag = (input.Shape.Count == 0);
            }
            else
            {
                flag = true;
            }

            bool flag2 = flag;
            lstShape result;
            if (flag2)
            {
                lstShape lstShape = input;
                if (input == null)
                {
                    lstShape = new lstShape();
                }
                result = lstShape;
            }
            else
            {
                lstShape lstShape = input.Clone();
                // Bounds must be current before the anchor is read, since the anchor is a corner
                // or the centre of them.
                EnsureBoundsForAnchor(lstShape);
                GetAnchorPoint(lstShape, anchor, out num, out num2);

                bool flag3 = Math.Abs(Math.Abs(sx) - Math.Abs(sy)) <= eps;
                bool flag4 = sx * sy < 0.0;

                // --- Special case: circle that remains a circle (possible DXF CIRCLE entity) ---
                bool flag5;
                // Same circle test as the explicit-anchor path: flagged as circle and exactly one
                // segment.
                if (lstShape.isCircle)
                {
                    flag5 = (lstShape.Shape.Count == 1);
                }
                else
                {
                    flag5 = false;
                }

                bool flag6 = flag5;
                if (flag6)
                {
                    clsXYZ clsXYZ = lstShape.Shape[0];
                    if (flag3)
                    {
                        ScaleSegXY(clsXYZ, sx, sy, num, num2);

                        ValueTuple<double, double> valueTuple = TransformPoint(clsXYZ.CX, clsXYZ.CY, sx, sy, num, num2);
                        clsXYZ.CX = valueTuple.Item1;
                        clsXYZ.CY = valueTuple.Item2;
                        // The absolute value keeps the radius positive under a uniform negative
                        // factor.
                        clsXYZ.Radius *= Math.Abs(sx);

                        lstShape.isCircle = true;
                        lstShape.isclosed = true;
                        lstShape.setBounding_box();
                        result = lstShape;
                    }
                    else
                    {
                        // Uneven factors turn a circle into an ellipse, so it is sampled into
                        // chords instead.
                        List<clsXYZ> list = ApproxScaledCircleAsPolyline(clsXYZ, sx, sy, num, num2, chordLen);
                        lstShape.Shape = list;
                        lstShape.isCircle = false;
                        lstShape.isclosed = true;
                        lstShape.setBounding_box();
                        result = lstShape;
                    }
                }
                else
                {
                    // --- General case: NOT "circle-only" (open arc OR polyline OR closed polyline OR mixture) ---
                    List<clsXYZ> list2 = new List<clsXYZ>();

                    foreach (clsXYZ clsXYZ2 in lstShape.Shape)
                    {
                        bool flag7;
                        // Either a positive radius or a nonzero isArc marks a segment as curved.
                        if (!(clsXYZ2.Radius > 0.0))
                        {
                            flag7 = (clsXYZ2.isArc != 0);
                        }
                        else
                        {
                            flag7 = true;
                        }

                        bool flag8 = flag7;
                        bool flag9;
                        if (flag8)
                        {
                            flag9 = !flag3;
                        }
                        else
                        {
                            flag9 = false;
                        }

                        bool flag10 = flag9;
                        if (flag10)
                        {
                            // A curved segment under uneven factors expands into several straight
                            // segments.
                            List<clsXYZ> list3 = ApproxScaledArcAsPolyline(clsXYZ2, sx, sy, num, num2, chordLen);
                            list2.AddRange(list3);
                        }
                        else
                        {
                            clsXYZ clsXYZ3 = clsXYZ2.Clone();
                            ScaleSegXY(clsXYZ3, sx, sy, num, num2);

                            // Uniform arcs remain arcs in the simple sense:
                            bool flag11;
                            if (flag8)
                            {
                                flag11 = flag3;
                            }
                            else
                            {
                                flag11 = false;
                            }

                            bool flag12 = flag11;
                            if (flag12)
                            {
                                // Scale the defining arc parameters
                                ValueTuple<double, double> valueTuple2 = TransformPoint(clsXYZ3.CX, clsXYZ3.CY, sx, sy, num, num2);
                                clsXYZ3.CX = valueTuple2.Item1;
                                clsXYZ3.CY = valueTuple2.Item2;
                                // Only valid because sx and sy are equal in magnitude within eps here, so one
                                // factor fits both axes.
                                clsXYZ3.Radius *= Math.Abs(sx);

                                // Recompute angles from transformed endpoints
                                clsXYZ3.StartAngle = AngleDeg(clsXYZ3.CX, clsXYZ3.CY, clsXYZ3.X1, clsXYZ3.Y1);
                                clsXYZ3.EndAngle = AngleDeg(clsXYZ3.CX, clsXYZ3.CY, clsXYZ3.X2, clsXYZ3.Y2);

                                // Update midpoint Vx/Vy using safe angle-sweep midpoint
                                bool flag13 = flag4;
                                if (flag13)
                                {
                                    ref int ptr = ref clsXYZ3.ArcDir;
                                    int num3 = ptr;
                                    ptr = checked(num3 * -1);
                                }

                                // Midpoint is taken along ArcDir after any flip so it lies on the
                                // drawn arc.
                                double angleDeg = MidAngleDeg(clsXYZ3.StartAngle, clsXYZ3.EndAngle, clsXYZ3.ArcDir);
                                double radius = clsXYZ3.Radius;
                                clsXYZ3.Vx = clsXYZ3.CX + Math.Cos(angleDeg * 3.141592653589793 / 180.0) * radius;
                                clsXYZ3.Vy = clsXYZ3.CY + Math.Sin(angleDeg * 3.141592653589793 / 180.0) * radius;
                            }
                            list2.Add(clsXYZ3);
                        }
                    }

                    lstShape.Shape = list2;
                    // Bounds are refreshed because segment count and positions changed.
                    lstShape.setBounding_box();
                    result = lstShape;
                }
            }

            return result;
        }

        private static void EnsureBoundsForAnchor(lstShape s)
        {
            bool flag;
            if (s != null && s.Shape != null)
            {
                flag = (s.Shape.Count == 0);
            }
            else
            {
                flag = true;
            }

            bool flag2 = flag;
            if (!flag2)
            {
                bool flag3;
                if (s.isCircle)
                {
                    flag3 = (s.Shape.Count == 1);
                }
                else
                {
                    flag3 = false;
                }

                bool flag4 = flag3;
                if (flag4)
                {
                    // A single circle gets exact bounds from centre plus or minus radius, since
                    // its two endpoints alone need not span the circle.
                    clsXYZ clsXYZ = s.Shape[0];
                    double radius = clsXYZ.Radius;
                    double cx = clsXYZ.CX;
                    double cy = clsXYZ.CY;
                    s.BoundingMinX = cx - radius;
                    s.BoundingMaxX = cx + radius;
                    s.BoundingMinY = cy - radius;
                    s.BoundingMaxY = cy + radius;
                }
                else
                {
                    // Every other shape gets its bounds from CalculateBoundingBox.
                    s.CalculateBoundingBox();
                }
            }
        }

        private static void ScaleSegXY(clsXYZ seg, double sx, double sy, double ax, double ay)
        {
            ValueTuple<double, double> valueTuple = TransformPoint(seg.X1, seg.Y1, sx, sy, ax, ay);
            ValueTuple<double, double> valueTuple2 = TransformPoint(seg.X2, seg.Y2, sx, sy, ax, ay);
            seg.X1 = valueTuple.Item1;
            seg.Y1 = valueTuple.Item2;
            seg.X2 = valueTuple2.Item1;
            seg.Y2 = valueTuple2.Item2;

            // Vx/Vy are moved too, so a straight segment keeps a consistent point; kept arcs
            // recompute it afterwards.
            ValueTuple<double, double> valueTuple3 = TransformPoint(seg.Vx, seg.Vy, sx, sy, ax, ay);
            seg.Vx = valueTuple3.Item1;
            seg.Vy = valueTuple3.Item2;
        }

        private static ValueTuple<double, double> TransformPoint(double x, double y, double sx, double sy, double ax, double ay)
        {
            ValueTuple<double, double> result;
            // Each axis scales independently about the anchor. Example: anchor (10, 0), point (15,
            // 4), sx = 2, sy = 0.5 gives (20, 2); the anchor itself never moves.
            double item = ax + (x - ax) * sx;
            double item2 = ay + (y - ay) * sy;
            result = new ValueTuple<double, double>(item, item2);
            return result;
        }

        private static void GetAnchorPoint(lstShape s, AnchorPoint anchor, out double ax, out double ay)
        {
            ValueTuple<double, double> valueTuple;
            // Same corner mapping as GetAnchorPointFromBounds, but read from the shape's stored
            // bounds, so they must be current.
            switch (anchor)
            {
                case AnchorPoint.BottomLeft:
                    valueTuple = new ValueTuple<double, double>(s.BoundingMinX, s.BoundingMinY);
                    ax = valueTuple.Item1;
                    ay = valueTuple.Item2;
                    break;
                case AnchorPoint.BottomRight:
                    valueTuple = new ValueTuple<double, double>(s.BoundingMaxX, s.BoundingMinY);
                    ax = valueTuple.Item1;
                    ay = valueTuple.Item2;
                    break;
                case AnchorPoint.TopRight:
                    valueTuple = new ValueTuple<double, double>(s.BoundingMaxX, s.BoundingMaxY);
                    ax = valueTuple.Item1;
                    ay = valueTuple.Item2;
                    break;
                case AnchorPoint.TopLeft:
                    valueTuple = new ValueTuple<double, double>(s.BoundingMinX, s.BoundingMaxY);
                    ax = valueTuple.Item1;
                    ay = valueTuple.Item2;
                    break;
                default:
                    valueTuple = new ValueTuple<double, double>((s.BoundingMinX + s.BoundingMaxX) / 2.0, (s.BoundingMinY + s.BoundingMaxY) / 2.0);
                    ax = valueTuple.Item1;
                    ay = valueTuple.Item2;
                    break;
            }
        }

        // ============================================================
        // Arc midpoint correctness (wraparound-safe)
        // ============================================================

        private static double NormalizeAngle(double a)
        {
            // In C# the remainder keeps the sign of a, so negative input needs the shift below.
            // Example: -30 becomes 330.
            a %= 360.0;
            double result;
            if (a < 0.0)
            {
                a += 360.0;
            }
            // Results lie in [0, 360).
            result = a;
            return result;
        }

        private static double AngleDeg(double cx, double cy, double x, double y)
        {
            double result;
            // Atan2 gives radians in (-180, 180] degrees; normalizing puts the angle into [0,
            // 360).
            double num = Math.Atan2(y - cy, x - cx) * 57.29577951308232;
            result = NormalizeAngle(num);
            return result;
        }

        private static double MidAngleDeg(double startA, double endA, int arcDir)
        {
            startA = NormalizeAngle(startA);
            endA = NormalizeAngle(endA);
            double result;
            // ArcDir 1 means increasing angle; every other value is treated as the opposite
            // direction.
            if (arcDir == 1)
            {
                // The sweep is wrapped to stay positive across 0. Example: start 350, end 10,
                // ArcDir 1 gives sweep 20 and midpoint 0.
                double num = endA - startA;
                bool flag = num < 0.0;
                if (flag)
                {
                    num += 360.0;
                }

                result = NormalizeAngle(startA + num / 2.0);
            }
            else
            {
                // Reverse sweep, also wrapped. Example: start 10, end 350, other direction gives
                // sweep 20 and midpoint 0.
                double num2 = startA - endA;
                bool flag2 = num2 < 0.0;
                if (flag2)
                {
                    num2 += 360.0;
                }

                result = NormalizeAngle(startA - num2 / 2.0);
            }

            return result;
        }

        /// <summary>
        /// Sweep lies in [0, 360); equal start and end give 0, not a full turn.
        /// </summary>
        private static double SweepDeg(double startA, double endA, int arcDir)
        {
            startA = NormalizeAngle(startA);
            endA = NormalizeAngle(endA);
            double result;
            if (arcDir == 1)
            {
                double num = endA - startA;
                bool flag = num < 0.0;
                if (flag)
                {
                    num += 360.0;
                }

                result = num;
            }
            else
            {
                double num2 = startA - endA;
                bool flag2 = num2 < 0.0;
                if (flag2)
                {
                    num2 += 360.0;
                }

                result = num2;
            }

            return result;
        }

        // ============================================================
        // Circle approximation
        // ============================================================

        private static List<clsXYZ> ApproxScaledCircleAsPolyline(clsXYZ circle, double sx, double sy, double ax, double ay, double chordLen)
        {
            List<clsXYZ> result;
            List<clsXYZ> list = new List<clsXYZ>();

            // A circle without a positive radius yields an empty list, so the shape ends up with
            // no segments.
            double radius = circle.Radius;
            bool flag = radius <= 0.0;
            if (flag)
            {
                result = list;
            }
            else
            {
                double cx = circle.CX;
                double cy = circle.CY;

                // Step angle comes from the chord length. Example: radius 10 and chord 0.25 give
                // about 1.43 degrees, so 360 / 1.43 rounds up to 252 chords.
                double num2 = StepAngleDegFromChord(radius, chordLen);
                bool flag2 = num2 <= 0.0;
                if (flag2)
                {
                    // A zero step (bad chord length) falls back to 10 degrees, i.e. 36 chords.
                    num2 = 10.0;
                }

                // The checked cast throws if a tiny step produces more chords than an int can
                // hold.
                int num3 = checked((int)Math.Ceiling(360.0 / num2));
                bool flag3 = num3 < 12;
                if (flag3)
                {
                    // At least 12 chords, so a small circle or long chord length still stays round
                    // enough.
                    num3 = 12;
                }

                List<ValueTuple<double, double, double>> list2 = new List<ValueTuple<double, double, double>>();

                int num4 = num3;
                int num5 = 0;
                // Samples run from 0 to num3 inclusive, so the last point repeats the first at 360
                // degrees and the ring closes.
                while (num5 <= num4)
                {
                    double num = (double)num5 / (double)num3 * 360.0;
                    double num6 = num * 3.141592653589793 / 180.0;

                    double num7 = cx + Math.Cos(num6) * radius;
                    double num8 = cy + Math.Sin(num6) * radius;

                    // Points are sampled on the original circle and then transformed, which is
                    // what gives the ellipse under uneven factors.
                    ValueTuple<double, double> valueTuple = TransformPoint(num7, num8, sx, sy, ax, ay);
                    list2.Add(new ValueTuple<double, double, double>(valueTuple.Item1, valueTuple.Item2, (double)num5 / (double)num3));
                    num5 = checked(num5 + 1);
                }

                // Convert the sampled points into polyline segments (open path)
                int num9 = checked(list2.Count - 2);
                int num10 = 0;
                while (num10 <= num9)
                {
                    clsXYZ clsXYZ = new clsXYZ();
                    clsXYZ.X1 = list2[num10].Item1;
                    clsXYZ.Y1 = list2[num10].Item2;
                    clsXYZ.X2 = list2[checked(num10 + 1)].Item1;
                    clsXYZ.Y2 = list2[checked(num10 + 1)].Item2;

                    // Z values are copied unchanged from the circle to every chord.
                    clsXYZ.Z1 = circle.Z1;
                    clsXYZ.Z2 = circle.Z2;

                    // Arc fields are zeroed so later steps treat each chord as a plain line.
                    clsXYZ.isArc = 0;
                    clsXYZ.ArcDir = 0;
                    clsXYZ.Radius = 0.0;
                    clsXYZ.CX = 0.0;
                    clsXYZ.CY = 0.0;

                    list.Add(clsXYZ);
                    num10 = checked(num10 + 1);
                }

                result = list;
            }

            return result;
        }

        private static List<clsXYZ> ApproxScaledArcAsPolyline(clsXYZ arc, double sx, double sy, double ax, double ay, double chordLen)
        {
            List<clsXYZ> result;
            List<clsXYZ> list = new List<clsXYZ>();

            // A curved-flagged segment without a positive radius cannot be sampled, so it is
            // scaled as one straight segment.
            double radius = arc.Radius;
            bool flag = radius <= 0.0;
            if (flag)
            {
                clsXYZ clsXYZ = arc.Clone();
                ScaleSegXY(clsXYZ, sx, sy, ax, ay);
                clsXYZ.isArc = 0;
                clsXYZ.Radius = 0.0;
                list.Add(clsXYZ);
                result = list;
            }
            else
            {
                double cx = arc.CX;
                double cy = arc.CY;

                double num = NormalizeAngle(arc.StartAngle);
                double num2 = NormalizeAngle(arc.EndAngle);

                int num3;
                // ArcDir 1 sweeps with increasing angle; any other value sweeps the other way.
                if (arc.ArcDir == 1)
                {
                    num3 = 1;
                }
                else
                {
                    num3 = -1;
                }

                int num4 = num3;
                double num5;
                if (num4 == 1)
                {
                    num5 = SweepDeg(num, num2, 1);
                }
                else
                {
                    num5 = SweepDeg(num, num2, -1);
                }

                // A sweep near zero (including equal start and end angles) is scaled as one
                // straight segment joining the endpoints.
                bool flag2 = num5 <= 1E-06;
                if (flag2)
                {
                    clsXYZ clsXYZ = arc.Clone();
                    ScaleSegXY(clsXYZ, sx, sy, ax, ay);
                    clsXYZ.isArc = 0;
                    clsXYZ.Radius = 0.0;
                    list.Add(clsXYZ);
                    result = list;
                }
                else
                {
                    double num6 = StepAngleDegFromChord(radius, chordLen);
                    bool flag3 = num6 <= 0.0;
                    if (flag3)
                    {
                        // A zero step falls back to 5 degrees.
                        num6 = 5.0;
                    }

                    // The checked cast throws if the count overflows an int.
                    int num7 = checked((int)Math.Ceiling(num5 / num6));
                    bool flag4 = num7 < 2;
                    if (flag4)
                    {
                        // At least two chords, so even a shallow arc keeps a bend.
                        num7 = 2;
                    }

                    List<ValueTuple<double, double, double>> list2 = new List<ValueTuple<double, double, double>>();

                    int num8 = num7;
                    int num9 = 0;
                    // Samples include both ends, giving num7 + 1 points and num7 segments.
                    // Example: a 90 degree arc with a 30 degree step gives 4 points and 3
                    // segments.
                    while (num9 <= num8)
                    {
                        double num10 = (double)num9 / (double)num7;

                        double num11;
                        bool flag5 = num4 == 1;
                        if (flag5)
                        {
                            // Angles step from the start along the sweep, so the first and last
                            // samples land on the arc's start and end.
                            num11 = NormalizeAngle(num + num5 * num10);
                        }
                        else
                        {
                            num11 = NormalizeAngle(num - num5 * num10);
                        }

                        double num12 = num11 * 3.141592653589793 / 180.0;
                        double num13 = cx + Math.Cos(num12) * radius;
                        double num14 = cy + Math.Sin(num12) * radius;

                        ValueTuple<double, double> valueTuple = TransformPoint(num13, num14, sx, sy, ax, ay);
                        // The third value is the fraction along the sweep, used below to spread Z.
                        list2.Add(new ValueTuple<double, double, double>(valueTuple.Item1, valueTuple.Item2, num10));

                        num9 = checked(num9 + 1);
                    }

                    int num15 = checked(list2.Count - 2);
                    int num16 = 0;
                    while (num16 <= num15)
                    {
                        clsXYZ clsXYZ = new clsXYZ();
                        clsXYZ.X1 = list2[num16].Item1;
                        clsXYZ.Y1 = list2[num16].Item2;
                        clsXYZ.X2 = list2[checked(num16 + 1)].Item1;
                        clsXYZ.Y2 = list2[checked(num16 + 1)].Item2;

                        // Z is interpolated linearly along the sweep. Example: Z1 0, Z2 3,
                        // fraction 1/3 gives 1.
                        clsXYZ.Z1 = arc.Z1 + (arc.Z2 - arc.Z1) * list2[num16].Item3;
                        clsXYZ.Z2 = arc.Z1 + (arc.Z2 - arc.Z1) * list2[checked(num16 + 1)].Item3;

                        // Chords are plain lines with all arc fields cleared.
                        clsXYZ.isArc = 0;
                        clsXYZ.ArcDir = 0;
                        clsXYZ.Radius = 0.0;
                        clsXYZ.CX = 0.0;
                        clsXYZ.CY = 0.0;

                        list.Add(clsXYZ);
                        num16 = checked(num16 + 1);
                    }

                    result = list;
                }
            }

            return result;
        }

        // ============================================================
        // Step angle: derived from the actual radius and chord length
        // ============================================================
        private static double StepAngleDegFromChord(double r, double chord)
        {
            bool flag;
            // A non-positive radius or chord length returns 0, which callers replace with a
            // fallback step.
            if (!(r <= 0.0))
            {
                flag = (chord <= 0.0);
            }
            else
            {
                flag = true;
            }

            bool flag2 = flag;
            double result;
            if (flag2)
            {
                result = 0.0;
            }
            else
            {
                // The chord of a step angle t on radius r is 2 r sin(t/2), so t = 2 asin(chord /
                // 2r).
                double num = chord / (2.0 * r);
                bool flag3 = num >= 1.0;
                if (flag3)
                {
                    // A chord as long as the diameter or longer would push asin out of range, so
                    // the step is capped at 180 degrees.
                    result = 180.0;
                }
                else
                {
                    result = 2.0 * Math.Asin(num) * 57.29577951308232;
                }
            }

            return result;
        }
    }
}
