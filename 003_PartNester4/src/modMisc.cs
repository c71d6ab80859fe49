using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Media;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Xml.Serialization;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Application = System.Windows.Forms.Application;
using Screen = System.Windows.Forms.Screen;

namespace PartNester4
{
    [StandardModule]
    internal static class modMisc
    {
        public static int FreeUasage;
        public static int ProgramLevel;
        public static clsAllSettings mySettings;

        public static string MachineName;
        public static bool isLite = false;
        public static bool JustDoors = false;
        public static clsScriptCNC CNCScript = new clsScriptCNC();
        public static string Loaded_File;
        public static bool Is_Dirty_Loaded_File = false;
        /// <summary>
        /// Throws if the settings file named by xmlFile is missing, because the file is opened with
        /// FileMode.Open.
        /// </summary>
        public static void SetGlobal()
        {
            mySettings = new clsAllSettings();
            var serializer = new XmlSerializer(typeof(clsAllSettings));
            using (FileStream stream = new(modMyini.xmlFile, FileMode.Open, FileAccess.Read))
            {
                mySettings = (clsAllSettings)serializer.Deserialize(stream);
            }

            // Load machine name
            MachineName = modMyini.XMLReadSetting("ToolPath", "Machine", "Default", modMyini.SettingsFolder + @"\Machine.xml");
        }

        /// <summary>
        /// Returns the <see cref="clsParts"/> instance that contains the supplied <see cref="lstShape"/>,
        /// or <c>null</c> when the shape is not part of any of the provided parts.
        /// </summary>
        public static clsParts FindOwningPartByShape(IEnumerable<clsParts> parts, lstShape targetShape)
        {
            // Returns null for a null shape. A null parts list is not checked and will throw at
            // the foreach.
            if (targetShape == null)
                return null;

            Guid shapeId = targetShape.ID;

            // Returns the first matching part, so a shape ID found in two parts resolves to the
            // earlier one.
            foreach (clsParts part in parts)
            {
                if (part == null || part.Shapes == null)
                    continue;

                if (part.Shapes.Any(s => s != null && s.ID == shapeId))
                    return part;
            }

            return null;
        }

        public static object CheckProgramLevel()
        {
            object functionReturnValue = default;
            return functionReturnValue;
        }

        private static int _lastSplashUpdate = 0;

        public static void ShowSplashOnce()
        {
            // Guard against access-after-dispose
            if (My.MyProject.Forms.m_frmSplash is null || My.MyProject.Forms.frmSplash.IsDisposed)
                My.MyProject.Forms.frmSplash = null;

            // Showing the splash with frmMain as owner keeps it above the main window.
            if (!My.MyProject.Forms.frmSplash.Visible)
                My.MyProject.Forms.frmSplash.Show(My.MyProject.Forms.frmMain);

            // Setting TopMost true and then false raises the splash once without pinning it above
            // other applications.
            My.MyProject.Forms.frmSplash.TopMost = true;
            My.MyProject.Forms.frmSplash.TopMost = false;
            My.MyProject.Forms.frmSplash.Visible = true;

            // The saved "_Top" value goes into x and is applied to Top, while "_Left" goes into y
            // and is applied to Left. Conversion.Val returns 0 for text that is not a number.
            int x = (int)Math.Round(Conversion.Val(modMyini.XMLReadSetting("Placments", My.MyProject.Forms.frmMain.Name + "_Top", "0", "")));
            int y = (int)Math.Round(Conversion.Val(modMyini.XMLReadSetting("Placments", My.MyProject.Forms.frmMain.Name + "_Left", "0", "")));
            My.MyProject.Forms.frmSplash.Top = x;
            My.MyProject.Forms.frmSplash.Left = y;

            My.MyProject.Forms.frmSplash.BringToFront();
            Application.DoEvents();
        }



