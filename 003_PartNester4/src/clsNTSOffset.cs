/*
 * Offsets a shape made of clsXYZ segments by a distance using NetTopologySuite and returns the
 * result as new lstShape outlines. OffsetShape scales the input points by 1000 and rounds them to
 * whole units. It then builds a polygon for a closed shape and buffers it with the chosen join
 * style, or builds a line string for an open shape and passes it to OffsetOpenPolyline for a
 * one-sided offset curve. Results are divided by 1000 on the way back, and a diagnostic dump is
 * written to the console along the way. OffsetShape stores the input shape and its first segment
 * in fields that the helpers read for layer and Z values, so it must run before them.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NetTopologySuite;
using NetTopologySuite.Geometries;
using NetTopologySuite.Operation.Buffer;

namespace PartNester4
{
    public class clsNTSOffset
    {
        /// <summary>
        /// Replaced on each OffsetShape call by a factory with a fixed precision model of scale
        /// 1000, so the default set in the constructor is overwritten before any geometry is built.
        /// </summary>
        private GeometryFactory _geomFactory;
        /// <summary>
        /// Set by OffsetShape to the shape being offset; its LayerName is copied onto output
        /// shapes, and ConvertLineString also copies its isCircle.
        /// </summary>
        private lstShape _originalShape = new lstShape();
        /// <summary>
        /// First segment of the input; its Z1, Z2 and LayerName are stamped onto every generated
        /// segment.
        /// </summary>
        private clsXYZ _originalFirst = new clsXYZ();

        public clsNTSOffset()
        {
            _geomFactory = NtsGeometryServices.Instance.CreateGeometryFactory();
        }

        /// <summary>
        /// offsetDist is in drawing units and is scaled along with the points; its sign picks the
        /// side or direction of the offset. CornerType is cast straight to the NTS JoinStyle enum
        /// and only affects closed shapes, since open shapes always use mitre joins. Returns an
        /// empty list when fewer than two points can be formed.
        /// </summary>
        public List<lstShape> OffsetShape(lstShape inputShape, double offsetDist, int CornerType)
        {
            // One drawing unit becomes 1000 working units, so rounding keeps three decimals.
            double mulFactor = 1000.0;

            // Convert shape to coordinate list
            List<Coordinate> coords = ConvertShapeToCoordinates(inputShape);

            offsetDist = offsetDist * mulFactor;
            for (int i = 0; i <= coords.Count - 1; i++)
            {
                // Scaling and then rounding snaps each point to a 0.001 grid: for example X =
                // 12.3456 becomes 12345.6 and then 12346, which comes back as 12.346 after the
                // final division.
                coords[i].X = Math.Round(coords[i].X * mulFactor, 0, MidpointRounding.AwayFromZero);
                coords[i].Y = Math.Round(coords[i].Y * mulFactor, 0, MidpointRounding.AwayFromZero);
            }

            Geometry gRes;

            _originalShape = inputShape;
            _originalFirst = _originalShape.Shape[0];

            // A line string needs at least two points, so shorter input gives no offset.
            if (coords.Count < 2)
            {
                return new List<lstShape>();
            }

            System.Reflection.Assembly currentAssembly = typeof(Geometry).Assembly;
            PrecisionModel pm = new PrecisionModel(1000.0);
            // The factory is rebuilt here so that every geometry in this call shares the
            // scale-1000 precision model.
            _geomFactory = NtsGeometryServices.Instance.CreateGeometryFactory(pm, 0);
            if (inputShape.isclosed)
            {
                // ConvertShapeToCoordinates has already repeated the first point at the end of a
                // closed shape, which a linear ring requires.
                LinearRing ring = _geomFactory.CreateLinearRing(coords.ToArray());
                gRes = _geomFactory.CreatePolygon(ring);
            }
            else
            {
                gRes = _geomFactory.CreateLineString(coords.ToArray());
            }

            // Check Geometry type

            Console.WriteLine("Before Buffer");
            // From here up to the buffer call the code only prints diagnostics (assembly identity,
            // input points, validity, area, envelope, precision) and changes no geometry.
            System.Reflection.AssemblyName aname = currentAssembly.GetName();

            Console.WriteLine($"NTS name={aname.Name} version={aname.Version} location={currentAssembly.Location}");

            // Print NTS assembly info
            Console.WriteLine("NTS Assembly: " + currentAssembly.FullName);
            Console.WriteLine("NTS Location: " + currentAssembly.Location);

            // Print BufferOp assembly info
            System.Reflection.Assembly bufferAssembly = typeof(BufferOp).Assembly;
            Console.WriteLine("Buffer Assembly: " + bufferAssembly.FullName);
            Console.WriteLine("Buffer Location: " + bufferAssembly.Location);

            for (int i = 0; i <= coords.Count - 1; i++)
            {
                Console.WriteLine(coords[i]);
            }

            Console.WriteLine($"isclosed={inputShape.isclosed}  offsetDist={offsetDist}");
            Console.WriteLine($"coordsCount={coords.Count}  first={coords[0]}  last={coords[coords.Count - 1]}");
            Console.WriteLine($"geomType={gRes.GeometryType}  IsValid={gRes.IsValid}  IsEmpty={gRes.IsEmpty}");
            if (!gRes.IsValid)
            {
                Console.WriteLine("ValidityError=");
            }
            Console.WriteLine($"Area={gRes.Area}  Envelope={gRes.EnvelopeInternal}");

            // Print PrecisionModel info
            Console.WriteLine("PrecisionModel Type: " + pm.GetType().Name);
            Console.WriteLine("PrecisionModel Scale: " + pm.Scale);
            Console.WriteLine("SRID: " + gRes.SRID);

            if (inputShape.isclosed)
            {
                // Configure BufferParameters
                BufferParameters bp = new BufferParameters();
                // The integer is cast directly, so CornerType must be a JoinStyle value (Round,
                // Mitre or Bevel); the flat end cap has no effect on a polygon, which has no ends.
                bp.JoinStyle = (JoinStyle)CornerType;
                bp.EndCapStyle = EndCapStyle.Flat;
                Geometry gCloseTest;
                // A positive offsetDist grows the polygon and a negative one shrinks it; the
                // result may be a Polygon, a MultiPolygon when a shrink splits the shape, or empty
                // when the shape vanishes.
                gCloseTest = gRes.Buffer(offsetDist, bp);

                Console.WriteLine(" ");
                Console.WriteLine("After Buffer");
                Console.WriteLine($"isclosed={inputShape.isclosed}  offsetDist={offsetDist}");
                Console.WriteLine($"coordsCount={coords.Count}  first={coords[0]}  last={coords[coords.Count - 1]}");
                Console.WriteLine($"geomType={gCloseTest.GeometryType}  IsValid={gCloseTest.IsValid}  IsEmpty={gCloseTest.IsEmpty}");
                if (!gRes.IsValid)
                {
                    Console.WriteLine("ValidityError=");
                }
                Console.WriteLine($"Area={gCloseTest.Area}  Envelope={gCloseTest.EnvelopeInternal}");
                for (int i = 0; i <= gCloseTest.Coordinates.Count() - 1; i++)
                {
                    Console.WriteLine(gCloseTest.Coordinates[i]);
                }
                // ConvertGeometryToShapes divides polygon coordinates by 1000, so closed results
                // come back in drawing units.
                return ConvertGeometryToShapes(gCloseTest);
            }
            else
            {
                // Open shapes get a one-sided offset curve instead of a buffer, which would
                // enclose both sides of the line.
                LineString line = (LineString)gRes;
                List<lstShape> openResults = OffsetOpenPolyline(line, offsetDist);
                foreach (lstShape sh_open in openResults)
                {
                    foreach (clsXYZ xyz in sh_open.Shape)
                    {
                        // OffsetOpenPolyline works in scaled units, so the segment ends are
                        // divided back here.
                        xyz.X1 = xyz.X1 / mulFactor;
                        xyz.X2 = xyz.X2 / mulFactor;
                        xyz.Y1 = xyz.Y1 / mulFactor;
                        xyz.Y2 = xyz.Y2 / mulFactor;
                    }
                }
                return openResults;
            }
        }

        /// <summary>
        /// Builds one open shape from the offset curve of line at offsetDist, using mitre joins,
        /// with the side set by the sign of offsetDist. Points stay in the scaled units the caller
        /// passed in.
        /// </summary>
        private List<lstShape> OffsetOpenPolyline(LineString line, double offsetDist)
        {
            List<lstShape> outList = new List<lstShape>();
            // Default floating precision model, so the curve points are not snapped again here.
            PrecisionModel pm = new PrecisionModel();
            BufferParameters bp = new BufferParameters();
            bp.JoinStyle = JoinStyle.Mitre;
            bp.EndCapStyle = EndCapStyle.Flat;

            OffsetCurveBuilder ocb = new OffsetCurveBuilder(pm, bp);
            Coordinate[] offsetCoords = ocb.GetOffsetCurve(line.Coordinates, offsetDist);

            if (offsetCoords == null || offsetCoords.Length < 2)
            {
                return outList;
            }

            lstShape sh = new lstShape();
            sh.isclosed = false;
            sh.isCircle = false;
            sh.LayerName = _originalShape.LayerName;

            // Convert coordinates to XYZ entity
            for (int i = 0; i <= offsetCoords.Length - 2; i++)
            {
                // Each consecutive pair of curve points becomes one straight segment, so n points
                // give n - 1 segments.
                Coordinate c1 = offsetCoords[i];
                Coordinate c2 = offsetCoords[i + 1];

                clsXYZ xyz = new clsXYZ();
                xyz.X1 = c1.X;
                xyz.Y1 = c1.Y;
                xyz.Z1 = _originalFirst.Z1;
                xyz.X2 = c2.X;
                xyz.Y2 = c2.Y;
                xyz.Z2 = _originalFirst.Z2;
                xyz.isArc = 0;
                xyz.Radius = 0;
                xyz.Vx = 0;
                xyz.Vy = 0;
                xyz.Vz = 0;
                xyz.LayerName = _originalFirst.LayerName;
                xyz.Length = Math.Sqrt((Math.Pow((xyz.X2 - xyz.X1), 2) + Math.Pow((xyz.Y2 - xyz.Y1), 2)));
                sh.Shape.Add(xyz);
            }

            outList.Add(sh);
            return outList;
        }

        // Convert lstShape into a coordinate list (closed loop ensured for closed shapes)
        private List<Coordinate> ConvertShapeToCoordinates(lstShape sh)
        {
            // Chains segment ends into one point list, adding a start point only when it differs
            // from the previous end. For example, segments (0,0)-(10,0), (10,0)-(10,5) and
            // (10,5)-(0,0) give (0,0), (10,0), (10,5), (0,0). A gap between segments becomes a
            // straight edge between the two points.
            List<Coordinate> outList = new List<Coordinate>();
            foreach (clsXYZ xyz in sh.Shape)
            {
                Coordinate start = new Coordinate(xyz.X1, xyz.Y1);
                Coordinate end = new Coordinate(xyz.X2, xyz.Y2);

                if (outList.Count == 0)
                {
                    outList.Add(start);
                }
                else
                {
                    if (!outList[outList.Count - 1].Equals2D(start))
                    {
                        outList.Add(start);
                    }
                }
                outList.Add(end);
            }

            if (sh.isclosed && outList.Count > 1)
            {
                // The comparison is exact in 2D, so an end that misses the start by any amount
                // adds a closing edge.
                if (!outList[0].Equals2D(outList[outList.Count - 1]))
                {
                    outList.Add(new Coordinate(outList[0].X, outList[0].Y));
                }
            }

            return outList;
        }

        // Convert NTS Geometry into lstShape list
        private List<lstShape> ConvertGeometryToShapes(Geometry g)
        {
            // Flattens collections recursively into one lstShape per polygon or line. In NTS
            // MultiPolygon derives from GeometryCollection, so multipolygons are handled by the
            // first branch, where each member polygon is converted separately.
            List<lstShape> outList = new List<lstShape>();
            if (g is GeometryCollection)
            {
                GeometryCollection gc = (GeometryCollection)g;
                for (int i = 0; i <= gc.NumGeometries - 1; i++)
                {
                    outList.AddRange(ConvertGeometryToShapes(gc.GetGeometryN(i)));
                }
                return outList;
            }
            else if (g is MultiPolygon)
            {
                MultiPolygon mp = (MultiPolygon)g;
                for (int i = 0; i <= mp.NumGeometries - 1; i++)
                {
                    outList.AddRange(ConvertGeometryToShapes(mp.GetGeometryN(i)));
                }
                return outList;
            }
            else if (g is Polygon)
            {
                Polygon poly = (Polygon)g;

                // Exterior becomes the main closed shape
                outList.Add(ConvertLineString(poly.ExteriorRing, true));

                // Only the exterior ring is exported, so holes in the offset polygon are not
                // returned. outList holds just that one shape here, and its ends are divided by
                // 1000 to undo the scaling done in OffsetShape.
                for (int i = 0; i <= outList.Count - 1; i++)
                {
                    for (int j = 0; j <= outList[i].Shape.Count - 1; j++)
                    {
                        outList[i].Shape[j].X1 = outList[i].Shape[j].X1 / 1000.0;
                        outList[i].Shape[j].Y1 = outList[i].Shape[j].Y1 / 1000.0;
                        outList[i].Shape[j].X2 = outList[i].Shape[j].X2 / 1000.0;
                        outList[i].Shape[j].Y2 = outList[i].Shape[j].Y2 / 1000.0;
                    }
                }

                return outList;
            }
            else if (g is MultiLineString)
            {
                MultiLineString mls = (MultiLineString)g;
                for (int i = 0; i <= mls.NumGeometries - 1; i++)
                {
                    // Each member line becomes its own open shape.
                    outList.Add(ConvertLineString((LineString)mls.GetGeometryN(i), false));
                }
                return outList;
            }
            else if (g is LineString)
            {
                outList.Add(ConvertLineString((LineString)g, false));
                return outList;
            }
            else
            {
                return outList;
            }
        }

        /// <summary>
        /// Turns the points of ls into segments between consecutive points, so a ring of n points
        /// with the first repeated at the end gives n - 1 segments. closed only sets isclosed on
        /// the result.
        /// </summary>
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

                sh.Shape.Add(xyz);
            }

            return sh;
        }
    }
}
