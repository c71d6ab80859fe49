/*
 * Builds a contour pocket: repeated inward offsets of a closed outline, returned as closed shapes
 * from the outer outline inwards. GenerateOffsetPocket turns the input into a polygon, then
 * alternates between exporting the current geometry's outer rings and buffering it inward by
 * stepSize, until the buffer is empty. Coordinates are used as given, without scaling. The input
 * shape and its first segment are kept in fields that ConvertLineString reads for layer, Z and
 * isCircle.
 */
using System;
using System.Collections.Generic;
using NetTopologySuite;
using NetTopologySuite.Geometries;

namespace PartNester4
{
    public class clsOffsetPocketGenerator
    {
        private GeometryFactory _geomFactory;
        private lstShape _originalShape = new lstShape();
        private clsXYZ _originalFirst = new clsXYZ();

        public clsOffsetPocketGenerator()
        {
            _geomFactory = NtsGeometryServices.Instance.CreateGeometryFactory();
        }

        /// <summary>
        /// Example: a 20 by 20 square with stepSize 2 yields outlines of width 20, 16, 12, 8 and 4,
        /// and the next buffer is empty, which ends the loop. With a zero or negative stepSize the
        /// shape never vanishes, and the guard stops the loop after 501 outlines.
        /// </summary>
        public List<lstShape> GenerateOffsetPocket(lstShape inputShape, double stepSize)
        {
            _originalShape = inputShape;
            _originalFirst = _originalShape.Shape[0];

            List<lstShape> resultShapes = new List<lstShape>();

            // Convert closed shape to polygon
            Geometry poly = ConvertToPolygon(inputShape);
            // Fewer than three segments cannot form a polygon, so nothing is returned.
            if (poly == null) return resultShapes;

            Geometry currentGeom = poly;
            int iteration = 0;

            // Loop until polygon vanishes
            while (currentGeom != null && !currentGeom.IsEmpty)
            {
                // The current geometry is exported before it is offset, so the first result is the
                // original outline.
                List<lstShape> adder = ConvertGeometryToShapes(currentGeom);
                resultShapes.AddRange(adder);

                // Inward offset
                currentGeom = currentGeom.Buffer(-stepSize); // negative = inward offset

                iteration += 1;
                if (iteration > 500) break; // safety guard
            }
            return resultShapes;
        }

        // Convert closed shape to polygon
        private Geometry ConvertToPolygon(lstShape sh)
        {
            // Only each segment's start point is read, so segments must be chained end to start,
            // and arc data is not used.
            List<Coordinate> outList = new List<Coordinate>();
            foreach (clsXYZ xyz in sh.Shape)
            {
                outList.Add(new Coordinate(xyz.X1, xyz.Y1));
            }

            if (outList.Count > 0)
            {
                Coordinate start = outList[0];
                Coordinate end = outList[outList.Count - 1];

                if (!start.Equals2D(end))
                {
                    outList.Add(new Coordinate(start.X, start.Y));
                }
            }
            // After closing, a triangle has four points, so at least three segments are needed.
            if (outList.Count < 4) return null;
            return _geomFactory.CreatePolygon(outList.ToArray());
        }

        /// <summary>
        /// Holes are not returned because only the exterior rings of polygons are exported; line
        /// strings become open shapes and any other type is skipped.
        /// </summary>
        private List<lstShape> ConvertGeometryToShapes(Geometry g)
        {
            List<lstShape> @out = new List<lstShape>();
            if (g is GeometryCollection)
            {
                GeometryCollection gc = (GeometryCollection)g;
                for (int i = 0; i <= gc.NumGeometries - 1; i++)
                {
                    @out.AddRange(ConvertGeometryToShapes(gc.GetGeometryN(i)));
                }
            }
            else if (g is MultiPolygon)
            {
                MultiPolygon mp = (MultiPolygon)g;
                for (int i = 0; i <= mp.NumGeometries - 1; i++)
                {
                    @out.AddRange(ConvertGeometryToShapes(mp.GetGeometryN(i)));
                }
            }
            else if (g is Polygon)
            {
                Polygon poly = (Polygon)g;
                @out.Add(ConvertLineString(poly.ExteriorRing, true));
            }
            else if (g is LineString)
            {
                @out.Add(ConvertLineString((LineString)g, false));
            }

            return @out;
        }

        private lstShape ConvertLineString(LineString ls, bool closed)
        {
            lstShape sh = new lstShape();
            sh.isclosed = closed;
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
                // Every contour is marked as a tool path.
                sh.isToolPath = true;
                sh.Shape.Add(xyz);
            }

            return sh;
        }
    }
}
