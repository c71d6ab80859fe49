using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;

namespace PartNester4
{
    public class clsDxfExporter
    {
        // DXF uses '.' decimal separators; never use localized number formats
        private static readonly CultureInfo CI = CultureInfo.InvariantCulture;

        public clsDxfExporter()
        {
        }

        /// <summary>
        /// Exports shapes from a list to a DXF file:
        ///  - LINES are output as DXF LINE entities (layer from lstShape.LayerName)
        ///  - CIRCLES are output as DXF CIRCLE entities
        ///  - ARCS are output as DXF POLYLINE with bulge
        /// Provide the absolte file path and name and the list of shapes to export to DXF
        /// </summary>
        public void ExportDxf(string filePath, List<lstShape> shapes)
        {
            // ASCII encoding turns non-ASCII characters in layer names into '?'. The file is
            // overwritten, not appended.
            using (StreamWriter sw = new StreamWriter(filePath, false, System.Text.Encoding.ASCII))
            {
                // Minimal DXF HEADER (keep it simple for broad compatibility)
                WritePair(sw, 0, "SECTION");
                WritePair(sw, 2, "HEADER");
                WritePair(sw, 0, "ENDSEC");

                // TABLES: define required layers (prevents empty-layer issues in some CAD apps)
                WritePair(sw, 0, "SECTION");
                WritePair(sw, 2, "TABLES");
                WriteLayerTable(sw, shapes);
                WritePair(sw, 0, "ENDSEC");

                // ENTITIES
                WritePair(sw, 0, "SECTION");
                WritePair(sw, 2, "ENTITIES");

                foreach (lstShape shp in shapes)
                {
                    // Null shapes and empty segment lists are skipped, so WriteCircle, WriteLine
                    // and WritePolyline can rely on Shape[0] existing.
                    if (shp == null || shp.Shape == null || shp.Shape.Count == 0)
                    {
                        continue;
                    }

                    // Layer name taken from lstShape.LayerName (fallback "0" if blank)
                    string layer;
                    if (string.IsNullOrWhiteSpace(shp.LayerName))
                    {
                        layer = "0";
                    }
                    else
                    {
                        // Trimmed the same way as in WriteLayerTable, so each entity's layer
                        // matches a table entry.
                        layer = shp.LayerName.Trim();
                    }

                    // -- Circles: CIRCLE entity from the first segment
                    if (shp.isCircle)
                    {
                        WriteCircle(sw, layer, shp);
                        continue;
                    }

                    // -- Lines: single-segment LINE
                    if (shp.Shape.Count == 1 && (shp.Shape[0].Radius == 0 || shp.Shape[0].ArcDir == 0))
                    {
                        // A lone segment counts as straight when either the radius or the
                        // direction is zero.
                        WriteLine(sw, layer, shp.Shape[0]);
                        continue;
                    }

                    // -- Arcs / mixed polylines: write as DXF POLYLINE with bulges
                    WritePolyline(sw, layer, shp);
                }

                WritePair(sw, 0, "ENDSEC");
                WritePair(sw, 0, "EOF");
            }
        }

        // Write a LINE entity from an nc_XYZ segment (single segment guaranteed by caller)
        private void WriteLine(StreamWriter sw, string layer, clsXYZ seg)
        {
            WritePair(sw, 0, "LINE");
            WritePair(sw, 8, layer);
            WritePair(sw, 10, seg.X1); WritePair(sw, 20, seg.Y1); WritePair(sw, 30, seg.Z1);
            WritePair(sw, 11, seg.X2); WritePair(sw, 21, seg.Y2); WritePair(sw, 31, seg.Z2);
        }

        private void WriteCircle(StreamWriter sw, string layer, lstShape shp)
        {
            // Only the first segment is used. Its centre and radius describe the whole circle.
            clsXYZ seg = shp.Shape[0];

            WritePair(sw, 0, "CIRCLE");
            WritePair(sw, 8, layer);

            // Center from CX/CY; Z falls back to the first coordinate when CZ is 0
            WritePair(sw, 10, seg.CX);
            WritePair(sw, 20, seg.CY);
            // A circle written with CZ = 0 takes the Z of its start point.
            WritePair(sw, 30, seg.CZ == 0 ? seg.Z1 : seg.CZ);

            WritePair(sw, 40, seg.Radius);
        }

        // Write a DXF POLYLINE with vertices and bulge values so ARCS (as tan(θ/4)) are preserved
        private void WritePolyline(StreamWriter sw, string layer, lstShape shp)
        {
            List<clsXYZ> segments = shp.Shape;
            bool isClosed = shp.isclosed;

            // ---- ASSUMPTION: All geometry is planar at a single Z for DXF export ----
            // The Z of the first vertex is written as the polyline ELEVATION (30).
            double elev = segments[0].Z1;

            WritePair(sw, 0, "POLYLINE");
            WritePair(sw, 8, layer);
            WritePair(sw, 66, 1);                         // vertices follow
            WritePair(sw, 70, isClosed ? 1 : 0);          // closed flag
            WritePair(sw, 30, elev);                      // ELEVATION (single Z for whole polyline)

            // First vertex
            WriteVertex(sw, layer, segments[0].X1, segments[0].Y1, segments[0].Z1, BulgeFromSegment(segments[0]));

            // Remaining vertices
            for (int i = 0; i <= segments.Count - 1; i++)
            {
                double x = segments[i].X2;
                double y = segments[i].Y2;
                double z = segments[i].Z2;
                double bulge = 0.0;
                if (i < (segments.Count - 1))
                {
                    // Use the *next segment's* start-of-arc direction for that vertex
                    bulge = BulgeFromSegment(segments[i + 1]);
                }
                else
                {
                    bulge = 0.0; // final vertex
                }

                WriteVertex(sw, layer, x, y, z, bulge);
            }

            WritePair(sw, 0, "SEQEND");
            WritePair(sw, 8, layer);
        }

