/*
 * Turns a closed outline into spiral pocket toolpaths. The outline's start points become a
 * polygon, and ComputeOffsetContourSets shrinks it by the stepover again and again, giving one
 * list of rings, outermost first, for each region that the shrinking produces. BuildSpiral joins
 * each list into one open path by linking every ring to the next at their closest pair of
 * vertices. MakeSeg turns every step into a straight segment, reading Z values from
 * _originalFirst, which GenerateSpiralPocket sets before any segment is built.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using System.Drawing.Imaging;
using System.Dynamic;
using PartNester4;
using NetTopologySuite.Geometries;
using NetTopologySuite.Operation.Buffer;
using NetTopologySuite;

namespace PartNester4
{
    public class clsPocketSpiral
    {
        private readonly GeometryFactory _factory;
        /// <summary>
        /// Set on every GenerateSpiralPocket call; its Z1 and Z2 become the Z1 and Z2 of every
        /// segment MakeSeg creates.
        /// </summary>
        private clsXYZ _originalFirst;

        public clsPocketSpiral()
        {
            _factory = NetTopologySuite.NtsGeometryServices.Instance.CreateGeometryFactory();
        }

        /// <summary>
        /// Returns one open path per contour set, or an empty list when no polygon can be built.
        /// With Inward a path starts on the region's boundary and ends on its innermost ring.
        /// </summary>
        public List<lstShape> GenerateSpiralPocket(lstShape shape, double stepover, SpiralDirection direction)
        {
            List<lstShape> toolpaths = new List<lstShape>();
            _originalFirst = shape.Shape[0];

            Polygon poly = ShapeToPolygon(shape);
            if (poly == null) return toolpaths;

            var regionContours = ComputeOffsetContourSets(poly, stepover);

            foreach (var contour in regionContours)
            {
                var oriented = contour;

                // Reversing the ring order, in place, makes the path start on the innermost ring
                // and finish on the boundary.
                if (direction == SpiralDirection.Outward)
                    oriented.Reverse();

                lstShape toolpath = BuildSpiral(oriented);
                toolpaths.Add(toolpath);
            }

            return toolpaths;
        }

        /// <summary>
        /// Only each element's start point (X1, Y1) is read, so the shape of any arc between its
        /// end points is not represented.
        /// </summary>
        private Polygon ShapeToPolygon(lstShape sh)
        {
            List<Coordinate> pts = new List<Coordinate>();

            foreach (clsXYZ p in sh.Shape)
            {
                pts.Add(new Coordinate(p.X1, p.Y1));
            }

            if (pts.Count < 3) return null;

            // A polygon ring must be closed, so the first point is appended when the last one
            // differs from it in X or Y.
            if (!pts[0].Equals2D(pts[pts.Count - 1]))
            {
                pts.Add(new Coordinate(pts[0].X, pts[0].Y));
            }

            // Example: three elements with distinct start points give three points plus the
            // closing copy, four in all, which is accepted. Three elements whose last start point
            // equals the first leave only three points and are rejected.
            if (pts.Count < 4) return null;

            return _factory.CreatePolygon(pts.ToArray());
        }

        private List<List<List<Coordinate>>> ComputeOffsetContourSets(Polygon poly, double stepover)
        {
            List<List<List<Coordinate>>> contourSets = new List<List<List<Coordinate>>>();

            List<Geometry> regions = new List<Geometry>();
            regions.Add(poly);

            // Regions are processed as a queue. Each region yields one contour set, and the pieces
            // of its offsets that the set does not follow are queued as new regions.
            while (regions.Count > 0)
            {
                Geometry current = regions[0];
                regions.RemoveAt(0);

                // This call walks every inward offset of current, following the largest piece when
                // an offset splits and queueing the other pieces. A non-positive stepover never
                // shrinks the region, so the walk would not end.
                List<List<Coordinate>> contours = ComputeOffsetContours(current, stepover, regions);

                // A region that is not a polygon, or whose first ring has fewer than four points,
                // yields no contours and is dropped here.
                if (contours.Count > 0)
                {
                    contourSets.Add(contours);
                }
            }

            return contourSets;
        }

        /// <summary>
        /// Example: a 10 by 10 square with stepover 2 gives rings of 10 by 10, 6 by 6 and 2 by 2.
        /// Shrinking the last one by 2 leaves nothing, which ends the loop.
        /// </summary>
        private List<List<Coordinate>> ComputeOffsetContours(Geometry region, double stepover, List<Geometry> pending)
        {
            List<List<Coordinate>> contours = new List<List<Coordinate>>();

            Geometry current = region;

            while (true)
            {
                LineString ring;

                if (current is Polygon)
                {
                    // Only the exterior ring is traced. Holes still change the later offsets,
                    // because the buffer is applied to the whole polygon.
                    ring = ((Polygon)current).ExteriorRing;
                }
                else if (current is MultiPolygon)
                {
                    MultiPolygon mp = (MultiPolygon)current;
                    // When an offset splits, only the largest piece continues this spiral. Smaller
                    // pieces are queued as regions of their own.
                    Polygon largest = null;
                    double maxArea = -1;
                    int i;
                    for (i = 0; i <= mp.NumGeometries - 1; i++)
                    {
                        Polygon p = (Polygon)mp.GetGeometryN(i);
                        if (p.Area > maxArea)
                        {
                            maxArea = p.Area;
                            largest = p;
                        }
                    }
                    if (largest == null) break;
                    for (i = 0; i <= mp.NumGeometries - 1; i++)
                    {
                        if (mp.GetGeometryN(i) != largest) pending.Add(mp.GetGeometryN(i));
                    }
                    current = largest;
                    ring = largest.ExteriorRing;
                }
                else break;

                List<Coordinate> contour = new List<Coordinate>();
                Coordinate[] coords = ring.Coordinates;
                int j;
                for (j = 0; j <= coords.Length - 1; j++)
                {
                    contour.Add(new Coordinate(coords[j].X, coords[j].Y));
                }

                if (contour.Count < 4)
                    break;

                contours.Add(contour);

                // A negative buffer distance shrinks the geometry by stepover. The result may be a
                // Polygon, a MultiPolygon when the region splits, or empty.
                current = current.Buffer(-stepover);

                if (current == null || current.IsEmpty)
                    break;
            }

            return contours;
        }

        private lstShape BuildSpiral(List<List<Coordinate>> contours)
        {
            lstShape sh = new lstShape();
            sh.isclosed = false;
            sh.isCircle = false;

            // contours is not empty here, because ComputeOffsetContourSets keeps only non-empty
            // sets. The first ring is emitted whole, from its closing point back around to it.
            List<Coordinate> current = contours[0];
            AddContourSegments(sh, current);

            int i;
            for (i = 1; i <= contours.Count - 1; i++)
            {
                List<Coordinate> next = contours[i];

                // Find nearest point in next ring to any point in current
                var connection = FindNearestPoints(current, next);
                int cIdx = connection.Item1;
                int nIdx = connection.Item2;

                // The link leaves the current ring at cIdx, not at its end point. The path
                // therefore follows the ring from its closing point to cIdx first.
                AddContourSegments(sh, current.GetRange(0, cIdx + 1));
                // cur is both the end of the partial walk and the start of the link, so the path
                // stays continuous.
                Coordinate cur = current[cIdx];
                Coordinate nxt = next[nIdx];

                // Add transition segment
                sh.Shape.Add(MakeSeg(cur, nxt));

                // Rotate next ring to start at nIdx
                List<Coordinate> rotated = RotateContour(next, nIdx);

                // Add rotated contour segments
                AddContourSegments(sh, rotated);

                // The rotated ring starts at nIdx, so on the next pass cIdx counts from that
                // point, and the partial walk begins where this ring was entered.
                current = rotated;
            }

            return sh;
        }

        /// <summary>
        /// Example: for [A, B, C, D, A] and idx 2 the result is [C, D, A, A, B, C]. Because the
        /// input ring is already closed, both its last A and its first A appear.
        /// </summary>
        private List<Coordinate> RotateContour(List<Coordinate> contour, int idx)
        {
            List<Coordinate> rotated = new List<Coordinate>();

            int i;
            for (i = idx; i <= contour.Count - 1; i++)
            {
                rotated.Add(contour[i]);
            }
            for (i = 0; i <= idx; i++)
            {
                rotated.Add(contour[i]);
            }

            return rotated;
        }

        /// <summary>
        /// n points give n - 1 segments; a list with one point adds nothing.
        /// </summary>
        private void AddContourSegments(lstShape sh, List<Coordinate> contour)
        {
            int i;
            for (i = 0; i <= contour.Count - 2; i++)
            {
                sh.Shape.Add(MakeSeg(contour[i], contour[i + 1]));
            }
        }

        /// <summary>
        /// Squared distances rank pairs the same way as true distances without a square root. The
        /// cost grows with the product of the two vertex counts. Only vertices are compared, not
        /// points along edges, and on a tie the first pair found is kept.
        /// </summary>
        private Tuple<int, int> FindNearestPoints(List<Coordinate> a, List<Coordinate> b)
        {
            double best = double.MaxValue;
            int ai = 0;
            int bi = 0;

            int i;
            for (i = 0; i <= a.Count - 1; i++)
            {
                int j;
                for (j = 0; j <= b.Count - 1; j++)
                {
                    double dx = a[i].X - b[j].X;
                    double dy = a[i].Y - b[j].Y;
                    double d = dx * dx + dy * dy;
                    if (d < best)
                    {
                        best = d;
                        ai = i;
                        bi = j;
                    }
                }
            }

            return Tuple.Create(ai, bi);
        }

        /// <summary>
        /// Example: (0, 0) to (3, 4) gives Length 5. The length is planar and ignores any
        /// difference between Z1 and Z2.
        /// </summary>
        private clsXYZ MakeSeg(Coordinate a, Coordinate b)
        {
            clsXYZ xyz = new clsXYZ();

            xyz.X1 = a.X;
            xyz.Y1 = a.Y;
            xyz.Z1 = _originalFirst.Z1;

            xyz.X2 = b.X;
            xyz.Y2 = b.Y;
            xyz.Z2 = _originalFirst.Z2;

            xyz.isArc = 0;
            xyz.Radius = 0;
            xyz.Vx = 0;
            xyz.Vy = 0;
            xyz.Vz = 0;

            xyz.Length = Math.Sqrt(Math.Pow(xyz.X2 - xyz.X1, 2.0) + Math.Pow(xyz.Y2 - xyz.Y1, 2.0));

            return xyz;
        }

        /// <summary>
        /// Inward keeps the outermost ring first; GenerateSpiralPocket reverses the order for
        /// Outward.
        /// </summary>
        public enum SpiralDirection
        {
            Inward,
            Outward
        }
    }
}
