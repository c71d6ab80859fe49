/*
 * Generates a zigzag pocketing path for an outer shape with hole shapes and returns it as open
 * lstShape paths. GenerateZigZagPocket runs the whole pipeline. It multiplies input coordinates by
 * 1000 and subtracts the holes from the outer polygon. It then cuts the region with parallel lines
 * at the raster angle and links overlapping pieces from successive rows into chains. Finally it
 * turns each chain into alternating-direction moves and divides by 1000 again. ConnectorTolerance
 * and ProjectionTolerance are shared state read during chaining and conversion, and
 * ConnectorTolerance is overwritten on every GenerateZigZagPocket call.
 */
using NetTopologySuite.Geometries;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

namespace PartNester4
{
	public class clsPocketZigZag_WithIslands
	{
		/// <summary>
		/// Backing field for ProjectionTolerance, in the same ×1000 scaled units as the sliced
		/// geometry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double _ProjectionTolerance;

		/// <summary>
		/// Slack allowed when deciding whether a segment's extent along the cut direction overlaps
		/// a chain's last segment. The default of 10 scaled units is 0.01 in input units.
		/// </summary>
		public double ProjectionTolerance
		{
			get
			{
				double result = _ProjectionTolerance;
				return result;
			}
			
            set
			{
				_ProjectionTolerance = value;
			}
		}

		/// <summary>
		/// Backing field for ConnectorTolerance, a buffer distance in scaled units.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double _ConnectorTolerance;

		/// <summary>
		/// Distance by which CanConnect grows the region before testing a linking move. Any value
		/// set by a caller is replaced by half the step-over inside GenerateZigZagPocket.
		/// </summary>
		public double ConnectorTolerance
		{
			get
			{
				double result = _ConnectorTolerance;
				return result;
			}
			
            set
			{
				_ConnectorTolerance = value;
			}
		}
        		/// <summary>
        		/// Factory with SRID 0 used for every polygon and cut line this class creates.
        		/// </summary>
        		private readonly GeometryFactory gf;

        public clsPocketZigZag_WithIslands()
        {
            // Default values, which hold only until GenerateZigZagPocket recomputes
            // ConnectorTolerance.
            ProjectionTolerance = 10.0;
            ConnectorTolerance = 100.0;
            this.gf = NetTopologySuite.NtsGeometryServices.Instance.CreateGeometryFactory(0);

        }
        /// <summary>
        /// stepOver is in input units and rasterAngle is in degrees, with 0 cutting along the X
        /// axis. It returns an empty list when the outer shape yields no polygon, the region is
        /// empty, or no cut line hits the region.
        /// </summary>
        public List<lstShape> GenerateZigZagPocket(
        lstShape outer,
        List<lstShape> holes,
        double stepOver,
        double rasterAngle)
        {
            Geometry geometry = BuildCleanRegion(outer, holes);
            // This factor must match the 1000 used in BuildCleanRegion and the division in
            // ConvertChainsToShapes, or the step and tolerances would not line up with the
            // geometry.
            double scale = 1000.0;

            // Example: stepOver 2 gives a ConnectorTolerance of 1000 scaled units, which is 1
            // input unit, and a scaled step of 2000.
            this.ConnectorTolerance = stepOver * 0.5 * scale;
            stepOver *= scale;//apply this scaling from here on to stepping size only
            // The name is inverted: true means there is nothing to pocket.
            bool ok = geometry is null || geometry.IsEmpty;
            
            List<lstShape> result;
            if (ok)
            {
                result = new List<lstShape>();
            }
            else
            {

                Envelope env = geometry.EnvelopeInternal;
                Debug.WriteLine($"REGION env: W={env.Width}, H={env.Height}, MinX={env.MinX}, MinY={env.MinY}");
                Debug.WriteLine($"stepOver (passed to SliceRegion) = {stepOver}");
                Debug.WriteLine($"region valid={geometry.IsValid}  type={geometry.GeometryType}");

                List<List<LineSegment>> rows = SliceRegion(geometry, stepOver, rasterAngle);

                if (rows.Count == 0)
                {
                    result = new List<lstShape>();
                }
                else
                {
                    // The same degree angle is passed on so chaining projects onto the same cut
                    // direction the slicer used.
                    List<List<LineSegment>> chains = BuildChainsProjectionOverlap(rows, rasterAngle);

                     result = ConvertChainsToShapes(chains, geometry);
                }
            }

            return result;
        }
        