        private void WriteVertex(StreamWriter sw, string layer, double x, double y, double z, double bulge)
        {
            WritePair(sw, 0, "VERTEX");
            WritePair(sw, 8, layer);
            WritePair(sw, 10, x); WritePair(sw, 20, y); WritePair(sw, 30, z);
            // A bulge of effectively zero leaves out group 42, which DXF reads as a straight edge.
            if (Math.Abs(bulge) > 0.000000000001)
            {
                WritePair(sw, 42, bulge);
            }
        }

        // Compute DXF bulge for a segment.
        // If segment is a line (Radius=0 or ArcDir=0) => bulge = 0.
        // If segment is an arc => bulge = tan(θ/4), sign encodes direction:
        //   ArcDir = 1 => CCW (positive), ArcDir = -1 => CW (negative).
        private double BulgeFromSegment(clsXYZ seg)
        {
            // Both a zero direction and a non-positive radius mean a straight segment.
            if (seg == null || seg.ArcDir == 0 || seg.Radius <= 0)
            {
                return 0.0;
            }

            // Compute signed arc sweep (degrees) in direction of travel
            double sDeg = NormalizeDeg(seg.StartAngle);
            double eDeg = NormalizeDeg(seg.EndAngle);

            double sweepDeg;
            if (seg.ArcDir == 1)
            {
                // A CCW arc from 350° to 10° wraps to a sweep of 20°, not -340°. Equal start and
                // end angles give a sweep of 0 and a bulge of 0.
                sweepDeg = eDeg - sDeg;
                if (sweepDeg < 0) sweepDeg += 360;
            }
            else // -1 = CW
            {
                sweepDeg = sDeg - eDeg;
                if (sweepDeg < 0) sweepDeg += 360;
            }

            double sweepRad = sweepDeg * Math.PI / 180.0;
            // Bulge = tan(sweep/4). A 90° sweep gives 0.4142 and a 180° sweep gives 1.
            double bulge = Math.Tan(sweepRad / 4.0);
            // Sign by direction: CW should be negative
            if (seg.ArcDir < 0)
            {
                // The sign comes only from ArcDir, whatever the sign of the computed tangent.
                bulge = -Math.Abs(bulge);
            }
            else
            {
                bulge = Math.Abs(bulge);
            }
            return bulge;
        }

        private double NormalizeDeg(double deg)
        {
            // The % operator keeps the sign of its input, so -30 becomes -30 here and the next
            // line turns it into 330.
            deg = deg % 360.0;
            if (deg < 0) deg += 360.0;
            return deg;
        }

        private void WritePair(StreamWriter sw, int code, string value)
        {
            sw.WriteLine(code.ToString(CI));
            sw.WriteLine(value);
        }
        private void WritePair(StreamWriter sw, int code, int value)
        {
            sw.WriteLine(code.ToString(CI));
            sw.WriteLine(value.ToString(CI));
        }
        private void WritePair(StreamWriter sw, int code, double value)
        {
            sw.WriteLine(code.ToString(CI));
            // Up to 15 decimals with no trailing zeros and the invariant '.': 2.0 is written as
            // "2" and 1.25 as "1.25".
            sw.WriteLine(value.ToString("0.###############", CI));
        }

        // Create a simple LAYER table listing every layer name that will be used
        private void WriteLayerTable(StreamWriter sw, List<lstShape> shapes)
        {
            // Names are compared ignoring case, so "Cut" and "CUT" give one table entry, spelled
            // as first seen. Layer "0" is always listed.
            HashSet<string> layers = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            layers.Add("0");
            foreach (lstShape shp in shapes)
            {
                if (shp == null) continue;
                string layer = string.IsNullOrWhiteSpace(shp.LayerName) ? "0" : shp.LayerName.Trim();
                layers.Add(layer);
            }

            WritePair(sw, 0, "TABLE");
            WritePair(sw, 2, "LAYER");
            // The declared count must equal the number of LAYER records written below.
            WritePair(sw, 70, layers.Count);
            foreach (string layerName in layers)
            {
                WritePair(sw, 0, "LAYER");
                WritePair(sw, 2, layerName);
                WritePair(sw, 70, 0);  // flags
                WritePair(sw, 62, 7);  // color (white)
                WritePair(sw, 6, "CONTINUOUS"); // linetype
            }
            WritePair(sw, 0, "ENDTAB");
        }
    }
}
