/*
 * Backs the settings form. load_Settings fills each control from modMyini.XMLReadSetting, with a
 * default for each key, and the FormClosing handler writes the controls back through
 * modMyini.XMLWriteSettings, then calls modMisc.SetGlobal. Machine profiles are *.xml files, with
 * optional .dat companions, in the Machine folder under modMyini.SettingsFolder. Choosing one in
 * cboMachine records its name in Machine.xml, points modMyini.xmlFile at that file and reloads the
 * fields. Button1 serves as Add or Delete, with its text recomputed by UpdateMachineButton from
 * whether the typed name has a file. The _formLoaded flag keeps the metric and machine handlers
 * quiet while Load fills the controls.
 */
using System;
using System.Linq;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft;

namespace PartNester4
{
    public partial class frmMainSettings
    {
        /// <summary>
        /// False from construction until the end of Form1_Load, and again after closing.
        /// chkIsMetric_CheckedChanged, cboMachine_SelectedIndexChanged and cboMachine_TextChanged
        /// return at once while it is false, so the values load_Settings and LoadMachines put into
        /// the controls during Load raise no unit prompt and no machine reload.
        /// </summary>
        private bool _formLoaded;

        public frmMainSettings()
        {
            _formLoaded = false;
            // Control handlers are wired in the designer code. The form-level events below are
            // hooked after InitializeComponent, so none of these handlers can run while the
            // controls are still being built.
            InitializeComponent();

            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(frmNestSettings_FormClosing);
            this.Load += new System.EventHandler(Form1_Load);
            this.MouseEnter += new System.EventHandler(frmNestSettings_MouseEnter);
            this.Resize += new System.EventHandler(frmMainSettings_Resize);
        }

        #region "CheckBox Text Changed"
        private void CheckSettings(ref bool cancel)
        {
        }

        private void TextBox_TextChanged(object sender, System.EventArgs e)
        {
            // The cast lets the handler serve any TextBox it is attached to; a sender of another
            // type throws InvalidCastException.
            System.Windows.Forms.TextBox txtReal = (System.Windows.Forms.TextBox)sender;
            txtReal.BackColor = System.Drawing.Color.White;
        }



        #endregion

        private void frmNestSettings_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            bool cancel = false;
            // CheckSettings receives cancel by reference, and a true result cancels the close. The
            // writes below still run either way, so the stored settings match the fields even when
            // the form stays open.
            CheckSettings(ref cancel);
            if ((cancel))
            {
                e.Cancel = true;
            }

            // The placement keys are built from the form's Name, so each form gets its own
            // Top/Left pair. The section name is used exactly as spelled here.
            modMyini.XMLWriteSettings("Placments", this.Name + "_Top", Conversions.ToString(this.Top));
            modMyini.XMLWriteSettings("Placments", this.Name + "_Left", Conversions.ToString(this.Left));

            modMyini.XMLWriteSettings("Nesting", "MaterialName", txtMaterialName.Text);
            modMyini.XMLWriteSettings("Nesting", "SheetX", Conversions.ToString(txtSheetX.Text));
            modMyini.XMLWriteSettings("Nesting", "SheetY", txtSheetY.Text);
            modMyini.XMLWriteSettings("Nesting", "SheetZ", txtSheetZ.Text);
            modMyini.XMLWriteSettings("Nesting", "Part_Spacing", txtPartSpacing.Text);
            modMyini.XMLWriteSettings("Nesting", "Edge_Spacing", txtTrimEdge.Text);

            // Each radio group is saved as a numeric code, and load_Settings maps the same numbers
            // back: Nested 0, Panel Saw 1, First X 2, First Y 3. If no button in a group is
            // checked, nothing is written and the stored code stays as it was.
            if ((optNested.Checked))
                modMyini.XMLWriteSettings("Nesting", "Nest_Option", "0");
            if ((optPanelSaw.Checked))
                modMyini.XMLWriteSettings("Nesting", "Nest_Option", "1");
            if ((optFirstX.Checked))
                modMyini.XMLWriteSettings("Nesting", "Nest_Option", "2");
            if ((optFirstY.Checked))
                modMyini.XMLWriteSettings("Nesting", "Nest_Option", "3");

            // Cut order codes are Square foot 0, Left to Right 1 and Bottom to Top 2.
            if ((optSqrFoot.Checked))
                modMyini.XMLWriteSettings("Nesting", "Cut_Order", "0");
            if ((optLeftRight.Checked))
                modMyini.XMLWriteSettings("Nesting", "Cut_Order", "1");
            if ((optBottomTop.Checked))
                modMyini.XMLWriteSettings("Nesting", "Cut_Order", "2");

