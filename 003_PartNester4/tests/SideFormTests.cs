/*
 * Drives two side forms and the update checker end to end. The material test edits frmMaterial
 * alongside the shared frmMain instance, saves, and checks both Material.json and main's in-memory
 * Materials, restoring the file afterwards. The activation test enters a wrong key and checks the
 * program level, status text and stored registry value. The update tests run the checker against a
 * one-shot local HttpListener and against a freed port with nothing listening.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.Json;
using System.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using PartNester4.My;
using Xunit;

namespace PartNester4.Tests
{
    public class SideFormTests
    {
        [Fact]
        public void MaterialMadeInFrmMaterialIsInMaterialJsonAndInMain()
        {
            SettingsSeed.Ensure();
            frmMain main = MyProject.Forms.frmMain;
            main.Show();
            string file = Path.Combine(SettingsSeed.Folder, "Material.json");
            // The file text is kept so a rejected save can be shown to leave it unchanged and the
            // finally block can restore it.
            string before = File.ReadAllText(file);
            var form = new frmMaterial();
            try
            {
                form.Show();
                form.txtMaterialName.Text = "MDF 5/8";
                form.btnAddMaterial.PerformClick();
                form.txtPartSpacing.Text = "0.3";
                form.chkCanRotate.Checked = true;
                form.cboNestStyle.SelectedIndex = 1;
                // Cells 0 and 2 of the first sheet row come back as cv[0].SheetX and SheetZ in the
                // final check.
                form.dgvSheets.Rows[0].Cells[0].Value = "97";
                form.dgvSheets.Rows[0].Cells[2].Value = "0.625";

                // A field that is not a number stops the save and says which one.
                form.txtEdgeTrim.Text = "a quarter";
                form.btnSave.PerformClick();
                Assert.Contains("Edge Trim", form.lblStatus.Text);
                Assert.Equal(before, File.ReadAllText(file));

                form.txtEdgeTrim.Text = "0.125";
                form.btnSave.PerformClick();

                using (JsonDocument doc = JsonDocument.Parse(File.ReadAllText(file)))
                {
                    JsonElement sheets = doc.RootElement.GetProperty("Sheets");
                    // Plywood still being present shows the save kept existing materials beside
                    // the new one.
                    Assert.True(sheets.TryGetProperty("Plywood", out _));
                    JsonElement mdf = sheets.GetProperty("MDF 5/8");
                    Assert.Equal(0.125, mdf.GetProperty("EdgeTrm").GetDouble());
                    Assert.Equal(97, mdf.GetProperty("cv")[0].GetProperty("SheetX").GetDouble());
                }
                MaterialOfType m = main.Materials.Sheets["MDF 5/8"];
                // Elements compare with their boxed types, so 97.0 must be a double and 1 an int;
                // writing 97 would not equal a double SheetX.
                Assert.Equal(new object[] { 0.3, true, 1, 97.0, 0.625 }, new object[] { m.PartSpacing, m.CanRotate, m.NestStyle, m.cv[0].SheetX, m.cv[0].SheetZ });
            }
            finally
            {
                form.Close();
                File.WriteAllText(file, before);
            }
        }

        [Fact]
        public void WrongKeyInFrmActivateLeavesTheFreeLevel()
        {
            SettingsSeed.Ensure();
            const string pn = @"HKEY_CURRENT_USER\Software\PN";
            object keyBefore = MyProject.Computer.Registry.GetValue(pn, "User_Key", "Free");
            var form = new frmActivate();
            try
            {
                form.Show();
                form.txtUserName.Text = "Some Cabinet Shop";
                // Twenty '7' characters joined by hyphens give a 39-character key, 7-7-7-…-7.
                form.txtUserKey.Text = string.Join("-", new string('7', 20).ToCharArray());
                form.btnActivate.PerformClick();

                Assert.Equal(0, modMisc.ProgramLevel);
                Assert.Contains("free level", form.lblStatus.Text);
                // GetValue falls back to "Free" when the value is missing, and both sides go
                // through Conversions.ToString so they compare as text.
                Assert.Equal(Conversions.ToString(keyBefore), Conversions.ToString(MyProject.Computer.Registry.GetValue(pn, "User_Key", "Free")));
            }
            finally
            {
                form.Close();
            }
        }

        private static int FreePort()
        {
            // Port 0 lets the system pick an unused loopback port; the listener is stopped so the
            // port is unbound when returned.
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        [Fact]
        public void UpdateCheckReadsTheServedJsonAndReportsANewerVersion()
        {
            string url = "http://127.0.0.1:" + FreePort() + "/PartNesterUpdate.json";
            using (var listener = new HttpListener())
            {
                listener.Prefixes.Add(url.Substring(0, url.LastIndexOf('/') + 1));
                listener.Start();
                // GetContext blocks until a request arrives, so the server answers exactly one
                // request on its own task while the check runs below.
                Task serve = Task.Run(() =>
                {
                    HttpListenerContext ctx = listener.GetContext();
                    byte[] body = Encoding.UTF8.GetBytes("{\"version\":\"1.2.0.0\",\"downloadUrl\":\"http://127.0.0.1/setup.exe\",\"notes\":[\"Faster nesting\",\"Labels\"]}");
                    ctx.Response.ContentType = "application/json";
                    ctx.Response.OutputStream.Write(body, 0, body.Length);
                    ctx.Response.Close();
                });

                UpdateResult result = UpdateChecker.CheckForUpdateAsync("1.0.0.0", url).Result;
                // A bounded wait lets the server task finish before the listener is disposed.
                serve.Wait(5000);

                Assert.Null(result.ErrorMessage);
                Assert.True(result.UpdateAvailable);
                Assert.Equal("1.2.0.0", result.LatestVersion);
                Assert.Equal(new[] { "Faster nesting", "Labels" }, result.Notes);
            }
        }

        [Fact]
        public void UpdateCheckWithNothingServedEndsQuietly()
        {
            // With nothing bound to the port the request fails, and the result carries an
            // ErrorMessage, no update and empty notes.
            UpdateResult result = UpdateChecker.CheckForUpdateAsync("1.0.0.0", "http://127.0.0.1:" + FreePort() + "/PartNesterUpdate.json").Result;

            Assert.False(result.UpdateAvailable);
            Assert.False(string.IsNullOrEmpty(result.ErrorMessage));
            Assert.Empty(result.Notes);
        }
    }
}
