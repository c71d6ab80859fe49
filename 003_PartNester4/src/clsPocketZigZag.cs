/*
 * Fills a closed outline with parallel straight passes for pocketing, and returns each pass,
 * clipped to the shape, as an open shape. GenerateZigZagPocket builds a polygon and scales its
 * points by 1000 with rounding. It then sweeps lines at angleDeg across the shape, spacing apart,
 * intersects each one with the polygon and converts the pieces. Passes come out in order along the
 * sweep normal and are not joined into one path; all ends are divided by 1000 at the end.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NetTopologySuite;
using NetTopologySuite.Geometries;

namespace PartNester4
{
    public class clsPocketZigZag
    {
        private GeometryFactory _factory;
        private lstShape _originalShape = new lstShape();
        private clsXYZ _originalFirst = new clsXYZ();

        public clsPocketZigZag()
        {
            _factory = NtsGeometryServices.Instance.CreateGeometryFactory();
        }

        /// <summary>
        /// angleDeg is the pass direction measured from the X axis, so 0 gives horizontal passes.
        /// spacing must be positive, since it is the only step that moves the sweep forward.
        /// </summary>
        public List<lstShape> GenerateZigZagPocket(lstShape inputShape, double spacing,
                                                   double angleDeg = 0.0)
        {
            _originalShape = inputShape;
            _originalFirst = _originalShape.Shape[0];

            List<lstShape> resultShapes = new List<lstShape>();

            Polygon poly = ConvertToPolygon(inputShape);
            if (poly == null) return resultShapes;

            double mulFactor = 1000.0;

            spacing = spacing * mulFactor;

            // Snaps each point to a 0.001 grid in scaled units, matching the scaled spacing; for
            // example, 4.0005 becomes 4000.5 and then 4001.
            for (int i = 0; i <= poly.Coordinates.Count() - 1; i++)
            {
                poly.Coordinates[i].X = Math.Round(poly.Coordinates[i].X * mulFactor, 0, MidpointRounding.AwayFromZero);
                poly.Coordinates[i].Y = Math.Round(poly.Coordinates[i].Y * mulFactor, 0, MidpointRounding.AwayFromZero);
            }

            Envelope env = poly.EnvelopeInternal;

            // --- 1. Compute geometry bounds ---
            double angleRad = angleDeg * Math.PI / 180.0;
            double cosA = Math.Cos(angleRad);
            double sinA = Math.Sin(angleRad);

            // Rotated lines
            double lineDirX = cosA;
            double lineDirY = sinA;
            // Unit normal to the passes; a point's dot product with it gives its position across
            // the sweep.
            double perpX = -sinA;
            double perpY = cosA;

            // Extended line length large enough to overshoot polygon
            double extLen = Math.Max(env.Width, env.Height) * 10.0;

            // Find min/max along perpendicular direction
            double minPerp = double.MaxValue;
            double maxPerp = double.MinValue;

            foreach (Coordinate c in poly.Coordinates)
            {
                double proj = c.X * perpX + c.Y * perpY;
                if (proj < minPerp) minPerp = proj;
                if (proj > maxPerp) maxPerp = proj;
            }

            // --- 2. Generate parallel ZigZag lines ---
            double curPerp = minPerp - spacing * 2.0;

            // The sweep starts and ends two spacings beyond the shape, so the outermost passes
            // miss it. Example at angle 0 with the scaled shape spanning Y 0 to 10000 and spacing
            // 2000: there are ten passes from -4000 to 14000, and the six from 0 to 10000 reach
            // the shape.
            while (curPerp <= maxPerp + spacing * 2.0)
            {
                // Each pass goes through the point at distance curPerp along the normal, moved along
                // the pass to the middle of the shape, so the pass reaches a shape far from the origin.
                double along = ((env.MinX + env.MaxX) / 2) * cosA + ((env.MinY + env.MaxY) / 2) * sinA;
                // Because the normal and the direction are orthogonal unit vectors, this point
                // projects to exactly curPerp across the sweep and to along in the pass direction.
                double basePtX = perpX * curPerp + cosA * along;
                double basePtY = perpY * curPerp + sinA * along;

                // Create a long virtual line
                Coordinate p1 = new Coordinate(basePtX - cosA * extLen,
                                               basePtY - sinA * extLen);
                Coordinate p2 = new Coordinate(basePtX + cosA * extLen,
                                               basePtY + sinA * extLen);

                LineString l = _factory.CreateLineString(new Coordinate[] { p1, p2 });

                // --- 3. Intersect with polygon ---
                Geometry clipped = l.Intersection(poly);

                if (clipped != null && !clipped.IsEmpty)
                {
                    resultShapes.AddRange(ConvertIntersectionToShapes(clipped));
                }

                curPerp += spacing;
            }

            // Brings every segment end back to drawing units.
            for (int i = 0; i <= resultShapes.Count() - 1; i++)
            {
                for (int j = 0; j <= resultShapes[i].Shape.Count() - 1; j++)
                {
                    resultShapes[i].Shape[j].X1 = resultShapes[i].Shape[j].X1 / mulFactor;
                    resultShapes[i].Shape[j].Y1 = resultShapes[i].Shape[j].Y1 / mulFactor;
                    resultShapes[i].Shape[j].X2 = resultShapes[i].Shape[j].X2 / mulFactor;
                    resultShapes[i].Shape[j].Y2 = resultShapes[i].Shape[j].Y2 / mulFactor;
                }
            }

            return resultShapes;
        }

        // --- Convert closed shape to polygon ---
        private Polygon ConvertToPolygon(lstShape sh)
        {
            // Only start points are read, so segments must be chained end to start.
            List<Coordinate> outList = new List<Coordinate>();
            foreach (clsXYZ xyz in sh.Shape)
            {
                outList.Add(new Coordinate(xyz.X1, xyz.Y1));
            }

            // Ensure closed
            if (outList.Count > 0 && !outList[0].Equals2D(outList[outList.Count - 1]))
            {
                outList.Add(new Coordinate(outList[0].X, outList[0].Y));
            }

            // This check runs after closing the loop, so a three-segment triangle is accepted.
            if (outList.Count < 4) return null;

            return _factory.CreatePolygon(outList.ToArray());
        }

        // --- Convert intersection result back to lstShape ---
        private List<lstShape> ConvertIntersectionToShapes(Geometry g)
        {
            // Each piece of the intersection becomes its own open shape; any other geometry type
            // yields nothing.
            List<lstShape> @out = new List<lstShape>();

            if (g is MultiLineString)
            {
                MultiLineString mls = (MultiLineString)g;
                for (int i = 0; i <= mls.NumGeometries - 1; i++)
                {
                    LineString ls = (LineString)mls.GetGeometryN(i);
                    @out.Add(ConvertLineString(ls));
                }
            }
            else if (g is LineString)
            {
                @out.Add(ConvertLineString((LineString)g));
            }

            return @out;
        }

        /// <summary>
        /// Produces one straight, open segment per consecutive pair of points, taking Z and the
        /// segment layer from the original first segment.
        /// </summary>
        private lstShape ConvertLineString(LineString ls)
        {
            lstShape sh = new lstShape();
            sh.isclosed = false;
            sh.isCircle = false;

            Coordinate[] coords = ls.Coordinates;

            for (int i = 0; i <= coords.Length - 2; i++)
            {
                clsXYZ xyz = new clsXYZ();
                xyz.X1 = coords[i].X;
                xyz.Y1 = coords[i].Y;
                xyz.Z1 = _originalFirst.Z1;
                xyz.X2 = coords[i + 1].X;
                xyz.Y2 = coords[i + 1].Y;
                xyz.Z2 = _originalFirst.Z2;
                xyz.isArc = 0;
                xyz.Radius = 0;
                xyz.Vx = 0;
                xyz.Vy = 0;
                xyz.Vz = 0;
                xyz.LayerName = _originalFirst.LayerName;
                xyz.Length = Math.Sqrt((Math.Pow((xyz.X2 - xyz.X1), 2) + Math.Pow((xyz.Y2 - xyz.Y1), 2)));
                sh.LayerName = _originalShape.LayerName;
                sh.isCircle = _originalShape.isCircle;
                sh.Shape.Add(xyz);
            }

            return sh;
        }
    }
}
