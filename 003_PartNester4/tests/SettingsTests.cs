/*
 * Tests that open the settings forms as a user would and check what they write to the machine XML,
 * the settings folder and modMisc.mySettings. DialogAnswers runs on a WinForms timer that ticks
 * inside any modal loop, and it answers each new modal dialog with the next queued value.
 * PumpedContext keeps await continuations on the test thread, so an update check's message box
 * appears where DialogAnswers can see it. Shared state is changed freely: modMyini.xmlFile, the
 * files in SettingsSeed.Folder and the global settings. Each test puts it back in a finally block,
 * often through Keeping. Find reaches controls that a form keeps private.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;
using PartNester4.My;
using Xunit;

namespace PartNester4.Tests
{
    /// <summary>
    /// Answers, in order, the modal dialogs that the forms open, as a user would: a MessageBox with a
    /// DialogResult, a file dialog with a file name, any other form with an action. A dialog with no
    /// answer left is cancelled, so a run never blocks. The MessageBox texts are kept.
    /// </summary>
    internal sealed class DialogAnswers : IDisposable
    {
        /// <summary>
        /// One answer is taken for each newly seen modal form, in the order the forms appear.
        /// </summary>
        private readonly Queue<object> answers;
        /// <summary>
        /// This is a System.Windows.Forms timer, so Tick runs on the UI thread during message
        /// pumping, including inside ShowDialog and MessageBox.Show. That is how Answer gets to run
        /// while a dialog blocks the test's call.
        /// </summary>
        private readonly Timer timer = new Timer { Interval = 150 };
        /// <summary>
        /// A dialog still open at the next tick is skipped, so it cannot take a second answer. An
        /// Action answer must therefore close its form itself.
        /// </summary>
        private readonly HashSet<Form> answered = new HashSet<Form>();
        public readonly List<string> Messages = new List<string>();

        /// <summary>
        /// An answer is a DialogResult for a message box, a full path string for a file dialog, or
        /// an Action&lt;Form&gt; for any other form. The timer starts at once, so create the object
        /// with using around the call that opens the dialogs, so that later tests' dialogs are not
        /// answered.
        /// </summary>
        public DialogAnswers(params object[] answers)
        {
            this.answers = new Queue<object>(answers);
            timer.Tick += (s, e) => Answer();
            timer.Start();
        }

        private void Answer()
        {
            // ToList takes a snapshot, because closing forms inside the loop changes
            // Application.OpenForms.
            foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible && !answered.Contains(f)).ToList())
            {
                answered.Add(f);
                object answer = answers.Count > 0 ? answers.Dequeue() : DialogResult.Cancel;
                const BindingFlags bf = BindingFlags.NonPublic | BindingFlags.Instance;
                // The branches rely on private members of the WinForms implementation the tests
                // run on: MessageBoxForm and msgbox_text, a form's owner field holding a
                // FileDialog, mwfFileView, fileNameComboBox and the dialog's buttons. A message
                // box is closed by setting DialogResult, and a non-DialogResult answer still uses
                // up its turn and gives Cancel. An Action is posted with BeginInvoke, so it runs
                // after this tick returns, on the form's thread. Any other form is closed.
                if (f.GetType().Name == "MessageBoxForm")
                {
                    Messages.Add((string)f.GetType().GetField("msgbox_text", bf).GetValue(f));
                    f.DialogResult = answer is DialogResult r ? r : DialogResult.Cancel;
                }
                else if (f.GetType().GetField("owner", bf)?.GetValue(f) is FileDialog dialog)
                {
                    // Shows the answer's folder (Mono checks that the shown folder exists: a fresh machine has no
                    // Desktop), types the name into the file name box and presses its Open/Save button.
                    if (answer is string name)
                    {
                        // This runs only for a string answer. For anything else, the name box is
                        // given a null text and Cancel is pressed instead of Open/Save.
                        object view = typeof(FileDialog).GetField("mwfFileView", bf).GetValue(dialog);
                        view.GetType().GetMethod("ChangeDirectory", new[] { typeof(object), typeof(string) }).Invoke(view, new object[] { null, Path.GetDirectoryName(name) });
                    }
                    ((Control)typeof(FileDialog).GetField("fileNameComboBox", bf).GetValue(dialog)).Text = answer as string;
                    ((Button)typeof(FileDialog).GetField(answer is string ? "openSaveButton" : "cancelButton", bf).GetValue(dialog)).PerformClick();
                }
                else if (answer is Action<Form> act)
                    f.BeginInvoke(act, f);
                else
                    f.Close();
            }
        }

        /// <summary>
        /// Disposing stops further ticks. A dialog already answered is not affected.
        /// </summary>
        public void Dispose() => timer.Dispose();
    }

    /// <summary>
    /// Runs what an await posts back on the thread that pumps it, as the program's window thread does, so a
    /// message box the continuation shows is on the test's thread and no other thread draws at the same time.
    /// </summary>
    internal sealed class PumpedContext : System.Threading.SynchronizationContext
    {
        /// <summary>
        /// The queue is concurrent because Post is called from whichever thread finished the
        /// awaited task. Post only queues the call, and nothing runs until Pump.
        /// </summary>
        private readonly System.Collections.Concurrent.ConcurrentQueue<(System.Threading.SendOrPostCallback, object)> posted = new System.Collections.Concurrent.ConcurrentQueue<(System.Threading.SendOrPostCallback, object)>();
        public override void Post(System.Threading.SendOrPostCallback d, object state) => posted.Enqueue((d, state));
        /// <summary>
        /// The loop checks the queue again after each callback, so work posted during a callback
        /// also runs in this call. DoEvents then handles the window messages the callbacks caused.
        /// </summary>
        public void Pump()
        {
            while (posted.TryDequeue(out var p)) p.Item1(p.Item2);
            Application.DoEvents();
        }
    }

    public class SettingsTests
    {
        /// <summary>
        /// For example, "Router 2" gives Folder/Machine/Router 2.xml. Tests compare it to
        /// modMyini.xmlFile after turning backslashes into slashes, because the program builds that
        /// path with backslashes.
        /// </summary>
        private static string MachineXml(string name) => Path.Combine(SettingsSeed.Folder, "Machine", name + ".xml");

        private static frmMainSettings OpenSettings()
        {
            SettingsSeed.Ensure();
            MyProject.Forms.frmMain.Show();
            var form = new frmMainSettings();
            form.Show();
            Application.DoEvents();
            return form;
        }

        [Fact]
        public void SettingChangedAndClosedIsReadBackFromTheMachineXml()
        {
            SettingsSeed.Ensure();
            // modMyini.xmlFile is the current machine profile, and its text is kept so the finally
            // block can write it back.
            string file = modMyini.xmlFile, before = File.ReadAllText(file);
            try
            {
                frmMainSettings form = OpenSettings();
                // 0.375 is inches. After the switch to metric it reads 9.525 (0.375 x 25.4), just
                // as the 96 x 48 sheet becomes 2438.4 x 1219.2.
                form.txtPartSpacing.Text = "0.375";
                form.optPlungeUR.Checked = true;
                using (var answers = new DialogAnswers(DialogResult.Yes))
                {
                    // Metric: the sheet is scaled to mm when the user says Yes.
                    form.chkIsMetric.Checked = true;
                    // Turning on metric asks exactly one question, and the queued Yes scales the
                    // sheet.
                    Assert.Single(answers.Messages);
                }
                Assert.Equal("2438.4", form.txtSheetX.Text);
                form.Close();

                // These values are read after Close, so closing the form is what wrote them. The
                // checked upper-right plunge option is stored as 4, and Metric is kept as the
                // string "True".
                Assert.Equal("2438.4", modMyini.XMLReadSetting("Nesting", "SheetX", ""));
                Assert.Equal("4", modMyini.XMLReadSetting("ToolPath", "Plunge_Point", ""));
                Assert.Equal(new object[] { 9.525, "True", 1219.2 }, new object[] { modMisc.mySettings.Nesting.Part_Spacing, modMisc.mySettings.ToolPath.Metric, modMisc.mySettings.Nesting.SheetY });

                // A new form reads the values back from the file, not from the first form's
                // controls.
                frmMainSettings again = OpenSettings();
                Assert.Equal(new object[] { "9.525", true, true }, new object[] { again.txtPartSpacing.Text, again.chkIsMetric.Checked, again.optPlungeUR.Checked });
                again.Close();
            }
            finally
            {
                File.WriteAllText(file, before);
                modMisc.SetGlobal();
            }
        }

        [Fact]
        public void SettingFirstReadWithAnEmptyDefaultIsWrittenAndReadBack()
        {
            // The file does not exist yet. Reading with an empty default gives "" (asserted), and
            // a value written after that is read back. These overloads take the file instead of
            // using modMyini.xmlFile.
            string file = Path.Combine(Path.GetTempPath(), "pn4ini_" + Guid.NewGuid().ToString("N") + ".xml");
            try
            {
                Assert.Equal("", modMyini.XMLReadSetting("UserInfo", "LastJob", "", file));
                modMyini.XMLWriteSettings("UserInfo", "LastJob", "Kitchen", file);
                Assert.Equal("Kitchen", modMyini.XMLReadSetting("UserInfo", "LastJob", "", file));
            }
            finally { File.Delete(file); }
        }

        [Fact]
        public void NewMachineIsAddedAndDeletedButTheDefaultCannotBe()
        {
            SettingsSeed.Ensure();
            string machineXml = Path.Combine(SettingsSeed.Folder, "Machine.xml"), before = File.ReadAllText(machineXml);
            string defaultBefore = File.ReadAllText(MachineXml("Default"));
            // A settings folder whose Machine.xml is missing (first start): the default profile is the shipped one.
            File.Delete(machineXml);
            try
            {
                frmMainSettings form = OpenSettings();
                Assert.Equal("Default", form.cboMachine.Text);
                form.cboMachine.Text = "Router 2";
                Assert.Equal("Add", form.Button1.Text);
                using (var answers = new DialogAnswers())
                {
                    // With no answers queued, any dialog would be cancelled and recorded, so Empty
                    // proves that Add shows none.
                    form.Button1.PerformClick();
                    Assert.Empty(answers.Messages);
                }
                // Add creates the profile's .xml and .dat, makes it the current xmlFile, and turns
                // the button into Delete.
                Assert.True(File.Exists(MachineXml("Router 2")));
                Assert.True(File.Exists(Path.ChangeExtension(MachineXml("Router 2"), ".dat")));
                Assert.Equal(MachineXml("Router 2"), modMyini.xmlFile.Replace('\\', '/'));
                Assert.Equal("Delete", form.Button1.Text);

                // Delete asks one question. After Yes, both files are gone and Default is the
                // current profile again.
                using (var answers = new DialogAnswers(DialogResult.Yes))
                    form.Button1.PerformClick();
                Assert.False(File.Exists(MachineXml("Router 2")));
                Assert.False(File.Exists(Path.ChangeExtension(MachineXml("Router 2"), ".dat")));
                Assert.Equal("Default", form.cboMachine.Text);
                Assert.Equal(MachineXml("Default"), modMyini.xmlFile.Replace('\\', '/'));

                // Two Yes answers are queued, but Single proves only one message box appears: the
                // refusal. Default.xml is still there.
                using (var answers = new DialogAnswers(DialogResult.Yes, DialogResult.Yes))
                {
                    form.Button1.PerformClick();
                    Assert.Contains("cannot be deleted", answers.Messages.Single());
                }
                Assert.True(File.Exists(MachineXml("Default")));
                form.Close();
            }
            finally
            {
                File.WriteAllText(machineXml, before);
                File.WriteAllText(MachineXml("Default"), defaultBefore);
                // Removes any Router 2 files left behind when an assertion failed between Add and
                // Delete.
                foreach (string f in Directory.GetFiles(Path.Combine(SettingsSeed.Folder, "Machine"), "Router 2.*"))
                    File.Delete(f);
                // Points the current profile back at Default, written in the program's own
                // backslash form.
                modMyini.xmlFile = modMyini.SettingsFolder + @"\Machine\Default.xml";
                modMisc.SetGlobal();
            }
        }

        [Fact]
        public void BackupThenRestoreOfAPalBringsBackAChangedFile()
        {
            SettingsSeed.Ensure();
            // The marker is put under Part_Library. The assertion after the restore shows that the
            // backup takes that folder.
            string changed = Path.Combine(SettingsSeed.Folder, "Part_Library", "settings-backup-test.txt");
            string pal = Path.Combine(Path.GetTempPath(), "pn4-settings-" + Guid.NewGuid().ToString("N") + ".pal");
            Directory.CreateDirectory(Path.GetDirectoryName(changed));
            File.WriteAllText(changed, "before the backup");
            try
            {
                var backup = new frmBackupRestore();
                backup.Show();
                // The backup's Button1 opens a save dialog, which is answered with the .pal path.
                // The file exists afterwards.
                using (new DialogAnswers(pal))
                    backup.Button1.PerformClick();
                backup.Close();
                Assert.True(File.Exists(pal));

                File.WriteAllText(changed, "changed after the backup");
                frmMainSettings form = OpenSettings();
                // Settings > "View Save / Restore Default Options" > "Restore from PAL file".
                Action<Form> restore = f => { ((frmBackupRestore)f).btnRestorFromZip.PerformClick(); f.Close(); };
                using (new DialogAnswers(restore, pal))
                    form.btnRestore.PerformClick();

                Assert.Equal("before the backup", File.ReadAllText(changed));
                // The machine settings are still there after the dialog, and shown.
                Assert.Equal("KCD.json", modMyini.XMLReadSetting("ToolPath", "CSVmap", ""));
                Assert.Equal("96", form.txtSheetX.Text);
                form.Close();
            }
            finally
            {
                File.Delete(changed);
                File.Delete(pal);
            }
        }
        [Fact]
        public void UpdateMenuAsksTheFeedNamedInTheSettings()
        {
            SettingsSeed.Ensure();
            frmMain main = MyProject.Forms.frmMain;
            main.Show();
            // Binding to port 0 makes the system pick a free loopback port. The listener is
            // stopped at once so HttpListener can take that port.
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            string prefix = "http://127.0.0.1:" + ((IPEndPoint)l.LocalEndpoint).Port + "/";
            l.Stop();
            string file = modMyini.xmlFile, before = File.ReadAllText(file);
            using (var listener = new HttpListener())
            using (var answers = new DialogAnswers(DialogResult.No))
            {
                listener.Prefixes.Add(prefix);
                listener.Start();
                Task serve = Task.Run(() =>
                {
                    HttpListenerContext ctx = listener.GetContext();
                    byte[] body = Encoding.UTF8.GetBytes("{\"version\":\"9.0.0.0\",\"downloadUrl\":\"" + prefix + "setup.exe\",\"notes\":[\"Faster nesting\"]}");
                    ctx.Response.OutputStream.Write(body, 0, body.Length);
                    ctx.Response.Close();
                });
                try
                {
                    modMyini.XMLWriteSettings("Update", "ConfigUrl", prefix + "PartNesterUpdate.json");
                    var context = new PumpedContext();
                    // With this context set before the click, the menu handler's await
                    // continuations queue here and run only when Pump is called on this thread.
                    System.Threading.SynchronizationContext.SetSynchronizationContext(context);
                    main.tsUpdate.PerformClick();
                    // Waits up to 200 x 50 ms, about 10 s, and stops as soon as a message box has
                    // been answered. The queued No declines the download.
                    for (int i = 0; i < 200 && answers.Messages.Count == 0; i++)
                    {
                        context.Pump();
                        System.Threading.Thread.Sleep(50);
                    }
                    // The server task finished, so the program really requested the feed at the
                    // configured URL.
                    Assert.True(serve.Wait(1000));
                    Assert.Contains("Update Available: 9.0.0.0", answers.Messages.Single());
                    Assert.Contains("Faster nesting", answers.Messages.Single());
                    Assert.Equal("Update Available: 9.0.0.0", main.tsUpdate.Text);
                }
                finally
                {
                    File.WriteAllText(file, before);
                    // The menu caption changed to announce the update, so it is set back for the
                    // tests that follow.
                    main.tsUpdate.Text = "Update";
                }
            }
        }
        // A control of the form, found by type and content (for the forms that keep theirs private).
        private static T Find<T>(Control root, Func<T, bool> match) where T : Control =>
            root.Controls.Cast<Control>().Select(c => c is T t && match(t) ? t : Find(c, match)).FirstOrDefault(c => c != null);

        // Keeps a settings file as it was before the test and puts it back after.
        private static void Keeping(string file, Action test)
        {
            // null marks a file that did not exist, and such a file is deleted afterwards. Any
            // exception from the test still propagates once the file is put back.
            string before = File.Exists(file) ? File.ReadAllText(file) : null;
            try { test(); }
            finally
            {
                if (before is null) File.Delete(file); else File.WriteAllText(file, before);
            }
        }

        [Fact]
        public void WasteSetUpFromTheSettingsIsOfferedAsAToolPathLayer()
        {
            frmMainSettings form = OpenSettings();
            Keeping(modMyini.xmlFile, () =>
            {
                // Runs inside the waste dialog that btnWaste opens. The area box is found by its
                // shipped value 600 and set to 400, then Save is pressed.
                Action<Form> setUp = f =>
                {
                    Find<CheckBox>(f, c => c.Text == "Draw Scrap").Checked = true;
                    Find<TextBox>(f, t => t.Text == "600").Text = "400";
                    Find<Button>(f, b => b.Text == "Save").PerformClick();
                };
                using (new DialogAnswers(setUp))
                    form.btnWaste.PerformClick();
                form.Close();

                // Draw_Scrap is kept as the string "True", while Scrap_SqIn is a number: 400.0.
                Assert.Equal(new object[] { "True", 400.0 }, new object[] { modMisc.mySettings.Nesting.Draw_Scrap, modMisc.mySettings.Nesting.Scrap_SqIn });
                Assert.Contains("Waste", MyProject.Forms.frmToolPath.cboLayers.Items.Cast<object>());
            });
            // These run after Keeping has put the machine file back, so the globals and the tool
            // path's layer list no longer hold the test's waste settings.
            modMisc.SetGlobal();
            MyProject.Forms.frmToolPath.LoadLayers();
        }

        [Fact]
        public void PostSetUpWithPlaceholdersAndTheSeparateEditorIsSavedAsPos()
        {
            SettingsSeed.Ensure();
            MyProject.Forms.frmMain.Show();
            // The shipped settings have no post folder; one left empty (no .pos) stops frmToolPath.loadPost at the next start.
            string postDir = Path.Combine(SettingsSeed.Folder, "post");
            // The post folder is deleted at the end only when this test created it.
            bool hadPost = Directory.Exists(postDir);
            Directory.CreateDirectory(postDir);
            string pos = Path.Combine(SettingsSeed.Folder, "post", "SettingsTest.pos");
            frmPost post = MyProject.Forms.frmPost;
            post.Show();
            Application.DoEvents();
            try
            {
                post.cboPostName.Text = "SettingsTest";
                post.txtHeader.Text = "G20 G90";
                post.txtMoveAfter.Text = "G0 Z";
                // Puts the caret at position 4, the end of "G0 Z", where the placeholder menu
                // inserts its text.
                post.txtMoveAfter.SelectionStart = 4;
                // A press on the box makes it the one the placeholder menu writes into.
                typeof(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic | BindingFlags.Instance)
                    .Invoke(post.txtMoveAfter, new object[] { new MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0) });
                // Finds a context menu item by its caption.
                ToolStripItem Item(string text) => post.ContextMenuStrip1.Items.Cast<ToolStripItem>().First(i => i.Text == text);
                // "[safeZ]" goes in at the caret, so "G0 Z" becomes "G0 Z[safeZ]".
                Item("[safeZ]").PerformClick();
                Assert.Equal("G0 Z[safeZ]", post.txtMoveAfter.Text);

                // The separate editor opens with the box's text, gets a second line added, and is
                // closed. The assertion after it shows that closing it copies the text back into
                // the box.
                Action<Form> edit = f =>
                {
                    var editor = (frmPostEdit)f;
                    Assert.Equal("G0 Z[safeZ]", editor.synEdit.Text);
                    editor.synEdit.Text += "\r\nG0 X[homeX]";
                    f.Close();
                };
                using (new DialogAnswers(edit))
                    Item("open Separately").PerformClick();
                Assert.Equal("G0 Z[safeZ]\r\nG0 X[homeX]", post.txtMoveAfter.Text);

                // Save writes SettingsTest.pos. A new clsPost loads it by name: the header box
                // becomes BeginningCommands and the move-after box becomes MoveAfterCut.
                post.btnSave.PerformClick();
                var saved = new clsPost();
                saved.LoadPostData("SettingsTest");
                Assert.Equal(new[] { "G20 G90", "G0 Z[safeZ]\r\nG0 X[homeX]" }, new[] { saved.BeginningCommands, saved.MoveAfterCut });
            }
            finally
            {
                post.Close();
                File.Delete(pos);
                File.Delete(Path.Combine(SettingsSeed.Folder, "Transfer.txt"));
                if (!hadPost)
                    Directory.Delete(postDir, true);
            }
        }

        [Fact]
        public void DrillBankMadeWithNewIsSavedByUpdateAndDrawn()
        {
            SettingsSeed.Ensure();
            MyProject.Forms.frmMain.Show();
            // The shipped settings have no post folder; one left empty (no .pos) stops frmToolPath.loadPost at the next start.
            string postDir = Path.Combine(SettingsSeed.Folder, "post");
            bool hadPost = Directory.Exists(postDir);
            Directory.CreateDirectory(postDir);
            string xml = Path.Combine(SettingsSeed.Folder, "post", "SettingsTestBank.xml");
            frmPost post = MyProject.Forms.frmPost;
            post.Show();
            int green = 0;
            // Runs inside the modal drill-bank dialog. It sets up 3 X drills 1.25 apart and 2 Y
            // drills 1 apart, presses New then Update, and counts clearly green pixels (G > 100, R
            // and B < 60) in a drawing of the picture box.
            Action<Form> setUp = f =>
            {
                var d = (frmDrillBankSetup)f;
                d.cboDrillBanks.Text = "SettingsTestBank";
                d.txtnoXDrills.Text = "3";
                d.txtnoYDrills.Text = "2";
                d.txtDrillSpacingX.Text = "1.25";
                d.txtDrillSpacingY.Text = "1";
                d.btnNew.PerformClick();
                d.btnUpdate.PerformClick();
                using (var bmp = new System.Drawing.Bitmap(d.picDrillBank.Width, d.picDrillBank.Height))
                {
                    d.picDrillBank.DrawToBitmap(bmp, new System.Drawing.Rectangle(0, 0, bmp.Width, bmp.Height));
                    for (int x = 0; x < bmp.Width; x++)
                        for (int y = 0; y < bmp.Height; y++)
                            green += bmp.GetPixel(x, y) is var c && c.G > 100 && c.R < 60 && c.B < 60 ? 1 : 0;
                }
                f.Close();
            };
            try
            {
                using (new DialogAnswers(setUp))
                    post.btnDrillBank.PerformClick();

                clsDrillBank bank;
                using (var fs = File.OpenRead(xml))
                    bank = (clsDrillBank)new System.Xml.Serialization.XmlSerializer(typeof(clsDrillBank)).Deserialize(fs);
                // Each drill gets its own bit, X drills first: 1, 2, 4 for X and 8, 16 for Y. The
                // X positions are index x 1.25: 0, 1.25, 2.5.
                Assert.Equal(new[] { 1, 2, 4, 8, 16 }, bank.Drills_X.Concat(bank.drills_Y).Select(b => b.Binary));
                Assert.Equal(new[] { 0, 1.25, 2.5 }, bank.Drills_X.Select(b => b.X));
                Assert.Equal(new[] { 0, 1.0 }, bank.drills_Y.Select(b => b.Y));
                Assert.True(green > 0, "the drill head is drawn");
            }
            finally
            {
                post.Close();
                File.Delete(xml);
                if (!hadPost)
                    Directory.Delete(postDir, true);
            }
        }

        [Fact]
        public void ScriptSettingsRewriteTheVariablesOfMainAndItsLoadedScript()
        {
            SettingsSeed.Ensure();
            string dir = Path.Combine(SettingsSeed.Folder, "Part_Scripts");
            Directory.CreateDirectory(dir);
            string main = Path.Combine(dir, "Main.csx"), shelf = Path.Combine(dir, "SettingsTestShelf.csx");
            Keeping(main, () =>
            {
                // Main.csx loads the shelf script. A value is editable when it sits between two
                // star lines and has a comment line just above it, which gives the field its
                // label.
                File.WriteAllText(main, "#load \"SettingsTestShelf.csx\"\n//****************************\n// Outline layer\nstring OutlineLayer = \"Outline\";\n//****************************\nvoid Main(string PartName, object[] Args) { }\n");
                // Two functions each set a PinDepth; Hidden has no label line, so no field.
                File.WriteAllText(shelf, "void Shelf()\n{\n//****************************\n// Pin hole depth\ndouble PinDepth = 0.5; // inch\nint Hidden = 3;\n// Part code\nstring Code = \"12\";\n// Drill it\nbool Drill = false;\n// Export folder\nstring Folder = \"C:\\\\Jobs\";\n//****************************\n}\nvoid Door()\n{\n//****************************\n// Pin hole depth\ndouble PinDepth = 0.25;\n//****************************\n}\n");
                try
                {
                    frmMain program = MyProject.Forms.frmMain;
                    program.Show();
                    string[] shown = null;
                    Action<Form> edit = f =>
                    {
                        var form = (frmScriptSettings)f;
                        // The visible boxes come in file order: Main's field, then Shelf's block,
                        // then Door's. Hidden is missing because it has no label line. The file
                        // holds C:\\Jobs as a C# literal, while the box shows C:\Jobs.
                        shown = form.txtVariable.Where(t => t.Visible).Select(t => t.Text).ToArray();
                        form.txtVariable.First(t => t.Text == "Outline").Text = "Cut";
                        form.txtVariable.First(t => t.Text == "0.5").Text = "0.625";
                        form.txtVariable.First(t => t.Text == "0.25").Text = "0.375";
                        // "True" is typed, but the assertion shows it saved as the C# literal
                        // true. D:\Work is likewise escaped back to "D:\\Work".
                        form.txtVariable.First(t => t.Text == "false").Text = "True";
                        form.txtVariable.First(t => t.Text.EndsWith("Jobs")).Text = @"D:\Work";
                        Find<Button>(form, b => b.Text == "Save").PerformClick();
                    };
                    using (new DialogAnswers(edit))
                        program.ScriptSettingsToolStripMenuItem.PerformClick();

                    // Save closed the dialog and gave the main window back.
                    Assert.Equal(new[] { "Outline", "0.5", "12", "false", @"C:\Jobs", "0.25" }, shown);
                    // Reaches the window object behind the main form's handle through a non-public
                    // type of the WinForms implementation, to check that the window is enabled
                    // again after the modal dialog.
                    object window = Type.GetType("System.Windows.Forms.Hwnd, System.Windows.Forms").GetMethod("ObjectFromHandle").Invoke(null, new object[] { program.Handle });
                    Assert.True((bool)window.GetType().GetProperty("Enabled").GetValue(window));
                    Assert.Contains("string OutlineLayer = \"Cut\";", File.ReadAllLines(main));
                    // Each value keeps its type and each block its own field; the unlabelled value stays.
                    Assert.Equal(new[] { "double PinDepth = 0.625; // inch", "int Hidden = 3;", "string Code = \"12\";", "bool Drill = true;", @"string Folder = ""D:\\Work"";", "double PinDepth = 0.375;" },
                                 File.ReadAllLines(shelf).Where(l => l.Contains(" = ")));
                }
                finally
                {
                    // Only the shelf script is deleted here, because Keeping puts Main.csx back.
                    File.Delete(shelf);
                }
            });
        }

        [Fact]
        public void LayerDepthEditedInFrmImportLayersIsSaved()
        {
            SettingsSeed.Ensure();
            string file = Path.Combine(SettingsSeed.Folder, "importDXFLayers.xml");
            var serializer = new System.Xml.Serialization.XmlSerializer(typeof(clsLayerImport));
            Keeping(file, () =>
            {
                var layers = new clsLayerImport();
                // Writes a known two-layer file for the form to load, so the test does not depend
                // on the shipped layer list.
                layers.lstlayers.Add(new clsimplayer { LayerName = "Outline", Depth = -0.75, isPerm = true });
                layers.lstlayers.Add(new clsimplayer { LayerName = "Hinge", Depth = -0.25 });
                using (var fs = File.Create(file))
                    serializer.Serialize(fs, layers);

                var form = new frmImportLayers();
                form.Show();
                Application.DoEvents();
                // The Hinge depth box is the only one showing -0.25.
                Find<TextBox>(form, t => t.Text == "-0.25").Text = "-0.3";
                Find<Button>(form, b => b.Text == "Save").PerformClick();
                form.Close();

                using (var fs = File.OpenRead(file))
                    layers = (clsLayerImport)serializer.Deserialize(fs);
                // The layers keep their order, and Hinge's isPerm keeps its default false.
                Assert.Equal(new[] { "Outline -0.75 True", "Hinge -0.3 False" }, layers.lstlayers.Select(l => l.LayerName + " " + l.Depth + " " + l.isPerm));
            });
        }

        [Fact]
        public void NewCsvMapIsSavedAndBecomesTheMapTheImportReads()
        {
            SettingsSeed.Ensure();
            string json = Path.Combine(SettingsSeed.Folder, "CSVImport", "SettingsTest.json");
            Keeping(modMyini.xmlFile, () =>
            {
                var form = new frmCSVimport();
                form.Show();
                Application.DoEvents();
                // After New, the first ComboBox found (the match accepts any) takes the map's
                // name.
                Find<Button>(form, b => b.Text == "New").PerformClick();
                Find<ComboBox>(form, c => true).Text = "SettingsTest";
                // The form keeps its field boxes private, in a dictionary keyed by field name.
                var boxes = (System.Collections.Generic.Dictionary<string, TextBox>)typeof(frmCSVimport)
                    .GetField("fieldTextBoxes", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
                boxes["Quantity"].Text = "9";
                using (var answers = new DialogAnswers(DialogResult.OK))
                {
                    Find<Button>(form, b => b.Text == "Save").PerformClick();
                    // Save shows exactly one message, which the queued OK closes.
                    Assert.Equal("Saved successfully.", answers.Messages.Single());
                }
                form.Close();
                try
                {
                    Assert.Contains("\"Quantity\": 9", File.ReadAllText(json));
                    // Saving makes the new map the CSVmap in the machine file. Keeping puts that
                    // file back afterwards.
                    Assert.Equal("SettingsTest.json", modMyini.XMLReadSetting("ToolPath", "CSVmap", ""));
                }
                finally
                {
                    File.Delete(json);
                }
            });
        }
    }
}
