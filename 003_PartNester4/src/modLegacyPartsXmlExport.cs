/*
 * Turns a list of parts and a sheet set into one legacy clsPartsXML object holding a material
 * array and a parts array. Materials come from sheets.SheetsXml, and each sheet variant of each
 * material becomes one entry with a running zero-based SheetMaterialNo. Before parts are mapped,
 * every distinct material and sheet-number pair is numbered both across all materials and within
 * its own material, and MapPartInfo turns those numbers into zero-based SheetNumber and
 * MSheetNumber. Each part's shapes are split into circles and polylines, and its Guid is reduced
 * to a 32-bit value taken from a SHA-256 hash.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Security.Cryptography;

namespace PartNester4
{
    /// <summary>
    /// Converts the app's internal parts model to the legacy PartsXML format.
    /// </summary>
    public static class modLegacyPartsXmlExport
    {
        public static clsPartsXML ConvertNewToLegacy(List<clsParts> parts, clsSheets sheets)
        {
            var xml = new clsPartsXML();
            xml.lstMaterial = BuildLegacyMaterials(sheets);
            xml.lstParts = BuildLegacyParts(parts);
            return xml;
        }

        private static clsPartsXMLClsSheets[] BuildLegacyMaterials(clsSheets sheets)
        {
            // A null or empty input gives an empty array, not null. Sheets must be non-empty even
            // though the entries below are read from SheetsXml.
            if (sheets == null || sheets.Sheets == null || sheets.Sheets.Count == 0)
                return new clsPartsXMLClsSheets[0];

            var outList = new List<clsPartsXMLClsSheets>();
            // This index runs across all materials and is never reset, so if material A has two
            // variants (0 and 1), material B's first variant gets 2.
            int legacySheetIndex = 0;

            if (sheets.SheetsXml == null)
                return new clsPartsXMLClsSheets[0];

            foreach (var entry in sheets.SheetsXml)
            {
                if (entry == null || entry.Value == null) continue;
                string materialKey = entry.Key;
                var mat = entry.Value;
                // A material with no variants still emits one placeholder entry with zero size,
                // coverage and print total, and that entry uses up an index.
                if (mat.cv == null || mat.cv.Count == 0)
                {
                    var emptyParent = new clsPartsXMLClsSheets();
                    emptyParent._Key = materialKey ?? "";
                    emptyParent._SizeX = 0;
                    emptyParent._SizeY = 0;
                    emptyParent._Coverage = 0m;
                    emptyParent.SheetMaterialNo = legacySheetIndex;
                    emptyParent.printTotal = 0;
                    outList.Add(emptyParent);
                    legacySheetIndex += 1;
                    continue;
                }
                foreach (var s in mat.cv)
                {
                    if (s == null) continue;
                    var o = new clsPartsXMLClsSheets();
                    o._Key = materialKey ?? "";
                    o._SizeX = s.SheetX;
                    o._SizeY = s.SheetY;
                    o._Coverage = (decimal)s.Covrage;
                    o.SheetMaterialNo = legacySheetIndex;
                    o.printTotal = s.Quantity;
                    outList.Add(o);
                    legacySheetIndex += 1;
                }
            }
            return outList.ToArray();
        }

        private static clsPartsXMLClsPartXML[] BuildLegacyParts(List<clsParts> parts)
        {
            if (parts == null || parts.Count == 0)
                return new clsPartsXMLClsPartXML[0];

            // The sheet maps are built once over the whole list, with both the global and the
            // per-material numbering starting at 1.
            var sheetMaps = BuildLegacySheetMaps(parts, 1, 1);
            var outList = new List<clsPartsXMLClsPartXML>();

            foreach (var p in parts)
            {
                if (p == null) continue;
                var o = new clsPartsXMLClsPartXML();
                var pi = new clsPartsXMLClsPartXMLPartInfo();
                MapPartInfo(p, ref pi, sheetMaps);
                o.PartInfo = pi;

                var polys = new List<clsPartsXMLClsPartXMLClsPolyLines>();
                var circles = new List<clsPartsXMLClsPartXMLClsCircles>();

                if (p.Shapes != null)
                {
                    foreach (var s in p.Shapes)
                    {
                        if (s == null) continue;
                        // Circle shapes become circles and all others become polylines. A shape
                        // with no segments is dropped because both builders return null for it.
                        if (s.isCircle)
                        {
                            var c = BuildLegacyCircle(s);
                            if (c != null) circles.Add(c);
                        }
                        else
                        {
                            var pl = BuildLegacyPolyLine(s);
                            if (pl != null) polys.Add(pl);
                        }
                    }
                }

                o.lstPolyLines = polys.ToArray();
                o.lstCircles = circles.ToArray();
                outList.Add(o);
            }

            return outList.ToArray();
        }

        /// <summary>
        /// Both dictionaries are keyed by "material|sheet" strings from MakeSheetKey and compare
        /// keys case-insensitively.
        /// </summary>
        private class SheetMaps
        {
            public Dictionary<string, int> GlobalSheet;   // global id: 1..N
            public Dictionary<string, int> MaterialSheet; // per-material id: 1..N
        }

        private static SheetMaps BuildLegacySheetMaps(IEnumerable<clsParts> parts, int globalStart = 1, int materialStart = 1)
        {
            var maps = new SheetMaps()
            {
                GlobalSheet = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase),
                MaterialSheet = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase)
            };

            // Materials keep the order in which they first appear. Because the set ignores case,
            // "Oak" and "oak" form one group, and blank or null materials fall into "(none)".
            var mats = new List<string>();
            var seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (var p in parts)
            {
                // Null entries in parts are skipped, as the caller's loop skips them.
                if (p == null) continue;
                var m = NormalizeMat(p.Material_Type);
                if (!seen.Contains(m))
                {
                    seen.Add(m);
                    mats.Add(m);
                }
            }

            // The global counter carries on across materials, while the local counter restarts for
            // each one. Example: parts on Oak sheets 3 and 5 and on Pine sheet 1 give Oak|3 →
            // global 1, local 1; Oak|5 → global 2, local 2; Pine|1 → global 3, local 1.
            int global = globalStart;
            foreach (var m in mats)
            {
                // Sheet numbers are deduplicated and sorted in ascending order, so gaps in the
                // input collapse into consecutive ids: sheets 3 and 5 become 1 and 2.
                var sheetsForMat = parts.Where(p => p != null && string.Equals(NormalizeMat(p.Material_Type), m, StringComparison.OrdinalIgnoreCase))
                                        .Select(p => p.SheetNumber)
                                        .Distinct()
                                        .OrderBy(n => n)
                                        .ToList();

                int localSheetId = materialStart;
                foreach (var n in sheetsForMat)
                {
                    string key = MakeSheetKey(m, n);
                    if (!maps.GlobalSheet.ContainsKey(key))
                    {
                        maps.GlobalSheet[key] = global;
                        global += 1;
                    }
                    if (!maps.MaterialSheet.ContainsKey(key))
                    {
                        maps.MaterialSheet[key] = localSheetId;
                        localSheetId += 1;
                    }
                }
            }
            return maps;
        }

        private static string NormalizeMat(string mat)
        {
            string m = (mat ?? "").Trim();
            // Null, empty or whitespace-only material names all map to "(none)", so parts without
            // a material share one group.
            if (m == "") m = "(none)";
            return m;
        }

        private static string MakeSheetKey(string mat, int sheetNo)
        {
            // The material is normalized again here, so MapPartInfo can pass the raw Material_Type
            // and still match the keys built from normalized names.
            return string.Format("{0}|{1}", NormalizeMat(mat), sheetNo);
        }

        private static void MapPartInfo(clsParts p, ref clsPartsXMLClsPartXMLPartInfo pi, SheetMaps maps)
        {
            pi.File_Name = p.File_Name;
            pi.Part_Name = p.Part_Name;
            pi.Width = (decimal)p.Width;
            pi.Length = (decimal)p.Length;
            pi.Depth = (decimal)p.Depth;
            pi.Material_Type = p.Material_Type;
            pi.Unit_Number = p.Unit_Number;
            pi.Quantity = p.Quantity;
            pi.CanRotate = p.CanRotate;
            pi.Mirrored = p.Mirrored;
            pi.Front_Back = p.Front_Back;
            pi.Is_rotated = p.Is_rotated;
            pi.Start_X = (decimal)p.Start_X;
            pi.Start_Y = (decimal)p.Start_Y;
            pi.Nest_Group = p.Nest_Group;

            int sheetNo = p.SheetNumber;
            string key = MakeSheetKey(p.Material_Type, sheetNo);

            int globalId;
            // A mapped id is shifted to zero-based, so global id 3 becomes SheetNumber 2. If no
            // map entry exists, the raw sheet number minus one is used instead.
            if (maps != null && maps.GlobalSheet != null && maps.GlobalSheet.TryGetValue(key, out globalId))
                pi.SheetNumber = globalId - 1;
            else
                pi.SheetNumber = p.SheetNumber - 1;

            int materialId;
            // The per-material id is made zero-based in the same way. Pine|1 above gives
            // MSheetNumber 0 while its SheetNumber is 2.
            if (maps != null && maps.MaterialSheet != null && maps.MaterialSheet.TryGetValue(key, out materialId))
                pi.MSheetNumber = materialId - 1;
            else
                pi.MSheetNumber = p.SheetNumber - 1;

            pi.PlungePoint = p.PlungePoint;
            pi.CutOrder = p.CutOrder;
            pi.DidFit = p.DidFit;

            double refEdgeVal = 0.0;
            double refEdgeDbl = 0.0;
            // The reference-edge text is parsed with the current culture. Empty or unparsable text
            // gives 0.0.
            string refEdgeText = p.PartRefEdge ?? "";
            if (double.TryParse(refEdgeText, out refEdgeDbl))
                refEdgeVal = refEdgeDbl;
            pi.PartRefEdge = refEdgeVal;

            pi.Labeljustify = p.Labeljustify;
            pi.LabelName = p.LabelName;
            pi.BandedEdge = p.BandedEdge;
            pi.LabelID = p.LabelID;
            pi.HasMachining = p.HasMachining;
            pi.lblImage = p.lblImage;

            // PartID is the first four bytes of the SHA-256 hash of the Guid's 16 bytes, read in
            // the machine's byte order. The same Guid always gives the same value, but different
            // Guids can collide in 32 bits.
            Guid g = p.PartID;
            uint partIdHash;
            using (SHA256 sha = SHA256.Create())
            {
                byte[] hashBytes = sha.ComputeHash(g.ToByteArray());
                partIdHash = BitConverter.ToUInt32(hashBytes, 0);
            }
            pi.PartID = partIdHash;
        }

        private static clsPartsXMLClsPartXMLClsPolyLines BuildLegacyPolyLine(lstShape s)
        {
            if (s.Shape == null || s.Shape.Count == 0)
                return null;

            var pl = new clsPartsXMLClsPartXMLClsPolyLines();
            pl._LayerName = s.LayerName;

            // The polyline's header V values come from its first arc segment, or are zero if it
            // has no arcs.
            var first = s.Shape.FirstOrDefault(seg => seg.isArc != 0);
            if (first != null)
            {
                pl.Vx = first.Vx;
                pl.Vy = first.Vy;
                pl.Vz = first.Vz;
            }
            else
            {
                pl.Vx = 0;
                pl.Vy = 0;
                pl.Vz = 0;
            }

            var xyz = new List<clsPartsXMLClsPartXMLClsPolyLinesXYZ>();
            foreach (var seg in s.Shape)
            {
                var part = new clsPartsXMLClsPartXMLClsPolyLinesXYZ();
                part.X = (decimal)seg.X1;
                part.Y = seg.Y1;
                part.Z = (decimal)seg.Z1;
                part.X2 = (decimal)seg.X2;
                part.Y2 = seg.Y2;
                part.Z2 = (decimal)seg.Z2;
                part.vX = seg.Vx;
                part.vY = seg.Vy;
                part.vZ = (decimal)seg.Vz;

                if (seg.isArc != 0)
                {
                    part.isArc = true;
                    // An arc's radius is a positive Radius property read by reflection if there is
                    // one. Otherwise it is the planar distance from (Vx, Vy) to the start point: V
                    // at (0,0) and start at (3,4) gives 5.
                    double r = TryGetRadius(seg);
                    if (r <= 0)
                        r = Distance(seg.Vx, seg.Vy, seg.X1, seg.Y1);
                    part.Radius = r;
                }
                else
                {
                    part.isArc = false;
                    part.Radius = 0;
                }
                xyz.Add(part);
            }

            pl.lineXYZ = xyz.ToArray();
            return pl;
        }

        private static clsPartsXMLClsPartXMLClsCircles BuildLegacyCircle(lstShape s)
        {
            if (s.Shape == null || s.Shape.Count == 0)
                return null;

            var c = new clsPartsXMLClsPartXMLClsCircles();
            c._LayerName = s.LayerName;

            // Only the first segment is read, and its CX, CY, CZ and Radius define the circle. Any
            // further segments are ignored.
            var seg = s.Shape[0];
            var cx = new clsPartsXMLClsPartXMLClsCirclesCircleXYZ();
            cx.X = (decimal)seg.CX;
            cx.Y = (decimal)seg.CY;
            cx.Z = (decimal)seg.CZ;
            cx.Radius = (decimal)seg.Radius;
            cx.isArc = true;

            c.CircleXYZ = cx;
            return c;
        }

        /// <summary>
        /// Plain 2D Euclidean distance; Z is not considered.
        /// </summary>
        private static double Distance(double x1, double y1, double x2, double y2)
        {
            double dx = x2 - x1;
            double dy = y2 - y1;
            return Math.Sqrt(dx * dx + dy * dy);
        }

        /// <summary>
        /// Gives the same value as the inline PartID computation in MapPartInfo: the first four
        /// SHA-256 bytes of the Guid as a uint.
        /// </summary>
        private static uint GuidToUInt32Hash(Guid g)
        {
            using (SHA256 sha = SHA256.Create())
            {
                byte[] bytes = sha.ComputeHash(g.ToByteArray());
                return BitConverter.ToUInt32(bytes, 0);
            }
        }

        /// <summary>
        /// Looks up a public instance property named Radius, ignoring case, through reflection. A
        /// missing property, a null value, a failed conversion or any exception (for example, an
        /// ambiguous match between differently cased names) all return 0.0, which the caller treats
        /// as "no radius".
        /// </summary>
        private static double TryGetRadius(object seg)
        {
            try
            {
                var t = seg.GetType();
                var p = t.GetProperty("Radius", System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.IgnoreCase);
                if (p == null)
                    return 0.0;
                var v = p.GetValue(seg, null);
                if (v == null)
                    return 0.0;
                return Convert.ToDouble(v);
            }
            catch
            {
                return 0.0;
            }
        }
    }
}
