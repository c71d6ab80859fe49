/*
 * Performs a boolean union, intersection or difference over a list of shapes by converting them to
 * NetTopologySuite geometries and back. Each shape is flattened into points, with arcs and circles
 * split into chords about chordLen long. The points are then scaled by coordScaleFactor, so the
 * unit-grid precision model rounds at 1/coordScaleFactor of an original unit. The first geometry
 * is folded left to right with each later one through OverlayNGRobust, and every operand and the
 * final result pass through precision reduction and a zero buffer. Only polygon results come back,
 * as closed straight-edge shapes unscaled to the original units.
 */
using Microsoft.VisualBasic.CompilerServices;
using NetTopologySuite.Geometries;
using NetTopologySuite.Operation.OverlayNG;
using NetTopologySuite.Precision;
using System;
using System.Collections.Generic;
using System.Linq;

namespace PartNester4
{
    [StandardModule]
    public sealed class modBooleanShapes
    {
        // ======================================================================
        // PUBLIC ENTRY POINT
        // ======================================================================
        public static List<lstShape> BooleanCombineShapes(
            List<lstShape> shapes,
            BooleanCombineOp op,
            double chordLen = 0.05,
            double coordScaleFactor = 1000.0,
            double minArea = 1e-7)
        {
            if (shapes == null || shapes.Count == 0)
                return new List<lstShape>();

            // A single shape is returned as a clone without any conversion, so it keeps its arcs,
            // circle flag and open or closed state, unlike the result for two or more shapes.
            if (shapes.Count == 1)
            {
                var res = new List<lstShape>();
                res.Add(shapes[0].Clone());
                return res;
            }

            // Fixed precision model with a unit grid; the coordinates are already scaled.
            var pmFloat = new PrecisionModel(1.0);
            GeometryFactory gf = new GeometryFactory(pmFloat);

            Geometry acc = ShapeToGeometry(shapes[0], gf, chordLen, coordScaleFactor);
            if (acc == null || acc.IsEmpty)
                return new List<lstShape>();

            int i;
            for (i = 1; i <= shapes.Count - 1; i++)
            {
                Geometry g = ShapeToGeometry(shapes[i], gf, chordLen, coordScaleFactor);
                if (g == null || g.IsEmpty)
                    continue;

                // The accumulator is cleaned again inside SafeOverlay on every pass, so snapping
                // happens before each overlay and not only at the end.
                acc = SafeOverlay(acc, g, op, gf);

                // If op returns empty (can happen for some op/geometry combos),
                // just return empty to avoid crazy geometry later.
                if (acc == null || acc.IsEmpty)
                    return new List<lstShape>();
            }

            // The last overlay result passes through the same grid snap and zero buffer before
            // polygons are extracted.
            acc = CleanGeometry(acc, gf);
            if (acc == null || acc.IsEmpty)
                return new List<lstShape>();

            // minArea is compared against areas in scaled units, so the default 1e-7 with a factor
            // of 1000 corresponds to 1e-13 square original units.
            var outShapes = GeometryToShapes(acc, minArea, coordScaleFactor);

            // Preserve layer + toolpath hint from first shape
            foreach (var s in outShapes)
            {
                s.LayerName = shapes[0].LayerName;
                s.isToolPath = shapes[0].isToolPath;
                // AddRingAsShape fills in edges only and leaves the box unset, so it is set here
                // for each new shape.
                s.setBounding_box(); // recompute bounding box
            }

            return outShapes;
        }

        // ======================================================================
        // OVERLAY HELPERS
        // ======================================================================
        private static Geometry SafeOverlay(Geometry a, Geometry b, BooleanCombineOp op, GeometryFactory gf)
        {
            a = CleanGeometry(a, gf);
            b = CleanGeometry(b, gf);

            switch (op)
            {
                case BooleanCombineOp.Union:
                    return OverlayNGRobust.Overlay(a, b, NetTopologySuite.Operation.Overlay.SpatialFunction.Union);

                case BooleanCombineOp.Intersect:
                    return OverlayNGRobust.Overlay(a, b, NetTopologySuite.Operation.Overlay.SpatialFunction.Intersection);

                case BooleanCombineOp.Difference:
                    return OverlayNGRobust.Overlay(a, b, NetTopologySuite.Operation.Overlay.SpatialFunction.Difference);

                default:
                    return OverlayNGRobust.Overlay(a, b, NetTopologySuite.Operation.Overlay.SpatialFunction.Union);
            }
        }

