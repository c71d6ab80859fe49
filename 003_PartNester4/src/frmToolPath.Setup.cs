/*
 * Sets up the tool path form. The control properties lock on the form when set, and for a few
 * controls they move event handlers from the old control to the new one. On load, the layer
 * checklist is sized into its group box and the post processor and layer lists are filled.
 * loadPost fills cboPost from .pos files and selects the post named in the machine's .dat file.
 * LoadLayers rebuilds cboLayers from the layer names on every part's shapes and copies the result
 * into the part info form's shape layer list. The buttons clear tool paths or compute them, with
 * or without an output file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PartNester4.My;


namespace PartNester4
{
    public partial class frmToolPath : Form
    {
        internal virtual System.Windows.Forms.Label Label6
        {
            get
            {
                return _Label6;
            }

            // Synchronized makes the setter lock on the form instance, so assignments to any of
            // these synchronized properties run one at a time.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label6 = value;
            }
        }

        internal virtual System.Windows.Forms.TextBox txtAllowance
        {
            get
            {
                return _txtAllowance;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtAllowance = value;
            }
        }

        internal virtual System.Windows.Forms.Label Label13
        {
            get
            {
                return _Label13;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label13 = value;
            }
        }

        internal virtual System.Windows.Forms.TextBox txtVbit
        {
            get
            {
                return _txtVbit;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtVbit = value;
            }
        }

        internal virtual System.Windows.Forms.Label Label12
        {
            get
            {
                return _Label12;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label12 = value;
            }
        }

        internal virtual System.Windows.Forms.TextBox txtAddToDepth
        {
            get
            {
                return _txtAddToDepth;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtAddToDepth = value;
            }
        }

        internal virtual System.Windows.Forms.Label Label11
        {
            get
            {
                return _Label11;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label11 = value;
            }
        }

        internal virtual System.Windows.Forms.TextBox txtFeedPlunge
        {
            get
            {
                return _txtFeedPlunge;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtFeedPlunge = value;
            }
        }

        internal virtual System.Windows.Forms.Label Label10
        {
            get
            {
                return _Label10;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label10 = value;
            }
        }

        internal virtual System.Windows.Forms.TextBox txtFeedXY
        {
            get
            {
                return _txtFeedXY;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtFeedXY = value;
            }
        }

        internal virtual System.Windows.Forms.Label Label9
        {
            get
            {
                return _Label9;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label9 = value;
            }
        }

        internal virtual System.Windows.Forms.TextBox txtRPM
        {
            get
            {
                return _txtRPM;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtRPM = value;
            }
        }

        internal virtual System.Windows.Forms.Label Label8
        {
            get
            {
                return _Label8;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label8 = value;
            }
        }

        internal virtual System.Windows.Forms.GroupBox GroupBox2
        {
            get
            {
                return _GroupBox2;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _GroupBox2 = value;
            }
        }

        internal virtual System.Windows.Forms.CheckBox chkPocket
        {
            get
            {
                return _chkPocket;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkPocket = value;
            }
        }

        internal virtual System.Windows.Forms.RadioButton optDrillBank
        {
            get
            {
                return _optDrillBank;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optDrillBank = value;
            }
        }

        internal virtual System.Windows.Forms.RadioButton optDrill
        {
            get
            {
                return _optDrill;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optDrill = value;
            }
        }

        internal virtual System.Windows.Forms.RadioButton optOnLine
        {
            get
            {
                return _optOnLine;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optOnLine = value;
            }
        }

        internal virtual System.Windows.Forms.RadioButton optInside
        {
            get
            {
                return _optInside;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // The handler is removed from the control being replaced first. Otherwise the old
                // control would keep calling optInside_CheckedChanged, and assigning the same
                // control again would attach the handler twice.
                if (_optInside != null)
                {
                    _optInside.CheckedChanged -= optInside_CheckedChanged;
                }

                _optInside = value;
                if (_optInside != null)
                {
                    _optInside.CheckedChanged += optInside_CheckedChanged;
                }
            }
        }

        internal virtual System.Windows.Forms.RadioButton optOutSide
        {
            get
            {
                return _optOutSide;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optOutSide = value;
            }
        }

        internal virtual System.Windows.Forms.CheckBox chkOnionSkin
        {
            get
            {
                return _chkOnionSkin;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkOnionSkin = value;
            }
        }

        internal virtual System.Windows.Forms.GroupBox Direction
        {
            get
            {
                return _Direction;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Direction = value;
            }
        }

        internal virtual System.Windows.Forms.RadioButton optConventional
        {
            get
            {
                return _optConventional;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optConventional = value;
            }
        }

        internal virtual System.Windows.Forms.RadioButton optClimb
        {
            get
            {
                return _optClimb;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optClimb = value;
            }
        }

        internal virtual System.Windows.Forms.Button btnSaveTemplate
        {
            get
            {
                return _btnSaveTemplate;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // Same pattern as optInside: unhook the old button's Click before hooking the new
                // one, so a click never runs the handler twice.
                if (_btnSaveTemplate != null)
                {
                    _btnSaveTemplate.Click -= btnSaveTemplate_Click;
                }

                _btnSaveTemplate = value;
                if (_btnSaveTemplate != null)
                {
                    _btnSaveTemplate.Click += btnSaveTemplate_Click;
                }
            }
        }

        internal virtual System.Windows.Forms.GroupBox GroupBox3
        {
            get
            {
                return _GroupBox3;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _GroupBox3 = value;
            }
        }

        internal virtual System.Windows.Forms.ComboBox cboPost
        {
            get
            {
                return _cboPost;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // All three handlers are removed from the old combo box before any are added to
                // the new one, keeping each event wired exactly once.
                if (_cboPost != null)
                {
                    _cboPost.Click -= cboPost_Click;
                    _cboPost.SelectionChangeCommitted -= cboPost_SelectionChangeCommitted;
                    _cboPost.SelectedIndexChanged -= cboPost_SelectedIndexChanged;
                }

                _cboPost = value;
                if (_cboPost != null)
                {
                    _cboPost.Click += cboPost_Click;
                    _cboPost.SelectionChangeCommitted += cboPost_SelectionChangeCommitted;
                    _cboPost.SelectedIndexChanged += cboPost_SelectedIndexChanged;
                }
            }
        }

        internal virtual System.Windows.Forms.TextBox txtCutOrder
        {
            get
            {
                return _txtCutOrder;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtCutOrder = value;
            }
        }

        internal virtual System.Windows.Forms.Label Label14
        {
            get
            {
                return _Label14;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label14 = value;
            }
        }

        internal virtual System.Windows.Forms.Button btnClear
        {
            get
            {
                return _btnClear;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // Unhooks from the old button before hooking the new one, as in the other wired
                // setters.
                if (_btnClear != null)
                {
                    _btnClear.Click -= btnClear_Click;
                }

                _btnClear = value;
                if (_btnClear != null)
                {
                    _btnClear.Click += btnClear_Click;
                }
            }
        }

        /// <summary>
        /// Runs when the form loads. It prepares input handlers, places the layer checklist, then
        /// fills the post list and the layer list in the order their data depends on.
        /// </summary>
        private void frmToolPath_Load(object sender, EventArgs e)
        {
            modMisc.AttachNumericHandlersRecursive(this);

            // Once grpLayers becomes the parent, Top and Left are measured inside it, so 0,0 plus
            // the group's width and height makes the list cover the whole group box.
            cboLayers.Top = 0;
            cboLayers.Left = 0;
            cboLayers.Height = grpLayers.Height;
            cboLayers.Width = grpLayers.Width;
            grpLayers.Controls.Add(cboLayers);
            cboLayers.MouseDown += ListBox1_MouseDown;

            // LoadLayersTemps must run before LoadLayers, because LoadLayers looks up each layer
            // in LayerTemps for its saved cut order and check state. loadPost also calls it again
            // at its end.
            LoadLayersTemps();
            loadPost();
            LoadLayers();
        }

        /// <summary>
        /// Reads the tool path settings into fields, using the given default text when a setting is
        /// absent.
        /// </summary>
        private void LoadSettings()
        {
            // Home and safe Z positions are kept as text exactly as stored, with defaults "0.0",
            // "0.0", "1.5" and ".26".
            _homeX = modMyini.XMLReadSetting("ToolPath", "homeX", "0.0");
            _homeY = modMyini.XMLReadSetting("ToolPath", "homeY", "0.0");
            _homeZ = modMyini.XMLReadSetting("ToolPath", "homeZ", "1.5");
            _safeZ = modMyini.XMLReadSetting("ToolPath", "safeZ", ".26");
            _ZZero = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "Zero_Z", "True"));
            OnionThickness = Conversions.ToDouble(modMyini.XMLReadSetting("ToolPath", "Onion_Skin", "0.03"));
            OnionSquare = Conversions.ToDouble(modMyini.XMLReadSetting("ToolPath", "Onion_Area", "400"));
            // Single_File is stored as the raw string, not converted to a bool like Zero_Z above.
            NoToolChanger = modMyini.XMLReadSetting("ToolPath", "Single_File", "True");
            // The default mask holds bracketed placeholders between literal text and underscores.
            fileMask = modMyini.XMLReadSetting("ToolPath", "FileName", "Sheet_[sheetNo]_[FileName]_[Material]");
            // The default 2 is passed as the text "2" because the reader takes and returns
            // strings.
            flipOpt = Conversions.ToInteger(modMyini.XMLReadSetting("ToolPath", "FlipOption", Conversions.ToString(2)));
        }

        /// <summary>
        /// Adds every .pos file in the settings post folder to cboPost by base name and selects the
        /// one named in the current machine's .dat file.
        /// </summary>
        public void loadPost()
        {
            modMyini.ErrorSub = "loadPost";
            int i = default;
            var aryTempPost = default(string[]);
            string tmpPost;
            string tmpExt;
            string[] strPostPathName;
            string[] prefPath;

            // If the folder is missing, the method returns before touching cboPost, and the combo
            // keeps whatever items it already had.
            if (Directory.Exists(modMyini.PostFolder + @"\post") == false)
                return;

            // Only the first line of SettingsFolder\Machine\<MachineName>.dat is read.
            // ReadAllLines throws if the file is missing, and an empty file makes prefPath[0]
            // throw.
            string settingspostdatFile = modMyini.SettingsFolder + @"\Machine\" + modMisc.MachineName + ".dat";
            prefPath = File.ReadAllLines(settingspostdatFile);
            // Field 6 of the pipe-separated line is compared with post names. For
            // "a|b|c|d|e|f|Mill" that is "Mill"; a line with fewer than seven fields throws
            // IndexOutOfRangeException when indexed.
            strPostPathName = prefPath[0].Split('|');

            aryTempPost = Directory.GetFiles(modMyini.SettingsFolder + @"\post");

            foreach (string PostFile in aryTempPost)
            {
                tmpExt = Path.GetExtension(PostFile);

                // The extension test is exact and case-sensitive, so a file ending ".POS" is not
                // listed.
                if (tmpExt == ".pos")
                {
                    tmpPost = Path.GetFileNameWithoutExtension(PostFile);
                    cboPost.Items.Add(tmpPost);
                    // When several files match, the last match wins, because i is overwritten with
                    // the index of the item just added.
                    if ((strPostPathName[6] ?? "") == (tmpPost ?? ""))
                    {
                        i = cboPost.Items.Count - 1;
                    }
                }
            }

            // i stays 0 when nothing matches, so the first post is chosen. The count check avoids
            // the ArgumentOutOfRangeException that setting SelectedIndex 0 on an empty list would
            // raise.
            if (cboPost.Items.Count > 0)
                cboPost.SelectedIndex = i;
            LoadLayersTemps();
        }

        /// <summary>
        /// Rebuilds cboLayers from the layer names on every part's shapes. Layers with a saved
        /// template come first in name order with their saved check state, followed by the rest
        /// unchecked.
        /// </summary>
        public void LoadLayers()
        {
            int i;


            var order = new List<layerorder>();
            var lo = new layerorder();

            // Shapes on Profile, ToolPath and unknown layers, and tool paths made without a layer name,
            // are never offered for cutting.
            // Distinct keeps each layer name once, in the order it is first found across parts.
            var lyrs = MyProject.Forms.frmMain.Parts
                        .SelectMany(p => p.Shapes)
                        .Select(s => s.LayerName)
                        .Where(layer => layer != null && layer != "Profile" && layer != "ToolPath" && layer != "unknown")
                        .Distinct()
                        .ToList();


            cboLayers.Items.Clear();

            // Only layers that have an entry in LayerTemps get a layerorder record. The others are
            // added later without a check state.
            for (i = 0; i <= lyrs.Count - 1; i++)
            {

                if (LayerTemps.ContainsKey(lyrs[i]))
                {
                    lo = new layerorder();
                    lo.LayerName = lyrs[i];
                    lo.cutOrder = LayerTemps[lyrs[i]].CutOrder;
                    // The saved CutLayer value is cast to CheckState, so Indeterminate counts as
                    // checked and only Unchecked clears the box.
                    lo.IsChecked = (System.Windows.Forms.CheckState)LayerTemps[lyrs[i]].CutLayer != System.Windows.Forms.CheckState.Unchecked;
                    order.Add(lo);
                }

            }

            // Ordinal comparison sorts by character code, so "Zinc" comes before "acrylic" because
            // uppercase letters sort first.
            order = order.OrderBy(x => x.LayerName, StringComparer.Ordinal).ToList();

            // SetItemChecked(i) works because the list was cleared above and each name is added in
            // step, so item index i matches order[i].
            for (i = 0; i <= order.Count - 1; i++)
            {
                cboLayers.Items.Add(order[i].LayerName);
                cboLayers.SetItemChecked(i, order[i].IsChecked);
            }

            // Layers with no saved template are appended unchecked in discovery order. For lyrs
            // [Cut, Engrave, Drill] with templates only for Engrave and Cut, the list becomes Cut,
            // Engrave, Drill.
            for (i = 0; i <= lyrs.Count - 1; i++)
            {
                if (!cboLayers.Items.Contains(lyrs[i]))
                {
                    cboLayers.Items.Add(lyrs[i]);
                }
            }

            // Waste and TrimSheet are added from nesting settings, not from shapes, so they appear
            // even when no shape uses them.
            if (modMyini.XMLReadSetting("Nesting", "Draw_Scrap", "False") == "True")
            {
                cboLayers.Items.Add("Waste");
            }

            if (modMyini.XMLReadSetting("Nesting", "TrimSheet", "False") == "True")
            {
                cboLayers.Items.Add("TrimSheet");
            }


            // The part info form's shape layer list is replaced with the same names, including
            // Waste and TrimSheet when present.
            MyProject.Forms.frmPartInfo.cboShapeLayer.Items.Clear();
            MyProject.Forms.frmPartInfo.cboShapeLayer.Items.AddRange(cboLayers.Items.Cast<object>().ToArray());
        }

        private void frmToolPath_Resize(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Removes every shape flagged isToolPath from all parts and all waste pieces, leaving the
        /// other shapes in place.
        /// </summary>
        public void removeAllToolPaths()
        {
            int i, j;
            for(j = 0; j <= MyProject.Forms.frmMain.Parts.Count - 1; j++)
            {
                // Each list is walked from end to start so RemoveAt never shifts an unvisited
                // shape into the slot just checked. With [A, B], both tool paths, a forward loop
                // would remove A and then skip B.
                for(i = MyProject.Forms.frmMain.Parts[j].Shapes.Count - 1; i >= 0; i--)
                {
                    if (MyProject.Forms.frmMain.Parts[j].Shapes[i].isToolPath)
                        MyProject.Forms.frmMain.Parts[j].Shapes.RemoveAt(i);
                }
            }
            // Waste pieces carry their own shape lists, so their tool paths are removed the same
            // way.
            for (j = 0; j <= MyProject.Forms.frmMain.Waste.Count - 1; j++)
            {
                for (i = MyProject.Forms.frmMain.Waste[j].Shapes.Count - 1; i >= 0; i--)
                {
                    if (MyProject.Forms.frmMain.Waste[j].Shapes[i].isToolPath)
                        MyProject.Forms.frmMain.Waste[j].Shapes.RemoveAt(i);
                }
            }
        }

        private void btnCalculate_Click(object sender, EventArgs e)
        {
            // Calls calculateToolPaths with an empty file name and true, whereas the save button
            // passes a chosen file name and false.
            calculateToolPaths("", true);
        }

        /// <summary>
        /// Asks for an output file name, then runs the calculation behind the splash form.
        /// </summary>
        private void btncalculateToolPaths_Click(object sender, EventArgs e)
        {
            modMyini.ErrorSub = "btncalculateToolPaths_Click";
            string strFname;
            var sfD = new SaveFileDialog();
            // Both filter entries use the pattern *.*, so either choice lists every file.
            sfD.Filter = "Gcode  (*.*)|*.*|drawing exchange file (*.nc)|*.*";
            sfD.ShowDialog();

            // Cancelling the dialog leaves FileName empty, so no calculation runs.
            if (Strings.Len(sfD.FileName) == 0)
            {
                strFname = "";
            }
            else
            {
                strFname = sfD.FileName;
                sfD = null;
                MyProject.Forms.frmSplash.Show();
                // DoEvents lets the splash form paint before the long calculation holds the UI
                // thread.
                MyProject.Application.DoEvents();
                calculateToolPaths(strFname, false);
                // The splash form is hidden only after calculateToolPaths returns.
                modMisc.HideSplash();
            }
        }
    }
}
