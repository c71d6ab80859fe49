/*
 * Backs the nesting settings dialog, whose values persist through modMyini.XMLWriteSettings and
 * XMLReadSetting under the "Nesting", "ToolPath" and "Placments" sections. The Load event calls
 * load_Settings, which fills every control from stored values or hard-coded defaults. The
 * FormClosing handler first runs CheckSettings, and it writes nothing if a numeric box fails to
 * parse; otherwise it writes every control back and calls modMisc.SetGlobal. Several settings are
 * stored as small integer codes, so load_Settings and the closing handler must agree on each key
 * name and code. The Beam Saw check box restricts the Sort Options radio buttons whenever its
 * state changes, including while settings load.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
    public partial class chkDrillFile : Form
    {
        /// <summary>
        /// The form's own event handlers are attached before InitializeComponent. The button and
        /// Beam Saw handlers are attached by the designer property setters when InitializeComponent
        /// assigns those controls.
        /// </summary>
        public chkDrillFile()
        {
            Disposed += Form1_Disposed;
            FormClosing += frmNestSettings_FormClosing;
            Load += Form1_Load;
            MouseEnter += frmNestSettings_MouseEnter;
            InitializeComponent();
        }

        private void Form1_Disposed(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Sets cancel to true when any numeric text box fails to parse, and marks each failing box
        /// red. The box turns white again once its text is edited.
        /// </summary>
        private void CheckSettings(ref bool cancel)
        {
            bool hasErr = false;

            // Only text boxes that sit directly inside a group box on the form itself are
            // examined. Boxes inside a group box that is nested in another group box, such as
            // Onion Skin and Area inside Tool Path, are not reached by this two-level walk.
            foreach (Control ctl in Controls)
            {
                if (ctl is GroupBox)
                {
                    foreach (Control box in ctl.Controls)
                    {
                        if (box is TextBox txt)
                        {
                            // Only boxes whose Tag is exactly "Number" are checked; the comparison
                            // is case-sensitive. Material Name (Tag "") and the file name box (no
                            // Tag) are never validated.
                            if (txt.Tag is not null && Operators.CompareString(Conversions.ToString(txt.Tag), "Number", false) == 0)
                            {
                                // double.TryParse uses the current culture, and empty text fails.
                                // For example, ".75" passes, while "3/4" or "" turns the box red.
                                if (Conversions.ToBoolean(Operators.NotObject(double.TryParse(txt.Text, out double v))))
                                {
                                    txt.BackColor = System.Drawing.Color.Red;
                                    // Focus is called on every failing box, so the last failing
                                    // box in control order ends up with the focus.
                                    txt.Focus();
                                    ((TextBox)box).TextChanged += TextBox_TextChanged;
                                    hasErr = true;
                                }
                            }
                        }
                    }
                }
            }

            // The message is shown once, however many boxes failed.
            if (hasErr == true)
                MessageBox.Show("The value(s) in the red settings are not numbers.");

            cancel = hasErr;
        }

        /// <summary>
        /// Restores only the colour and does not re-check the text. A box edited to another bad
        /// value stays white until the next close attempt validates it again.
        /// </summary>
        private void TextBox_TextChanged(object? sender, EventArgs e)
        {
            if (sender is not TextBox txt)
                return;
            else
                txt.BackColor = System.Drawing.Color.White;
        }

        // Save the value in the settings for using next time.
        private void frmNestSettings_FormClosing(object? sender, FormClosingEventArgs e)
        {
            // Check for vaild data before closing.
            bool err = false;
            // Validation runs first so that e.Cancel is set before the settings are written. The
            // writes that follow are skipped when the close is cancelled.
            CheckSettings(ref err);
            // Returning here keeps the stored settings unchanged when the close is refused.
            if (err)
            {
                e.Cancel = true;
                return;
            }

            // Keys are built from the form's Name, so with Name "chkDrillFile" they are
            // "chkDrillFile_Top" and "chkDrillFile_Left".
            modMyini.XMLWriteSettings("Placments", Name + "_Top", Conversions.ToString(Top), "");
            modMyini.XMLWriteSettings("Placments", Name + "_Left", Conversions.ToString(Left), "");

            modMyini.XMLWriteSettings("Nesting", "MaterialName", txtMaterialName.Text, "");
            modMyini.XMLWriteSettings("Nesting", "SheetX", txtSheetX.Text, "");
            modMyini.XMLWriteSettings("Nesting", "SheetY", txtSheetY.Text, "");
            modMyini.XMLWriteSettings("Nesting", "SheetZ", txtSheetZ.Text, "");
            modMyini.XMLWriteSettings("Nesting", "Part_Spacing", txtPartSpacing.Text, "");
            modMyini.XMLWriteSettings("Nesting", "Edge_Spacing", txtTrimEdge.Text, "");
            // In each radio group only the checked button writes its code. If no button in a group
            // is checked, no write happens and the previously stored code stays.
            if (optNested.Checked)
                modMyini.XMLWriteSettings("Nesting", "Nest_Option", "0", "");
            if (optPanelSaw.Checked)
                modMyini.XMLWriteSettings("Nesting", "Nest_Option", "1", "");
            if (optFirstX.Checked)
                modMyini.XMLWriteSettings("Nesting", "Nest_Option", "2", "");
            if (optFirstY.Checked)
                modMyini.XMLWriteSettings("Nesting", "Nest_Option", "3", "");
            if (optSqrFoot.Checked)
                modMyini.XMLWriteSettings("Nesting", "Cut_Order", "0", "");
            if (optLeftRight.Checked)
                modMyini.XMLWriteSettings("Nesting", "Cut_Order", "1", "");
            if (optBottomTop.Checked)
                modMyini.XMLWriteSettings("Nesting", "Cut_Order", "2", "");

            // Plunge codes follow this list, not the on-screen layout: 0 Standard, 1 Upper Left, 2
            // Lower, 3 Center, 4 Upper Right, 5 Lower Right. load_Settings decodes the same
            // numbers.
            if (optPlungeStd.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Plunge_Point", "0", "");
            if (optPlungeUL.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Plunge_Point", "1", "");
            if (optPlungeLL.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Plunge_Point", "2", "");
            if (optPlungeC.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Plunge_Point", "3", "");
            if (optPlungeUR.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Plunge_Point", "4", "");
            if (optPlungeLR.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Plunge_Point", "5", "");

            if (optGrainLength.Checked)
                modMyini.XMLWriteSettings("Nesting", "Grain_Direction", "0", "");
            if (optGrainWidth.Checked)
                modMyini.XMLWriteSettings("Nesting", "Grain_Direction", "1", "");
            // The key "Allow_Rotaion" is read with this exact spelling in load_Settings, so both
            // places must change together.
            modMyini.XMLWriteSettings("Nesting", "Allow_Rotaion", Conversions.ToString(chkAllowRotation.Checked), "");

            // Booleans are written through Conversions.ToString as "True" or "False", which
            // Conversions.ToBoolean reads back in load_Settings.
            modMyini.XMLWriteSettings("ToolPath", "Zero_Z", Conversions.ToString(chkZZero.Checked), "");
            modMyini.XMLWriteSettings("ToolPath", "Single_File", Conversions.ToString(chkSingleFile.Checked), "");

            // Text values are stored exactly as typed. Any box that CheckSettings validated has
            // already parsed as a number at this point.
            modMyini.XMLWriteSettings("ToolPath", "Onion_Skin", txtOnionSkin.Text, "");
            modMyini.XMLWriteSettings("ToolPath", "Onion_Area", txtArea.Text, "");

            modMyini.XMLWriteSettings("ToolPath", "homeX", txtHomeX.Text, "");
            modMyini.XMLWriteSettings("ToolPath", "homeY", txtHomeY.Text, "");
            modMyini.XMLWriteSettings("ToolPath", "homeZ", txtHomeZ.Text, "");
            modMyini.XMLWriteSettings("ToolPath", "safeZ", txtSafeZ.Text, "");

            modMyini.XMLWriteSettings("ToolPath", "Offset_X", txtOffSetX.Text, "");
            modMyini.XMLWriteSettings("ToolPath", "Offset_Y", txtOffsetY.Text, "");

            modMyini.XMLWriteSettings("ToolPath", "DrillFile", Conversions.ToString(chkDrillFile2.Checked), "");

            modMyini.XMLWriteSettings("ToolPath", "Metric", Conversions.ToString(chkIsMetric.Checked), "");
            modMyini.XMLWriteSettings("ToolPath", "PositivePlunge", Conversions.ToString(chkPositvePlunge.Checked), "");
            modMyini.XMLWriteSettings("ToolPath", "MirrorY", Conversions.ToString(chkMirrorY.Checked), "");
            modMyini.XMLWriteSettings("ToolPath", "MachineComp", Conversions.ToString(chkMachineComp.Checked), "");
            modMyini.XMLWriteSettings("ToolPath", "SheetImages", Conversions.ToString(chkSheetImages.Checked), "");
            modMyini.XMLWriteSettings("ToolPath", "RoundCorners", Conversions.ToString(chkRoundCorners.Checked), "");
            modMyini.XMLWriteSettings("ToolPath", "BeamSaw", Conversions.ToString(chkBeamSaw.Checked), "");
            modMyini.XMLWriteSettings("ToolPath", "UseScript", Conversions.ToString(chkScript.Checked), "");
            modMyini.XMLWriteSettings("ToolPath", "FileName", txtFileName.Text, "");

            // The decimal value is written as its string form, for example "1000", and
            // load_Settings converts it back with Conversions.ToDecimal.
            modMyini.XMLWriteSettings("Nesting", "OptimizationLevel", Conversions.ToString(NumericUpDown1.Value), "");
            modMyini.XMLWriteSettings("Nesting", "LinkParts", Conversions.ToString(chkLinkParts.Checked), "");
            // Origin codes run from 1 to 4 (1 LL, 2 LR, 3 UR, 4 UL) with no 0, matching the
            // iSetting - 1 switch in load_Settings.
            if (optMachineLL.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Machine_Origin", "1", "");
            if (optMachineLR.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Machine_Origin", "2", "");
            if (optMachineUR.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Machine_Origin", "3", "");
            if (optMachineUL.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Machine_Origin", "4", "");

            if (optNestingLL.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Nesting_Origin", "1", "");
            if (optNestingLR.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Nesting_Origin", "2", "");
            if (optNestingUR.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Nesting_Origin", "3", "");
            if (optNestingUL.Checked)
                modMyini.XMLWriteSettings("ToolPath", "Nesting_Origin", "4", "");
            // The value just written is read back so the sheet viewer on the main form gets the
            // new origin. If no origin button is checked and nothing was ever stored, the default
            // "1" is used.
            My.MyProject.Forms.frmMain.SheetViewerControl1.Machine_Origin = Conversions.ToInteger(modMyini.XMLReadSetting("ToolPath", "Machine_Origin", "1", ""));

            // Called after every setting has been written, so it runs against the complete new
            // set.
            modMisc.SetGlobal();
        }

        private void Form1_Load(object sender, EventArgs e)
        {
            load_Settings();
        }

        /// <summary>
        /// Fills every control from storage, and each call supplies its own default for keys that
        /// are missing. The Beam Saw box is set after Nest_Option, so its handler can override the
        /// sort option just loaded.
        /// </summary>
        private void load_Settings()
        {
            // Load saved settings.
            NumericUpDown1.Maximum = new decimal(1000000L);

            // Sizes the form to fit the Tool Path group instead of the designer's client size.
            // Left 716 plus width 853 plus 20 gives a width of 1589, and top 19 plus height 610
            // plus 100 gives a height of 729. The checked arithmetic throws on overflow.
            Width = checked(GroupBox4.Left + GroupBox4.Width + 20);
            Height = checked(GroupBox4.Top + GroupBox4.Height + 100);

            txtMaterialName.Text = modMyini.XMLReadSetting("Nesting", "MaterialName", "Plywood", "");

            txtSheetX.Text = modMyini.XMLReadSetting("Nesting", "SheetX", "96", "");
            txtSheetY.Text = modMyini.XMLReadSetting("Nesting", "SheetY", "48", "");
            txtSheetZ.Text = modMyini.XMLReadSetting("Nesting", "SheetZ", ".75", "");
            txtPartSpacing.Text = modMyini.XMLReadSetting("Nesting", "Part_Spacing", ".5", "");
            txtTrimEdge.Text = modMyini.XMLReadSetting("Nesting", "Edge_Spacing", ".25", "");

            // A stored level below Minimum is clamped. For example, "0" becomes 1, while "5000" is
            // accepted because the Maximum set above is now 1,000,000 rather than the designer's
            // 3000. NumericUpDown throws if Value is set outside Minimum..Maximum.
            if (Conversions.ToDouble(modMyini.XMLReadSetting("Nesting", "OptimizationLevel", "1000", "")) < Convert.ToDouble(NumericUpDown1.Minimum))
            {
                NumericUpDown1.Value = NumericUpDown1.Minimum;
            }
            else
            {
                NumericUpDown1.Value = Conversions.ToDecimal(modMyini.XMLReadSetting("Nesting", "OptimizationLevel", "1000", ""));
            }

            // Codes outside 0 to 3 match no case and leave the whole sort group unchecked.
            int NestOption = Conversions.ToInteger(modMyini.XMLReadSetting("Nesting", "Nest_Option", "0", ""));
            switch (NestOption)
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
            }

            var GrainDirection = modMyini.XMLReadSetting("Nesting", "Grain_Direction", "0", "");
            // Values are compared as exact strings, so "0" matches but "00" or " 0" matches
            // nothing and leaves both grain buttons unchecked.
            if (Operators.CompareString(GrainDirection, Conversions.ToString(0), false) == 0)
            {
                optGrainLength.Checked = true;
            }
            else if (Operators.CompareString(GrainDirection, Conversions.ToString(1), false) == 0)
            {
                optGrainWidth.Checked = true;
            }

            var CutOrder = modMyini.XMLReadSetting("Nesting", "Cut_Order", "0", "");
            if (Operators.CompareString(CutOrder, Conversions.ToString(0), false) == 0)
            {
                optSqrFoot.Checked = true;
            }
            else if (Operators.CompareString(CutOrder, Conversions.ToString(1), false) == 0)
            {
                optLeftRight.Checked = true;
            }
            else if (Operators.CompareString(CutOrder, Conversions.ToString(2), false) == 0)
            {
                optBottomTop.Checked = true;
            }

            var PlungePoint = modMyini.XMLReadSetting("ToolPath", "Plunge_Point", "0", "");
            if (Operators.CompareString(PlungePoint, Conversions.ToString(0), false) == 0)
            {
                optPlungeStd.Checked = true;
            }
            else if (Operators.CompareString(PlungePoint, Conversions.ToString(1), false) == 0)
            {
                optPlungeUL.Checked = true;
            }
            else if (Operators.CompareString(PlungePoint, Conversions.ToString(2), false) == 0)
            {
                optPlungeLL.Checked = true;
            }
            else if (Operators.CompareString(PlungePoint, Conversions.ToString(3), false) == 0)
            {
                optPlungeC.Checked = true;
            }
            else if (Operators.CompareString(PlungePoint, Conversions.ToString(4), false) == 0)
            {
                optPlungeUR.Checked = true;
            }
            else if (Operators.CompareString(PlungePoint, Conversions.ToString(5), false) == 0)
            {
                optPlungeLR.Checked = true;
            }

            // With no stored value, the default "0" converts to false.
            chkAllowRotation.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("Nesting", "Allow_Rotaion", "0", ""));

            // Unlike the other check boxes, Zero Z and Single File default to "True" and start
            // checked.
            chkZZero.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "Zero_Z", "True", ""));
            chkSingleFile.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "Single_File", "True", ""));

            txtOnionSkin.Text = modMyini.XMLReadSetting("ToolPath", "Onion_Skin", "0.03", "");
            txtArea.Text = modMyini.XMLReadSetting("ToolPath", "Onion_Area", "400", "");

            txtHomeX.Text = modMyini.XMLReadSetting("ToolPath", "homeX", "0.0", "");
            txtHomeY.Text = modMyini.XMLReadSetting("ToolPath", "homeY", "0.0", "");
            txtHomeZ.Text = modMyini.XMLReadSetting("ToolPath", "homeZ", "1.5", "");
            txtSafeZ.Text = modMyini.XMLReadSetting("ToolPath", "safeZ", ".25", "");

            txtOffSetX.Text = modMyini.XMLReadSetting("ToolPath", "Offset_X", "0", "");
            txtOffsetY.Text = modMyini.XMLReadSetting("ToolPath", "Offset_Y", "0", "");

            chkDrillFile2.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "DrillFile", "0", ""));
            chkIsMetric.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "Metric", "0", ""));
            chkPositvePlunge.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "PositivePlunge", Conversions.ToString(0), ""));
            chkMirrorY.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "MirrorY", Conversions.ToString(0), ""));
            chkMachineComp.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "MachineComp", Conversions.ToString(0), ""));
            chkSheetImages.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "SheetImages", Conversions.ToString(0), ""));
            // Setting Checked to true raises chkBeamSaw_CheckedChanged when the state changes.
            // That handler forces First X and disables the other sort options, whatever
            // Nest_Option selected above.
            chkBeamSaw.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "BeamSaw", Conversions.ToString(0), ""));
            chkScript.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "UseScript", Conversions.ToString(0), ""));
            chkRoundCorners.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "RoundCorners", Conversions.ToString(0), ""));
            txtFileName.Text = modMyini.XMLReadSetting("ToolPath", "FileName", "Sheet_[sheetNo]_[FileName]_[Material]", "");

            chkLinkParts.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("Nesting", "LinkParts", "0", ""));

            int iSetting;
            iSetting = Conversions.ToInteger(modMyini.XMLReadSetting("ToolPath", "Machine_Origin", "1", ""));
            // The stored code is shifted down by one. For example, "3" becomes case 2, which
            // selects Upper Right. Codes outside 1 to 4 leave every origin button unchecked.
            switch (iSetting - 1)
            {
                case 0:
                    {
                        optMachineLL.Checked = true;
                        break;
                    }

                case 1:
                    {
                        optMachineLR.Checked = true;
                        break;
                    }

                case 2:
                    {
                        optMachineUR.Checked = true;
                        break;
                    }

                case 3:
                    {
                        optMachineUL.Checked = true;
                        break;
                    }
            }

            int nestingOrigin;
            // Uses the same 1 to 4 encoding as Machine_Origin: 1 LL, 2 LR, 3 UR, 4 UL.
            nestingOrigin = Conversions.ToInteger(modMyini.XMLReadSetting("ToolPath", "Nesting_Origin", "1", ""));
            switch (nestingOrigin - 1)
            {
                case 0:
                    {
                        optNestingLL.Checked = true;
                        break;
                    }

                case 1:
                    {
                        optNestingLR.Checked = true;
                        break;
                    }

                case 2:
                    {
                        optNestingUR.Checked = true;
                        break;
                    }

                case 3:
                    {
                        optNestingUL.Checked = true;
                        break;
                    }
            }
        }

        private void frmNestSettings_MouseEnter(object? sender, EventArgs e)
        {
        }

        private void btnPost_Click(object? sender, EventArgs e)
        {
            // ShowDialog blocks until the post setup form closes.
            My.MyProject.Forms.frmPost.ShowDialog();
        }

        private void btnRestore_Click(object? sender, EventArgs e)
        {
        }

        private void btnMaterial_Click(object? sender, EventArgs e)
        {
            My.MyProject.Forms.frmMaterial.ShowDialog();
        }

        private void btnWaste_Click(object? sender, EventArgs e)
        {
            My.MyProject.Forms.frmWaste.ShowDialog();
            // Runs only after the modal waste dialog has closed.
            My.MyProject.Forms.frmToolPath.LoadLayers();
        }

        /// <summary>
        /// While Beam Saw is checked, First X is the only sort option that can be chosen.
        /// </summary>
        private void chkBeamSaw_CheckedChanged(object? sender, EventArgs e)
        {
            if (chkBeamSaw.Checked)
            {
                if (optPanelSaw.Checked)
                {
                    optPanelSaw.Checked = false;
                    optFirstY.Checked = false;
                    optFirstX.Checked = true;
                }

                // The four sort buttons share one group box, so setting First X checked also
                // clears whichever sibling was selected.
                optNested.Checked = false;
                optFirstX.Checked = true;
                optPanelSaw.Enabled = false;
                optNested.Enabled = false;
                optFirstY.Enabled = false;
            }
            else
            {
                // Unchecking re-enables the other options but leaves First X selected until the
                // user picks another.
                optPanelSaw.Enabled = true;
                optNested.Enabled = true;
                optFirstY.Enabled = true;
            }
        }
    }
}