        /// <summary>
        /// Snaps g onto the factory's grid, dropping parts that collapse to a lower dimension, then
        /// applies a zero-distance buffer, which rebuilds polygon areas as polygonal geometry. A
        /// zero buffer of a line string is empty, so lines come back as the reduced geometry. A
        /// failure in either step also falls back to the last geometry obtained.
        /// </summary>
        private static Geometry CleanGeometry(Geometry g, GeometryFactory gf)
        {
            if (g == null || g.IsEmpty)
                return g;

            var reducer = new GeometryPrecisionReducer(gf.PrecisionModel);
            // The reduced result carries the unit-grid model rather than the input's model.
            reducer.ChangePrecisionModel = true;
            reducer.RemoveCollapsedComponents = true;

            Geometry reduced;
            try
            {
                reduced = reducer.Reduce(g);
            }
            catch
            {
                // Some edge cases can throw depending on geometry content.
                // If reduction fails, just try buffer(0) and otherwise return original.
                reduced = g;
            }

            if (reduced == null || reduced.IsEmpty)
                return reduced;

            try
            {
                Geometry buff = reduced.Buffer(0.0);
                if (buff != null && !buff.IsEmpty)
                    return buff;
            }
            catch
            {
            }

            return reduced;
        }

        // ======================================================================
        // SHAPE -> GEOMETRY
        // ======================================================================
        private static Geometry ShapeToGeometry(lstShape s, GeometryFactory gf, double chordLen, double coordScaleFactor)
        {
            if (s == null || s.Shape == null || s.Shape.Count == 0)
                return null;

            List<Coordinate> coords = FlattenShapeToCoordinates(s, chordLen);
            if (coords == null || coords.Count < 2)
                return null;

            // Apply coordinate scaling after flatten (keeps chord heuristic sane).
            if (coordScaleFactor != 1.0)
            {
                int i;
                for (i = 0; i <= coords.Count - 1; i++)
                    coords[i] = new Coordinate(coords[i].X * coordScaleFactor, coords[i].Y * coordScaleFactor);
            }

            if (s.isclosed || s.isCircle)
            {
                // EnsureClosed compares exactly, so if rounding leaves a circle's last computed
                // point unequal to its first, the exact start point is appended.
                EnsureClosed(coords);
                if (coords.Count < 4)
                    return null;

                LinearRing ring = gf.CreateLinearRing(coords.ToArray());
                Polygon poly = gf.CreatePolygon(ring);
                return poly;
            }
            else
            {
                return gf.CreateLineString(coords.ToArray());
            }
        }

        /// <summary>
        /// The first segment's start point seeds the list, and each segment then adds points up to
        /// its own end, so segments are taken to chain end to start. Circles are instead sampled
        /// from the centre, radius and start point stored on Shape[0].
        /// </summary>
        private static List<Coordinate> FlattenShapeToCoordinates(lstShape s, double chordLen)
        {
            var pts = new List<Coordinate>();

            var seg0 = s.Shape[0];

            if (s.isCircle)
            {
                double cx = seg0.CX, cy = seg0.CY;
                double rr = seg0.Radius;
                if (rr <= 0)
                {
                    // Fallback: treat endpoints, very unusual
                    pts.Add(new Coordinate(seg0.X1, seg0.Y1));
                    foreach (clsXYZ segment in s.Shape)
                        AddSegmentFlattened(pts, segment, chordLen);
                }
                else
                {
                    double x1 = seg0.X1, y1 = seg0.Y1;
                    double a0 = Math.Atan2(y1 - cy, x1 - cx);
                    double circ = 2.0 * Math.PI * rr;
                    // With radius 1 and chordLen 0.05, the circumference is 6.283, or 125.66
                    // chords, rounded up to 126; radius 0.1 gives 13, raised to the minimum of 16.
                    // The loop runs to k = steps inclusive, so the last point returns to the start
                    // angle.
                    int steps = Math.Max(16, (int)Math.Ceiling(circ / chordLen));
                    double dStep = 2.0 * Math.PI / steps;
                    int k;
                    for (k = 0; k <= steps; k++)
                    {
                        double a = a0 + (double)k * dStep;
                        double px = cx + Math.Cos(a) * rr;
                        double py = cy + Math.Sin(a) * rr;
                        pts.Add(new Coordinate(px, py));
                    }
                }
            }
            else
            {
                pts.Add(new Coordinate(seg0.X1, seg0.Y1));
                foreach (clsXYZ segment in s.Shape)
                    AddSegmentFlattened(pts, segment, chordLen);
            }

            return pts;
        }