        /// <summary>
        /// Builds the scaled pocket region: the outer polygon minus all hole polygons.
        /// </summary>
        private Geometry BuildCleanRegion(lstShape outer, List<lstShape> holes)
        {
            // Scale factor matching the one in GenerateZigZagPocket; the whole region is built in
            // scaled coordinates.
            double scale = 1000.0;
            var outerPoly = ShapeToPolygonScaled(outer, scale);
            Geometry region;

            // A null outer polygon has fewer than four ring points after closing, and the caller
            // then returns an empty path list.
            if (outerPoly == null)  return null; 

            region = outerPoly;

            if (holes != null)
            foreach (var h in holes)
            {
                var hp = ShapeToPolygonScaled(h, scale);
                // Holes that cannot form a polygon are skipped rather than failing the whole
                // region.
                if (hp == null  ||  hp.IsEmpty)  continue;
                // If Difference throws, the region is repaired with a zero-width buffer and the
                // subtraction is retried once; a second failure propagates.
                try { region = region.Difference(hp);  }
                catch { region = region.Buffer(0).Difference(hp); }
            }

            // A zero-width buffer repairs self-intersections left by the subtractions before
            // slicing.
            region = region.Buffer(0); // final safety
            return region;
        }

        /// <summary>
        /// Builds the ring from the start point (X1, Y1) of each element only, so end points and
        /// arc data are ignored.
        /// </summary>
        private Polygon ShapeToPolygonScaled(lstShape sh, double scale)
        {
            List<Coordinate> coords = new List<Coordinate>();
            foreach (clsXYZ p in sh.Shape) {
                coords.Add(new Coordinate(p.X1 * scale, p.Y1 * scale));
            }

            if (coords.Count == 0) return null;
            Coordinate a = coords[coords.Count - 1];
            Coordinate b = coords[0];
            // Closes the ring by repeating the first point when the last differs.
            if (!a.Equals2D(b)) coords.Add(new Coordinate(b.X, b.Y)); // ensure closed explicitly
            // NTS needs at least four coordinates for a closed ring. Three elements plus the
            // closing point pass, but three points that are already closed do not.
            if (coords.Count < 4) return null;
            return this.gf.CreatePolygon(coords.ToArray());
        }