        /// <summary>
        /// Throttled splash updater, uses Application.DoEvents()
        /// </summary>
        public static void UpdateSplashText(string text, string Materialinfo = "")
        {
            // Returns quietly if the splash has not been created, has been disposed, or is hidden,
            // so this can be called from any loop.
            if (My.MyProject.Forms.m_frmSplash is null || My.MyProject.Forms.frmSplash.IsDisposed || !My.MyProject.Forms.frmSplash.Visible)
                return;

            //  Give GUI a frame to redraw the splash
            System.Windows.Forms.Application.DoEvents();

            // ⏱ Throttle updates: only proceed if at least 100 ms have passed
            int now = Environment.TickCount;
            // TickCount wraps around. Subtracting in int still gives the true elapsed time across
            // the wrap, as long as the gap is under about 24.8 days.
            if ((now - _lastSplashUpdate) < 100)
                return; // skip update (too soon)

            // Calls that fall within 100 ms are dropped, so the last text sent in a burst may
            // never be shown.
            _lastSplashUpdate = now;

            // Avoid redundant label updates
            if ((My.MyProject.Forms.frmSplash.lblInfo.Text != text))
                My.MyProject.Forms.frmSplash.lblInfo.Text = text;

            // Update material info optionally
            if (My.MyProject.Forms.frmMain.usedMaterials.Sheets.Count > 0)
            {
                {
                    // The total counts Quantity across every cv entry of every sheet. The second
                    // figure counts sheet entries, reported as material types.
                    var withBlock = My.MyProject.Forms.frmMain;
                    My.MyProject.Forms.frmSplash.lblMaterial.Text =
                        "Nested a total of " + withBlock.usedMaterials.Sheets.Values.SelectMany(m => m.cv).Sum(s => s.Quantity) + " Parts across " + withBlock.usedMaterials.Sheets.Count + " Different material types";
                }
            }

            // give Windows time to repaint
            Application.DoEvents();
        }


        /// <summary>
        /// Hide the splash if visible.
        /// </summary>
        public static void HideSplash()
        {
            // changeSplash is called only when the splash was visible.
            if (My.MyProject.Forms.m_frmSplash is not null && My.MyProject.Forms.frmSplash.Visible)
            {
                My.MyProject.Forms.frmSplash.Hide();
                My.MyProject.Forms.frmSplash.changeSplash();
            }
        }

        /// <summary>
        /// Walks the control tree depth-first and hooks Validating on every TextBox whose Tag is
        /// exactly "IsNumber" (case-sensitive). Calling this twice on the same tree attaches the
        /// handler twice.
        /// </summary>
        public static void AttachNumericHandlersRecursive(Control parent)
        {
            IEnumerator enumerator = default;
            try
            {
                enumerator = parent.Controls.GetEnumerator();
                while (enumerator.MoveNext())
                {
                    var ctl = (Control)enumerator.Current;

                    // Recurse into groupboxes/panels/etc.
                    if (ctl.HasChildren)
                        AttachNumericHandlersRecursive(ctl);

                    if (ctl is not TextBox tb)
                        continue;

                    //  Only attach if tagged
                    if (tb.Tag is not null && Operators.CompareString(tb.Tag.ToString(), "IsNumber", false) == 0)
                    {
                        tb.Validating += NumericTextBox_Validating;
                    }
                }
            }

            finally
            {
                if (enumerator is IDisposable)
                    (enumerator as IDisposable).Dispose();
            }
        }

        // This method will tell us if the value in the text box is a valid number, and if it is replace it with its normalized value
        // Otherwise it will send the user back to the textbox to try again.
        public static bool checkIfDoubleAsync(TextBox tb)
        {
            try
            {
                // "Varies" is accepted in any case and left as typed.
                string rawText = tb.Text.Trim();

                // Allow "Varies"
                if (rawText.Equals("Varies", StringComparison.OrdinalIgnoreCase))
                    return true;

                // Try evaluate as expression
                string evaluated = modFractionNormalizer.EvaluateMathText(rawText);

                // Try convert to double using invariant dot format
                if (double.TryParse(evaluated, NumberStyles.Float, CultureInfo.InvariantCulture, out double val))
                {
                    // The text is rewritten in invariant form, so it always uses a dot decimal
                    // separator whatever the user's culture is.
                    tb.Text = val.ToString(CultureInfo.InvariantCulture);
                    return true;
                }
            }
            catch
            {
                // fall through to message box
            }

            // This is reached both when parsing fails and when evaluation throws. The whole text
            // is then selected so the next typing replaces it.
            System.Windows.Forms.MessageBox.Show("The value must be a valid number or expression.");
            tb.Focus();
            tb.SelectionStart = 0;
            tb.SelectionLength = tb.Text.Length;
            return false;
        }


