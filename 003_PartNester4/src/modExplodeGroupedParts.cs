/*
 * Splits one grouped part into separate parts, one per outer outline. ExplodeGroupedPart finds
 * outlines with FindPerimeters, samples each into a polygon through ShapeToPolygon and
 * ArcToPoints, and assigns every other shape by the centre of its bounding box. It first tries
 * point-in-polygon, then bounding-box containment. Each non-empty group then becomes a deep clone
 * of the source part, with a fresh ID, a numbered name and only that group's shapes. Bounding
 * boxes must be refreshed before any of these tests run, and FindPerimeters may set IsPerimeter on
 * source shapes.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic.CompilerServices;


namespace PartNester4
{
[StandardModule]
    public static class modExplodeGroupedParts
    {
        /// <summary>
        /// Collects one outline, its sampled polygon and every shape placed inside that outline
        /// while the grouped part is being split.
        /// </summary>
        private class PartGroup
        {
            public lstShape Perimeter;
            public List<lstShape> Shapes;
            /// <summary>
            /// Built once per group in step 2 and reused for every point test in step 3.
            /// </summary>
            public List<PointF> Polygon;

            public PartGroup()
            {
                Shapes = new List<lstShape>();
            }
        }

        /// <summary>
        /// Returns an empty list when the ID is not found or the part has no shapes. Returns the
        /// untouched source part when no outline qualifies. Otherwise returns new parts; tol widens
        /// every bounding-box test by that amount on each side.
        /// </summary>
        public static List<clsParts> ExplodeGroupedPart(
            List<clsParts> allParts,
            Guid groupedPartId,
            int topNIfNoLayerHints = 20,
            double tol = 0.01)
        {
            // If several parts share the ID, the first one found is split.
            var gp = allParts.FirstOrDefault(p => p.PartID == groupedPartId);
            if (gp == null || gp.Shapes == null || gp.Shapes.Count == 0)
                return new List<clsParts>();

            // Make sure derived geometry is present (bounding boxes, etc.)
            foreach (var s in gp.Shapes)
                s.setBounding_box();

            // 1) Identify perimeters
            List<lstShape> perims = FindPerimeters(gp, topNIfNoLayerHints);
            if (perims.Count == 0)
            {
                // If we can't find any, just return the original.
                return new List<clsParts> { gp };
            }

            // 2) Build for each perimeter
            var groups = new List<PartGroup>();
            foreach (var per in perims)
            {
                var g = new PartGroup();
                g.Perimeter = per;
                g.Polygon = ShapeToPolygon(per);
                groups.Add(g);
            }

            // 3) Assign every shape to its containing perimeter
            foreach (var s in gp.Shapes)
            {
                if (s == null) continue;
                // Perimeter is in its own PartGroup's Perimeter
                if (s.IsPerimeter && perims.Contains(s))
                {
                    // Matches the exact instance, so each outline lands only in the group built
                    // from it and never in an enclosing group.
                    var gPer = groups.First(g => ReferenceEquals(g.Perimeter, s));
                    gPer.Shapes.Add(s);
                    continue;
                }

                // Choose a representative point (midpoint of the shape’s bbox)
                double x = (s.BoundingMinX + s.BoundingMaxX) / 2.0;
                // For a box spanning x 2..6 and y 1..3, the test point is (4, 2).
                double y = (s.BoundingMinY + s.BoundingMaxY) / 2.0;

                bool placed = false;

                // Prefer exact polygon match (most robust for nested features)
                foreach (var g in Enumerable.Reverse(groups))
                {
                    // The centre test is cheap and runs first; the corner tests that follow
                    // require the whole shape box to sit inside the outline box.
                    if (!BBoxContains(g.Perimeter, x, y, tol)) continue;
                    if (!BBoxContains(g.Perimeter, s.BoundingMinX, s.BoundingMinY, tol) ||
                        !BBoxContains(g.Perimeter, s.BoundingMaxX, s.BoundingMaxY, tol)) continue;
                    // Groups are walked in ascending area order, so a feature inside nested
                    // outlines goes to the smallest one whose box holds it whole and that contains
                    // its point.
                    if (PointInPolygon(x, y, g.Polygon))
                    {
                        g.Shapes.Add(s);
                        placed = true;
                        break;
                    }
                }

                if (!placed)
                {
                    // Fallback: bbox containment
                    foreach (var g in groups)
                    {
                        // Groups are walked largest first here, so the largest outline box
                        // containing the centre takes the shape.
                        if (BBoxContains(g.Perimeter, x, y, tol))
                        {
                            g.Shapes.Add(s);
                            placed = true;
                            break;
                        }
                    }
                }

                // If still unplaced, we'll drop it silently.
            }

            // 4) Create new parts (one per perimeter)
            var results = new List<clsParts>();
            // Counts only groups that produce a part, so names run 1, 2, 3 with no gaps even when
            // empty groups are skipped.
            int part_number = 1; // for naming
            foreach (var g in groups)
            {
                // Skip groups with zero shapes
                if (g.Shapes.Count == 0) continue;

                // Clone the template to preserve material, thickness, Qty, etc.
                var np = ClonePartTemplate(gp);

                // New unique ID so nothing collides
                np.PartID = Guid.NewGuid();

                // Make name unique
                if (string.IsNullOrWhiteSpace(np.Part_Name))
                    np.Part_Name = $"DXF Part {part_number}";
                else
                    np.Part_Name = $"{np.Part_Name} - {part_number}";

                // Move the group's shapes into the new part
                np.Shapes = new List<lstShape>();
                foreach (var sh in g.Shapes)
                {
                    // These are the same shape instances held by the source part, not copies.
                    np.Shapes.Add(sh);
                }

                // Width/Length come from the perimeter bbox
                var perim = g.Perimeter;
                // Width is taken from the outline box width and Length from its height.
                np.Width = perim.BoundingBoxWidth;
                np.Length = perim.BoundingBoxHeight;

                results.Add(np);
                part_number++;
            }

            return results;
        }

        // ========= Helpers =========

        public static List<lstShape> FindPerimeters(clsParts src, int topNIfNoLayerHints)
        {
            // Primary: Layer hints
            var named = src.Shapes
                .Where(s => s != null && s.IsPerimeter && s.isclosed && !s.isCircle)
                .ToList();

            // Outlines already flagged as perimeters are all kept, largest bounding area first,
            // with no size filter.
            if (named.Count > 0)
                return named.OrderByDescending(s => s.BoundingArea).ToList();

            // Fallback: any closed, non-circular shape
            var hinted = src.Shapes
                .Where(s => s != null && s.isclosed && !s.isCircle)
                .ToList();

            if (hinted.Count == 0)
                return new List<lstShape>();

            // Rank by area, keep top N, but filter by "substantial" size
            var ranked = hinted.OrderByDescending(s => s.BoundingArea)
                               .Take(Math.Max(1, topNIfNoLayerHints))
                               .ToList();
            // The list is sorted descending and is not empty, so the first entry holds the largest
            // area; Math.Max keeps at least one entry even when topN is zero or negative.
            double maxArea = ranked[0].BoundingArea;

            // With areas 100, 60 and 20, the threshold is 25, so the first two are kept.
            var keep = ranked
                .Where(s => s.BoundingArea >= maxArea * 0.25)
                .ToList();

            // Mark them as perimeters for consistency
            foreach (var p in keep) p.IsPerimeter = true;

            return keep;
        }

        private static bool BBoxContains(lstShape per, double x, double y, double tol)
        {
            // With a box 0..10 and tol 0.01, x = 10.005 still counts as inside.
            return x >= per.BoundingMinX - tol && x <= per.BoundingMaxX + tol &&
                   y >= per.BoundingMinY - tol && y <= per.BoundingMaxY + tol;
        }

        private static List<PointF> ShapeToPolygon(lstShape s)
        {
            var pts = new List<PointF>();
            if (s == null || s.Shape == null || s.Shape.Count == 0) return pts;

            foreach (var seg in s.Shape)
            {
                if (seg == null) continue;

                // A straight segment contributes only its start point; its end arrives as the next
                // segment's start.
                bool isLineSeg = (seg.isArc == 0) || (seg.Radius <= 0.0);
                if (isLineSeg)
                {
                    pts.Add(new PointF((float)seg.X1, (float)seg.Y1));
                    continue;
                }

                // Arcs contribute 24 samples, including both end points.
                var arcpts = ArcToPoints(seg, 24);
                foreach (var p in arcpts) pts.Add(p);
            }

            if (pts.Count > 0)
            {
                var a = pts[0];
                var b = pts[pts.Count - 1];
                // Repeats the first point when the last one differs by more than 1e-4, so the ring
                // is closed for the crossing test.
                if (Math.Abs(a.X - b.X) > 1e-4 || Math.Abs(a.Y - b.Y) > 1e-4)
                    pts.Add(a);
            }

            return pts;
        }

        private static List<PointF> ArcToPoints(clsXYZ seg, int steps)
        {
            var pts = new List<PointF>();

            double cx = seg.CX;
            double cy = seg.CY;
            double r = seg.Radius;

            double sa = DegToRad(NormalizeAngle(seg.StartAngle));
            double ea = DegToRad(NormalizeAngle(seg.EndAngle));
            double sweep;
            // ArcDir 1 sweeps with increasing angle. Start 350 and end 10 give 10 - 350 = -340
            // degrees, raised to +20. Any other value gives -340 for the same angles. Equal angles
            // give a zero sweep.
            if (seg.ArcDir == 1)
            {
                sweep = ea - sa;
                if (sweep < 0) sweep += 2.0 * Math.PI;
            }
            else
            {
                sweep = sa - ea;
                if (sweep < 0) sweep += 2.0 * Math.PI;
                sweep = -sweep;
            }

            // At least 6 points are produced. Dividing by n - 1 puts the first sample at the start
            // angle and the last at the end angle.
            int n = Math.Max(6, steps);
            for (int i = 0; i <= n - 1; i++)
            {
                double t = (double)i / (n - 1);
                double ang = sa + sweep * t;
                double x = cx + Math.Cos(ang) * r;
                double y = cy + Math.Sin(ang) * r;
                pts.Add(new PointF((float)x, (float)y));
            }
            return pts;
        }

        private static bool PointInPolygon(double px, double py, List<PointF> poly)
        {
            if (poly == null || poly.Count < 3) return false;

            bool inside = false;
            int j = poly.Count - 1;
            // Even-odd ray casting toward +x. Each edge that straddles py and crosses to the right
            // of px flips the result, so an odd number of crossings means inside.
            for (int i = 0; i < poly.Count; j = i, i++)
            {
                float xi = poly[i].X, yi = poly[i].Y;
                float xj = poly[j].X, yj = poly[j].Y;

                bool intersect = ((yi > py) != (yj > py)) &&
                                 (px < (xj - xi) * (py - yi) / (yj - yi + 1e-20) + xi);

                if (intersect) inside = !inside;
            }
            return inside;
        }

        private static double NormalizeAngle(double a)
        {
            // degrees expected in [0,360)
            a = a % 360.0;
            // The % operator keeps the sign of a, so -30 becomes -30 and then 330.
            if (a < 0) a += 360.0;
            return a;
        }

        private static double DegToRad(double deg)
        {
            return deg * Math.PI / 180.0;
        }

        private static clsParts ClonePartTemplate(clsParts src)
        {
            // Deep copy of the template (keeps material, thickness, qty, etc.)
            var np = new clsParts();

            // The fresh instance is replaced by the deep copy, so the result shares no part-level
            // fields with the source.
            np = modDeepClone.DeepClone(src);

            return np;
        }
    }
}