        /// <summary>
        /// True for ordinary numbers and false for NaN or either infinity.
        /// </summary>
        private static bool IsFinite(double v) => !(double.IsNaN(v) || double.IsInfinity(v));
        /// <summary>
        /// Slices a region with parallel raster lines at a given angle and step.
        /// </summary>
        /// <param name="region">NetTopologySuite polygon geometry</param>
        /// <param name="stepOver">Spacing between cutting lines</param>
        /// <param name="angleDeg">Cutting angle in degrees (0=X axis)</param>
        /// <returns>List of rows; each row is a list of LineSegments in that row.</returns>
        private List<List<LineSegment>> SliceRegion(
         Geometry region, double stepOver, double angleDeg
     )
        {
            if (region is null || region.IsEmpty)
                return new List<List<LineSegment>>();

            if (!IsFinite(stepOver) || stepOver <= 0)
                throw new ArgumentOutOfRangeException(nameof(stepOver), "stepOver must be > 0 and finite.");

            // u=(cos,sin) runs along each cut and v=(-sin,cos) is the stepping direction; they are
            // orthonormal, so a point's row position is its dot product with v.
            double theta = angleDeg * Math.PI / 180.0;
            double cos = Math.Cos(theta), sin = Math.Sin(theta);

            // Direction along the cutting line is u=(cos,sin); Perp is v=(-sin,cos)
            double perpX = -sin, perpY = cos;       // raster step direction

            // Project region envelope corners onto perpendicular to find span
            var env = region.EnvelopeInternal;
            if (env is null || !IsFinite(env.MinX) || !IsFinite(env.MaxX) ||
                !IsFinite(env.MinY) || !IsFinite(env.MaxY))
                throw new InvalidOperationException("Region envelope contains NaN/Infinity.");

            // The envelope corners bound the region, so their projections onto v give a span that
            // contains every point of the region.
            var corners = new[]
            {
                new Coordinate(env.MinX, env.MinY), new Coordinate(env.MinX, env.MaxY),
                new Coordinate(env.MaxX, env.MinY), new Coordinate(env.MaxX, env.MaxY)
            };

            double projMin = double.PositiveInfinity, projMax = double.NegativeInfinity;

            foreach (var c in corners)
            {
                double p = c.X * perpX + c.Y * perpY;
                if (!IsFinite(p)) continue;
                if (p < projMin) projMin = p;
                if (p > projMax) projMax = p;
            }

            // Only when all four corner projections were non-finite do the infinities survive, and
            // then there is nothing to slice.
            if (double.IsInfinity(projMin) || double.IsInfinity(projMax) || projMin > projMax)
                return new List<List<LineSegment>>();

            // Example: a span of 10000 with stepOver 3000 gives ceil(3.33)+1 = 5. The loop below
            // runs i from 0 to rows - 1, so any offset past projMax is clamped back to
            // projMax - eps.
            int rows = (int)Math.Ceiling((projMax - projMin) / stepOver) + 1;
            if (rows <= 0) return new List<List<LineSegment>>();

            var result = new List<List<LineSegment>>(rows);

            Debug.WriteLine(
               $"SliceRegion projMin={projMin:0.###} projMax={projMax:0.###} " +
               $"stepOver={stepOver:0.###} span={(projMax - projMin):0.###} " +
               $"expectedRows~={Math.Floor((projMax - projMin) / stepOver) + 1}"
           );

            // Nudge start/end inward by a tiny fraction of step
            double eps = Math.Min(1.0, stepOver * 0.001);

            // Because of that clamping, the last row sits at projMax - eps.
            for (int i = 0; i < rows; i++)
            {
                // One row per integer step (removes half-step phase)
                double projVal = projMin + i * stepOver;

                // Inset endpoints after you’ve computed projMin/projMax
                if (projVal <= projMin + eps) projVal = projMin + eps;
                if (projVal >= projMax - eps) projVal = projMax - eps;

                // Far along the line direction
                env = region.EnvelopeInternal;
                // The region centre's position along u serves as the midpoint of every cut line.
                double cx = (env.MinX + env.MaxX) / 2.0;
                double cy = (env.MinY + env.MaxY) / 2.0;
                double center = cx * cos + cy * sin;
                double diag = Math.Sqrt(env.Width * env.Width + env.Height * env.Height);
                // Twice the envelope diagonal on each side guarantees each line runs past the
                // region whatever the angle; the 1.0 floor covers degenerate envelopes.
                double halfLen = Math.Max(diag, 1.0) * 2.0;

                // Combines the centre's position along u with the row offset along v to get a
                // point on the cut line.
                double x0 = cos * (center) + perpX * projVal;
                double y0 = sin * (center) + perpY * projVal;

                var p0 = new Coordinate(x0 - halfLen * cos, y0 - halfLen * sin);
                var p1 = new Coordinate(x0 + halfLen * cos, y0 + halfLen * sin);

                var line = gf.CreateLineString(new[] { p0, p1 });

                Geometry raw = null;
                try
                {
                    raw = line.Intersection(region);
                }
                catch
                {
                    // Sometimes helps with noding issues
                    raw = line.Intersection(region.Buffer(0));
                }

                // Rows that miss the region, for example where an island fills the whole line, are
                // dropped instead of being added empty. Row indexes later therefore do not map to
                // fixed offsets.
                if (raw == null || raw.IsEmpty) continue;

                var segs = ExtractSegments(raw);
                if (segs == null || segs.Count == 0) continue;

                // Normalize and sort within the row
                int k;
                // Orients every piece so it runs in the +u direction, which ConvertChainsToShapes
                // relies on when it reverses every other segment.
                for (k = 0; k <= segs.Count - 1; k++)
                    segs[k] = NormalizeSegment(segs[k], cos, sin);

                SortRowByMidProjection(segs, cos, sin);
                result.Add(segs);
            }

            return result;
        }
        /// <summary>
        /// Extract all 2-point LineSegments from any NTS geometry result.
        /// Handles LineString, MultiLineString, GeometryCollection ignores Points/Polygons.
        /// </summary>
        private List<LineSegment> ExtractSegments(Geometry g)
        {
            // An empty or null input returns this empty list.
            var segs = new List<LineSegment>();

            bool ok = g is null || g.IsEmpty;
            List<LineSegment> result;

            if (ok)
            {
                result = segs;
            }
            else
            {

                if (g is LineString line)
                {
                    // Only the first and last vertices are kept. A piece cut from a straight line
                    // is collinear, so its inner vertices add nothing.
                    if (line.NumPoints >= 2)
                        segs.Add(new LineSegment(line.GetCoordinateN(0), line.GetCoordinateN(line.NumPoints - 1)));
                }
                else
                {
                    // Multi-part results are flattened recursively. Points and polygons match no
                    // branch and contribute nothing.
                    if (g is MultiLineString mls)
                    {
                        int lastGeometry = mls.NumGeometries - 1;
                        int geometryIndex = 0;
                        while (geometryIndex <= lastGeometry)
                        {
                            segs.AddRange(ExtractSegments(mls.GetGeometryN(geometryIndex)));
                            geometryIndex++;
                        }
                    }
                    else
                    {
                        if (g is GeometryCollection gc)
                        {
                            int lastGeometry = gc.NumGeometries - 1;
                            int geometryIndex = 0;
                            while (geometryIndex <= lastGeometry)
                            {
                                segs.AddRange(ExtractSegments(gc.GetGeometryN(geometryIndex)));
                                geometryIndex++;
                            }
                        }
                    }
                }

                result = segs;
            }

            return result;
        }

