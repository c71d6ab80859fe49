/*
 * Drives each import path of frmMain from start to finish on files written into a folder made for
 * each test, then checks the parts, shapes, cut depths and sheet placement that result. The
 * constructor seeds the settings folder and keeps the text of importDXFLayers.xml, and Dispose
 * writes it back, so a depth answered in one test never reaches another. NewJob shows the main
 * form and starts an empty job. Run starts an import while a timer closes message boxes and
 * answers dialogs, and it pumps messages until the splash hides. Dxf, Dxf001 and ClosetXml write
 * the inputs as plain text, so no fixture files are needed.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Serialization;
using PartNester4.My;
using PartNester4_Labels;
using Xunit;

namespace PartNester4.Tests
{
    /// <summary>
    /// Bringing parts in and out of frmMain: DXF, CSV (DXF beside it or Part_Scripts\Main.csx), ClosetPro XML,
    /// projects (.pad) and the command line, on files each test writes and the shipped settings
    /// (importDXFLayers.xml: Outline at -0.75, a perimeter; CSVImport\KCD.json).
    /// </summary>
    public class ImportTests : IDisposable
    {
        /// <summary>
        /// A new GUID for each instance keeps parallel or repeated runs from sharing files; xUnit
        /// builds a fresh instance for every test.
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "pn4imports_" + Guid.NewGuid().ToString("N"));
        private readonly string layerFile;
        private readonly string layerFileText;

        public ImportTests()
        {
            SettingsSeed.Ensure();
            Directory.CreateDirectory(dir);
            // The file is read here, before any import can run, so the saved text is the shipped
            // content.
            layerFile = Path.Combine(SettingsSeed.Folder, "importDXFLayers.xml");
            layerFileText = File.ReadAllText(layerFile);
        }

        public void Dispose()
        {
            // frmDXFsetDepth appends each answered layer to the settings file: keep the shipped one.
            File.WriteAllText(layerFile, layerFileText);
            // Recursive delete, because the imports may leave files of their own beside the
            // inputs.
            Directory.Delete(dir, true);
        }

        private static frmMain NewJob()
        {
            // The same default form instance is returned on each call, so NewJob in
            // ProjectSavedAndReopened gives back the main that test already holds.
            frmMain main = MyProject.Forms.frmMain;
            main.Show();
            // Lets Show finish painting and layout before the New click runs its handlers.
            Application.DoEvents();
            main.NewToolStripMenuItem.PerformClick();
            // The shipped column map (CSVImport\KCD.json), whatever map another run left chosen.
            modMisc.mySettings.ToolPath.CSVmap = "KCD.json";
            return main;
        }

        /// <summary>
        /// Runs an import, lets answer handle each modal form (a dialog or a MessageBox) as it shows, and pumps
        /// messages until the import's progress splash is gone. Returns the text of every MessageBox closed.
        /// </summary>
        // File > Import > DXF hands each chosen file to frmMain.OpenDXFpart.
        private static void OpenDXFpart(frmMain main, string file) =>
            typeof(frmMain).GetMethod("OpenDXFpart", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(main, new object[] { file });

        /// <summary>
        /// The timer ticks on this thread, both inside the DoEvents loop below and inside the
        /// message loop of any modal dialog the import opens. That is how a dialog shown in the
        /// middle of import() still gets answered.
        /// </summary>
        private static List<string> Run(Action import, Func<Form, bool> answer = null, bool wait = true)
        {
            var boxes = new List<string>();
            var timer = new System.Windows.Forms.Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                // The open forms are copied with ToList because closing a form changes
                // Application.OpenForms during the loop.
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                {
                    if (f.GetType().Name.Contains("MessageBox"))
                    {
                        // The box's text comes from a private field read by reflection, so tests
                        // can assert on the message without showing it to anyone.
                        boxes.Add((string)f.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(f));
                        f.Close();
                    }
                    else if (f.Modal && f.Visible && answer != null)
                        answer(f);
                }
            };
            timer.Start();
            // As in the program, the imports' awaits come back to this window's thread.
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            import();
            // Waits at most 60 seconds. The ?. test counts a splash that was never created as
            // gone, and wait false skips the loop entirely.
            for (var until = DateTime.Now.AddSeconds(60); wait && MyProject.Forms.m_frmSplash?.Visible == true && DateTime.Now < until;)
                Application.DoEvents();
            // The timer is stopped so it cannot close or answer forms belonging to a later test.
            timer.Stop();
            return boxes;
        }

        // A plain ASCII DXF: a closed LWPOLYLINE w x h with its lower left corner at 0,0 on layer outline, and circles
        // (x, y, r) on layer holes. Every Z is 0, so each layer takes its depth from importDXFLayers.xml or the dialog.
        private string Dxf(string name, double w, double h, string outline, string holes, params double[][] circles)
        {
            // DXF is written as pairs of lines: a group code, then its value. Here 8 is the layer,
            // 90 the vertex count, 70 1 marks the polyline closed, and each 10/20 pair is one X/Y.
            // For 20 x 10 the corners are (0,0), (20,0), (20,10), (0,10).
            var t = new List<string> { "0", "SECTION", "2", "ENTITIES",
                "0", "LWPOLYLINE", "8", outline, "90", "4", "70", "1", "10", "0", "20", "0", "10", w + "", "20", "0", "10", w + "", "20", h + "", "10", "0", "20", h + "" };
            // For each circle, 10/20 is the centre, 30 the Z, which is left at 0 so the depth must
            // come from elsewhere, and 40 the radius.
            foreach (double[] c in circles)
                t.AddRange(new[] { "0", "CIRCLE", "8", holes, "10", c[0] + "", "20", c[1] + "", "30", "0", "40", c[2] + "" });
            t.AddRange(new[] { "0", "ENDSEC", "0", "EOF" });
            string path = Path.Combine(dir, name);
            File.WriteAllLines(path, t);
            return path;
        }

        // A part DXF as 001 (CalneLix) writes it: a closed POLYLINE of VERTEXes w x h at the cut depth on its layer
        // Cut0_75 and a hinge hole 0.5 deep, so no layer needs the dialog.
        private string Dxf001(string name, double w, double h)
        {
            // The 66 1 code says VERTEX entities follow. Every Z is -0.75, so the depth comes from
            // the geometry itself.
            var t = new List<string> { "0", "SECTION", "2", "ENTITIES", "0", "POLYLINE", "8", "Cut0_75", "66", "1", "10", "0", "20", "0", "30", "-0.75", "70", "1" };
            foreach (var (x, y) in new[] { (0.0, 0.0), (w, 0.0), (w, h), (0.0, h) })
                t.AddRange(new[] { "0", "VERTEX", "8", "Cut0_75", "10", x + "", "20", y + "", "30", "-0.75" });
            // SEQEND ends the vertex list. The hinge is a circle at (3,3) with radius 0.5 and a Z
            // of -0.5.
            t.AddRange(new[] { "0", "SEQEND", "8", "Cut0_75", "0", "CIRCLE", "8", "Hinge", "10", "3", "20", "3", "30", "-0.5", "40", "0.5", "0", "ENDSEC", "0", "EOF" });
            File.WriteAllLines(Path.Combine(dir, name), t);
            return Path.Combine(dir, name);
        }

        private static void Box(lstShape s, double w, double h)
        {
            // The bounding fields are only valid after setBounding_box. Rounding to 6 places keeps
            // floating point noise from failing the comparison.
            s.setBounding_box();
            Assert.Equal(new[] { 0, 0, w, h }, new[] { s.BoundingMinX, s.BoundingMinY, s.BoundingMaxX, s.BoundingMaxY }.Select(v => Math.Round(v, 6)));
        }

        [Fact]
        public void ImportDxfMakesOnePartWithTheOutlineAsPerimeterAndAsksOnceForTheDepthOfALayerWithNone()
        {
            // Two holes of radius 1 at (5,5) and (15,5) inside a 20 x 10 outline.
            string file = Dxf("door.dxf", 20, 10, "Outline", "Hole", new[] { 5.0, 5, 1 }, new[] { 15.0, 5, 1 });
            frmMain main = NewJob();
            // As the program starts: no sheet in use and no material in the combo yet.
            main.usedMaterials = new clsSheets();
            main.cboMaterial.Items.Clear();
            main.cboMaterial.Text = "";
            main.trkSheet.Value = 1;
            var asked = new List<string>();

            List<string> boxes = Run(() => OpenDXFpart(main, file), f =>
            {
                var depth = (frmDXFsetDepth)f;
                asked.Add(depth.lblLayerName.Text);
                depth.txtDepth.Text = "0.25";
                depth.btnOK.PerformClick();
                return true;
            });

            Assert.Empty(boxes);
            clsParts part = Assert.Single(main.Parts);
            // Only Hole is asked about, because the shipped layer file already gives Outline a
            // depth of -0.75.
            Assert.Equal(new[] { "Hole" }, asked);
            Assert.Equal(("door.dxf", 20.0, 10.0, "Plywood", 1), (part.Part_Name, part.Width, part.Length, part.Material_Type, part.Quantity));
            Assert.Equal(new[] { "Outline", "Hole", "Hole" }, part.Shapes.Select(s => s.LayerName));
            lstShape outline = part.Shapes[0];
            Assert.True(outline.IsPerimeter && outline.isclosed);
            Box(outline, 20, 10);
            Assert.All(outline.Shape, g => Assert.Equal(-0.75, g.Z1));
            // The answer 0.25 is a depth: the hole is cut 0.25 deep, as the layer file now keeps it for the next import.
            Assert.All(part.Shapes.Skip(1), s => Assert.True(s.isCircle && !s.IsPerimeter && s.Shape.All(g => g.Z1 == -0.25)));
            // Reads the layer file back through the same serializer type to confirm the answer was
            // saved as a negative depth.
            using (var layers = File.OpenRead(layerFile))
                Assert.Contains(((clsLayerImport)new XmlSerializer(typeof(clsLayerImport)).Deserialize(layers)).lstlayers, l => l.LayerName == "Hole" && l.Depth == -0.25);
            // The part is also shown on the sheet viewer, not just added to Parts.
            Assert.Equal(new[] { part }, main.SheetViewerControl1.PartsOnSheet());
        }

        [Fact]
        public void DxfArcWiderThanAHalfCircleBulgesAwayFromItsCentre()
        {
            // A 10 x 10 outline whose top edge is an arc of bulge 2: it rises 10 above its chord, radius 6.25.
            string file = Path.Combine(dir, "arch.dxf");
            // Bulge 2 on a chord of 10 gives a rise of 2·10/2 = 10. The radius is (10²/4 +
            // 10²)/(2·10) = 125/20 = 6.25, so the centre lies 10 − 6.25 = 3.75 above the chord, on
            // the side the arc bulges toward.
            File.WriteAllLines(file, new[] { "0", "SECTION", "2", "ENTITIES", "0", "LWPOLYLINE", "8", "Outline", "90", "4", "70", "1",
                "10", "0", "20", "0", "10", "10", "20", "0", "10", "10", "20", "10", "42", "2", "10", "0", "20", "10", "0", "ENDSEC", "0", "EOF" });
            frmMain main = NewJob();

            Assert.Empty(Run(() => OpenDXFpart(main, file)));

            clsXYZ arc = Assert.Single(Assert.Single(main.Parts).Shapes[0].Shape, g => g.isArc != 0);
            Assert.Equal((3.75, 10.0, 6.25), (Math.Round(arc.CY - arc.Y1, 6), Math.Round(arc.Vy - arc.Y1, 6), Math.Round(arc.Radius, 6)));
        }

        [Fact]
        public void DxfLayerWithNoDepthLeftBlankInTheDialogStaysAtZero()
        {
            string file = Dxf("plain.dxf", 8, 6, "Outline", "Mark", new[] { 4.0, 3, 0.5 });
            frmMain main = NewJob();

            // The depth box is cleared before OK, so the dialog returns no number for the Mark
            // layer.
            Run(() => OpenDXFpart(main, file), f => { ((frmDXFsetDepth)f).txtDepth.Text = ""; ((frmDXFsetDepth)f).btnOK.PerformClick(); return true; });

            clsParts part = Assert.Single(main.Parts);
            Assert.All(part.Shapes[1].Shape, g => Assert.Equal(0.0, g.Z1));
            Assert.Equal((8.0, 6.0), (part.Width, part.Length));
        }

        [Fact]
        public void ImportCsvLoadsTheDxfBesideARowAndBuildsTheOthersWithMainCsxEachQuantityTimes()
        {
            // Rows laid out as 001's parts CSV: file, part, Y, X, thickness, thickness and material, cabinet, qty, 0, 0, F, edges.
            Dxf001("Side_1.dxf", 12, 30);
            string csv = Path.Combine(dir, "Parts.csv");
            // Side_1.dxf exists and has quantity 2. Shelf_1.dxf is never written, so its 3 shelves
            // must be built by Main.csx.
            File.WriteAllLines(csv, new[] { "Side_1.dxf,Side,30,12,0.75,0.75 Melamine,1,2, 0, 0, F,1", "Shelf_1.dxf,Shelf,20,10,0.75,0.75 Melamine,1,3, 0, 0, F,1" });
            frmMain main = NewJob();

            List<string> boxes = Run(() => main.LoadCSVDXF(csv));

            Assert.Empty(boxes);
            Assert.Equal(new[] { "Side", "Side", "Shelf", "Shelf", "Shelf" }, main.Parts.Select(p => p.Part_Name));
            // Every copy fits on sheet 1 of the named material, and the 0.75 thickness comes from
            // the row.
            Assert.All(main.Parts, p => Assert.True(p.DidFit && p.SheetNumber == 1 && p.Material_Type == "0.75 Melamine" && p.Depth == 0.75 && p.Nest_Group == 1));
            Assert.Equal(main.Parts, main.SheetViewerControl1.PartsOnSheet());
            foreach (clsParts side in main.Parts.Take(2))
            {
                // Backslashes are normalised so the path compares on either separator.
                Assert.Equal((Path.Combine(dir, "Side_1.dxf"), 12.0, 30.0), (side.File_Name.Replace('\\', '/'), side.Width, side.Length));
                Assert.Equal(new[] { "Cut0_75", "Hinge" }, side.Shapes.Select(s => s.LayerName));
                Assert.True(side.Shapes[0].IsPerimeter);
                Assert.Equal(new[] { -0.75, -0.5 }, side.Shapes.Select(s => s.Shape[0].Z1));
            }
            // Main.csx draws each shelf as a closed 10 x 20 outline cut through its 0.75.
            foreach (clsParts shelf in main.Parts.Skip(2))
            {
                Assert.Equal(("Script", 10.0, 20.0), (shelf.File_Name, shelf.Width, shelf.Length));
                lstShape outline = Assert.Single(shelf.Shapes);
                Assert.True(outline.IsPerimeter && outline.isclosed && outline.LayerName == "Outline");
                Assert.All(outline.Shape, g => Assert.Equal(-0.75, g.Z1));
                outline.setBounding_box();
                Assert.Equal((10.0, 20.0), (Math.Round(outline.BoundingBoxWidth, 6), Math.Round(outline.BoundingBoxHeight, 6)));
            }
        }

        [Fact]
        public void CsvRowTooShortStopsTheImportWithTheRowsBeforeIt()
        {
            string csv = Path.Combine(dir, "short.csv");
            // Row b has only three fields. The import stops there and c is never read.
            File.WriteAllLines(csv, new[] { "a.dxf,Top,20,10,0.75,Plywood,0,1,0,0,0,0,CNC", "b.dxf,Back,30", "c.dxf,Side,20,10,0.75,Plywood,0,1,0,0,0,0,CNC" });
            frmMain main = NewJob();

            // There is no wait, because the failed import leaves the splash showing, so Run's loop
            // would run until its 60 second limit.
            Run(() => main.LoadCSVDXF(csv), wait: false);
            Application.DoEvents();   // the import's error is posted back to this thread: it ends here, not in a later test

            clsParts top = Assert.Single(main.Parts);
            // DidFit is false because the import stopped before nesting placed the row that was
            // read.
            Assert.Equal(("Top", false), (top.Part_Name, top.DidFit));
            // Hides the splash so a later Run does not wait on it.
            MyProject.Forms.frmSplash.Hide();
        }

        private string ClosetXml(string name, string subassemblies)
        {
            string path = Path.Combine(dir, name);
            // A single product, Bay 1 with quantity 1, holds the given subassemblies.
            File.WriteAllText(path, "<Root Application=\"ClosetPro\" ApplicationVersion=\"4\"><Project Name=\"Job1\"><Products>" +
                "<Product Name=\"Bay 1\"><Quantity>1</Quantity><Height>84</Height><Width>24</Width><Depth>14</Depth><Subassemblies>" +
                subassemblies + "</Subassemblies></Product></Products></Project></Root>");
            return path;
        }

        [Fact]
        public void ImportClosetProXmlBuildsEachSubassemblyItsQuantityTimesWithMainCsx()
        {
            // There are 2 partitions. The fixed shelf has quantity 1, but its Shelf Qty prompt of
            // 3 gives three shelves. The 0.75 dimension becomes the thickness, so a partition is
            // 84 x 14 and a shelf 23.25 x 14.
            string xml = ClosetXml("closet.xml",
                "<Subassembly Name=\"Closet Partition\"><Quantity>2</Quantity><Height>84</Height><Width>0.75</Width><Depth>14</Depth><BayPosition>1</BayPosition>" +
                "<Prompts><Prompt Name=\"Material\"><Value>White</Value></Prompt></Prompts></Subassembly>" +
                "<Subassembly Name=\"Closet Fixed Shelf\"><Quantity>1</Quantity><Height>0.75</Height><Width>23.25</Width><Depth>14</Depth><BayPosition>1</BayPosition>" +
                "<Prompts><Prompt Name=\"Material\"><Value>White</Value></Prompt><Prompt Name=\"Shelf Qty\"><Value>3</Value></Prompt></Prompts></Subassembly>");
            frmMain main = NewJob();

            Assert.Empty(Run(() => main.OpenClosetPro(xml)));

            // The Closet prefix is removed from each subassembly name.
            Assert.Equal(new[] { "Partition", "Partition", "Fixed Shelf", "Fixed Shelf", "Fixed Shelf" }, main.Parts.Select(p => p.Part_Name));
            Assert.All(main.Parts, p => Assert.True(p.DidFit && p.Material_Type == "White" && p.Depth == 0.75 && p.Unit_Number == 1 && p.File_Name == "closet"));
            Assert.All(main.Parts.Take(2), p => Assert.Equal((84.0, 14.0), (p.Width, p.Length)));
            Assert.All(main.Parts.Skip(2), p => Assert.Equal((23.25, 14.0), (p.Width, p.Length)));
            Assert.All(main.Parts, p => Assert.True(Assert.Single(p.Shapes).IsPerimeter));
            Assert.Contains("White", main.cboMaterial.Items.Cast<object>().Select(o => o.ToString()));
        }

        [Fact]
        public void ClosetProXmlThatIsNoJobShowsTheErrorAndKeepsTheParts()
        {
            string xml = Path.Combine(dir, "other.xml");
            // Well formed XML but not a ClosetPro job, so loading fails after the file has been
            // parsed.
            File.WriteAllText(xml, "<Other/>");
            frmMain main = NewJob();
            // A part added beforehand shows that a failed load leaves the current job as it was.
            main.Parts.Add(new clsParts { Part_Name = "Kept" });

            List<string> boxes = Run(() => main.OpenClosetPro(xml));

            Assert.StartsWith("Error loading XML: ", Assert.Single(boxes));
            Assert.Equal("Kept", Assert.Single(main.Parts).Part_Name);
        }

        [Fact]
        public void ProjectSavedAndReopenedKeepsItsPartsAndSheets()
        {
            // Only side.dxf is written. The shelf row has no DXF and is built by the script.
            Dxf("side.dxf", 12, 30, "Outline", "Hole");
            string csv = Path.Combine(dir, "job.csv");
            File.WriteAllLines(csv, new[] { "side.dxf,Side,30,12,0.75,Plywood,0,2,0,0,0,0,CNC", "shelf.dxf,Shelf,20,10,0.75,Oak,0,1,0,0,0,0,CNC" });
            frmMain main = NewJob();
            Run(() => main.LoadCSVDXF(csv));
            string pad = Path.Combine(dir, "job.pad");
            // A bitmap is set on one part to check that images survive the save and reload.
            main.Parts[0].lblImage = new System.Drawing.Bitmap(40, 20);
            // Snapshot of each part's identity and placement, taken before saving, to compare with
            // after.
            var saved = main.Parts.Select(p => (p.Part_Name, p.Material_Type, p.Width, p.Length, p.SheetNumber, p.Start_X, p.Start_Y, p.Shapes.Count)).ToList();

            main.SaveProjectData(pad);
            // NewJob returns the same form, so this clears the parts kept in main.
            NewJob();
            Assert.Empty(main.Parts);
            main.LoadProjectData(pad);

            Assert.Equal(saved, main.Parts.Select(p => (p.Part_Name, p.Material_Type, p.Width, p.Length, p.SheetNumber, p.Start_X, p.Start_Y, p.Shapes.Count)));
            Assert.Equal(40, main.Parts[0].lblImage.Width);
            Assert.Equal(new[] { "Plywood", "Oak" }, main.cboMaterial.Items.Cast<object>().Select(o => o.ToString()));
            // Materials come back in their first-seen order, both in the combo and in the used
            // sheets.
            Assert.Equal(new[] { "Plywood", "Oak" }, main.usedMaterials.Sheets.Keys);
            // The viewer shows only sheet 1 of the first material.
            Assert.Equal(main.Parts.Where(p => p.Material_Type == "Plywood" && p.SheetNumber == 1), main.SheetViewerControl1.PartsOnSheet());
        }

        // Raises a control's event as the user's click or pick does.
        internal static void Raise(Control c, string on, EventArgs e) =>
            c.GetType().GetMethod(on, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(c, new object[] { e });

        [Fact]
        public void SavePartWritesItToThePartLibraryAndTheLibraryComboAddsItBackToTheSheet()
        {
            // A GUID name keeps this entry apart from any real part in the shared Part_Library.
            // The finally block deletes the file afterwards.
            string name = "lib" + Guid.NewGuid().ToString("N");
            string file = Dxf(name, 16, 8, "Outline", "Hole");
            frmMain main = NewJob();
            Run(() => OpenDXFpart(main, file));
            frmPartInfo info = MyProject.Forms.frmPartInfo;
            string prt = Path.Combine(SettingsSeed.Folder, "Part_Library", name + ".prt");
            try
            {
                // Right-click the part in the sheet's list, then Save Part.
                var row = info.lstParts.GetItemRectangle(info.lstParts.Items.IndexOf(name));
                var click = new MouseEventArgs(MouseButtons.Right, 1, row.X + 2, row.Y + 2, 0);
                Raise(info.lstParts, "OnMouseDown", click);
                Raise(info.lstParts, "OnMouseUp", click);
                info.SavePartToolStripMenuItem.PerformClick();

                Assert.True(File.Exists(prt));
                info.cboPart_Library.SelectedIndex = info.cboPart_Library.Items.IndexOf(name);
                // The commit event is raised directly, as it fires on a user's pick and not on
                // setting SelectedIndex.
                Raise(info.cboPart_Library, "OnSelectionChangeCommitted", EventArgs.Empty);

                Assert.Equal(2, main.Parts.Count);
                clsParts saved = main.Parts[0], added = main.Parts[1];
                // The part loaded back from the library gets its own PartID, while its geometry
                // matches exactly.
                Assert.NotEqual(saved.PartID, added.PartID);
                Assert.Equal((name, 16.0, 8.0, "Plywood", 1), (added.Part_Name, added.Width, added.Length, added.Material_Type, added.SheetNumber));
                Assert.Equal(saved.Shapes.SelectMany(sh => sh.Shape).Select(g => (g.X1, g.Y1, g.X2, g.Y2, g.Z1)), added.Shapes.SelectMany(sh => sh.Shape).Select(g => (g.X1, g.Y1, g.X2, g.Y2, g.Z1)));
                Assert.Equal(main.Parts, main.SheetViewerControl1.PartsOnSheet());
            }
            finally
            {
                File.Delete(prt);
            }
        }

        [Fact]
        public void CommandLineImportsTheFileAndWritesTheLegacyPartsXmlBesideXmlPart()
        {
            string csv = Path.Combine(dir, "cmd.csv");
            File.WriteAllLines(csv, new[] { "top.dxf,Top,22.5,23.25,0.75,Plywood,1,2,0,0,0,0,CNC" });
            NewJob();
            frmSplash splash = MyProject.Forms.frmSplash;

            // The =Silent suffix on the file turns on silent mode. XMLPart names where the parts
            // XML goes.
            clsLineOptions opts = splash.ParseCommandLine(new[] { csv + "=Silent", "XMLPart=" + Path.Combine(dir, "job.v2.xml") });
            Run(() => splash.CommandLine(opts));

            Assert.Equal((csv, true), (opts.FileName, opts.Silent));
            Assert.Equal(new[] { "Top", "Top" }, MyProject.Forms.frmMain.Parts.Select(p => p.Part_Name));
            // The legacy file name drops the dot from job.v2 and adds _PartsInfo.XML.
            string legacy = File.ReadAllText(Path.Combine(dir, "jobv2_PartsInfo.XML"));
            // Splitting on >Top< and subtracting one counts the matches: quantity 2 gives two Top
            // entries.
            Assert.Equal(2, legacy.Split(new[] { ">Top<" }, StringSplitOptions.None).Length - 1);
        }
    }
}
