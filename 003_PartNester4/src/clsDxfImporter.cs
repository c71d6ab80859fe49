/*
 * Reads a DXF text file as group-code/value pairs and turns LINE, POLYLINE, LWPOLYLINE and CIRCLE
 * entities into lstShape objects made of clsXYZ segments. ImportDxf walks the pair list with one
 * index and passes it by ref to an entity parser. Each parser advances the index to the next code
 * 0 pair, so the main loop resumes at the following entity. The polyline parsers gather vertices
 * and send each consecutive pair, plus a closing pair when flag bit 1 is set, through
 * AddSegmentFromVertices. That method turns a bulge into an arc centre, radius and angles. Every
 * parser that returns a shape records its layer in layerNames.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Microsoft.VisualBasic;

namespace PartNester4
{
    /// <summary>
    /// One instance keeps its layer registry across ImportDxf calls, so layers from several files
    /// accumulate in layerNames.
    /// </summary>
    public class clsDxfImporter
    {
        /// <summary>
        /// Distinct layer names seen on returned entities, keyed by the exact text (case-sensitive
        /// default comparer). An entity without group code 8 registers under an empty name. The
        /// dictionary is never cleared here.
        /// </summary>
        public Dictionary<string, clsLayers> layerNames;

        /// <summary>
        /// With the invariant culture, "1.5" parses as one and a half whatever the machine locale
        /// is. DXF text always uses a period as its decimal separator.
        /// </summary>
        private static readonly global::System.Globalization.CultureInfo CI = global::System.Globalization.CultureInfo.InvariantCulture;

        public clsDxfImporter()
        {
            layerNames = new Dictionary<string, clsLayers>();
        }

        /// <summary>
        /// Returns shapes in file order. idx is shared with the parsers by ref: each one starts on
        /// its entity's code 0 pair and leaves idx on the next code 0 pair or past the end. Every
        /// parser advances at least one pair, so the loop always terminates.
        /// </summary>
        public List<lstShape> ImportDxf(string filePath)
        {
            // The whole file is read into memory; a missing file or IO error surfaces as an
            // exception from File.ReadAllLines.
            string[] lines = File.ReadAllLines(filePath);

            List<DxfPair> pairs = ToPairs(lines);

            List<lstShape> shapes = new List<lstShape>();

            int idx = 0;

            while (idx < pairs.Count)
            {
                DxfPair p = pairs[idx];

                if (p.Code == 0)
                {
                    // The entity name is matched without trimming, so a value carrying surrounding
                    // spaces falls to the default branch.
                    string type = p.Value.ToUpperInvariant();

                    switch (type)
                    {
                        case "LINE":
                            {
                                lstShape line = ParseLine(pairs, ref idx);

                                if (line is not null)
                                {
                                    line.setBounding_box();
                                    shapes.Add(line);
                                }

                                break;
                            }

                        case "POLYLINE":
                            {
                                // A null result means fewer than two vertices were found. idx has
                                // still moved past the VERTEX and SEQEND entities, so they are not
                                // read again as separate entities.
                                lstShape pl = ParsePolyline(pairs, ref idx);

                                if (pl is not null)
                                {
                                    pl.setBounding_box();
                                    shapes.Add(pl);
                                }

                                break;
                            }

                        case "LWPOLYLINE":
                            {
                                lstShape lwpl = ParseLWPolyline(pairs, ref idx);

                                if (lwpl is not null)
                                {
                                    lwpl.setBounding_box();
                                    shapes.Add(lwpl);
                                }

                                break;
                            }

                        case "CIRCLE":
                            {
                                lstShape circle = ParseCircle(pairs, ref idx);

                                if (circle is not null)
                                {
                                    circle.setBounding_box();
                                    shapes.Add(circle);
                                }

                                break;
                            }

                        // Any other entity, such as ARC or TEXT, loses only its code 0 pair here;
                        // its remaining pairs are skipped one by one by the else branch.
                        default:
                            idx += 1;
                            break;
                    }
                }
                else
                {
                    idx += 1;
                }
            }

            return shapes;
        }

        private List<DxfPair> ToPairs(string[] lines)
        {
            List<DxfPair> pairs = new List<DxfPair>();

            for (int i = 0, lastPairStart = lines.Length - 2; i <= lastPairStart; i += 2)
            {
                string codeLine = lines[i].Trim();
                string valueLine = lines[i + 1];

                if (int.TryParse(codeLine, out int code))
                {
                    // Values are kept untrimmed; each parser trims before using one.
                    pairs.Add(new DxfPair() { Code = code, Value = valueLine });
                }
            }

            return pairs;
        }

        /// <summary>
        /// Reads the start point (10/20/30) and end point (11/21/31) up to the next code 0 pair.
        /// Missing coordinates stay 0, unknown codes are ignored and a repeated code keeps its last
        /// value. This parser never returns null.
        /// </summary>
        private lstShape ParseLine(List<DxfPair> pairs, ref int index)
        {
            double x1 = 0d;
            double y1 = 0d;
            double z1 = 0d;
            double x2 = 0d;
            double y2 = 0d;
            double z2 = 0d;

            string layer = "";
            index += 1;

            while (index < pairs.Count)
            {
                DxfPair p = pairs[index];

                if (p.Code == 0)
                    break;

                switch (p.Code)
                {
                    case 8:
                        {
                            layer = p.Value.Trim();
                            break;
                        }

                    case 10:
                        {
                            x1 = ParseD(p.Value);
                            break;
                        }

                    case 20:
                        {
                            y1 = ParseD(p.Value);
                            break;
                        }

                    case 30:
                        {
                            z1 = ParseD(p.Value);
                            break;
                        }

                    case 11:
                        {
                            x2 = ParseD(p.Value);
                            break;
                        }

                    case 21:
                        {
                            y2 = ParseD(p.Value);
                            break;
                        }

                    case 31:
                        {
                            z2 = ParseD(p.Value);
                            break;
                        }
                }

                index += 1;
            }

            if (!layerNames.ContainsKey(layer))
            {
                clsLayers lyr = new clsLayers();
                lyr.Name = layer;
                layerNames.Add(layer, lyr);
            }

            {
                var segment = new clsXYZ();
                segment.X1 = x1;
                segment.Y1 = y1;
                segment.Z1 = z1;
                segment.X2 = x2;
                segment.Y2 = y2;
                segment.Z2 = z2;
                segment.Radius = 0d;
                segment.LayerName = layer;
                clsXYZ line = segment;
                // Shape = { line } is a collection initializer: it calls Add on the Shape
                // collection that lstShape already holds rather than assigning a new list.
                return new lstShape()
                {
                    Shape = { line },
                    isclosed = false,
                    isCircle = false,
                    LayerName = layer,
                    isToolPath = false,
                    Side = 1
                };
            }
        }

        /// <summary>
        /// Reads the header (layer, flags, elevation 30, thickness 39) until the first code 0 pair,
        /// then consumes VERTEX entities until SEQEND or another entity appears. When fewer than
        /// two vertices are found it returns null and does not register the layer.
        /// </summary>
        private lstShape ParsePolyline(List<DxfPair> pairs, ref int index)
        {
            string layer = "";
            bool isClosed = false;
            double baseElevation = 0d;
            double extrusion = 0d;

            index += 1;

            // Parse header until the next entity (VERTEX, SEQEND or other)
            while (index < pairs.Count)
            {
                var p = pairs[index];

                if (p.Code == 0)
                    break;

                switch (p.Code)
                {
                    case 8:
                        layer = p.Value.Trim();
                        break;
                    case 70:
                        // int.Parse throws on non-integer flag text, aborting the import. Bit
                        // value 1 of group 70 marks a closed polyline: 9 (8|1) is closed, 8 is
                        // open.
                        int flags = int.Parse(p.Value.Trim(), CI);
                        isClosed = (flags & 1) != 0;
                        break;
                    case 30:
                        baseElevation = ParseD(p.Value);
                        break;
                    case 39: // thickness -> extrusion
                        extrusion = ParseD(p.Value);
                        break;
                }

                index += 1;
            }

            // Collect VERTEX entries until SEQEND
            var verts = new List<DxfVertex>();

            // The loop is entered on a code 0 pair or past the end, because the header loop stops
            // only there. ParseVertex also returns on a code 0 pair, which is why the VERTEX
            // branch continues without advancing.
            while (index < pairs.Count)
            {
                var p = pairs[index];
                if (p.Code == 0)
                {
                    if (p.Value.Equals("VERTEX", global::System.StringComparison.OrdinalIgnoreCase))
                    {
                        // parse vertex
                        var v = ParseVertex(pairs, ref index, baseElevation);
                        if (v != null)
                            verts.Add(v);
                        continue;
                    }
                    else if (p.Value.Equals("SEQEND", global::System.StringComparison.OrdinalIgnoreCase))
                    {
                        // skip SEQEND entity: advance past it
                        index += 1;
                        break;
                    }
                    // Another entity appearing before SEQEND ends the vertex list. index stays on
                    // that entity so ImportDxf reads it next.
                    break; // encountered new entity
                }

                index += 1;
            }

            // Need at least 2 vertices
            if (verts.Count < 2)
                return null;

            var shape = new lstShape();
            shape.LayerName = layer;
            shape.isclosed = isClosed;
            shape.isCircle = false;
            shape.isToolPath = false;
            shape.Side = 1;

            // Z1 of every segment is the header elevation and Z2 is elevation plus thickness: 30=5
            // and 39=2 give 5 and 7. Per-vertex Z values from ParseVertex do not affect segment
            // heights.
            double zTop = baseElevation;
            double zBottom = baseElevation + (extrusion == 0d ? 0d : extrusion);

            // n vertices give n-1 segments, and the closing step below adds one more. A closed
            // 3-vertex polyline therefore yields segments 0-1, 1-2 and 2-0.
            for (int i = 0, lastSegmentStart = verts.Count - 2; i <= lastSegmentStart; i++)
            {
                var v1 = verts[i];
                var v2 = verts[i + 1];
                AddSegmentFromVertices(shape, v1, v2, zTop, zBottom, layer);
            }

            if (isClosed)
            {
                var v1 = verts[verts.Count - 1];
                var v2 = verts[0];
                AddSegmentFromVertices(shape, v1, v2, zTop, zBottom, layer);
            }

            if (!layerNames.ContainsKey(layer))
            {
                var lyr = new clsLayers();
                lyr.Name = layer;
                layerNames.Add(layer, lyr);
            }

            return shape;
        }

        // parse vertex entry (returns DxfVertex with X,Y,Z,Bulge)
        private DxfVertex ParseVertex(List<DxfPair> pairs, ref int index, double defaultZ)
        {
            // Z starts at the polyline elevation, so a vertex without code 30 inherits it. index
            // is left on the next code 0 pair, normally the next VERTEX or SEQEND. This parser
            // never returns null.
            double x = 0d, y = 0d, z = defaultZ, bulge = 0d;
            index += 1;

            while (index < pairs.Count)
            {
                var p = pairs[index];
                if (p.Code == 0)
                    break;

                switch (p.Code)
                {
                    case 10: x = ParseD(p.Value); break;
                    case 20: y = ParseD(p.Value); break;
                    case 30: z = ParseD(p.Value); break;
                    case 42: bulge = ParseD(p.Value); break;
                }

                index += 1;
            }

            return new DxfVertex() { X = x, Y = y, Z = z, Bulge = bulge };
        }

        // builds and appends a single segment from v1->v2
        // zTop and zBottom are elevations chosen for the segment. Bulge is preserved in the segment.
        private void AddSegmentFromVertices(lstShape shape, DxfVertex v1, DxfVertex v2, double zTop, double zBottom, string LayerName)
        {
            // The bulge on the start vertex v1 shapes the segment to v2, since in DXF a vertex's
            // bulge describes the segment leaving it. v2's bulge is used only when v2 starts the
            // next segment.
            double x1 = v1.X;
            double y1 = v1.Y;
            double x2 = v2.X;
            double y2 = v2.Y;

            clsXYZ segment = new clsXYZ();
            segment.X1 = x1;
            segment.Y1 = y1;
            // Heights come from the zTop and zBottom parameters, not from the vertices.
            segment.Z1 = zTop;
            segment.X2 = x2;
            segment.Y2 = y2;
            segment.Z2 = zBottom;
            segment.LayerName = LayerName;

            // If no bulge -> straight segment
            if (Math.Abs(v1.Bulge) < 1e-9)
            {
                // Straight segment: keep arc metadata neutral
                segment.Radius = 0d;
                segment.CX = 0d;
                segment.CY = 0d;
                segment.StartAngle = 0d;
                segment.EndAngle = 0d;
                // A straight segment's ArcLength is its chord length: (0,0) to (3,4) gives 5.
                // isArc is not set on this path.
                segment.ArcLength = Math.Sqrt(Math.Pow(x2 - x1, 2d) + Math.Pow(y2 - y1, 2d));
                segment.ArcDir = 0;
            }
            else
            {
                // Bulge present: compute arc geometry between v1 and v2 using bulge (tan(theta/4))
                double bulge = v1.Bulge;
                double dx = x2 - x1;
                double dy = y2 - y1;
                double chord = Math.Sqrt(dx * dx + dy * dy);

                // Coincident endpoints set only Radius. The other arc fields keep their clsXYZ
                // defaults, and isArc is not set.
                if (chord == 0)
                {
                    // degenerate: treat as zero-length
                    segment.Radius = 0d;
                }
                else
                {
                    // included angle theta = 4 * atan(bulge) (standard bulge relationship)
                    double theta = 4d * Math.Atan(bulge); // radians
                    // Example: bulge 0.5 from (0,0) to (2,0) gives theta = 4*atan(0.5) ≈ 1.8546
                    // rad and r = 2/(2*sin(0.9273)) = 1.25. Atan stays inside (-π/2, π/2), so
                    // |theta|/2 lies in (0, π) and the sine is positive.
                    double r = chord / (2d * Math.Sin(Math.Abs(theta) / 2d)); // radius

                    // midpoint of chord
                    double mx = (x1 + x2) / 2d;
                    double my = (y1 + y2) / 2d;

                    // unit chord vector
                    double ux = dx / chord;
                    // ux, uy is (1,0) in the example, so the left perpendicular px, py is (0,1).
                    double uy = dy / chord;

                    // unit perpendicular (left-hand rotated 90)
                    double px = -uy;
                    double py = ux;

                    // distance from chord mid to center along perpendicular:
                    // standard circular-segment relation: h = sqrt(r^2 - (chord/2)^2)
                    double h = Math.Sqrt(Math.Max(r * r - Math.Pow(chord / 2d, 2d), 0d));
                    // The Max guard keeps rounding from producing the square root of a tiny
                    // negative number, which would be NaN, for a semicircle where r equals
                    // chord/2. In the example h = sqrt(1.5625 - 1) = 0.75. When |bulge| > 1 the
                    // arc sweeps more than 180°, so the centre belongs on the arc's own side of
                    // the chord, and negating h moves it there.
                    if (Math.Abs(bulge) > 1d)
                        h = -h; // arc wider than a half circle: center lies on the opposite side

                    double cx_calc;
                    double cy_calc;

                    // Determine center by bulge sign (DXF bulge > 0 = CCW, < 0 = CW)
                    if (bulge > 0d)
                    {
                        // center on left side
                        cx_calc = mx + px * h;
                        // Example: the centre is (1, 0.75), so a counter-clockwise sweep from
                        // (0,0) to (2,0) around it passes below the chord.
                        cy_calc = my + py * h;
                    }
                    else
                    {
                        // center on right side
                        cx_calc = mx - px * h;
                        // A negative bulge mirrors the positive case: the centre is on the right
                        // and the sweep is clockwise.
                        cy_calc = my - py * h;
                    }

                    // compute start/end angles (degrees)
                    double startRad = Math.Atan2(y1 - cy_calc, x1 - cx_calc);
                    // Atan2 angles lie in (-180°, 180°], so EndAngle can be numerically below
                    // StartAngle; ArcDir gives the sweep direction. Example: start = atan2(-0.75,
                    // -1) ≈ -143.13° and end = atan2(-0.75, 1) ≈ -36.87°.
                    double endRad = Math.Atan2(y2 - cy_calc, x2 - cx_calc);
                    double startDeg = startRad * 180d / Math.PI;
                    double endDeg = endRad * 180d / Math.PI;

                    // represent the arc using the project's clsXYZ conventions: radius + center + angles
                    double arcLength = Math.Abs(theta) * r;

                    segment.CX = cx_calc;
                    segment.CY = cy_calc;
                    segment.Radius = r;
                    segment.StartAngle = startDeg;
                    segment.EndAngle = endDeg;
                    // ArcLength = |theta|*r, so the example gives 1.8546*1.25 ≈ 2.318.
                    segment.ArcLength = arcLength;
                    segment.isArc = 1;
                    if (bulge > 0d)
                        segment.ArcDir = 1;
                    else
                        segment.ArcDir = -1;

                    // Set a mid-point on the arc as Vx,Vy
                    double arcMidRad = startRad + theta / 2d;
                    // theta is signed, so adding half of it moves along the sweep. In the example
                    // -2.4981 + 0.9273 = -1.5708 puts Vx, Vy at (1, -0.5). That point lies 0.5 =
                    // bulge*chord/2 from the chord.
                    segment.Vx = cx_calc + r * Math.Cos(arcMidRad);
                    segment.Vy = cy_calc + r * Math.Sin(arcMidRad);
                }
            }

            // Segments are appended in call order, so shape.Shape follows the vertex order.
            shape.Shape.Add(segment);
        }

        // parse an LWPOLYLINE entry (returns lstShape)
        private lstShape ParseLWPolyline(List<DxfPair> pairs, ref int index)
        {
            // Vertices are inline group codes: each code 10 starts a new vertex and pushes the
            // previous one, and the following 20/30/42 codes apply to it. A 20, 30 or 42 appearing
            // before the first code 10 is ignored. With fewer than two vertices the parser returns
            // null and registers no layer.
            string layer = "";
            bool isClosed = false;
            double baseElevation = 0d;
            double extrusion = 0d;

            var verts = new List<DxfVertex>();
            index += 1;

            DxfVertex cur = null;
            bool vertexStarted = false;

            while (index < pairs.Count)
            {
                var p = pairs[index];

                // new entity begins -> end parsing of LWPOLYLINE
                if (p.Code == 0)
                    break;

                switch (p.Code)
                {
                    case 8:
                        layer = p.Value.Trim();
                        break;
                    case 70:
                        int flags = int.Parse(p.Value.Trim(), CI);
                        isClosed = (flags & 1) != 0;
                        break;
                    case 38: // elevation for LWPOLYLINE (if present)
                        baseElevation = ParseD(p.Value);
                        break;
                    case 39: // thickness -> extrusion
                        extrusion = ParseD(p.Value);
                        break;
                    case 10: // new vertex x -> start new DxfVertex
                        if (cur is not null && vertexStarted)
                            verts.Add(cur);

                        // Z is seeded from baseElevation when the vertex is created, so a code 38
                        // that appears after some vertices changes only the later ones.
                        cur = new DxfVertex()
                        {
                            X = ParseD(p.Value),
                            Y = 0d,
                            Z = baseElevation,
                            Bulge = 0d
                        };

                        vertexStarted = true;
                        break;
                    case 20: // y for current vertex
                        if (cur is not null)
                            cur.Y = ParseD(p.Value);

                        break;
                    case 30: // z (may be supplied per-vertex or as base elevation 38)
                        if (cur is not null)
                            cur.Z = ParseD(p.Value);

                        break;
                    case 42: // bulge
                        if (cur is not null)
                            cur.Bulge = ParseD(p.Value);

                        break;
                }

                index += 1;
            }

            // push last vertex if pending
            if (cur is not null && vertexStarted)
                verts.Add(cur);

            if (verts.Count < 2)
                return null;

            var shape = new lstShape();
            shape.LayerName = layer;
            shape.isclosed = isClosed;
            shape.isCircle = false;
            shape.isToolPath = false;
            shape.Side = 1;

            double zTop = baseElevation;
            double zBottom = baseElevation + (extrusion == 0d ? 0d : extrusion);
            // Both Z1 and Z2 equal elevation plus thickness: 38=5 and 39=2 put every segment at 7,
            // whereas ParsePolyline keeps Z1 at 5.
            zTop = zBottom;

            for (int i = 0, lastSegmentStart = verts.Count - 2; i <= lastSegmentStart; i++)
            {
                var v1 = verts[i];
                var v2 = verts[i + 1];
                AddSegmentFromVertices(shape, v1, v2, zTop, zBottom, layer);
            }

            // if closed, also create closing segment from last -> first
            if (isClosed)
            {
                var v1 = verts[verts.Count - 1];
                var v2 = verts[0];
                AddSegmentFromVertices(shape, v1, v2, zTop, zBottom, layer);
            }

            if (!layerNames.ContainsKey(layer))
            {
                clsLayers lyr = new clsLayers();
                lyr.Name = layer;
                layerNames.Add(layer, lyr);
            }

            return shape;
        }

        /// <summary>
        /// Reads the centre (10/20/30) and radius (40). It returns null for a missing or
        /// non-positive radius; index has already moved past the entity, and the layer is not
        /// registered.
        /// </summary>
        private lstShape ParseCircle(List<DxfPair> pairs, ref int index)
        {
            double cx = 0d;
            double cy = 0d;
            double cz = 0d;
            double r = 0d;

            // read until next entity code 0
            string layer = "";
            index += 1;

            while (index < pairs.Count)
            {
                DxfPair p = pairs[index];

                if (p.Code == 0)
                    break;

                switch (p.Code)
                {
                    case 8:
                        layer = p.Value.Trim();
                        break;
                    case 10:
                        cx = ParseD(p.Value);
                        break;
                    case 20:
                        cy = ParseD(p.Value);
                        break;
                    case 30:
                        {
                            // A value is taken only while cz is still zero. 30=4 followed by 30=9
                            // keeps 4, but 30=0 followed by 30=4 yields 4.
                            if (cz == 0d)
                                cz = ParseD(p.Value); // preserve first z if present
                            break;
                        }

                    case 40:
                        r = ParseD(p.Value);
                        break;
                }

                index += 1;
            }


            if (r <= 0d)
                return null;

            // full circle as a single arc entry with StartAngle 0..360
            var arc = new clsXYZ() { CX = cx, CY = cy, CZ = cz, Radius = r, StartAngle = 0d, EndAngle = 360d, ArcLength = 2d * Math.PI * r };

            if (!layerNames.ContainsKey(layer))
            {
                var lyr = new clsLayers();
                lyr.Name = layer;
                layerNames.Add(layer, lyr);
            }

            {
                var circleArc = arc;
                // The endpoints are the circle's 0° and 180° points: centre (1,2) with r 3 gives
                // (4,2) and (-2,2), and ArcLength 2πr ≈ 18.85. ArcDir and isArc are not set for
                // circles.
                circleArc.X1 = cx + r;
                circleArc.Y1 = cy;
                circleArc.Z1 = cz;
                circleArc.X2 = cx - r;
                circleArc.Y2 = cy;
                circleArc.Z2 = cz;
            }

            return new lstShape()
            {
                LayerName = layer,
                isCircle = true,
                isclosed = true,
                isToolPath = false,
                Side = 1,
                Shape = { arc }
            };
        }

        /// <summary>
        /// double.Parse throws FormatException on non-numeric text. Any malformed number aborts
        /// ImportDxf with no partial result.
        /// </summary>
        private double ParseD(string s)
        {
            return double.Parse(s.Trim(), CI);
        }

        // tiny helper structures used in this class only
        private class DxfPair
        {
            /// <summary>
            /// Code holds the parsed group code; Value holds the untrimmed line that followed it.
            /// </summary>
            public int Code { get; set; }
            public string Value { get; set; }
        }

        private class DxfVertex
        {
            /// <summary>
            /// Filled by ParseVertex and ParseLWPolyline. Bulge is the DXF value used by
            /// AddSegmentFromVertices: tan of a quarter of the included arc angle, positive for
            /// counter-clockwise.
            /// </summary>
            public double X { get; set; }
            public double Y { get; set; }
            public double Z { get; set; }
            public double Bulge { get; set; }
        }
    }
}