        public static string MakeSafeFilenameRegex(string input)
        {
            string result;
            // Replace invalid filename characters with underscore
            string invalidPattern = "[" + Regex.Escape("\\/:*?\"<>|") + "]";
            // Only the nine listed characters become "_". Other characters that
            // Path.GetInvalidFileNameChars would reject pass through.
            result = Regex.Replace(input, invalidPattern, "_");
            return result;
        }

        public static void NumericTextBox_KeyDown(object sender, KeyEventArgs e)
        {
            var tb = (TextBox)sender;

            // Only intercept '=' key (OemPlus)
            if (e.KeyCode == Keys.Oemplus && !e.Shift)
            {
                // The '=' is handled here without Shift. Suppressing the key press keeps the '='
                // out of the text.
                e.SuppressKeyPress = true;

                // Evaluate instantly when '=' is pressed
                tb.Text = modFractionNormalizer.EvaluateMathText(tb.Text);
            }
        }

        // store default colors per textbox
        private static readonly Dictionary<IntPtr, Color> _defaultBackColors = new();
        /// <summary>
        /// Keyed by window handle. Reading Handle creates the handle if it does not exist yet, and
        /// a recreated handle gets a new entry.
        /// </summary>
        private static readonly Dictionary<IntPtr, Color> _defaultForeColors = new();

        public static void NumericTextBox_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            var tb = (TextBox)sender;

            // Store defaults if not stored
            if (!_defaultBackColors.ContainsKey(tb.Handle))
            {
                _defaultBackColors[tb.Handle] = tb.BackColor;
                _defaultForeColors[tb.Handle] = tb.ForeColor;
            }

            string input = tb.Text.Trim();

            // Leave blank textboxes unchanged
            if (string.IsNullOrEmpty(input))
            {
                ResetTextBoxVisual(tb);
                return;
            }

            try
            {
                // Evaluate math expression
                tb.Text = modFractionNormalizer.EvaluateMathText(input);

                // Move caret to end
                tb.SelectionStart = tb.Text.Length;

                // Optional visual reset
                ResetTextBoxVisual(tb);
            }
            catch (Exception ex)
            {
                // Red flash to indicate error
                tb.BackColor = Color.MistyRose;
                tb.ForeColor = Color.DarkRed;

                tb.SelectAll();
                SystemSounds.Beep.Play();
                // Cancelling keeps focus in the box until the text evaluates.
                e.Cancel = true;
            }
        }

        private static void ResetTextBoxVisual(TextBox tb)
        {
            IntPtr h = tb.Handle;

            if (_defaultBackColors.ContainsKey(h))
            {
                tb.BackColor = _defaultBackColors[h];
                tb.ForeColor = _defaultForeColors[h];
            }
        }

        /// <summary>
        /// Only the form's top-left corner is tested, with strict bounds against each screen's
        /// working area. A corner exactly on a screen edge counts as off-screen.
        /// </summary>
        public static bool IsOnScreen(System.Windows.Forms.Form form)
        {
            bool functionReturnValue;
            var AllScreens = Screen.AllScreens;

            foreach (var Scrn in AllScreens)
            {
                // make a point from the form's position and size
                var checkP = new Point(checked((int)Math.Round((form.Left + form.Width) / 2.0)), (int)Math.Round((form.Top + form.Height) / 2.0));
                // check if the form's top-left corner lies inside the screen's working area
                if (form.Left > Scrn.WorkingArea.X & form.Left < Scrn.WorkingArea.X + Scrn.WorkingArea.Width & form.Top > Scrn.WorkingArea.Y & form.Top < Scrn.WorkingArea.Y + Scrn.WorkingArea.Height)
                {
                    functionReturnValue = true;
                    return functionReturnValue;
                }
            }

            functionReturnValue = false;
            return functionReturnValue;
        }

        /// <summary>
        /// Returns the full path to the user's Downloads folder on any Windows system.
        /// </summary>
        /// <returns>Absolute path to the Downloads directory.</returns>
        public static string GetDownloadFolderPath()
        {
            // The path is built from the profile folder, so a Downloads folder the user has moved
            // elsewhere is not found.
            string result = string.Empty;
            string temp = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile);
            temp = Path.Combine(temp, "Downloads");
            result = temp;
            return result;
        }
    }
}
