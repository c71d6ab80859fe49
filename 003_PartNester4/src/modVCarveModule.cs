/*
 * Turns closed 2D region outlines into layered V-bit toolpaths. BuildVCarveToolpaths picks one
 * master outline and treats each other closed outline as a sub-region, then at each depth layer
 * offsets the master by the negative and the sub-regions by the positive distance depth times the
 * tangent of half the included angle. Each offset loop has its Z set to the layer depth and is
 * rebuilt by AddCornerPullupsByOffsetIntersection, which adds a climb to Z 0 and a return at each
 * sharp corner. The private helpers supply line offsets, line intersection, angle wrapping,
 * winding direction and segment creation.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NetTopologySuite.Geometries;
using System.Windows.Forms;

namespace PartNester4;

internal static class modVCarveModule
{
    /// <summary>
    /// Returns a flat list ordered shallowest layer first, with the master's loops ahead of the
    /// sub-region loops inside each layer. Entries of regionShapes may be null and are skipped.
    /// </summary>
    public static List<lstShape> BuildVCarveToolpaths(
        List<lstShape> regionShapes,
        double includedAngleDeg,
        double limitDepth,
        int cornerType = 1,
        double depthStep = 0.0,
        double minDepthStep = 0.5,
        int maxLoops = 10000)
    {
        var toolPaths = new List<lstShape>();
        var offset = new clsNTSOffset();

        if (regionShapes == null || regionShapes.Count == 0) return toolPaths;
        // Outside the open range 0 to 180 degrees the tangent of the half angle would be zero,
        // negative or unbounded.
        if (includedAngleDeg <= 0 || includedAngleDeg >= 180) return toolPaths;

        // limitDepth must be negative, below the surface; zero or above yields no toolpaths, and
        // its magnitude becomes the final depth.
        if (limitDepth >= 0) return toolPaths;

        // --- Precompute bounding boxes (needed for “filter by bounds”)
        foreach (lstShape s in regionShapes)
        {
            if (s == null) continue;
          
            if (s.Shape == null || s.Shape.Count == 0) continue; // skip empty
            // Runs for every non-empty shape, open or closed, before any BoundingArea comparison
            // below.
            s.setBounding_box();
        }

        // --- Pick master = max bounding area among valid perimeters
        List<lstShape> candidates = regionShapes.Where(s => s != null && s.isclosed && s.Shape != null && s.Shape.Count > 0).ToList();

        // Only closed, non-empty shapes take part, so open outlines are dropped and input with no
        // closed shape yields an empty list.
        if (candidates.Count == 0) return toolPaths;
        List<lstShape> perimeters = candidates.Where(s => s.IsPerimeter).ToList();
        // OrderByDescending is stable, so among perimeters of equal BoundingArea the earliest in
        // regionShapes becomes the master.
        lstShape master_shape = perimeters.Where(s => s.IsPerimeter).OrderByDescending(s => s.BoundingArea).FirstOrDefault();

        // With no shape flagged as a perimeter, the largest closed shape of any kind becomes the
        // master.
        if (master_shape == null) master_shape = candidates.OrderByDescending(s => s.BoundingArea).First();

        // Every other closed shape, further perimeters included, is cut as a sub-region; the test
        // is by reference, so a separate copy of the master still counts as a sub-region.
        List<lstShape> sub_regions = candidates.Where(s => s != master_shape).ToList();
        // limitDepth is negative here, so this is its magnitude: -1.2 gives 1.2.
        double final_depth = Math.Abs(limitDepth);
        if (final_depth <= 0) return toolPaths;

        // Keep your 0.5 floor for stability:
        if (depthStep <= 0) {
            // A non-positive step means one pass at full depth, but never a step below
            // minDepthStep. For example, final 0.3 with the default floor gives step 0.5, and the
            // loop then starts at min(0.5, 0.3) = 0.3, which is a single layer.
            depthStep = final_depth;
            if (depthStep < minDepthStep) depthStep = minDepthStep;
        }
        else if (depthStep < minDepthStep)
        {
            // A positive step below the floor is raised to it, so 0.2 becomes 0.5 and the layer
            // count drops.
            depthStep = minDepthStep;
        }

        // Your existing half-angle meaning:
        double halfRad = (includedAngleDeg / 2.0) * Math.PI / 180.0;
        // A 90 degree bit gives tanHalf 1 and a 60 degree bit about 0.577.
        double tanHalf = Math.Tan(halfRad);
        if (tanHalf <= 0) return toolPaths;
        int loop = 0;
        // Depth grows by depthStep from the first step, and the 1e-7 slack lets float drift still
        // reach the last layer. For example, final 1.5 with step 0.5 gives layers 0.5, 1.0 and
        // 1.5. A step that does not divide the depth ends on a shorter last layer: final 1.2 with
        // step 0.5 gives 0.5, 1.0 and 1.2.
        for (double currentDepth = Math.Min(depthStep, final_depth); currentDepth <= final_depth + 1e-7;
             currentDepth = (currentDepth >= final_depth - 1e-7) ? final_depth + depthStep : Math.Min(currentDepth + depthStep, final_depth))
        {
            loop++;
            // Stops after maxLoops layers, leaving any deeper layers out of the result.
            if (loop > maxLoops) break;

            // z2 is the cutting height below the surface, and z3 is the sideways distance at which
            // a V bit of this angle reaches that depth: depth 1.0 with a 60 degree bit gives z3 of
            // about 0.577.
            double z2 = -currentDepth;
            double z3 = currentDepth * tanHalf;

            // Master V-carve at actual depth:
            var layer_master = new List<lstShape>();
            try
            {
                // Each shape in the returned list is handled as a separate loop at this depth.
                layer_master = offset.OffsetShape(master_shape, -z3, 2);
            }
            catch (Exception)
            {
                // A failed offset skips only the master at this depth; sub-regions and deeper
                // layers still run.
                layer_master = null;
            }

            if (layer_master != null)
            {
                foreach (var shape in layer_master)
                {
                    var tp = shape;
                    if (tp == null || tp.Shape == null || tp.Shape.Count == 0) continue;

                    // Flattens the loop to the layer depth and marks it closed. The corner pass
                    // then builds a new shape at passZ, with pull-ups rising to Z 0 at each corner
                    // that turns 8 degrees or more.
                    PrepareToolpathShape(tp, z2);
                    tp = AddCornerPullupsByOffsetIntersection(tp, includedAngleDeg, passZ: -currentDepth, liftToZ: 0.0, minTurnDeg: 8.0, mode: SpikeMode.OutsideOnly, maxInsideSpikeLen: 0.0);
                    tp.isToolPath = true;
                    toolPaths.Add(tp);
                }
            }

            // Handle sub-regions/holes
            foreach (var hole in sub_regions)
            {
                // Sub-regions use +z3, the opposite sign to the master, and a failed or null
                // offset skips only that sub-region at this depth.
                List<lstShape> holeOffsets = null;

                try
                {
                    // Expand hole outward
                    holeOffsets = offset.OffsetShape(hole, z3, 2);
                }
                catch (Exception)
                {
                    holeOffsets = null;
                }

                if (holeOffsets == null) continue;

                foreach (var shape in holeOffsets)
                {
                    var tp = shape;
                    if (tp == null || tp.Shape == null || tp.Shape.Count == 0) continue;

                    // Gets the same treatment as the master loops, so all output from one layer
                    // shares Z = -currentDepth.
                    PrepareToolpathShape(tp, z2);
                    tp = AddCornerPullupsByOffsetIntersection(tp, includedAngleDeg, passZ: -currentDepth, liftToZ: 0.0, minTurnDeg: 8.0, mode: SpikeMode.OutsideOnly, maxInsideSpikeLen: 0.0);
                    tp.isToolPath = true;
                    toolPaths.Add(tp);
                }
            }
        }

        return toolPaths;
    }
    /// <summary>
    /// Mutates tp in place: both ends of each non-null segment go to height z, and the shape is
    /// flagged as a closed toolpath with its bounding box refreshed. Callers pass only shapes with
    /// a non-empty Shape list.
    /// </summary>
    private static void PrepareToolpathShape(lstShape tp, double z)
    {
        tp.isToolPath = true;
        foreach (var s in tp.Shape)
        {
            if (s == null) continue;
            s.Z1 = z;
            s.Z2 = z;
        }
        tp.isclosed = true;
        tp.setBounding_box();
    }

    /// <summary>
    /// Selects which side of each corner gets a pull-up: the outside of the turn, the inside, or
    /// both.
    /// </summary>
    public enum SpikeMode { OutsideOnly, InsideOnly, Both }

    /// <summary>
    /// Builds a new closed shape that copies each segment of tp at passZ. After each segment whose
    /// turn into the next reaches minTurnDeg, it adds a climb from the corner to an apex at liftToZ
    /// and a descent back. The apex is where both segments' lines meet after each is shifted
    /// sideways by spike; passZ -1, liftToZ 0 and a 90 degree bit give a spike of 1.
    /// </summary>
    public static lstShape AddCornerPullupsByOffsetIntersection(lstShape tp, double includedAngleDeg, double passZ,
                                                   double liftToZ = 0.0, double minTurnDeg = 1.0, SpikeMode mode = SpikeMode.OutsideOnly,
                                                   double maxInsideSpikeLen = 0.0)
    {
        double dz = Math.Abs(passZ - liftToZ);
        // With no height difference there is nothing to climb, so tp itself comes back rather than
        // a copy.
        if (dz <= 0) return tp;

        double halfRad = (includedAngleDeg / 2.0) * Math.PI / 180.0;
        double spike = dz * Math.Tan(halfRad);
        if (spike <= 0) return tp;

        // dir falls back to the winding computed from the segments and then to 1, but it is only
        // copied onto the result; the spike side below comes from the sign of each turn.
        int dir = tp.PolyDir;
        if (dir != 1 && dir != -1) dir = ComputePolyDirFromSegments(tp);
        if (dir != 1 && dir != -1) dir = 1;

        lstShape ret = new lstShape();
        ret.isclosed = true;
        ret.isToolPath = true;
        ret.LayerName = tp.LayerName;
        ret.PolyDir = dir;
        ret.IsPerimeter = tp.IsPerimeter;

        int n = tp.Shape.Count;

        // The index wraps with % n, so the last segment pairs with the first and the loop is
        // treated as closed.
        for (int i = 0; i < n; i++)
        {
            // Each segment is copied at passZ before its corner is checked; MakeSeg marks it
            // straight, so an arc in tp is copied as its chord.
            clsXYZ s1 = tp.Shape[i];
            clsXYZ s2 = tp.Shape[(i + 1) % n];

            // Add segment at pass depth
            ret.Shape.Add(MakeSeg(s1.X1, s1.Y1, passZ, s1.X2, s1.Y2, passZ));

            double ang1 = Math.Atan2(s1.Y2 - s1.Y1, s1.X2 - s1.X1);
            double ang2 = Math.Atan2(s2.Y2 - s2.Y1, s2.X2 - s2.X1);

            // WrapPi brings the heading change into (-pi, pi]: headings of 170 and -170 degrees
            // differ by -340, which wraps to +20, a left turn of 20 degrees.
            double turn = WrapPi(ang2 - ang1);
            double turnDeg = Math.Abs(turn) * 180.0 / Math.PI;
            if (turnDeg < minTurnDeg) continue; // not a practical corner

            double cx = s1.X2; // corner = end of segment1 == start of segment2
            double cy = s1.Y2;
            // A left turn (turn > 0) has its outside on the right, so the outside spike uses a
            // negative shift along the left normal and the inside spike the opposite.
            int returnSign = (turn > 0) ? -1 : +1;

            int insideSign = -returnSign;

            // 1) Outside spike: emit on returnSign (your original “outward resume” behavior)
            if (mode == SpikeMode.OutsideOnly || mode == SpikeMode.Both)
            {
                // Example: s1 runs from (-1,0) to (0,0) and s2 from (0,0) to (0,1), with spike 1.
                // The left turn gives an offset of -1, which moves the lines to y = -1 and x = 1,
                // so the apex is (1,-1). In general the apex lies spike / cos(turn/2) from the
                // corner, about 11.5 times spike for a 170 degree turn.
                if (TryCornerApex(s1, s2, returnSign * spike, out double ox, out double oy))
                {
                    ret.Shape.Add(MakeSeg(cx, cy, passZ, ox, oy, liftToZ));
                    ret.Shape.Add(MakeSeg(ox, oy, liftToZ, cx, cy, passZ));
                }
            }

            // 2) Inside spike: emit on insideSign (the “correct-looking” pull-up side)
            if (mode == SpikeMode.InsideOnly || mode == SpikeMode.Both)
            {
                if (TryCornerApex(s1, s2, insideSign * spike, out double ix, out double iy))
                {
                    // A positive cap scales a longer inside spike back along its direction: an
                    // apex 2 away with a cap of 0.5 uses t = 0.25. A cap of 0 leaves the length as
                    // computed.
                    if (maxInsideSpikeLen > 0)
                    {
                        double dx = ix - cx, dyy = iy - cy;
                        double len = Math.Sqrt(dx * dx + dyy * dyy);
                        if (len > maxInsideSpikeLen && len > 1e-12)
                        {
                            double t = maxInsideSpikeLen / len;
                            ix = cx + dx * t;
                            iy = cy + dyy * t;
                        }
                    }

                    ret.Shape.Add(MakeSeg(cx, cy, passZ, ix, iy, liftToZ));
                    ret.Shape.Add(MakeSeg(ix, iy, liftToZ, cx, cy, passZ));
                }
            }
        }

        ret.setBounding_box();
        return ret;
    }

    /// <summary>
    /// Shifts both segments' infinite lines by the same signed distance and intersects them. When
    /// the lines are parallel it returns false with a zero apex, and the caller adds no spike for
    /// that corner.
    /// </summary>
    private static bool TryCornerApex(clsXYZ s1, clsXYZ s2, double signedOffset, out double ax, out double ay)
    {
        // Offset both lines by the same signed distance
        var L1 = OffsetLine(s1.X1, s1.Y1, s1.X2, s1.Y2, signedOffset);
        var L2 = OffsetLine(s2.X1, s2.Y1, s2.X2, s2.Y2, signedOffset);

        if (TryIntersectLines(L1.x1, L1.y1, L1.x2, L1.y2, L2.x1, L2.y1, L2.x2, L2.y2, out double ix, out double iy))
        {
            ax = ix; ay = iy;
            return true;
        }

        ax = 0; ay = 0;
        return false;
    }
    /// <summary>
    /// A variant that adds spikes only at corners that are convex for the loop's winding, and
    /// always on the exterior side: -spike for a CCW loop, +spike for a CW one. Null input, fewer
    /// than two segments or an included angle outside 0 to 180 returns tp unchanged.
    /// </summary>
    public static lstShape AddCornerPullupsByOffsetIntersection2(lstShape tp, double includedAngleDeg, double passZ, double liftToZ = 0.0, double minTurnDeg = 1.0)
    {
        if (tp == null || tp.Shape == null || tp.Shape.Count < 2) return tp;
        if (includedAngleDeg <= 0 || includedAngleDeg >= 180) return tp;

        int n = tp.Shape.Count;

        // ---- Direction (CCW=1, CW=-1) ----
        int dir = tp.PolyDir;
        if (dir != 1 && dir != -1) dir = ComputePolyDirFromSegments(tp);
        if (dir != 1 && dir != -1) dir = 1;

        double dz = Math.Abs(passZ - liftToZ);
        if (dz <= 0) return tp;

        double halfRad = (includedAngleDeg / 2.0) * Math.PI / 180.0;
        double spike = dz * Math.Tan(halfRad); // lateral distance for "drop out and back" look
        if (spike <= 0) return tp;

        lstShape ret = new lstShape();
        ret.isclosed = true;
        ret.isToolPath = true;
        ret.LayerName = tp.LayerName;
        ret.PolyDir = dir;
        ret.IsPerimeter = tp.IsPerimeter;

        for (int i = 0; i < n; i++)
        {
            clsXYZ s1 = tp.Shape[i];
            clsXYZ s2 = tp.Shape[(i + 1) % n];


            // Add the segment to ret at passZ
            ret.Shape.Add(MakeSeg(s1.X1, s1.Y1, passZ, s1.X2, s1.Y2, passZ));

            double ang1 = Math.Atan2(s1.Y2 - s1.Y1, s1.X2 - s1.X1);
            double ang2 = Math.Atan2(s2.Y2 - s2.Y1, s2.X2 - s2.X1);

            double turn = WrapPi(ang2 - ang1);
            double turnDeg = Math.Abs(turn) * 180.0 / Math.PI;
            if (turnDeg < minTurnDeg) continue; // not a practical corner

            // dir==1  -> convex vertices have turn>0
            // dir==-1 -> convex vertices have turn<0
            bool convex = (dir == 1) ? (turn > 0) : (turn < 0);
            // Concave corners, which turn against the winding, get no pull-up in this variant.
            if (!convex) continue;

            double cx = s1.X2; // corner = end of segment1 == start of segment2
            double cy = s1.Y2;

            int sign;
            // A CCW loop's exterior lies right of each segment, which is the negative side of
            // OffsetLine's left normal.
            if (dir != 1) sign = +1;
            else sign = -1;

            var L1 = OffsetLine(s1.X1, s1.Y1, s1.X2, s1.Y2, sign * spike);
            var L2 = OffsetLine(s2.X1, s2.Y1, s2.X2, s2.Y2, sign * spike);

            // Parallel offset lines give no apex, and that corner keeps only its copied segment.
            if (!TryIntersectLines( L1.x1, L1.y1, L1.x2, L1.y2, L2.x1, L2.y1, L2.x2, L2.y2, out double apx, out double apy)) continue;


            // Emit pull-up:
            ret.Shape.Add(MakeSeg(cx, cy, passZ, apx, apy, liftToZ));

            // Mirror “return”
            ret.Shape.Add(MakeSeg(apx, apy, liftToZ, cx, cy, passZ));
        }

        ret.setBounding_box();
        return ret;
    }

    #region Minimal geometry helpers (keeps this file dependency-free)
    /// <summary>
    /// Shifts the segment by dist along its unit left normal (-dy, dx)/len, so a positive dist
    /// moves it left of the direction of travel: (0,0)-(2,0) with dist 1 becomes (0,1)-(2,1). A
    /// segment shorter than 1e-12 comes back unshifted.
    /// </summary>
    private static (double x1, double y1, double x2, double y2) OffsetLine(double x1, double y1, double x2, double y2, double dist)
    {
        double dx = x2 - x1, dy = y2 - y1;
        double len = Math.Sqrt(dx * dx + dy * dy);
        if (len < 1e-12) return (x1, y1, x2, y2);
        double nx = -dy / len;
        double ny = dx / len;
        double ox = nx * dist, oy = ny * dist;
        return (x1 + ox, y1 + oy, x2 + ox, y2 + oy);
    }

    /// <summary>
    /// Intersects the two infinite lines through the point pairs using the determinant formula, so
    /// the result can lie beyond either segment. A denominator under 1e-12 means parallel or
    /// coincident lines, and the method returns false with (0,0).
    /// </summary>
    private static bool TryIntersectLines(double x1, double y1, double x2, double y2, double x3, double y3, double x4, double y4, out double ix, out double iy)
    {
        double den = (x1 - x2) * (y3 - y4) - (y1 - y2) * (x3 - x4);
        if (Math.Abs(den) < 1e-12) { ix = iy = 0; return false; }

        double c1 = x1 * y2 - y1 * x2;
        double c2 = x3 * y4 - y3 * x4;

        ix = (c1 * (x3 - x4) - (x1 - x2) * c2) / den;
        iy = (c1 * (y3 - y4) - (y1 - y2) * c2) / den;
        return true;
    }

    /// <summary>
    /// Adds or subtracts whole turns until the angle is in (-pi, pi]; pi itself is kept and -pi
    /// becomes pi.
    /// </summary>
    private static double WrapPi(double a)
    {
        while (a <= -Math.PI) a += 2 * Math.PI;
        while (a > Math.PI) a -= 2 * Math.PI;
        return a;
    }

    /// <summary>
    /// Sums X1*Y2 - X2*Y1 over the segments, which is the shoelace sum of twice the signed area
    /// when the segments chain end to start. For example, the square (0,0),(1,0),(1,1),(0,1) gives
    /// 0+1+1+0 = 2, so the result is 1 (CCW); a zero sum gives 0.
    /// </summary>
    private static int ComputePolyDirFromSegments(lstShape tp)
    {
        double area2 = 0;
        foreach (clsXYZ s in tp.Shape)
            area2 += (s.X1 * s.Y2 - s.X2 * s.Y1);

        if (area2 > 0) return 1;   // CCW
        if (area2 < 0) return -1;  // CW
        return 0;                  // Unknown
    }
    /// <summary>
    /// Creates a new straight segment (isArc 0) with its own Z at each end, which lets a pull-up
    /// slope between passZ and liftToZ.
    /// </summary>
    private static clsXYZ MakeSeg(double x1, double y1, double z1, double x2, double y2, double z2)
    {
        clsXYZ s = new clsXYZ();
        s.X1 = x1; s.Y1 = y1; s.Z1 = z1;
        s.X2 = x2; s.Y2 = y2; s.Z2 = z2;
        s.isArc = 0;
        return s;
    }

    #endregion
}
