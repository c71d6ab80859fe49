/*
 * Holds the main form's menu item wrappers, an undo snapshot type and the update check. Each
 * wrapper that carries a Click handler detaches it from the old menu item before attaching it to
 * the new one, so swapping items leaves a single subscription. The update check asks UpdateChecker
 * for the latest version. It labels the update free or paid by whether more than 360 days have
 * passed since myKeyGen.UserDate. Clicking the menu item repeats the check and then either opens a
 * payment page or downloads and runs the installer.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing.Drawing2D;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Runtime.CompilerServices;
using System.Text.Json;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.Xml.Serialization;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PartNester4.My;
namespace PartNester4
{
    public partial class frmMain : Form
    {
        /// <summary>
        /// Plain holder: no event is wired when this item is replaced.
        /// </summary>
        internal virtual ToolStripMenuItem tsmExport
        {
            get
            {
                return _tsmExport;
            }

            // Synchronized locks on the form instance, so concurrent assignments run one at a
            // time.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _tsmExport = value;
            }
        }

        internal virtual ToolStripMenuItem tsmExportDXF
        {
            get
            {
                return _tsmExportDXF;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value2 = tsmExportDXF_Click;
                // Unhooks from the previous item first, so reassigning the same item still leaves
                // exactly one subscription.
                if (_tsmExportDXF != null)
                {
                    _tsmExportDXF.Click -= value2;
                }

                _tsmExportDXF = value;
                if (_tsmExportDXF != null)
                {
                    _tsmExportDXF.Click += value2;
                }
            }
        }

        internal virtual ToolStripMenuItem tsmSaveAs
        {
            get
            {
                return _tsmSaveAs;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value2 = tsmSaveAs_Click;
                if (_tsmSaveAs != null)
                {
                    _tsmSaveAs.Click -= value2;
                }

                _tsmSaveAs = value;
                if (_tsmSaveAs != null)
                {
                    _tsmSaveAs.Click += value2;
                }
            }
        }

        internal virtual ToolStripMenuItem OpenCSVToolStripMenuItem1
        {
            get
            {
                return _OpenCSVToolStripMenuItem1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value2 = OpenCSVToolStripMenuItem1_Click;
                if (_OpenCSVToolStripMenuItem1 != null)
                {
                    _OpenCSVToolStripMenuItem1.Click -= value2;
                }

                _OpenCSVToolStripMenuItem1 = value;
                if (_OpenCSVToolStripMenuItem1 != null)
                {
                    _OpenCSVToolStripMenuItem1.Click += value2;
                }
            }
        }

        internal virtual ToolStripMenuItem tsUpdate
        {
            get
            {
                return _tsUpdate;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // The lambda adapts the Task-returning handler to the EventHandler signature; the
                // task is started but not awaited.
                EventHandler value2 = (sender, e) => tsUpdate_ClickAsync(sender, e);
                if (_tsUpdate != null)
                {
                    _tsUpdate.Click -= value2;
                }

                _tsUpdate = value;
                if (_tsUpdate != null)
                {
                    _tsUpdate.Click += value2;
                }
            }
        }

        /// <summary>
        /// Holds a parts and waste snapshot as untyped object values.
        /// </summary>
        private class UndoState
        {
            private object _Parts;  // Make auto-properties explicit
            private object _Waste;
            public UndoState() { }

            public object Parts
            {
                get { return _Parts; }
                set { _Parts = value; }
            }
            public object Waste
            {
                get { return _Waste; }
                set { _Waste = value; }
            }
        }

        /// <summary>
        /// async void, so callers cannot await it or receive its exceptions; it only sets the menu
        /// item text. The update source address is read from settings, with a built-in default.
        /// </summary>
        private async void CheckForUpdateAsync()
        {
            string currentVersion = PartNester4.My.MyProject.Application.Info.Version.ToString();
            string configUrl = modMyini.XMLReadSetting("Update", "ConfigUrl", "https://updates.example/Downloads/PartNesterUpdate.json");

            var result = await UpdateChecker.CheckForUpdateAsync(currentVersion, configUrl);

            DateTime date = DateTime.Today;
            // Whole days since myKeyGen.UserDate. For example, 361 days marks the update as paid,
            // while 360 or fewer marks it as free.
            int DifferenceInDays = (date - myKeyGen.UserDate).Days;

            if (result.UpdateAvailable)
            {
                if (DifferenceInDays > 360)
                {
                    tsUpdate.Text = $"Update Available $150.00: {result.LatestVersion}";
                }
                else
                {
                    tsUpdate.Text = $"Update Available Free: {result.LatestVersion}";
                }
            }
            else
            {
                // Clears the text when no newer version is found.
                tsUpdate.Text = "";
            }
        }

        /// <summary>
        /// Repeats the update check on click. A Yes answer opens the payment page when more than
        /// 360 days have passed, and otherwise downloads and runs the installer. A No answer, or no
        /// available update, changes nothing beyond the menu text.
        /// </summary>
        private async Task tsUpdate_ClickAsync(object sender, EventArgs e)
        {
            string currentVersion = PartNester4.My.MyProject.Application.Info.Version.ToString();
            string configUrl = modMyini.XMLReadSetting("Update", "ConfigUrl", "https://updates.example/Downloads/PartNesterUpdate.json");

            var result = await UpdateChecker.CheckForUpdateAsync(currentVersion, configUrl);
            DateTime date = DateTime.Today;
            int DifferenceInDays = (date - myKeyGen.UserDate).Days;
            if (result.UpdateAvailable)
            {
                string message = "";

                if (DifferenceInDays > 360)
                {
                    message = $"Update Available: {result.LatestVersion}\r\n\r\nThis update requires a $150 payment.\r\nClick YES to pay and update.\r\n\r\n";
                    foreach (var note in result.Notes)
                        message += $"- {note}\r\n";
                }
                else
                {
                    message += $"Update Available: {result.LatestVersion}\r\n\r\n";
                    foreach (var note in result.Notes)
                        message += $"- {note}\r\n";
                    message += "\r\nDownload now?";
                }
                tsUpdate.Text = $"Update Available: {result.LatestVersion}";
                if (MessageBox.Show(message, "Update Available", MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    if (DifferenceInDays > 360)
                    {
                        string paymentLink = "https://www.paypal.com/checkoutweb/signup?token=PAYMENT_TOKEN&code=Q0FOTk9UX1BBWV9TRUxG&prompt=login&ssrt=1776170376671&rcache=1&useraction=CONTINUE&cookieBannerVariant=hidden&country.x=US&locale.x=en_US";
                        // UseShellExecute lets the system open the link with its default handler.
                        Process.Start(new ProcessStartInfo
                        {
                            FileName = paymentLink,
                            UseShellExecute = true
                        });
                    }
                    else
                    {
                        string downloadUrl = result.DownloadUrl;
                        DownloadAndRunInstaller(downloadUrl);
                    }
                }
            }
        }

        /// <summary>
        /// Replaces the clicked part with the parts returned by ExplodeGroupedPart. The pieces are
        /// computed from the list before the original is removed. An undo snapshot is saved only
        /// when the clicked part exists, but the returned parts are appended either way.
        /// </summary>
        private async Task IndividualPartEdit(object sender, EventArgs e)
        {
            List<clsParts> R = modExplodeGroupedParts.ExplodeGroupedPart(Parts, ClickedPartID, 20, 0.01);

            var part = Parts.Where(x => x.PartID == ClickedPartID).FirstOrDefault();
            if (part != null)
            {
                SaveUndoSnapshot();
                Parts.Remove(part);
            }
            Parts.AddRange(R);

            MessageBox.Show("Working in Progress");
        }
    }
}
