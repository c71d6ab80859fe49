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
        private readonly Queue<object> answers;
        private readonly Timer timer = new Timer { Interval = 150 };
        private readonly HashSet<Form> answered = new HashSet<Form>();
        public readonly List<string> Messages = new List<string>();

        public DialogAnswers(params object[] answers)
        {
            this.answers = new Queue<object>(answers);
            timer.Tick += (s, e) => Answer();
            timer.Start();
        }

        private void Answer()
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible && !answered.Contains(f)).ToList())
            {
                answered.Add(f);
                object answer = answers.Count > 0 ? answers.Dequeue() : DialogResult.Cancel;
                const BindingFlags bf = BindingFlags.NonPublic | BindingFlags.Instance;
                if (f.GetType().Name == "MessageBoxForm")
                {
                    Messages.Add((string)f.GetType().GetField("msgbox_text", bf).GetValue(f));
                    f.DialogResult = answer is DialogResult r ? r : DialogResult.Cancel;
                }
                else if (f.GetType().GetField("owner", bf)?.GetValue(f) is FileDialog dialog)
                {
                    // Types the name into the dialog's file name box and presses its Open/Save button.
                    ((Control)typeof(FileDialog).GetField("fileNameComboBox", bf).GetValue(dialog)).Text = answer as string;
                    ((Button)typeof(FileDialog).GetField(answer is string ? "openSaveButton" : "cancelButton", bf).GetValue(dialog)).PerformClick();
                }
                else if (answer is Action<Form> act)
                    f.BeginInvoke(act, f);
                else
                    f.Close();
            }
        }

        public void Dispose() => timer.Dispose();
    }

    public class SettingsTests
    {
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
            string file = modMyini.xmlFile, before = File.ReadAllText(file);
            try
            {
                frmMainSettings form = OpenSettings();
                form.txtPartSpacing.Text = "0.375";
                form.optPlungeUR.Checked = true;
                using (var answers = new DialogAnswers(DialogResult.Yes))
                {
                    // Metric: the sheet is scaled to mm when the user says Yes.
                    form.chkIsMetric.Checked = true;
                    Assert.Single(answers.Messages);
                }
                Assert.Equal("2438.4", form.txtSheetX.Text);
                form.Close();

                Assert.Equal("2438.4", modMyini.XMLReadSetting("Nesting", "SheetX", ""));
                Assert.Equal("4", modMyini.XMLReadSetting("ToolPath", "Plunge_Point", ""));
                Assert.Equal(new object[] { 9.525, "True", 1219.2 }, new object[] { modMisc.mySettings.Nesting.Part_Spacing, modMisc.mySettings.ToolPath.Metric, modMisc.mySettings.Nesting.SheetY });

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
        public void NewMachineIsAddedAndDeletedButTheDefaultCannotBe()
        {
            SettingsSeed.Ensure();
            string machineXml = Path.Combine(SettingsSeed.Folder, "Machine.xml"), before = File.ReadAllText(machineXml);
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
                    form.Button1.PerformClick();
                    Assert.Empty(answers.Messages);
                }
                Assert.True(File.Exists(MachineXml("Router 2")));
                Assert.True(File.Exists(Path.ChangeExtension(MachineXml("Router 2"), ".dat")));
                Assert.Equal(MachineXml("Router 2"), modMyini.xmlFile.Replace('\\', '/'));
                Assert.Equal("Delete", form.Button1.Text);

                using (var answers = new DialogAnswers(DialogResult.Yes))
                    form.Button1.PerformClick();
                Assert.False(File.Exists(MachineXml("Router 2")));
                Assert.False(File.Exists(Path.ChangeExtension(MachineXml("Router 2"), ".dat")));
                Assert.Equal("Default", form.cboMachine.Text);
                Assert.Equal(MachineXml("Default"), modMyini.xmlFile.Replace('\\', '/'));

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
                foreach (string f in Directory.GetFiles(Path.Combine(SettingsSeed.Folder, "Machine"), "Router 2.*"))
                    File.Delete(f);
                modMyini.xmlFile = modMyini.SettingsFolder + @"\Machine\Default.xml";
                modMisc.SetGlobal();
            }
        }

        [Fact]
        public void BackupThenRestoreOfAPalBringsBackAChangedFile()
        {
            SettingsSeed.Ensure();
            string changed = Path.Combine(SettingsSeed.Folder, "Part_Library", "settings-backup-test.txt");
            string pal = Path.Combine(Path.GetTempPath(), "pn4-settings-" + Guid.NewGuid().ToString("N") + ".pal");
            Directory.CreateDirectory(Path.GetDirectoryName(changed));
            File.WriteAllText(changed, "before the backup");
            try
            {
                var backup = new frmBackupRestore();
                backup.Show();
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
                    main.tsUpdate.PerformClick();
                    for (int i = 0; i < 200 && answers.Messages.Count == 0; i++)
                    {
                        Application.DoEvents();
                        System.Threading.Thread.Sleep(50);
                    }
                    Assert.True(serve.Wait(1000));
                    Assert.Contains("Update Available: 9.0.0.0", answers.Messages.Single());
                    Assert.Contains("Faster nesting", answers.Messages.Single());
                    Assert.Equal("Update Available: 9.0.0.0", main.tsUpdate.Text);
                }
                finally
                {
                    File.WriteAllText(file, before);
                    main.tsUpdate.Text = "Update";
                }
            }
        }
    }
}