        /// <summary>
        /// Chain rows into continuous zigzag polylines by matching projection overlap.
        /// Greedy nearest neighbor: good for parallel straight rows.
        /// </summary>
        private List<List<LineSegment>> BuildChainsProjectionOverlap(
     List<List<LineSegment>> rows,
     double angleDeg)
        {
            // Each chain is a list of segments taken from successive rows, to be cut as one
            // zigzag.
            var chains = new List<List<LineSegment>>();
            if (rows is null || rows.Count == 0) return chains;

            var theta = angleDeg * Math.PI / 180.0;
            var u = Math.Cos(theta);
            var v = Math.Sin(theta);

            // Seed from first row
            if (rows[0] is null || rows[0].Count == 0) return chains;
            // Sorting keeps segment order stable along u so chains are created and matched from
            // one end of the row to the other.
            SortRowByMidProjection(rows[0], u, v);

            foreach (var seg in rows[0])
                chains.Add(new List<LineSegment> { seg });

            for (int r = 1; r < rows.Count; r++)
            {
                var row = rows[r];
                if (row is null || row.Count == 0) continue;

                SortRowByMidProjection(row, u, v);
                // Marks chains already extended in this row so each chain takes at most one
                // segment per row.
                var used = new bool[chains.Count - 1 + 1];

                foreach (var seg in row)
                {
                    ProjectSegment(seg, u, v, out var segMin, out var segMax);

                    int best = -1;
                    double bestScore = double.MaxValue;

                    for (int j = 0; j <= chains.Count - 1; j++)
                    {
                        // A chain's last segment may come from an earlier row than r-1 if the
                        // chain was not extended since, and it is still a candidate.
                        var last = chains[j][chains[j].Count - 1];
                        ProjectSegment(last, u, v, out var lastMin, out var lastMax);

                        // Example: with tolerance 10, a segment spanning [0,50] against a last
                        // segment spanning [55,100] overlaps because 50 >= 45 and 100 >= -10. Its
                        // score is |25 - 77.5| = 52.5.
                        var overlap = (segMax >= lastMin - ProjectionTolerance) && (lastMax >= segMin - ProjectionTolerance);
                        if (overlap)
                        {
                            var mid = (segMin + segMax) / 2.0;
                            var lastMid = (lastMin + lastMax) / 2.0;
                            var score = Math.Abs(mid - lastMid);

                            if (score < bestScore)
                            {
                                bestScore = score;
                                best = j;
                            }
                        }
                    }

                    // If the closest chain already took a segment in this row, no second-best
                    // chain is tried and the segment starts a new chain.
                    if (best >= 0 && !used[best])
                    {
                        chains[best].Add(seg);
                        used[best] = true;
                    }
                    else
                    {
                        chains.Add(new List<LineSegment> { seg });
                        // Grows the used array to the new chain count while keeping existing
                        // flags; the new chain's entry starts false.
                        used = (bool[])Microsoft.VisualBasic.CompilerServices.Utils.CopyArray((Array)used, new bool[chains.Count - 1 + 1]);
                    }
                }
            }

            return chains;
        }

        private LineSegment NormalizeSegment(LineSegment seg, double dx, double dy)
        {
            // t0 and t1 are the endpoints' positions along (dx, dy). Equal positions keep the
            // original order.
            var t0 = seg.P0.X * dx + seg.P0.Y * dy;
            var t1 = seg.P1.X * dx + seg.P1.Y * dy;
            if (t1 < t0) return new LineSegment(seg.P1, seg.P0);
            return seg;
        }