            // Plunge codes are Standard 0, Upper Left 1, Lower 2, Center 3, Upper Right 4 and
            // Lower Right 5. Changing a number here means changing the matching branch in
            // load_Settings.
            if ((optPlungeStd.Checked))
                modMyini.XMLWriteSettings("ToolPath", "Plunge_Point", "0");
            if ((optPlungeUL.Checked))
                modMyini.XMLWriteSettings("ToolPath", "Plunge_Point", "1");
            if ((optPlungeLL.Checked))
                modMyini.XMLWriteSettings("ToolPath", "Plunge_Point", "2");
            if ((optPlungeC.Checked))
                modMyini.XMLWriteSettings("ToolPath", "Plunge_Point", "3");
            if ((optPlungeUR.Checked))
                modMyini.XMLWriteSettings("ToolPath", "Plunge_Point", "4");
            if ((optPlungeLR.Checked))
                modMyini.XMLWriteSettings("ToolPath", "Plunge_Point", "5");

            // Grain 0 is parallel to X (optGrainLength) and 1 is parallel to Y (optGrainWidth).
            if ((optGrainLength.Checked))
                modMyini.XMLWriteSettings("Nesting", "Grain_Direction", "0");
            if ((optGrainWidth.Checked))
                modMyini.XMLWriteSettings("Nesting", "Grain_Direction", "1");

            // Booleans are saved as the text Conversions.ToString gives, "True" or "False", which
            // Conversions.ToBoolean reads back in load_Settings. The key is spelled Allow_Rotaion
            // in both places, so renaming it in only one would lose the stored value.
            modMyini.XMLWriteSettings("Nesting", "Allow_Rotaion", Conversions.ToString(chkAllowRotation.Checked));

            modMyini.XMLWriteSettings("ToolPath", "Zero_Z", Conversions.ToString(chkZZero.Checked));
            modMyini.XMLWriteSettings("ToolPath", "Single_File", Conversions.ToString(chkSingleFile.Checked));
            modMyini.XMLWriteSettings("ToolPath", "Onion_Skin", txtOnionSkin.Text);
            modMyini.XMLWriteSettings("ToolPath", "Onion_Area", txtArea.Text);

            modMyini.XMLWriteSettings("ToolPath", "homeX", txtHomeX.Text);
            modMyini.XMLWriteSettings("ToolPath", "homeY", txtHomeY.Text);
            modMyini.XMLWriteSettings("ToolPath", "homeZ", txtHomeZ.Text);
            modMyini.XMLWriteSettings("ToolPath", "safeZ", txtSafeZ.Text);

            modMyini.XMLWriteSettings("ToolPath", "Offset_X", txtOffSetX.Text);
            modMyini.XMLWriteSettings("ToolPath", "Offset_Y", txtOffsetY.Text);
            modMyini.XMLWriteSettings("ToolPath", "Metric", Conversions.ToString(chkIsMetric.Checked));
            modMyini.XMLWriteSettings("ToolPath", "PositivePlunge", Conversions.ToString(chkPositvePlunge.Checked));
            modMyini.XMLWriteSettings("ToolPath", "MirrorY", Conversions.ToString(chkMirrorY.Checked));
            modMyini.XMLWriteSettings("ToolPath", "MachineComp", Conversions.ToString(chkMachineComp.Checked));
            modMyini.XMLWriteSettings("ToolPath", "SheetImages", Conversions.ToString(chkSheetImages.Checked));
            modMyini.XMLWriteSettings("ToolPath", "RoundCorners", Conversions.ToString(chkRoundCorners.Checked));
            modMyini.XMLWriteSettings("ToolPath", "BeamSaw", Conversions.ToString(chkBeamSaw.Checked));
            modMyini.XMLWriteSettings("ToolPath", "UseScript", Conversions.ToString(chkScript.Checked));
            modMyini.XMLWriteSettings("ToolPath", "FileName", txtFileName.Text);

            // The decimal is written as text. On reading, load_Settings raises any value below the
            // control's Minimum of 1.
            modMyini.XMLWriteSettings("Nesting", "OptimizationLevel", Conversions.ToString(NumericUpDown1.Value));

            modMyini.XMLWriteSettings("Nesting", "LinkParts", Conversions.ToString(this.chkLinkParts.Checked));

