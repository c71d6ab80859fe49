/*
 * Builds jobs on the shared main form from hand-made parts, runs the toolpath form's
 * calculateToolPaths into a fresh temporary folder, and checks what was written: G-code
 * coordinates and order, Job.pnl, labels and the set of files. Each run goes through Answering,
 * which closes the program's modal message boxes and keeps their texts so a test can assert on
 * them. MakeJob's two-sheet job is built once through the lazy Job field and shared by several
 * facts; other facts call NewJob, which replaces the parts of the single frmMain instance. Facts
 * that change a setting or the machine's layer file restore it in a finally block.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Xml.Serialization;
using PartNester4.My;
using PartNester4_Labels;
using Xunit;

namespace PartNester4.Tests
{
    /// <summary>
    /// Create ToolPaths (frmToolPath.calculateToolPaths(file, false)) on a two-sheet Plywood job with the shipped
    /// Default post, layer templates, post script and drill bank, at the free level the program starts in.
    /// </summary>
    public class ToolPathTests
    {
        /// <summary>Runs a step and closes each message box it shows (they are modal), keeping their texts.</summary>
        internal static List<string> Answering(Action step)
        {
            // Texts are added in the order the boxes are seen, and that is the order the facts
            // compare them in.
            var texts = new List<string>();
            // This is the Windows Forms timer, whose Tick runs on the UI message loop. A modal box
            // pumps that loop, so the handler still runs while step is blocked inside the box,
            // checking every 50 ms.
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                // OpenForms is copied to a list first, because closing a form removes it from the
                // collection being enumerated.
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                {
                    // Only forms whose runtime type name is MessageBoxForm are closed; frmMain and
                    // the other open forms stay.
                    if (f.GetType().Name != "MessageBoxForm")
                        continue;
                    // The box text is read from the non-public msgbox_text field. If that field is
                    // not found it falls back to the caption, and Convert.ToString turns a null
                    // value into an empty string.
                    FieldInfo text = f.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
                    texts.Add(Convert.ToString(text?.GetValue(f) ?? f.Text));
                    f.Close();
                }
            };
            // The timer is started before step, so a box shown at any point during the step gets
            // answered.
            timer.Start();
            // The program's UI thread has the Windows Forms context (Application.Run); a test thread gets it here.
            System.Threading.SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            // The finally block stops and disposes the timer even when step throws, so no timer is
            // left to close a later test's boxes.
            try { step(); }
            finally { timer.Stop(); timer.Dispose(); }
            return texts;
        }

        /// <summary>
        /// Gives four edges, (x1,y1)→(x2,y1)→(x2,y2)→(x1,y2), each at depth z on the given layer.
        /// The index (i + 1) % 4 brings the last edge back to the first corner, so the loop is
        /// closed.
        /// </summary>
        private static List<clsXYZ> Rect(double x1, double y1, double x2, double y2, double z, string layer)
        {
            double[,] p = { { x1, y1 }, { x2, y1 }, { x2, y2 }, { x1, y2 } };
            var r = new List<clsXYZ>();
            for (int i = 0; i < 4; i++)
                r.Add(new clsXYZ { X1 = p[i, 0], Y1 = p[i, 1], Z1 = z, X2 = p[(i + 1) % 4, 0], Y2 = p[(i + 1) % 4, 1], Z2 = z, LayerName = layer });
            return r;
        }

        /// <summary>
        /// Every part is 0.75 deep Plywood marked DidFit. Its shapes stay in sheet coordinates as
        /// given and are not shifted by Start_X or Start_Y.
        /// </summary>
        private static clsParts Part(string name, int sheet, double x, double y, double w, double l, params lstShape[] shapes)
        {
            var part = new clsParts { Part_Name = name, Material_Type = "Plywood", SheetNumber = sheet, Start_X = x, Start_Y = y, Width = w, Length = l, Depth = 0.75, DidFit = true };
            part.Shapes.AddRange(shapes);
            return part;
        }

        /// <summary>
        /// One full circle of radius 0.0985 at depth -0.5 on the DrillBank layer, running from (x +
        /// r, y) through EndAngle 360.
        /// </summary>
        private static lstShape Bank(double x, double y) => new lstShape
        {
            Shape = { new clsXYZ { CX = x, CY = y, CZ = -0.5, Radius = 0.0985, X1 = x + 0.0985, Y1 = y, Z1 = -0.5, X2 = x - 0.0985, Y2 = y, Z2 = -0.5, EndAngle = 360, LayerName = "DrillBank" } },
            LayerName = "DrillBank", isCircle = true, isclosed = true, Side = 1
        };

        private static lstShape Closed(List<clsXYZ> pts, string layer) => new lstShape { Shape = pts, LayerName = layer, isclosed = true, Side = 1 };

        /// <summary>
        /// Seeds settings, shows the shared frmMain, then clicks New and Add sheet before replacing
        /// Parts. Because the replacement comes after the clicks, anything those clicks left in
        /// Parts is discarded. LoadLayers runs last so the toolpath form sees the new parts'
        /// layers.
        /// </summary>
        internal static frmMain NewJob(params clsParts[] parts)
        {
            SettingsSeed.Ensure();
            frmMain main = MyProject.Forms.frmMain;
            main.Show();
            // Lets the newly shown form handle its pending messages before the menu clicks reach
            // it.
            Application.DoEvents();
            main.NewToolStripMenuItem.PerformClick();
            main.AddShhetToolStripMenuItem.PerformClick();
            main.Parts.Clear();
            main.Parts.AddRange(parts);
            MyProject.Forms.frmToolPath.LoadLayers();
            return main;
        }

        /// <summary>Sheet 1: a 12 x 8 part with an outline, a pocket, a drilled hole and a row of drill-bank holes; sheet 2: a 6 x 6 part.</summary>
        private static (string Dir, List<string> Messages) MakeJob()
        {
            // A 0.1 radius circle centred at (20, 14), 0.5 deep. The layer is set only on its
            // lstShape (Drill), not on the clsXYZ.
            var hole = new clsXYZ { CX = 20, CY = 14, CZ = -0.5, Radius = 0.1, X1 = 20.1, Y1 = 14, Z1 = -0.5, X2 = 19.9, Y2 = 14, Z2 = -0.5, EndAngle = 360 };
            NewJob(Part("Side", 1, 10, 10, 12, 8,
                        Closed(Rect(10, 10, 22, 18, -0.75, "Outline"), "Outline"),
                        Closed(Rect(13, 13, 17, 15, -0.25, "Pocket"), "Pocket"),
                        new lstShape { Shape = { hole }, LayerName = "Drill", isCircle = true, isclosed = true, Side = 1 },
                        Bank(12, 11), Bank(13.25, 11), Bank(14.5, 11)),
                   Part("Shelf", 2, 30, 30, 6, 6, Closed(Rect(30, 30, 36, 36, -0.75, "Outline"), "Outline")));
            // The programs are expected in "job_Toolpaths", named after job.nc's base name, inside
            // the temporary folder.
            var (dir, messages) = CreateToolPaths();
            return (Path.Combine(dir, "job_Toolpaths"), messages);
        }

        /// <summary>Create ToolPaths for job.nc in a new temporary folder; returns the folder and the message boxes' texts.</summary>
        private static (string Dir, List<string> Messages) CreateToolPaths()
        {
            // A GUID-named folder per call keeps the files of one run or fact apart from
            // another's.
            string dir = Path.Combine(Path.GetTempPath(), "pn4tp_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            return (dir, Answering(() => MyProject.Forms.frmToolPath.calculateToolPaths(Path.Combine(dir, "job.nc"), false)));
        }

        /// <summary>
        /// Deserializes with the Labels program's clsProjectData rather than this program's own,
        /// which is what the Job.pnl facts check.
        /// </summary>
        private static PartNester4_Labels.clsProjectData ReadJobPnl()
        {
            using (var fs = File.OpenRead(Path.Combine(Job.Value.Dir, "Job.pnl")))
                return (PartNester4_Labels.clsProjectData)new XmlSerializer(typeof(PartNester4_Labels.clsProjectData)).Deserialize(fs);
        }

        /// <summary>
        /// MakeJob runs only on the first read of Job.Value. Every later fact that reads Job shares
        /// that folder and message list and does not rebuild the job.
        /// </summary>
        private static readonly Lazy<(string Dir, List<string> Messages)> Job = new Lazy<(string, List<string>)>(MakeJob);

        /// <summary>
        /// Matches only numbers that have a decimal point, so "T1", "M6" or "X1" in a comment are
        /// skipped. For example, "G1 X9.8125 Y10.0000" gives 9.8125 for 'X'. Parsing uses the
        /// invariant culture, so a comma-decimal system still reads "9.8125".
        /// </summary>
        private static IEnumerable<double> Values(string gcode, char axis) =>
            Regex.Matches(gcode, axis + @"(-?\d+\.\d+)").Cast<Match>().Select(m => double.Parse(m.Groups[1].Value, System.Globalization.CultureInfo.InvariantCulture));

        [Fact]
        public void SheetProgramFollowsItsPartsOffsetByTheToolRadiusAtTheLayerDepths()
        {
            string gcode = File.ReadAllText(Path.Combine(Job.Value.Dir, "Sheet_1_job_Plywood.nc"));
            // Takes the text from "(Layer name)" up to the next "(End of". The lazy .*? stops at
            // the first end marker, and Singleline lets . cross lines.
            string Layer(string name) => Regex.Match(gcode, @"\(Layer " + name + @"\)(.*?)\(End of", RegexOptions.Singleline).Groups[1].Value;
            string outline = Layer("Outline"), pocket = Layer("Pocket"), drill = Layer("Drill");

            // Outline: outside the 10..22 x 10..18 part by the 0.375 tool's radius, cut through the 0.75 sheet (Z zero on the table).
            Assert.Equal(9.8125, Values(outline, 'X').Min(), 3);
            // With the 0.375 tool's radius of 0.1875: 10 − 0.1875 = 9.8125 and 22 + 0.1875 =
            // 22.1875. The last argument compares to 3 decimal places.
            Assert.Equal(22.1875, Values(outline, 'X').Max(), 3);
            Assert.Equal(9.8125, Values(outline, 'Y').Min(), 3);
            Assert.Equal(18.1875, Values(outline, 'Y').Max(), 3);
            // Z is measured up from the table, so a cut 0.75 deep into a 0.75 sheet ends at 0.75 −
            // 0.75 = 0.
            Assert.Equal(0.0, Values(outline, 'Z').Min(), 3);
            Assert.Contains("M6 T1", outline);
            // Pocket: inside the 13..17 x 13..15 pocket by the 0.25 tool's radius, 0.25 deep, cleared between.
            Assert.Equal(13.125, Values(pocket, 'X').Min(), 3);
            // The 0.25 tool's radius is 0.125, so the range is 13 + 0.125 = 13.125 to 17 − 0.125 =
            // 16.875, at depth 0.75 − 0.25 = 0.5.
            Assert.Equal(16.875, Values(pocket, 'X').Max(), 3);
            Assert.Equal(0.5, Values(pocket, 'Z').Min(), 3);
            // Going round the inset rectangle alone takes only a few G1 moves, so more than 8
            // shows the area between was cleared as well.
            Assert.True(Regex.Matches(pocket, "G1 ").Count > 8);
            // Each clearing pass lies at its own Y; the last is not cut twice.
            var moves = Regex.Matches(pocket, @"G1 X(\S+) Y(\S+) Z\S+ F150").Cast<Match>().Select(m => (X: m.Groups[1].Value, Y: m.Groups[2].Value)).ToList();
            // Inside Where, i indexes the list after Skip(1), so moves[i] is the move just before
            // m. A move with the same Y but a new X is a horizontal stroke, and its Y is kept.
            var passes = moves.Skip(1).Where((m, i) => m.Y == moves[i].Y && m.X != moves[i].X).Select(m => m.Y).ToList();
            Assert.Equal(passes.Distinct(), passes);
            // Drill: at the hole's centre, 0.5 deep.
            Assert.Contains("G1 X20.0000 Y14.0000 Z0.2500", drill);
            // Drill bank: the three holes 1.25 apart in X are one stroke of drills X1-X3 (bits 1+2+4), through the post script.
            Assert.Contains("(Drill bank X bits 7 X1 holes 3)\nG0 X12.0 Y11.0\nG81 Z0.25 R1.0 F30", Layer("DrillBank").Replace("\r", ""));
            // The post script's Header routine ran (Roslyn) before the file was written.
            Assert.StartsWith("(PartNester4 Plywood 96 x 48 x 0.75", gcode);
            Assert.Contains("(Sheet 1 of Plywood)", gcode);
            // Carriage returns are removed and trailing white space trimmed before the end of the
            // program is compared.
            Assert.EndsWith("G0 X0.0000 Y0.0000\nM30", gcode.Replace("\r", "").TrimEnd());
            // Sheet 2's part is not in sheet 1's program.
            Assert.DoesNotContain(Values(gcode, 'X'), x => x > 25);
        }

        [Fact]
        public void SheetProgramCutsItsPartsInCutOrder()
        {
            clsParts a = Part("A", 1, 10, 10, 6, 6, Closed(Rect(10, 10, 16, 16, -0.75, "Outline"), "Outline"));
            clsParts b = Part("B", 1, 30, 10, 6, 6, Closed(Rect(30, 10, 36, 16, -0.75, "Outline"), "Outline"));
            clsParts c = Part("C", 1, 50, 10, 6, 6, Closed(Rect(50, 10, 56, 16, -0.75, "Outline"), "Outline"));
            (a.CutOrder, b.CutOrder, c.CutOrder) = (3, 1, 2);
            NewJob(a, b, c);

            string gcode = File.ReadAllText(Path.Combine(CreateToolPaths().Dir, "job_Toolpaths", "Sheet_1_job_Plywood.nc"));

            // Each outline's left side (the part's X less the tool's radius) comes in the order B, C, A.
            Assert.Equal(new[] { 29.8125, 49.8125, 9.8125 }, Values(gcode, 'X').Select(x => Math.Round(x, 4)).Where(x => x % 20 == 9.8125).Distinct());
        }

        [Fact]
        public void PocketWhoseNarrowLobeClosesAtTheClearingOffsetIsStillCut()
        {
            // A 13..17 block with a 0.2 wide neck to a 0.3 wide lobe: the tool's offset keeps the lobe, the clearing offset loses it.
            double[] xy = { 13, 13, 17, 13, 17, 13.9, 17.5, 13.9, 17.5, 13, 17.8, 13, 17.8, 15, 17.5, 15, 17.5, 14.1, 17, 14.1, 17, 15, 13, 15 };
            // Point i joins point i + 1. The modulo over the array length wraps the last edge back
            // to (13, 13), closing the outline.
            var pts = Enumerable.Range(0, xy.Length / 2).Select(i => new clsXYZ { X1 = xy[2 * i], Y1 = xy[2 * i + 1], Z1 = -0.25, X2 = xy[(2 * i + 2) % xy.Length], Y2 = xy[(2 * i + 3) % xy.Length], Z2 = -0.25, LayerName = "Pocket" }).ToList();
            NewJob(Part("Side", 1, 10, 10, 12, 8, Closed(Rect(10, 10, 22, 18, -0.75, "Outline"), "Outline"), Closed(pts, "Pocket")));

            string gcode = File.ReadAllText(Path.Combine(CreateToolPaths().Dir, "job_Toolpaths", "Sheet_1_job_Plywood.nc"));

            // The fact only requires that the Pocket layer is still written out, rather than
            // dropped.
            Assert.Contains("(Layer Pocket)", gcode);
        }

        [Fact]
        public void ArcsOfAnOutlineAreCutInTheirOwnDirection()
        {
            // A 10 x 6 outline whose top edge is an arc about (15, 20) in 24 chords: the outside path rounds it clockwise.
            var pts = new List<clsXYZ> { new clsXYZ { X1 = 10, Y1 = 16, X2 = 20, Y2 = 16 }, new clsXYZ { X1 = 20, Y1 = 16, X2 = 20, Y2 = 22 } };
            // The arc runs from (20, 22) to (10, 22) about (15, 20). The radius is √(5² + 2²) =
            // √29, a0 is the angle of (20, 22), and the 24 equal steps cover π − 2·a0
            // anticlockwise over the top.
            double r = Math.Sqrt(29), a0 = Math.Atan2(2, 5), step = (Math.PI - 2 * a0) / 24;
            for (int i = 0; i < 24; i++)
                pts.Add(new clsXYZ { X1 = 15 + r * Math.Cos(a0 + i * step), Y1 = 20 + r * Math.Sin(a0 + i * step), X2 = 15 + r * Math.Cos(a0 + (i + 1) * step), Y2 = 20 + r * Math.Sin(a0 + (i + 1) * step) });
            pts.Add(new clsXYZ { X1 = 10, Y1 = 22, X2 = 10, Y2 = 16 });
            // Each edge is cut through the 0.75 sheet on the Outline layer.
            pts.ForEach(p => { p.Z1 = p.Z2 = -0.75; p.LayerName = "Outline"; });
            NewJob(Part("Arch", 1, 10, 16, 10, 10, Closed(pts, "Outline")));

            string gcode = File.ReadAllText(Path.Combine(CreateToolPaths().Dir, "job_Toolpaths", "Sheet_1_job_Plywood.nc"));

            // G2 turns clockwise and G3 counter-clockwise about the centre I, J from the move's start.
            var moves = Regex.Matches(gcode, @"^G(\d) X(\S+) Y(\S+)(?: Z\S+)?(?: I(\S+) J(\S+))?", RegexOptions.Multiline).Cast<Match>().ToList();
            double V(Match m, int g) => double.Parse(m.Groups[g].Value, System.Globalization.CultureInfo.InvariantCulture);
            // Each arc keeps its index k so the move before it, whose end point is the arc's
            // start, can be looked up.
            var arcs = moves.Select((m, k) => (m, k)).Where(t => t.m.Groups[1].Value == "2" || t.m.Groups[1].Value == "3").ToList();
            Assert.NotEmpty(arcs);
            Assert.All(arcs, t =>
            {
                Match from = moves[t.k - 1], m = t.m;
                double sx = V(from, 2), sy = V(from, 3), cx = sx + V(m, 4), cy = sy + V(m, 5);
                // This is the cross product of (start − centre) and (end − centre), and it is
                // positive for an anticlockwise turn. For example, centre (0,0), start (1,0), end
                // (0,1): 1·1 − 0·0 = 1 > 0, which must be a G3.
                double turn = (sx - cx) * (V(m, 3) - cy) - (sy - cy) * (V(m, 2) - cx);
                Assert.Equal(m.Groups[1].Value == "3", turn > 0);
            });
        }

        [Fact]
        public void FreeLevelWritesOnlyTheFirstSheetAndSaysSo()
        {
            // Level 0 is the free level the program starts in.
            Assert.Equal(0, modMisc.ProgramLevel);
            // Exactly one box must appear while the shared job is made, with this text.
            Assert.Equal(new[] { "Free/demo version will only safe 1 nested sheet" }, Job.Value.Messages);
            // The folder must hold exactly these three files; no program is written for sheet 2.
            Assert.Equal(new[] { "Job.pnl", "Sheet_1_job_Plywood.nc", "mine.ws" }.OrderBy(s => s),
                         Directory.GetFiles(Job.Value.Dir).Select(Path.GetFileName).OrderBy(s => s));
        }

        [Fact]
        public void JobFileBesideTheProgramsLoadsWithTheLabelsProgramsClasses()
        {
            PartNester4_Labels.clsProjectData job = ReadJobPnl();
            // RebuildDictionary is called before Sheets is read.
            job.Materials.RebuildDictionary();

            // One entry is expected for each of the two sheets.
            Assert.Equal(2, job.Materials.Sheets["Plywood"].k.Count);
            Assert.Equal(new[] { "Shelf", "Side" }, job.Parts.Select(p => p.Part_Name).OrderBy(n => n));
            // The created toolpaths are saved into Job.pnl as Side's shapes, marked isToolPath,
            // alongside the drawn ones.
            Assert.Contains(job.Parts.Single(p => p.Part_Name == "Side").Shapes, s => s.isToolPath && s.LayerName == "Outline");
        }

        [Fact]
        public void ShippedPostNamesPlainSoEachPartsLabelTravelsInJobPnl()
        {
            PartNester4_Labels.clsProjectData job = ReadJobPnl();

            // The post script's All_File made the labels (Plain.xml: 400 x 200, barcode Part_Name;Material_Type;Width;SheetNumber) before Job.pnl was written.
            var label = (System.Drawing.Bitmap)job.Parts.Single(p => p.Part_Name == "Side").lblImage;
            Assert.Equal(new System.Drawing.Size(400, 200), label.Size);
            // The decoded text follows the barcode field list: Part_Name Side, Material_Type
            // Plywood, Width 12, SheetNumber 1.
            Assert.Equal("Side;Plywood;12;1", LabelTests.DecodeDataMatrix(label, new System.Drawing.Rectangle(250, 30, 130, 130)));
            Assert.NotNull(job.Parts.Single(p => p.Part_Name == "Shelf").lblImage);
            // A bitmap is also written to a Labels folder beside Job.pnl.
            Assert.True(File.Exists(Path.Combine(Job.Value.Dir, "Labels", "0.bmp")));
        }

        [Fact]
        public void DxfExportAndCopyToVectricAreRefusedAtTheFreeLevelWhileTheExporterWritesTheSheetsShapes()
        {
            frmMain main = NewJob(Part("Side", 1, 10, 10, 12, 8, Closed(Rect(10, 10, 22, 18, -0.75, "Outline"), "Outline")),
                                  Part("Shelf", 2, 30, 30, 6, 6, Closed(Rect(30, 30, 36, 36, -0.75, "Outline"), "Outline")));
            string dir = Path.Combine(Path.GetTempPath(), "pn4dxf_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            // saveDXF is non-public, so it is reached through reflection with a path and 0.
            MethodInfo saveDXF = typeof(frmMain).GetMethod("saveDXF", BindingFlags.Instance | BindingFlags.NonPublic);

            var messages = Answering(() =>
            {
                // Both calls run inside one Answering, so the two refusals come back in the order
                // the calls were made.
                saveDXF.Invoke(main, new object[] { Path.Combine(dir, "job_s1.dxf"), 0 });
                main.CopyToVectricToolStripMenuItem.PerformClick();
            });

            Assert.Equal(new[] { "Free version will not save DXF files", "Copy to vectric is only available in pro version" }, messages);
            // Neither refused call may leave a file behind.
            Assert.Empty(Directory.GetFiles(dir));
            // Behind the gate: the exporter on sheet 1's shapes writes a DXF that the program's importer reads back.
            string file = Path.Combine(dir, "sheet1.dxf");
            // Only sheet 1's shapes are exported, so Single fails if the shelf's outline got into
            // the file.
            new clsDxfExporter().ExportDxf(file, main.Parts.Where(p => p.SheetNumber == 1).SelectMany(p => p.Shapes).ToList());
            lstShape back = new clsDxfImporter().ImportDxf(file).Single();
            // The bounds are recomputed from the imported edges before they are compared.
            back.setBounding_box();
            Assert.Equal(("Outline", 10.0, 10.0, 22.0, 18.0), (back.LayerName, back.BoundingMinX, back.BoundingMinY, back.BoundingMaxX, back.BoundingMaxY));
        }

        [Fact]
        public void SheetTrimIsCutByTheTrimSheetLayer()
        {
            // The part starts on sheet 0 at the origin and is placed by the Nest click below.
            frmMain main = NewJob(Part("Side", 0, 0, 0, 12, 8, Closed(Rect(0, 0, 12, 8, -0.75, "Outline"), "Outline")));
            string dir = Path.Combine(Path.GetTempPath(), "pn4trim_" + Guid.NewGuid().ToString("N"));
            // The previous value is kept so the finally block can write it back for later tests.
            string trimSheet = modMyini.XMLReadSetting("Nesting", "TrimSheet", "False");
            modMyini.XMLWriteSettings("Nesting", "TrimSheet", "True");
            try
            {
                Answering(() =>
                {
                    // Nesting comes first, then LoadLayers so the TrimSheet layer is known, and
                    // only then are the toolpaths made.
                    main.tsbtnNest.PerformClick();
                    MyProject.Forms.frmToolPath.LoadLayers();
                    MyProject.Forms.frmToolPath.calculateToolPaths(Path.Combine(dir, "job.nc"), false);
                });
            }
            finally
            {
                modMyini.XMLWriteSettings("Nesting", "TrimSheet", trimSheet);
            }

            string gcode = File.ReadAllText(Path.Combine(dir, "job_Toolpaths", "Sheet_1_job_Plywood.nc"));
            string trim = Regex.Match(gcode, @"\(Layer TrimSheet\)(.*?)\(End of", RegexOptions.Singleline).Groups[1].Value;
            // The trim runs half the edge spacing inside the 96 x 48 sheet's edges. For an
            // Edge_Spacing of 0.5, X runs from 0.25 to 95.75 and Y reaches 47.75.
            double e = modMisc.mySettings.Nesting.Edge_Spacing / 2;
            Assert.Equal(e, Values(trim, 'X').Min(), 3);
            Assert.Equal(96 - e, Values(trim, 'X').Max(), 3);
            Assert.Equal(48 - e, Values(trim, 'Y').Max(), 3);
        }

        [Fact]
        public void WithoutSingleFileEachToolGetsItsOwnProgram()
        {
            NewJob(Part("Side", 1, 10, 10, 12, 8, Closed(Rect(10, 10, 22, 18, -0.75, "Outline"), "Outline"), Closed(Rect(13, 13, 17, 15, -0.25, "Pocket"), "Pocket")));
            string dir = Path.Combine(Path.GetTempPath(), "pn4tool_" + Guid.NewGuid().ToString("N"));
            // Both settings are saved (with defaults when they are absent) so they can be written
            // back afterwards.
            string single = modMyini.XMLReadSetting("ToolPath", "Single_File", "True"), mask = modMyini.XMLReadSetting("ToolPath", "FileName", "");
            modMyini.XMLWriteSettings("ToolPath", "Single_File", "False");
            // The [sheetNo] and [ToolNo] tags give Sheet_1_T1.nc for the outline's tool and
            // Sheet_1_T2.nc for the pocket's.
            modMyini.XMLWriteSettings("ToolPath", "FileName", "Sheet_[sheetNo]_T[ToolNo]");
            try
            {
                Answering(() => MyProject.Forms.frmToolPath.calculateToolPaths(Path.Combine(dir, "job.nc"), false));
            }
            finally
            {
                modMyini.XMLWriteSettings("ToolPath", "Single_File", single);
                modMyini.XMLWriteSettings("ToolPath", "FileName", mask);
            }

            string t1 = File.ReadAllText(Path.Combine(dir, "job_Toolpaths", "Sheet_1_T1.nc"));
            string t2 = File.ReadAllText(Path.Combine(dir, "job_Toolpaths", "Sheet_1_T2.nc"));
            Assert.Contains("(Layer Outline)", t1);
            Assert.DoesNotContain("(Layer Pocket)", t1);
            Assert.Contains("(Layer Pocket)", t2);
            // Each per-tool file must have its own header and its own M30 ending, not only the
            // first and last.
            Assert.Contains("G20 G90 G17", t2);
            Assert.EndsWith("M30", t2.TrimEnd());
        }

        [Fact]
        public void SaveAsTemplateWritesTheShownLayerSettingsIntoTheMachinesLayerFile()
        {
            NewJob(Part("Side", 1, 10, 10, 12, 8, Closed(Rect(13, 13, 17, 15, -0.25, "Pocket"), "Pocket")));
            frmToolPath tp = MyProject.Forms.frmToolPath;
            // This is the current machine's layer template file under the seeded settings folder.
            // Its text is kept so the finally block can restore it.
            string dat = Path.Combine(SettingsSeed.Folder, "Machine", modMisc.MachineName + ".dat");
            string before = File.ReadAllText(dat);
            try
            {
                // The handler is called directly with the layer name after the selection, so the
                // fields show Pocket's template before the feed is changed to 175.
                tp.cboLayers.SelectedIndex = tp.cboLayers.Items.IndexOf("Pocket");
                tp.cboLayers_SelectedIndexChanged("Pocket");
                tp.txtFeedXY.Text = "175";

                // Saving must not show any message box.
                Assert.Empty(Answering(() => tp.btnSaveTemplate.PerformClick()));

                // Pocket's line now carries 175 where its XY feed goes, and Outline's line is left
                // in the file.
                Assert.Contains(File.ReadAllLines(dat), l => l.StartsWith("Pocket|0.25|0.25|0.125|1|2|Default|1|2|18000|175|50|0|EM250|"));
                Assert.Contains(File.ReadAllLines(dat), l => l.StartsWith("Outline|0.375|"));
            }
            finally
            {
                File.WriteAllText(dat, before);
                // The templates are reloaded from the restored file so later facts cut with the
                // shipped settings.
                tp.LoadLayersTemps();
            }
        }

        [Fact]
        public void LayerWithoutATemplateStopsWithItsMessageAndWritesNothing()
        {
            NewJob(Part("Door", 1, 0, 0, 10, 10, Closed(Rect(0, 0, 10, 10, -0.75, "Engrave"), "Engrave")));

            var (dir, messages) = CreateToolPaths();

            // The only message names the layer that has no template.
            Assert.Equal(new[] { "Engrave Does not have a toolpath template setup" }, messages);
            // Nothing is written, not even the output folder.
            Assert.False(Directory.Exists(Path.Combine(dir, "job_Toolpaths")));
        }

        [Fact]
        public void CalneLixLayersAreCutWithTheShippedMachinesTemplates()
        {
            // 001 draws a part's outline on Cut0_75 (through) and its dadoes on 2Inside.
            NewJob(Part("Side", 1, 0, 0, 24, 34.5, Closed(Rect(0, 0, 34.5, 24, -0.75, "Cut0_75"), "Cut0_75"), Closed(Rect(1, 1, 1.4, 22, -0.4, "2Inside"), "2Inside")));

            string dir = CreateToolPaths().Dir;

            string gcode = File.ReadAllText(Path.Combine(dir, "job_Toolpaths", "Sheet_1_job_Plywood.nc"));
            // [^(]* requires the tool change inside each layer's own block, before the next
            // comment. The pattern also requires 2Inside with T2 to come before Cut0_75 with T1.
            Assert.Matches(@"\(Layer 2Inside\)[^(]*M6 T2[\s\S]*\(Layer Cut0_75\)[^(]*M6 T1", gcode);
        }
    }
}
