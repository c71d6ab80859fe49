/*
 * Fills a closed outline with parallel straight passes. The outline's start points become a
 * polygon. ComputeRows clips evenly spaced lines at the given angle against it, and
 * ExtractSegments splits each clipped line into inside segments ordered along the pass direction.
 * BuildChains groups the n-th segment of every row together, and BuildToolpath turns each group
 * into one open path whose passes alternate direction. Every segment takes its Z values from the
 * first input element, which is stored in _originalFirst.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing.Imaging;
using System.Dynamic;
using PartNester4;
using NetTopologySuite.Geometries;
using NetTopologySuite;

namespace PartNester4
{
    public class clsPocketZigZag_Snake
    {
        private readonly GeometryFactory _factory;
        private clsXYZ _originalFirst;

        public clsPocketZigZag_Snake()
        {
            _factory = NetTopologySuite.NtsGeometryServices.Instance.CreateGeometryFactory();
        }

        /// <summary>
        /// angleDeg sets the pass direction, with 0 meaning along +X; spacing is the distance
        /// between neighbouring passes. Returns an empty list when no polygon can be built or no
        /// line crosses it.
        /// </summary>
        public List<lstShape> GenerateZigZagPocket(lstShape shape, double spacing, double angleDeg)
        {
            List<lstShape> toolpaths = new List<lstShape>();
            _originalFirst = shape.Shape[0];

            Polygon poly = ShapeToPolygon(shape);
            if (poly == null) return toolpaths;

            var rows = ComputeRows(poly, spacing, angleDeg);
            if (rows.Count == 0) return toolpaths;

            var chains = BuildChains(rows);

            foreach (var chain in chains)
            {
                toolpaths.Add(BuildToolpath(chain));
            }

            return toolpaths;
        }

        private Polygon ShapeToPolygon(lstShape sh)
        {
            List<Coordinate> pts = new List<Coordinate>();
            foreach (clsXYZ p in sh.Shape)
            {
                pts.Add(new Coordinate(p.X1, p.Y1));
            }

            if (pts.Count > 0 && !pts[0].Equals2D(pts[pts.Count - 1]))
            {
                pts.Add(new Coordinate(pts[0].X, pts[0].Y));
            }

            if (pts.Count < 4) return null;

            return _factory.CreatePolygon(pts.ToArray());
        }

        // Scan lines run along (cos, sin) and are stepped along the
        // perpendicular axis; each line is clipped against the polygon.
        private List<List<List<Coordinate>>> ComputeRows(Polygon poly, double spacing, double angleDeg)
        {
            List<List<List<Coordinate>>> rows = new List<List<List<Coordinate>>>();

            double rad = angleDeg * Math.PI / 180.0;
            double cos = Math.Cos(rad);
            double sin = Math.Sin(rad);

            // Perpendicular scan axis (-sin, cos) used to step lines;
            // dx = (cos, sin) is the infill direction.
            double perpX = -sin;
            double perpY = cos;

            var env = poly.EnvelopeInternal;
            // Each scan line reaches lineLength on either side of its base point, ten times the
            // larger side of the envelope, so it spans the whole polygon at any angle.
            double lineLength = Math.Max(env.Width, env.Height) * 10;

            double minScan = double.MaxValue;
            double maxScan = double.MinValue;

            Coordinate[] coords = poly.Coordinates;
            for (int i = 0; i < coords.Length; i++)
            {
                Coordinate c = coords[i];
                // Projecting onto the perpendicular axis measures how far across the passes each
                // vertex lies, and the minimum and maximum bound the scan range. Example: at angle
                // 0 the axis is (0, 1), so the scan value is just Y.
                double scan = c.X * perpX + c.Y * perpY;
                minScan = Math.Min(minScan, scan);
                maxScan = Math.Max(maxScan, scan);
            }

            // Starting one spacing below the lowest vertex and running to one above the highest
            // makes the outermost lines miss the polygon, so they add no row. Example: Y from 0 to
            // 10 with spacing 2 tests lines at -2, 0, 2 and so on up to 12. spacing must be
            // positive, or scanPos never passes the end.
            double scanPos = minScan - spacing;

            while (scanPos <= maxScan + spacing)
            {
                // along is the envelope centre projected onto the pass direction. This places the
                // base point on the current scan line, level with the middle of the polygon.
                double along = ((env.MinX + env.MaxX) / 2) * cos + ((env.MinY + env.MaxY) / 2) * sin;
                double baseX = perpX * scanPos + cos * along;
                double baseY = perpY * scanPos + sin * along;

                Coordinate p1 = new Coordinate(
                    baseX - cos * lineLength,
                    baseY - sin * lineLength);

                Coordinate p2 = new Coordinate(
                    baseX + cos * lineLength,
                    baseY + sin * lineLength);

                LineString line = _factory.CreateLineString(new Coordinate[] { p1, p2 });
                Geometry geo = line.Intersection(poly);
                List<List<Coordinate>> segments = ExtractSegments(geo, cos, sin);

                if (segments.Count > 0)
                    rows.Add(segments);

                scanPos += spacing;
            }

            return rows;
        }

        /// <summary>
        /// Only line results are read, so a point or empty intersection gives no segments. Pairing
        /// relies on each clipped piece adding its two end points, so the sorted points alternate
        /// between entry and exit. Example: pieces from 1 to 3 and from 6 to 8 along the pass
        /// direction give sorted points 1, 3, 6, 8 and the segments (1, 3) and (6, 8). With an odd
        /// count the last point is left unpaired.
        /// </summary>
        private List<List<Coordinate>> ExtractSegments(Geometry g, double dx, double dy)
        {
            List<Coordinate> pts = new List<Coordinate>();

            if (g is LineString)
            {
                pts.AddRange(((LineString)g).Coordinates);
            }
            else if (g is MultiLineString)
            {
                MultiLineString mls = (MultiLineString)g;
                int i;
                for (i = 0; i <= mls.NumGeometries - 1; i++)
                {
                    pts.AddRange(((LineString)mls.GetGeometryN(i)).Coordinates);
                }
            }

            if (pts.Count == 0)
                return new List<List<Coordinate>>();

            // Sort along the infill direction (dx, dy), then pair the points
            // into segments.
            pts = pts.OrderBy(c => c.X * dx + c.Y * dy).ToList();

            List<List<Coordinate>> segs = new List<List<Coordinate>>();

            for (int i = 0; i <= pts.Count - 2; i += 2)
            {
                segs.Add(new List<Coordinate> { pts[i], pts[i + 1] });
            }

            return segs;
        }

        // Groups the segments by their position within each row: the n-th
        // segment of every row goes into the n-th chain.
        private List<List<List<Coordinate>>> BuildChains(List<List<List<Coordinate>>> rows)
        {
            // rows is not empty here, because GenerateZigZagPocket returns before this call when
            // it is. Example: rows holding 1, 2, 2 and 1 segments give one chain of four first
            // segments and one chain of two second segments.
            int maxSegs = rows.Max(r => r.Count);

            List<List<List<Coordinate>>> rowsBySeg =
                new List<List<List<Coordinate>>>();

            for (int i = 0; i < maxSegs; i++)
                rowsBySeg.Add(new List<List<Coordinate>>());

            foreach (var row in rows)
            {
                for (int i = 0; i < row.Count; i++)
                    rowsBySeg[i].Add(row[i]);
            }

            return rowsBySeg.Where(r => r.Count > 0).ToList();
        }

        /// <summary>
        /// Even-numbered passes run in the sorted pass direction and odd ones run backwards, so
        /// consecutive passes alternate like a snake. Only the passes are emitted; no segment joins
        /// the end of one pass to the start of the next.
        /// </summary>
        private lstShape BuildToolpath(List<List<Coordinate>> chain)
        {
            lstShape sh = new lstShape();
            sh.isclosed = false;
            sh.isCircle = false;

            bool flip = false;

            for (int i = 0; i < chain.Count; i++)
            {
                Coordinate a = chain[i][0];
                Coordinate b = chain[i][1];

                if (flip)
                {
                    Coordinate tmp = a;
                    a = b;
                    b = tmp;
                }

                sh.Shape.Add(MakeSeg(a, b));
                flip = !flip;
            }

            return sh;
        }

        /// <summary>
        /// Builds a straight segment with no arc data. Z comes from _originalFirst, and Length is
        /// the planar distance, so (0, 0) to (3, 4) gives 5.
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
    }
}