        /// <summary>
        /// Appends only points after the segment start, which the previous segment or the seed
        /// point already added. Straight segments add X2,Y2 alone. Arcs add nSteps points computed
        /// from the centre, radius and DXF-style start and end angles, so an arc's final point
        /// comes from EndAngle rather than from X2,Y2.
        /// </summary>
        private static void AddSegmentFlattened(List<Coordinate> pts, clsXYZ seg, double chordLen)
        {
            if (seg == null)
                return;

            bool isArc = (seg.Radius > 0.0 && seg.isArc != 0);
            if (!isArc)
            {
                pts.Add(new Coordinate(seg.X2, seg.Y2));
                return;
            }

            double cx = seg.CX, cy = seg.CY;
            double rr = seg.Radius;
            if (rr <= 0.0)
            {
                pts.Add(new Coordinate(seg.X2, seg.Y2));
                return;
            }

            double a0 = DegToRad(DXFto360(seg.StartAngle));
            double a1 = DegToRad(DXFto360(seg.EndAngle));


            double sweep = ComputeSweepRadians(a0, a1, seg.ArcDir);
            // Equal start and end angles give a zero sweep, so such an arc is reduced to its end
            // point rather than drawn as a full circle.
            if (Math.Abs(sweep) < 1e-9)
            {
                pts.Add(new Coordinate(seg.X2, seg.Y2));
                return;
            }

            double arcLen = Math.Abs(sweep) * rr;
            // Radius 2 with a quarter sweep gives an arc length of 3.1416, or 63 steps at chordLen
            // 0.05; very short arcs still get two steps.
            int nSteps = Math.Max(2, (int)Math.Ceiling(arcLen / chordLen));

            int k;
            for (k = 1; k <= nSteps; k++)
            {
                double t = (double)k / (double)nSteps;
                double a = a0 + sweep * t;
                double px = cx + Math.Cos(a) * rr;
                double py = cy + Math.Sin(a) * rr;
                pts.Add(new Coordinate(px, py));
            }
        }

        // ======================================================================
        // GEOMETRY -> SHAPES (POLYGONS ONLY)
        // ======================================================================
        private static List<lstShape> GeometryToShapes(Geometry g, double minArea, double coordScaleFactor)
        {
            var outList = new List<lstShape>();
            if (g == null || g.IsEmpty)
                return outList;

            if (g is Polygon p)
            {
                AddPolygonAsShape(outList, p, minArea, coordScaleFactor);
                return outList;
            }

            if (g is MultiPolygon mp)
            {
                var i = 1;
                for (i = 0; i <= mp.NumGeometries - 1; i++)
                    AddPolygonAsShape(outList, (Polygon)mp.GetGeometryN(i), minArea, coordScaleFactor);
                return outList;
            }

            // If overlay produced GeometryCollection or lines, filter what we can.
            if (g is GeometryCollection gc)
            {
                var i = 1;
                for (i = 0; i <= gc.NumGeometries - 1; i++)
                    outList.AddRange(GeometryToShapes(gc.GetGeometryN(i), minArea, coordScaleFactor));
            }

            return outList;
        }

        /// <summary>
        /// The area test covers the whole polygon, its exterior less its holes, in scaled units;
        /// holes are emitted only when their polygon passes it.
        /// </summary>
        private static void AddPolygonAsShape(List<lstShape> @out, Polygon p, double minArea, double coordScaleFactor)
        {
            if (p == null || p.IsEmpty)
                return;

            if (p.Area < minArea)
                return;

            // The exterior ring becomes this shape; interior rings (holes from Difference or
            // Union) are added after it as separate closed shapes.
            AddRingAsShape(@out, p.ExteriorRing, coordScaleFactor);

            int h;
            for (h = 0; h <= p.NumInteriorRings - 1; h++)
                AddRingAsShape(@out, p.GetInteriorRingN(h), coordScaleFactor);
        }