        /// <summary>
        /// Orders segments by the position of their midpoint along (dx, dy), sorting the list in
        /// place.
        /// </summary>
        private void SortRowByMidProjection(List<LineSegment> row, double dx, double dy)
        {
            row.Sort((a, b) =>
            {
                var p0a = a.P0.X * dx + a.P0.Y * dy;
                var p1a = a.P1.X * dx + a.P1.Y * dy;
                var p0b = b.P0.X * dx + b.P0.Y * dy;
                var p1b = b.P1.X * dx + b.P1.Y * dy;

                var ma = (p0a + p1a) / 2.0;
                var mb = (p0b + p1b) / 2.0;
                return ma.CompareTo(mb);
            });
        }
        /// <summary>
        /// Compute the projection interval of a segment endpoints onto direction (dx,dy).
        /// </summary>
        private void ProjectSegment(LineSegment seg, double dx, double dy, out double minVal, out double maxVal)
        {
            var p0 = seg.P0.X * dx + seg.P0.Y * dy;
            var p1 = seg.P1.X * dx + seg.P1.Y * dy;

            // Equal projections fall to the else branch and give the same interval either way.
            if (p0 < p1)
            {
                minVal = p0;
                maxVal = p1;
            }
            else
            {
                minVal = p1;
                maxVal = p0;
            }
        }

        /// <summary>
        /// Converts all chained line segments into lstShape objects.
        /// </summary>
        private List<lstShape> ConvertChainsToShapes(
            List<List<LineSegment>> chains,
            Geometry region)
        {
            var result = new List<lstShape>();

            foreach (var chain in chains)
            {
                // Empty chains produce no shape, so the result can have fewer entries than chains.
                if (chain.Count == 0) continue;

                var sh = new lstShape();
                sh.isCircle = false;
                sh.isclosed = false;

                Coordinate prev = null;
                // Because every segment was normalized to run in +u, flipping on alternate
                // segments makes the path go back and forth.
                bool far = false;

                int lastIndex = chain.Count - 1;
                int segmentIndex = 0;
                while (segmentIndex <= lastIndex)
                {
                    LineSegment seg;

                    if (far)
                    {
                        seg = new LineSegment(chain[segmentIndex].P1, chain[segmentIndex].P0);
                    }
                    else {
                        seg = chain[segmentIndex] ;
                    }

                    // A linking move from the previous end to this start is added only if it stays
                    // within the region grown by ConnectorTolerance. Otherwise the shape jumps
                    // with no element between the two cuts.
                    if (segmentIndex > 0 && CanConnect(prev, seg.P0, region))
                        sh.Shape.Add(ToXYZ(prev, seg.P0));

                    sh.Shape.Add(ToXYZ(seg.P0, seg.P1));

                 
                    prev = seg.P1;
                    far = !far;

                    segmentIndex++;
                }

                result.Add(sh);
            }

            // apply scaling
            int lastShape = result.Count - 1;
            int shapeIndex = 0;
            while (shapeIndex <= lastShape)
            {
                int lastElement = result[shapeIndex].Shape.Count - 1;
                int elementIndex = 0;
                while (elementIndex <= lastElement)
                {
                    result[shapeIndex].Shape[elementIndex].X1 /= 1000;
                    result[shapeIndex].Shape[elementIndex].Y1 /= 1000;
                    result[shapeIndex].Shape[elementIndex].X2 /= 1000;
                    result[shapeIndex].Shape[elementIndex].Y2 /= 1000;

                    elementIndex++;
                }
                shapeIndex++;
            }

            return result;
        }

        private bool CanConnect(Coordinate a, Coordinate b, Geometry region)
        {
            bool result;

            // The zone is rebuilt from the region on every call, so the test reflects the current
            // ConnectorTolerance.
            var conn = gf.CreateLineString(new[] { a, b });
            var zone = region.Buffer(ConnectorTolerance);

            // Covers accepts a link lying on the zone boundary as well as inside it.
            result = (zone.Covers(conn));

            return result;
        }
        /// <summary>
        /// Builds a straight, flat element with Z zero, no arc data and its length measured from
        /// the coordinates as passed in.
        /// </summary>
        private clsXYZ ToXYZ(Coordinate a, Coordinate b)
        {
            clsXYZ result = new clsXYZ();
            result.X1 = (double)a.X;
            result.Y1 = (double)a.Y;
            result.Z1 = 0.0;
            result.X2 = (double)b.X;
            result.Y2 = (double)b.Y;
            result.Z2 = 0.0;
            result.Radius = 0.0;
            result.isArc = 0;
            result.Vx = 0.0;
            result.Vy = 0.0;
            result.Vz = 0.0;
            result.Length = Math.Sqrt(Math.Pow(result.X2 - result.X1, 2.0) + Math.Pow(result.Y2 - result.Y1, 2.0));
            return result;
        }

    }

}