            // Both origin groups use the corner codes LL 1, LR 2, UR 3 and UL 4, matching the
            // switch statements in load_Settings.
            if (optMachineLL.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Machine_Origin", "1");
            if (optMachineLR.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Machine_Origin", "2");
            if (optMachineUR.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Machine_Origin", "3");
            if (optMachineUL.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Machine_Origin", "4");

            if (optNestingLL.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Nesting_Origin", "1");
            if (optNestingLR.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Nesting_Origin", "2");
            if (optNestingUR.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Nesting_Origin", "3");
            if (optNestingUL.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Nesting_Origin", "4");

            // Flip X saves 1 and any other state saves 2, so with neither button checked the
            // stored choice becomes Flip Y.
            modMyini.XMLWriteSettings("ToolPath", "FlipOption", Conversions.ToString(optFlipX.Checked ? 1 : 2));
            // The value just written is read back, with a default of "1", and pushed into the
            // sheet viewer on frmMain so it uses the saved origin. ToInteger throws if the stored
            // text is not numeric.
            PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.Machine_Origin = Conversions.ToInteger(modMyini.XMLReadSetting("ToolPath", "Machine_Origin", "1"));

            // Machine
            modMyini.XMLWriteSettings("ToolPath", "AutoSave", Conversions.ToString(chkAutoSave.Checked));
            modMyini.XMLWriteSettings("ToolPath", "AutoSaveFolder", txtAutoSave.Text);
            // The machine name goes to Machine.xml in SettingsFolder through the four-argument
            // overload. LoadMachines, AddMachine and load_Settings read it from the same file.
            modMyini.XMLWriteSettings("ToolPath", "Machine", cboMachine.Text, modMyini.SettingsFolder + "\\Machine.xml");
            
          
            modMyini.XMLWriteSettings("CAD", "DisplayPartinfo", Conversions.ToString(this.chkShowPartInfo.Checked));
            // SetGlobal runs after all the writes. _formLoaded is then cleared, so the guarded
            // handlers stay quiet until the next Load.
            modMisc.SetGlobal();
            _formLoaded = false;
        }

        private void Form1_Load(object sender, System.EventArgs e)
        {
            // The order matters. AttachNumericHandlersRecursive is given the form first.
            // load_Settings then fills the fields and sets cboMachine.Text from Machine.xml, and
            // LoadMachines rebuilds the list and selects that name. UpdateMachineButton runs last
            // so that Button1 shows Add or Delete for the final combo text. The designer's "Add
            // Machine" matches neither action in Button1_Click.
            modMisc.AttachNumericHandlersRecursive(this);
            load_Settings();
            LoadMachines();
            UpdateMachineButton();

            // Panel1 leaves 100 pixels of height and 25 of width for the form's frame, the same
            // margins frmMainSettings_Resize applies. Its AutoScroll scrolls whatever part of the
            // layout does not fit.
            Panel1.Top = 0;
            Panel1.Height = this.Height - 100;
            Panel1.Width = this.Width - 25;
            PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            PictureBox1.BringToFront();
            // Only now may the guarded handlers react, once every control holds its stored value.
            _formLoaded = true;
            modMisc.SetGlobal();
        }

        private void load_Settings()
        {
            // The Maximum is raised from the designer's 3000 before Value is assigned, because
            // setting a NumericUpDown Value above Maximum throws ArgumentOutOfRangeException. With
            // this limit, the default of 1000 and stored levels up to 1000000 assign without
            // error.
            NumericUpDown1.Maximum = 1000000;
            // Fits the form to the bottom of the cut order group plus 100. At design size that is
            // 935 + 225 + 100 = 1260, which leaves Panel1 1160 high after Load, and the rest of
            // the panel scrolls. The scroll offset is added back, so a reload while the panel is
            // scrolled (machine switch, restore) does not shrink the form.
            this.Height = gbCutOrder.Top - Panel1.AutoScrollPosition.Y + gbCutOrder.Height + 100;
            //
            // Material
            //
            txtMaterialName.Text = modMyini.XMLReadSetting("Nesting", "MaterialName", "Plywood");
            txtSheetX.Text = modMyini.XMLReadSetting("Nesting", "SheetX", "96");
            txtSheetY.Text = modMyini.XMLReadSetting("Nesting", "SheetY", "48");
            txtSheetZ.Text = modMyini.XMLReadSetting("Nesting", "SheetZ", ".75");
            txtPartSpacing.Text = modMyini.XMLReadSetting("Nesting", "Part_Spacing", ".5");
            txtTrimEdge.Text = modMyini.XMLReadSetting("Nesting", "Edge_Spacing", ".25");
            // Only the lower bound is checked here. A stored "0" gives 0 < 1, so Value becomes 1,
            // while "250" is converted and assigned unchanged.
            if (Conversions.ToDouble(modMyini.XMLReadSetting("Nesting", "OptimizationLevel", "1000")) < Convert.ToDouble(NumericUpDown1.Minimum))
            {
                NumericUpDown1.Value = NumericUpDown1.Minimum;
            }
            else
            {
                NumericUpDown1.Value = Conversions.ToDecimal(modMyini.XMLReadSetting("Nesting", "OptimizationLevel", "1000"));
            }

            //
            // Nesting
            //
            int selItem = Conversions.ToInteger(modMyini.XMLReadSetting("Nesting", "Nest_Option", "0"));
            // An unknown code falls to default and leaves the radio buttons as they were. A
            // non-numeric stored value makes ToInteger throw before the switch is reached.
            switch (selItem)
            {
                case 0:
                    {
                        optNested.Checked = true;
                        break;
                    }
                case 1:
                    {
                        optPanelSaw.Checked = true;
                        break;
                    }
                case 2:
                    {
                        optFirstX.Checked = true;
                        break;
                    }
                case 3:
                    {
                        optFirstY.Checked = true;
                        break;
                    }

                default:
                    {
                        break;
                    }
            }

            string grainDirection = modMyini.XMLReadSetting("Nesting", "Grain_Direction", "0");
            // CompareString with false does a case-sensitive binary comparison against "0" and
            // "1". Text such as "00" or " 1" therefore matches neither branch and leaves both
            // buttons untouched.
            if (Operators.CompareString(grainDirection, Conversions.ToString(0), false) == 0)
            {
                optGrainLength.Checked = true;
            }
            else if (Operators.CompareString(grainDirection, Conversions.ToString(1), false) == 0)
            {
                optGrainWidth.Checked = true;
            }

            string cutOrder = modMyini.XMLReadSetting("Nesting", "Cut_Order", "0");
            // This uses the same text matching as the grain setting: only "0", "1" or "2" selects
            // a button.
            if (Operators.CompareString(cutOrder, Conversions.ToString(0), false) == 0)
            {
                optSqrFoot.Checked = true;
            }
            else if (Operators.CompareString(cutOrder, Conversions.ToString(1), false) == 0)
            {
                optLeftRight.Checked = true;
            }
            else if (Operators.CompareString(cutOrder, Conversions.ToString(2), false) == 0)
            {
                optBottomTop.Checked = true;
            }

            string plungePoint = modMyini.XMLReadSetting("ToolPath", "Plunge_Point", "0");
            // Codes 0 to 5 mirror the writes in the closing handler; any other text leaves the
            // plunge group as it was.
            if (Operators.CompareString(plungePoint, Conversions.ToString(0), false) == 0)
            {
                optPlungeStd.Checked = true;
            }
            else if (Operators.CompareString(plungePoint, Conversions.ToString(1), false) == 0)
            {
                optPlungeUL.Checked = true;
            }
            else if (Operators.CompareString(plungePoint, Conversions.ToString(2), false) == 0)
            {
                optPlungeLL.Checked = true;
            }
            else if (Operators.CompareString(plungePoint, Conversions.ToString(3), false) == 0)
            {
                optPlungeC.Checked = true;
            }
            else if (Operators.CompareString(plungePoint, Conversions.ToString(4), false) == 0)
            {
                optPlungeUR.Checked = true;
            }
            else if (Operators.CompareString(plungePoint, Conversions.ToString(5), false) == 0)
            {
                optPlungeLR.Checked = true;
            }

            // ToBoolean accepts the "True"/"False" written on close and also numeric text, so the
            // default "0" gives false. Other text throws InvalidCastException.
            chkAllowRotation.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("Nesting", "Allow_Rotaion", "0"));

            chkZZero.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "Zero_Z", "True"));
            chkSingleFile.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "Single_File", "True"));
            txtOnionSkin.Text = modMyini.XMLReadSetting("ToolPath", "Onion_Skin", "0.03");
            txtArea.Text = modMyini.XMLReadSetting("ToolPath", "Onion_Area", "400");
            txtHomeX.Text = modMyini.XMLReadSetting("ToolPath", "homeX", "0.0");
            txtHomeY.Text = modMyini.XMLReadSetting("ToolPath", "homeY", "0.0");
            txtHomeZ.Text = modMyini.XMLReadSetting("ToolPath", "homeZ", "1.5");
            txtSafeZ.Text = modMyini.XMLReadSetting("ToolPath", "safeZ", ".25");
            txtOffSetX.Text = modMyini.XMLReadSetting("ToolPath", "Offset_X", "0");
            txtOffsetY.Text = modMyini.XMLReadSetting("ToolPath", "Offset_Y", "0");
            chkIsMetric.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "Metric", "0"));
            chkPositvePlunge.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "PositivePlunge", Conversions.ToString(0)));
            chkMirrorY.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "MirrorY", Conversions.ToString(0)));
            chkMachineComp.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "MachineComp", Conversions.ToString(0)));
            chkSheetImages.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "SheetImages", Conversions.ToString(0)));
            // When this value changes, it raises chkBeamSaw_CheckedChanged, which has no
            // _formLoaded guard. Because this runs after the Nest_Option radios were set, a stored
            // True switches the nesting choice to First X and disables the other options.
            chkBeamSaw.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "BeamSaw", Conversions.ToString(0)));
            chkScript.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "UseScript", Conversions.ToString(0)));
            chkRoundCorners.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "RoundCorners", Conversions.ToString(0)));
            txtFileName.Text = modMyini.XMLReadSetting("ToolPath", "FileName", "Sheet_[sheetNo]_[FileName]_[Material]");
            this.chkLinkParts.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("Nesting", "LinkParts", "0"));

            // An unknown origin code leaves the group unchanged, as with Nest_Option.
            int selOrigin = Conversions.ToInteger(modMyini.XMLReadSetting("ToolPath", "Machine_Origin", "1"));
            switch (selOrigin)
            {
                case 1:
                    {
                        optMachineLL.Checked = true;
                        break;
                    }
                case 2:
                    {
                        optMachineLR.Checked = true;
                        break;
                    }
                case 3:
                    {
                        optMachineUR.Checked = true;
                        break;
                    }
                case 4:
                    {
                        optMachineUL.Checked = true;
                        break;
                    }

                default:
                    {
                        break;
                    }
            }

            int nOrigin = Conversions.ToInteger(modMyini.XMLReadSetting("ToolPath", "Nesting_Origin", "1"));
            switch (nOrigin)
            {
                case 1:
                    {
                        optNestingLL.Checked = true;
                        break;
                    }
                case 2:
                    {
                        optNestingLR.Checked = true;
                        break;
                    }
                case 3:
                    {
                        optNestingUR.Checked = true;
                        break;
                    }
                case 4:
                    {
                        optNestingUL.Checked = true;
                        break;
                    }

                default:
                    {
                        break;
                    }
            }

            // Machine
            chkAutoSave.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "AutoSave", "False"));
            txtAutoSave.Text = modMyini.XMLReadSetting("ToolPath", "AutoSaveFolder", "None");
            
            // Assigning Text raises cboMachine_TextChanged, which updates Button1 only once
            // _formLoaded is true. During Load, LoadMachines later turns this name into a list
            // selection.
            this.cboMachine.Text = modMyini.XMLReadSetting("ToolPath", "Machine", "Default", modMyini.SettingsFolder + "\\Machine.xml");

            int flipSelect = Conversions.ToInteger(modMyini.XMLReadSetting("ToolPath", "FlipOption", Conversions.ToString(2)));
            // Both buttons are set from the one code, so 1 gives Flip X, 2 gives Flip Y, and any
            // other number leaves both unchecked.
            optFlipX.Checked =  flipSelect == 1;
            optFlipY.Checked =  flipSelect == 2;

            this.chkShowPartInfo.Checked =  Conversions.ToBoolean(modMyini.XMLReadSetting("CAD", "DisplayPartinfo", "False"));
        }

        private void frmNestSettings_MouseEnter(object sender, System.EventArgs e)
        {
        }

        private void btnPost_Click(object sender, System.EventArgs e)
        {
            // ShowDialog on the My.Forms default instance is modal, so this handler resumes only
            // after frmPost closes.
            PartNester4.My.MyProject.Forms.frmPost.ShowDialog();
        }

        private void LoadMachines()
        {
            string folderPath = modMyini.SettingsFolder + "\\Machine";

            // With no Machine folder, the method returns before Items.Clear, so whatever the combo
            // already lists is kept.
            if (!System.IO.Directory.Exists(folderPath))
                return;

            this.cboMachine.Items.Clear();
            // Each *.xml file becomes one item, named by its file name without extension. .dat
            // files in the same folder are not listed, and the items follow the order GetFiles
            // returns.
            string[] files = System.IO.Directory.GetFiles(folderPath, "*.xml");

            int i;
            for (i = 0; i < files.Length; i++)
            {
                string fileName = files[i];
                string name = System.IO.Path.GetFileNameWithoutExtension(fileName);
                this.cboMachine.Items.Add(name);
            }
            
            string machinename = modMyini.XMLReadSetting("ToolPath", "Machine", "Default", modMyini.SettingsFolder + "\\Machine.xml");
            // Items.Contains uses string equality, so the stored name must match a file name's
            // case exactly; otherwise the first item is selected. An empty folder leaves no
            // selection. Either assignment raises SelectedIndexChanged, which acts only once
            // _formLoaded is true.
            if (this.cboMachine.Items.Contains(machinename))
                this.cboMachine.SelectedItem = machinename;

            else if (this.cboMachine.Items.Count > 0)
                this.cboMachine.SelectedIndex = 0;

        }

        /// <summary>
        /// The two registry values are read after the restore dialog closes and written back after
        /// the reload, so they end as they stood then; a missing value comes back as "Free". The
        /// fields are then reloaded from the current settings file, as a restore may have replaced it.
        /// </summary>
        private void btnRestore_Click(object sender, System.EventArgs e)
        {
            PartNester4.My.MyProject.Forms.frmBackupRestore.ShowDialog();
            string username = Conversions.ToString(PartNester4.My.MyProject.Computer.Registry.GetValue("HKEY_CURRENT_USER\\Software\\PN", "User_Name", "Free"));
            string key = Conversions.ToString(PartNester4.My.MyProject.Computer.Registry.GetValue("HKEY_CURRENT_USER\\Software\\PN", "User_Key", "Free"));

            load_Settings();
            PartNester4.My.MyProject.Computer.Registry.SetValue("HKEY_CURRENT_USER\\Software\\PN", "User_Name", username);
            PartNester4.My.MyProject.Computer.Registry.SetValue("HKEY_CURRENT_USER\\Software\\PN", "User_Key", key);
        }

        private void btnMaterial_Click(object sender, System.EventArgs e)
        {
            PartNester4.My.MyProject.Forms.frmMaterial.ShowDialog();
        }

        private void btnWaste_Click(object sender, System.EventArgs e)
        {
            PartNester4.My.MyProject.Forms.frmWaste.ShowDialog();
            // LoadLayers on frmToolPath is called only after the modal waste dialog closes.
            PartNester4.My.MyProject.Forms.frmToolPath.LoadLayers();
        }

        private void chkBeamSaw_CheckedChanged(object sender, System.EventArgs e)
        {
            // Beam saw mode forces First X. For example, with Panel Saw checked, checking this box
            // clears Panel Saw and First Y, selects First X, and disables Panel Saw, Nested and
            // First Y. First X is then the only selectable option in its group.
            if (chkBeamSaw.Checked)
            {
                if (optPanelSaw.Checked)
                {
                    optPanelSaw.Checked = false;
                    optFirstY.Checked = false;
                    optFirstX.Checked = true;
                }
                optNested.Checked = false;
                // Radio buttons in the same GroupBox exclude each other, so checking First X
                // clears any remaining choice. This covers the cases the Panel Saw branch did not
                // handle.
                optFirstX.Checked = true;
                optPanelSaw.Enabled = false;
                optNested.Enabled = false;
                optFirstY.Enabled = false;
            }
            else
            {
                // Unchecking re-enables the options but keeps First X selected; the earlier choice
                // is not restored.
                optPanelSaw.Enabled = true;
                optNested.Enabled = true;
                optFirstY.Enabled = true;
            }
        }

        private void frmMainSettings_Resize(object sender, System.EventArgs e)
        {
            // Keeps Panel1 following the window at the same margins Form1_Load uses, so its
            // scrollbars track the form size.
            Panel1.Height = this.Height - 100;
            Panel1.Width = this.Width - 25;
        }

        private void btnlayerImport_Click(object sender, System.EventArgs e)
        {
            PartNester4.My.MyProject.Forms.frmImportLayers.ShowDialog();
        }

        private void btnAutoSaveFolder_Click(object sender, System.EventArgs e)
        {
            // An OpenFileDialog serves as a folder picker. With name validation and the
            // file-exists check off, the placeholder "Select folder" can be accepted in any
            // existing folder, and GetDirectoryName strips it off. For example, accepting inside
            // Jobs\Out puts the path ending in Jobs\Out into txtAutoSave. Cancelling leaves the
            // field unchanged.
            var cdlg = new System.Windows.Forms.OpenFileDialog();
            cdlg.ValidateNames = false;
            cdlg.CheckFileExists = false;
            cdlg.CheckPathExists = true;
            cdlg.FileName = "Select folder";
            if (cdlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                txtAutoSave.Text = System.IO.Path.GetDirectoryName(cdlg.FileName);
            }
        }

        private void chkIsMetric_CheckedChanged(object sender, System.EventArgs e)
        {
            // The prompt appears only for changes made after Load; the value load_Settings puts in
            // the box during Load returns here.
            if (!_formLoaded)
                return;
            System.Windows.Forms.DialogResult r = System.Windows.Forms.MessageBox.Show(
                "Scale the sheet size to match the new unit system?",
                "Scale Sheet Size",
                System.Windows.Forms.MessageBoxButtons.YesNo,
                System.Windows.Forms.MessageBoxIcon.Question);

            if (r != System.Windows.Forms.DialogResult.Yes)
                return;

            double x, y, part, edge;

            // All four fields must parse with double.TryParse in the current culture, or nothing
            // is converted. Depth, onion skin, home and offset fields are not scaled.
            if (double.TryParse(txtSheetX.Text, out x) &&
                double.TryParse(txtSheetY.Text, out y) &&
                double.TryParse(txtPartSpacing.Text, out part) &&
                double.TryParse(txtTrimEdge.Text, out edge))
            {
                // Checked already holds the new state when the event fires, so checked means
                // converting inches to millimetres. For example, 96 x 48 with 0.5 spacing and 0.25
                // trim becomes about 2438.4 x 1219.2 with 12.7 and 6.35. Unchecking divides by
                // 25.4 to return to inches.
                if (chkIsMetric.Checked)
                {
                    // mm
                    x *= 25.4;
                    y *= 25.4;
                    part *= 25.4;
                    edge *= 25.4;
                }
                else
                {
                    // inch
                    x /= 25.4;
                    y /= 25.4;
                    part /= 25.4;
                    edge /= 25.4;
                }

                // ToString formats with the current culture, the same culture TryParse read with.
                txtSheetX.Text = x.ToString();
                txtSheetY.Text = y.ToString();
                txtPartSpacing.Text = part.ToString();
                txtTrimEdge.Text = edge.ToString();
            }
        }

        private void btnCSVImport_Click(object sender, System.EventArgs e)
        {
            PartNester4.My.MyProject.Forms.frmCSVimport.ShowDialog();
        }

        private void Button1_Click(object sender, System.EventArgs e)
        {
            // Button1's text decides the action: it must be exactly "Add" or "Delete", as set by
            // UpdateMachineButton. Any other text, such as the designer's "Add Machine", does
            // nothing.
            if (Operators.CompareString(Button1.Text, "Add", false) == 0)
            {
                AddMachine();
            }
            else if (Operators.CompareString(Button1.Text, "Delete", false) == 0)
            {
                DeleteMachine();
            }
        }
        private void cboMachine_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            if (!_formLoaded)
                return;

            string machineName = this.cboMachine.Text.Trim();

            // Button1 is refreshed before the checks, so it matches the text even when the method
            // returns early.
            UpdateMachineButton();

            if (string.IsNullOrWhiteSpace(machineName))
                return;

            // A name with characters invalid in file names, or one with no XML file in the Machine
            // folder, is ignored. Nothing is saved and the fields keep their values.
            if (machineName.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0)
                return;

            string xmlFile = System.IO.Path.Combine(
                modMyini.SettingsFolder,
                "Machine",
                machineName + ".xml");

            if (!System.IO.File.Exists(xmlFile))
                return;

            try
            {
                // Persist selected machine
                modMyini.XMLWriteSettings(
                    "ToolPath",
                    "Machine",
                    machineName,
                    modMyini.SettingsFolder + "\\Machine.xml");

                // Point machine settings to the selected machine XML file
                modMyini.xmlFile = xmlFile;
                // xmlFile is set before load_Settings so the reload reads the chosen machine's
                // values. Field edits made since the form opened are not written first and are
                // replaced by that machine's values.
                load_Settings();
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(
                    "Error loading machine settings.\r\n" + ex.Message);
            }
        }

        private void cboMachine_TextChanged(object sender, System.EventArgs e)
        {
            if (!_formLoaded)
                return;

            // Typing in the combo keeps Button1 in step: a name with an existing file shows
            // Delete, and a new name shows Add.
            UpdateMachineButton();
        }

        private void AddMachine()
        {
            string machineFolder = System.IO.Path.Combine(modMyini.SettingsFolder, "Machine");

            if (!System.IO.Directory.Exists(machineFolder))
                return;

            // The new machine is a copy of the machine stored as current in Machine.xml (default
            // "Default"). The typed combo text supplies only the new name.
            string currentMachine = modMyini.XMLReadSetting(
                "ToolPath",
                "Machine",
                "Default",
                modMyini.SettingsFolder + "\\Machine.xml");

            string newMachine = this.cboMachine.Text.Trim();

            if (string.IsNullOrWhiteSpace(newMachine))
            {
                System.Windows.Forms.MessageBox.Show(
                    "Please enter a machine name.");
                return;
            }

            if (newMachine.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0)
            {
                System.Windows.Forms.MessageBox.Show(
                    "Invalid characters in machine name.");
                return;
            }

            string sourceXml = System.IO.Path.Combine(machineFolder, currentMachine + ".xml");
            string destXml = System.IO.Path.Combine(machineFolder, newMachine + ".xml");

            string sourceDat = System.IO.Path.Combine(machineFolder, currentMachine + ".dat");
            string destDat = System.IO.Path.Combine(machineFolder, newMachine + ".dat");

            // Only the source XML is required; its .dat file is copied if present.
            if (!System.IO.File.Exists(sourceXml))
            {
                System.Windows.Forms.MessageBox.Show(
                    "Default machine XML file not found.");
                return;
            }

            // If either target file exists, the add stops, so a new machine never overwrites a
            // profile or picks up another machine's .dat file.
            if (System.IO.File.Exists(destXml) || System.IO.File.Exists(destDat))
            {
                System.Windows.Forms.MessageBox.Show(
                    "A machine with this name already exists.");
                return;
            }

            try
            {
                // File.Copy without the overwrite flag throws if the target exists, and the catch
                // reports it. A failed .dat copy leaves the XML copy in place.
                System.IO.File.Copy(sourceXml, destXml);

                if (System.IO.File.Exists(sourceDat))
                    System.IO.File.Copy(sourceDat, destDat);

                // refresh combo list from folder
                LoadMachines();

                // LoadMachines first reselects the stored current machine. Selecting the new name
                // then raises SelectedIndexChanged, which records it in Machine.xml and loads its
                // copied settings into the fields.
                this.cboMachine.SelectedItem = newMachine;

                UpdateMachineButton();
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(
                    "Error copying machine files.\r\n" + ex.Message);
            }
        }

        private void DeleteMachine()
        {
            string machineFolder = System.IO.Path.Combine(modMyini.SettingsFolder, "Machine");

            string machineName = this.cboMachine.Text.Trim();

            if (string.IsNullOrWhiteSpace(machineName))
                return;

            if (machineName.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0)
            {
                System.Windows.Forms.MessageBox.Show("Invalid machine name.");
                return;
            }

            // "Default" is protected in any casing, so the fallback that DeleteMachine selects
            // afterwards stays in place.
            if (string.Equals(machineName, "Default", System.StringComparison.OrdinalIgnoreCase))
            {
                System.Windows.Forms.MessageBox.Show(
                    "The machine named 'Default' cannot be deleted.");
                return;
            }

            string xmlFile = System.IO.Path.Combine(machineFolder, machineName + ".xml");
            string datFile = System.IO.Path.Combine(machineFolder, machineName + ".dat");

            if (!System.IO.File.Exists(xmlFile))
            {
                System.Windows.Forms.MessageBox.Show("Machine file not found.");
                return;
            }

            System.Windows.Forms.DialogResult result =
                System.Windows.Forms.MessageBox.Show(
                    "Delete machine '" + machineName + "'?",
                    "Confirm Delete",
                    System.Windows.Forms.MessageBoxButtons.YesNo,
                    System.Windows.Forms.MessageBoxIcon.Question);

            if (result != System.Windows.Forms.DialogResult.Yes)
                return;

            try
            {
                // The XML goes first. The .dat is optional and is removed only when present.
                if (System.IO.File.Exists(xmlFile))
                    System.IO.File.Delete(xmlFile);

                if (System.IO.File.Exists(datFile))
                    System.IO.File.Delete(datFile);

                LoadMachines();

                // Selecting Default, or else the first machine, raises SelectedIndexChanged when
                // the selection changes. That handler points modMyini.xmlFile at the machine and
                // reloads the fields.
                if (this.cboMachine.Items.Count > 0)
                {
                    if (this.cboMachine.Items.Contains("Default"))
                        this.cboMachine.SelectedItem = "Default";
                    else
                        this.cboMachine.SelectedIndex = 0;
                }
                else
                {
                    // With no machines left, the combo text and modMyini.xmlFile are cleared so
                    // neither names the deleted machine.
                    this.cboMachine.Text = "";
                    modMyini.xmlFile = "";
                }

                UpdateMachineButton();
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(
                    "Error deleting machine files.\r\n" + ex.Message);
            }
        }

        private void UpdateMachineButton()
        {
            // Delete is shown only when the trimmed text names an existing XML file in the Machine
            // folder; blank text or invalid file-name characters give Add. For example, "Router2"
            // with Machine\Router2.xml present gives Delete, and "Router3" without a file gives
            // Add. "Default" can show Delete too, but DeleteMachine refuses it.
            string machineName = this.cboMachine.Text.Trim();

            if (string.IsNullOrWhiteSpace(machineName))
            {
                Button1.Text = "Add";
                return;
            }

            if (machineName.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0)
            {
                Button1.Text = "Add";
                return;
            }

            string xmlFile = System.IO.Path.Combine(
                modMyini.SettingsFolder,
                "Machine",
                machineName + ".xml");

            if (System.IO.File.Exists(xmlFile))
                Button1.Text = "Delete";
            else
                Button1.Text = "Add";
        }
    }
}