        /// <summary>
        /// A ring's coordinate array repeats its start at the end, so n coordinates become n - 1
        /// straight edges, and fewer than four coordinates means fewer than three edges, so the
        /// ring is dropped. Every arc, centre and vertex field is zeroed so each edge reads as a
        /// plain line.
        /// </summary>
        private static void AddRingAsShape(List<lstShape> @out, LineString ring, double coordScaleFactor)
        {
            if (ring == null || ring.IsEmpty)
                return;

            var coords = ring.Coordinates;
            if (coords == null || coords.Length < 4)
                return;

            var shape = new lstShape();
            shape.isclosed = true;
            shape.isCircle = false;
            shape.isDrill = 0;
            shape.PolyDir = 0;

            // Unscale back to original coordinates
            double unscale = (coordScaleFactor != 0.0) ? 1.0 / coordScaleFactor : 1.0;

            int i;
            for (i = 0; i <= coords.Length - 2; i++)
            {
                Coordinate a = coords[i];
                Coordinate b = coords[i + 1];

                var edge = new clsXYZ();
                edge.X1 = a.X * unscale; edge.Y1 = a.Y * unscale; edge.Z1 = 0;
                edge.X2 = b.X * unscale; edge.Y2 = b.Y * unscale; edge.Z2 = 0;
                edge.isArc = 0;
                edge.ArcDir = 0;
                edge.Radius = 0;
                edge.CX = 0; edge.CY = 0; edge.CZ = 0;
                edge.Vx = 0; edge.Vy = 0; edge.Vz = 0;
                edge.StartAngle = 0; edge.EndAngle = 0;

                shape.Shape.Add(edge);
            }

            @out.Add(shape);
        }


        /// <summary>
        /// Appends a copy of the first coordinate when first and last differ in X or Y, using exact
        /// equality.
        /// </summary>
        private static void EnsureClosed(List<Coordinate> coords)
        {
            if (coords == null || coords.Count == 0)
                return;

            var c0 = coords[0];
            var c1 = coords[coords.Count - 1];
            if (c0.X != c1.X || c0.Y != c1.Y)
                coords.Add(new Coordinate(c0.X, c0.Y));
        }

        // ======================================================================
        // ANGLE HELPERS
        // ======================================================================
        private static double DegToRad(double deg)
        {
            return (deg * Math.PI / 180.0);
        }

        /// <summary>
        /// Adds 360 once to negative degrees: -90 becomes 270, while -450 becomes -90, which
        /// NormalizeRad later wraps to 270 degrees' worth of radians.
        /// </summary>
        private static double DXFto360(double a)
        {
            return a < 0 ? a + 360 : a;
        }

        /// <summary>
        /// Direction 1 gives a counter-clockwise sweep in [0, 2π); any other value gives a sweep in
        /// (-2π, 0]. For example, a start of 90° and an end of 0° give +3π/2 for direction 1 and
        /// -π/2 otherwise.
        /// </summary>
        private static double ComputeSweepRadians(double a0, double a1, int arcDir)
        {
            // Normalize to [0,2π)
            a0 = NormalizeRad(a0);
            a1 = NormalizeRad(a1);

            double sweep;
            if (arcDir == 1) // CCW
            {
                sweep = a1 - a0;
                if (sweep < 0) sweep = sweep + (2 * Math.PI);
                return sweep;
            }
            else // CW
            {
                sweep = a1 - a0;
                if (sweep > 0) sweep = sweep - (2 * Math.PI);
                return sweep; // negative sweep
            }
        }

        private static double NormalizeRad(double a)
        {
            double TwoPi = 2.0 * Math.PI;
            // C# % keeps the dividend's sign, so -1 % 2π is -1, and the 2π added next brings it to
            // about 5.283.
            a = a % TwoPi;
            if (a < 0) a += TwoPi;
            return a;
        }
    }
}
