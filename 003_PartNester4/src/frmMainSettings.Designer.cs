namespace PartNester4
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
    public partial class frmMainSettings : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMainSettings));
            this.Panel1 = new System.Windows.Forms.Panel();
            this.GroupBox3 = new System.Windows.Forms.GroupBox();
            this.Button1 = new System.Windows.Forms.Button();
            this.Label20 = new System.Windows.Forms.Label();
            this.cboMachine = new System.Windows.Forms.ComboBox();
            this.chkAutoSave = new System.Windows.Forms.CheckBox();
            this.txtFileName = new System.Windows.Forms.TextBox();
            this.btnAutoSaveFolder = new System.Windows.Forms.Button();
            this.GroupBox8 = new System.Windows.Forms.GroupBox();
            this.Label12 = new System.Windows.Forms.Label();
            this.txtArea = new System.Windows.Forms.TextBox();
            this.Label7 = new System.Windows.Forms.Label();
            this.txtOnionSkin = new System.Windows.Forms.TextBox();
            this.txtAutoSave = new System.Windows.Forms.TextBox();
            this.Label19 = new System.Windows.Forms.Label();
            this.btnRestore = new System.Windows.Forms.Button();
            this.GroupBox7 = new System.Windows.Forms.GroupBox();
            this.btnCSVImport = new System.Windows.Forms.Button();
            this.GroupBox4 = new System.Windows.Forms.GroupBox();
            this.PictureBox1 = new System.Windows.Forms.PictureBox();
            this.optFlipX = new System.Windows.Forms.RadioButton();
            this.optFlipY = new System.Windows.Forms.RadioButton();
            this.btnlayerImport = new System.Windows.Forms.Button();
            this.chkRoundCorners = new System.Windows.Forms.CheckBox();
            this.btnPost = new System.Windows.Forms.Button();
            this.chkScript = new System.Windows.Forms.CheckBox();
            this.chkLinkParts = new System.Windows.Forms.CheckBox();
            this.chkBeamSaw = new System.Windows.Forms.CheckBox();
            this.chkMirrorY = new System.Windows.Forms.CheckBox();
            this.chkSheetImages = new System.Windows.Forms.CheckBox();
            this.chkMachineComp = new System.Windows.Forms.CheckBox();
            this.chkPositvePlunge = new System.Windows.Forms.CheckBox();
            this.chkIsMetric = new System.Windows.Forms.CheckBox();
            this.chkSingleFile = new System.Windows.Forms.CheckBox();
            this.GroupBox6 = new System.Windows.Forms.GroupBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.txtSafeZ = new System.Windows.Forms.TextBox();
            this.Label8 = new System.Windows.Forms.Label();
            this.txtHomeZ = new System.Windows.Forms.TextBox();
            this.Label11 = new System.Windows.Forms.Label();
            this.txtHomeY = new System.Windows.Forms.TextBox();
            this.Label10 = new System.Windows.Forms.Label();
            this.txtHomeX = new System.Windows.Forms.TextBox();
            this.Label9 = new System.Windows.Forms.Label();
            this.Label15 = new System.Windows.Forms.Label();
            this.optMachineLR = new System.Windows.Forms.RadioButton();
            this.optMachineLL = new System.Windows.Forms.RadioButton();
            this.optMachineUR = new System.Windows.Forms.RadioButton();
            this.optMachineUL = new System.Windows.Forms.RadioButton();
            this.txtOffsetY = new System.Windows.Forms.TextBox();
            this.Label13 = new System.Windows.Forms.Label();
            this.txtOffSetX = new System.Windows.Forms.TextBox();
            this.chkZZero = new System.Windows.Forms.CheckBox();
            this.Label14 = new System.Windows.Forms.Label();
            this.gbCutOrder = new System.Windows.Forms.GroupBox();
            this.GroupBox10 = new System.Windows.Forms.GroupBox();
            this.Label17 = new System.Windows.Forms.Label();
            this.optNestingLR = new System.Windows.Forms.RadioButton();
            this.optNestingLL = new System.Windows.Forms.RadioButton();
            this.optNestingUR = new System.Windows.Forms.RadioButton();
            this.optNestingUL = new System.Windows.Forms.RadioButton();
            this.optBottomTop = new System.Windows.Forms.RadioButton();
            this.optLeftRight = new System.Windows.Forms.RadioButton();
            this.optSqrFoot = new System.Windows.Forms.RadioButton();
            this.GroupBox9 = new System.Windows.Forms.GroupBox();
            this.optPlungeLR = new System.Windows.Forms.RadioButton();
            this.optPlungeUR = new System.Windows.Forms.RadioButton();
            this.optPlungeC = new System.Windows.Forms.RadioButton();
            this.optPlungeLL = new System.Windows.Forms.RadioButton();
            this.optPlungeUL = new System.Windows.Forms.RadioButton();
            this.optPlungeStd = new System.Windows.Forms.RadioButton();
            this.GroupBox2 = new System.Windows.Forms.GroupBox();
            this.Label16 = new System.Windows.Forms.Label();
            this.NumericUpDown1 = new System.Windows.Forms.NumericUpDown();
            this.optFirstX = new System.Windows.Forms.RadioButton();
            this.optFirstY = new System.Windows.Forms.RadioButton();
            this.optPanelSaw = new System.Windows.Forms.RadioButton();
            this.optNested = new System.Windows.Forms.RadioButton();
            this.GroupBox1 = new System.Windows.Forms.GroupBox();
            this.Label4 = new System.Windows.Forms.Label();
            this.Label18 = new System.Windows.Forms.Label();
            this.txtTrimEdge = new System.Windows.Forms.TextBox();
            this.txtPartSpacing = new System.Windows.Forms.TextBox();
            this.chkAllowRotation = new System.Windows.Forms.CheckBox();
            this.optGrainWidth = new System.Windows.Forms.RadioButton();
            this.optGrainLength = new System.Windows.Forms.RadioButton();
            this.btnWaste = new System.Windows.Forms.Button();
            this.btnMaterial = new System.Windows.Forms.Button();
            this.Label6 = new System.Windows.Forms.Label();
            this.txtSheetZ = new System.Windows.Forms.TextBox();
            this.Label5 = new System.Windows.Forms.Label();
            this.txtMaterialName = new System.Windows.Forms.TextBox();
            this.Label3 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.txtSheetY = new System.Windows.Forms.TextBox();
            this.txtSheetX = new System.Windows.Forms.TextBox();
            this.chkShowPartInfo = new System.Windows.Forms.CheckBox();
            this.Panel1.SuspendLayout();
            this.GroupBox3.SuspendLayout();
            this.GroupBox8.SuspendLayout();
            this.GroupBox7.SuspendLayout();
            this.GroupBox4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.PictureBox1).BeginInit();
            this.GroupBox6.SuspendLayout();
            this.gbCutOrder.SuspendLayout();
            this.GroupBox10.SuspendLayout();
            this.GroupBox9.SuspendLayout();
            this.GroupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.NumericUpDown1).BeginInit();
            this.GroupBox1.SuspendLayout();
            this.SuspendLayout();
            //
            // Panel1
            //
            this.Panel1.AutoScroll = true;
            this.Panel1.Controls.Add(this.GroupBox3);
            this.Panel1.Controls.Add(this.btnRestore);
            this.Panel1.Controls.Add(this.GroupBox7);
            this.Panel1.Controls.Add(this.GroupBox6);
            this.Panel1.Controls.Add(this.gbCutOrder);
            this.Panel1.Controls.Add(this.GroupBox9);
            this.Panel1.Controls.Add(this.GroupBox2);
            this.Panel1.Controls.Add(this.GroupBox1);
            this.Panel1.Location = new System.Drawing.Point(24, 27);
            this.Panel1.Margin = new System.Windows.Forms.Padding(4);
            this.Panel1.Name = "Panel1";
            this.Panel1.Size = new System.Drawing.Size(1474, 1460);
            this.Panel1.TabIndex = 0;
            //
            // GroupBox3
            //
            this.GroupBox3.Controls.Add(this.Button1);
            this.GroupBox3.Controls.Add(this.Label20);
            this.GroupBox3.Controls.Add(this.cboMachine);
            this.GroupBox3.Controls.Add(this.chkAutoSave);
            this.GroupBox3.Controls.Add(this.txtFileName);
            this.GroupBox3.Controls.Add(this.btnAutoSaveFolder);
            this.GroupBox3.Controls.Add(this.GroupBox8);
            this.GroupBox3.Controls.Add(this.txtAutoSave);
            this.GroupBox3.Controls.Add(this.Label19);
            this.GroupBox3.Location = new System.Drawing.Point(584, 904);
            this.GroupBox3.Margin = new System.Windows.Forms.Padding(4);
            this.GroupBox3.Name = "GroupBox3";
            this.GroupBox3.Padding = new System.Windows.Forms.Padding(4);
            this.GroupBox3.Size = new System.Drawing.Size(750, 429);
            this.GroupBox3.TabIndex = 65;
            this.GroupBox3.TabStop = false;
            //
            // Button1
            //
            this.Button1.Location = new System.Drawing.Point(528, 325);
            this.Button1.Margin = new System.Windows.Forms.Padding(4);
            this.Button1.Name = "Button1";
            this.Button1.Size = new System.Drawing.Size(166, 37);
            this.Button1.TabIndex = 72;
            this.Button1.Text = "Add Machine";
            this.Button1.UseVisualStyleBackColor = true;
            this.Button1.Click += new System.EventHandler(this.Button1_Click);
            //
            // Label20
            //
            this.Label20.AutoSize = true;
            this.Label20.Location = new System.Drawing.Point(22, 332);
            this.Label20.Name = "Label20";
            this.Label20.Size = new System.Drawing.Size(94, 25);
            this.Label20.TabIndex = 71;
            this.Label20.Text = "Machine";
            //
            // cboMachine
            //
            this.cboMachine.FormattingEnabled = true;
            this.cboMachine.Location = new System.Drawing.Point(122, 329);
            this.cboMachine.Name = "cboMachine";
            this.cboMachine.Size = new System.Drawing.Size(378, 33);
            this.cboMachine.TabIndex = 70;
            this.cboMachine.SelectedIndexChanged += new System.EventHandler(this.cboMachine_SelectedIndexChanged);
            this.cboMachine.TextChanged += new System.EventHandler(this.cboMachine_TextChanged);
            //
            // chkAutoSave
            //
            this.chkAutoSave.AutoSize = true;
            this.chkAutoSave.Location = new System.Drawing.Point(24, 227);
            this.chkAutoSave.Margin = new System.Windows.Forms.Padding(4);
            this.chkAutoSave.Name = "chkAutoSave";
            this.chkAutoSave.Size = new System.Drawing.Size(390, 29);
            this.chkAutoSave.TabIndex = 69;
            this.chkAutoSave.Text = "Auto Calculate and Save Tool Paths";
            this.chkAutoSave.UseVisualStyleBackColor = true;
            //
            // txtFileName
            //
            this.txtFileName.Location = new System.Drawing.Point(14, 175);
            this.txtFileName.Margin = new System.Windows.Forms.Padding(4, 6, 4, 6);
            this.txtFileName.Name = "txtFileName";
            this.txtFileName.Size = new System.Drawing.Size(680, 31);
            this.txtFileName.TabIndex = 55;
            this.txtFileName.Text = "Sheet_[sheetNo]_[FileName]_[Material]";
            //
            // btnAutoSaveFolder
            //
            this.btnAutoSaveFolder.Location = new System.Drawing.Point(528, 259);
            this.btnAutoSaveFolder.Margin = new System.Windows.Forms.Padding(4);
            this.btnAutoSaveFolder.Name = "btnAutoSaveFolder";
            this.btnAutoSaveFolder.Size = new System.Drawing.Size(166, 37);
            this.btnAutoSaveFolder.TabIndex = 67;
            this.btnAutoSaveFolder.Text = "Auto Calculate";
            this.btnAutoSaveFolder.UseVisualStyleBackColor = true;
            this.btnAutoSaveFolder.Click += new System.EventHandler(this.btnAutoSaveFolder_Click);
            //
            // GroupBox8
            //
            this.GroupBox8.Controls.Add(this.Label12);
            this.GroupBox8.Controls.Add(this.txtArea);
            this.GroupBox8.Controls.Add(this.Label7);
            this.GroupBox8.Controls.Add(this.txtOnionSkin);
            this.GroupBox8.Location = new System.Drawing.Point(14, 33);
            this.GroupBox8.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.GroupBox8.Name = "GroupBox8";
            this.GroupBox8.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.GroupBox8.Size = new System.Drawing.Size(400, 85);
            this.GroupBox8.TabIndex = 62;
            this.GroupBox8.TabStop = false;
            //
            // Label12
            //
            this.Label12.AutoSize = true;
            this.Label12.Location = new System.Drawing.Point(232, 33);
            this.Label12.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label12.Name = "Label12";
            this.Label12.Size = new System.Drawing.Size(57, 25);
            this.Label12.TabIndex = 53;
            this.Label12.Text = "Area";
            //
            // txtArea
            //
            this.txtArea.Location = new System.Drawing.Point(304, 31);
            this.txtArea.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtArea.Name = "txtArea";
            this.txtArea.Size = new System.Drawing.Size(72, 31);
            this.txtArea.TabIndex = 52;
            this.txtArea.Tag = "IsNumber";
            //
            // Label7
            //
            this.Label7.AutoSize = true;
            this.Label7.Location = new System.Drawing.Point(20, 35);
            this.Label7.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label7.Name = "Label7";
            this.Label7.Size = new System.Drawing.Size(117, 25);
            this.Label7.TabIndex = 51;
            this.Label7.Text = "Onion Skin";
            //
            // txtOnionSkin
            //
            this.txtOnionSkin.Location = new System.Drawing.Point(140, 31);
            this.txtOnionSkin.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtOnionSkin.Name = "txtOnionSkin";
            this.txtOnionSkin.Size = new System.Drawing.Size(72, 31);
            this.txtOnionSkin.TabIndex = 50;
            this.txtOnionSkin.Tag = "IsNumber";
            //
            // txtAutoSave
            //
            this.txtAutoSave.Location = new System.Drawing.Point(12, 265);
            this.txtAutoSave.Margin = new System.Windows.Forms.Padding(4);
            this.txtAutoSave.Name = "txtAutoSave";
            this.txtAutoSave.Size = new System.Drawing.Size(488, 31);
            this.txtAutoSave.TabIndex = 66;
            //
            // Label19
            //
            this.Label19.AutoSize = true;
            this.Label19.Location = new System.Drawing.Point(28, 131);
            this.Label19.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label19.Name = "Label19";
            this.Label19.Size = new System.Drawing.Size(347, 25);
            this.Label19.TabIndex = 65;
            this.Label19.Text = "Mask variables for output file name";
            //
            // btnRestore
            //
            this.btnRestore.Location = new System.Drawing.Point(20, 1196);
            this.btnRestore.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnRestore.Name = "btnRestore";
            this.btnRestore.Size = new System.Drawing.Size(448, 71);
            this.btnRestore.TabIndex = 64;
            this.btnRestore.Text = "View Save / Restore Default Options";
            this.btnRestore.UseVisualStyleBackColor = true;
            this.btnRestore.Click += new System.EventHandler(this.btnRestore_Click);
            //
            // GroupBox7
            //
            this.GroupBox7.Controls.Add(this.chkShowPartInfo);
            this.GroupBox7.Controls.Add(this.btnCSVImport);
            this.GroupBox7.Controls.Add(this.GroupBox4);
            this.GroupBox7.Controls.Add(this.btnlayerImport);
            this.GroupBox7.Controls.Add(this.chkRoundCorners);
            this.GroupBox7.Controls.Add(this.btnPost);
            this.GroupBox7.Controls.Add(this.chkScript);
            this.GroupBox7.Controls.Add(this.chkLinkParts);
            this.GroupBox7.Controls.Add(this.chkBeamSaw);
            this.GroupBox7.Controls.Add(this.chkMirrorY);
            this.GroupBox7.Controls.Add(this.chkSheetImages);
            this.GroupBox7.Controls.Add(this.chkMachineComp);
            this.GroupBox7.Controls.Add(this.chkPositvePlunge);
            this.GroupBox7.Controls.Add(this.chkIsMetric);
            this.GroupBox7.Controls.Add(this.chkSingleFile);
            this.GroupBox7.Location = new System.Drawing.Point(588, 15);
            this.GroupBox7.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.GroupBox7.Name = "GroupBox7";
            this.GroupBox7.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.GroupBox7.Size = new System.Drawing.Size(750, 675);
            this.GroupBox7.TabIndex = 61;
            this.GroupBox7.TabStop = false;
            //
            // btnCSVImport
            //
            this.btnCSVImport.Location = new System.Drawing.Point(476, 122);
            this.btnCSVImport.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnCSVImport.Name = "btnCSVImport";
            this.btnCSVImport.Size = new System.Drawing.Size(256, 42);
            this.btnCSVImport.TabIndex = 66;
            this.btnCSVImport.Text = "CSV Setup";
            this.btnCSVImport.UseVisualStyleBackColor = true;
            this.btnCSVImport.Click += new System.EventHandler(this.btnCSVImport_Click);
            //
            // GroupBox4
            //
            this.GroupBox4.BackColor = System.Drawing.Color.Transparent;
            this.GroupBox4.Controls.Add(this.PictureBox1);
            this.GroupBox4.Controls.Add(this.optFlipX);
            this.GroupBox4.Controls.Add(this.optFlipY);
            this.GroupBox4.Location = new System.Drawing.Point(20, 505);
            this.GroupBox4.Margin = new System.Windows.Forms.Padding(4);
            this.GroupBox4.Name = "GroupBox4";
            this.GroupBox4.Padding = new System.Windows.Forms.Padding(4);
            this.GroupBox4.Size = new System.Drawing.Size(696, 140);
            this.GroupBox4.TabIndex = 65;
            this.GroupBox4.TabStop = false;
            //
            // PictureBox1
            //
            this.PictureBox1.BackColor = System.Drawing.Color.Transparent;
            this.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom;
            this.PictureBox1.Image = (System.Drawing.Image)resources.GetObject("PictureBox1.Image");
            this.PictureBox1.Location = new System.Drawing.Point(154, 25);
            this.PictureBox1.Margin = new System.Windows.Forms.Padding(6);
            this.PictureBox1.Name = "PictureBox1";
            this.PictureBox1.Size = new System.Drawing.Size(224, 102);
            this.PictureBox1.TabIndex = 2;
            this.PictureBox1.TabStop = false;
            //
            // optFlipX
            //
            this.optFlipX.AutoSize = true;
            this.optFlipX.Location = new System.Drawing.Point(24, 71);
            this.optFlipX.Margin = new System.Windows.Forms.Padding(4);
            this.optFlipX.Name = "optFlipX";
            this.optFlipX.Size = new System.Drawing.Size(98, 29);
            this.optFlipX.TabIndex = 1;
            this.optFlipX.TabStop = true;
            this.optFlipX.Text = "Flip X";
            this.optFlipX.UseVisualStyleBackColor = true;
            //
            // optFlipY
            //
            this.optFlipY.AutoSize = true;
            this.optFlipY.Location = new System.Drawing.Point(24, 27);
            this.optFlipY.Margin = new System.Windows.Forms.Padding(4);
            this.optFlipY.Name = "optFlipY";
            this.optFlipY.Size = new System.Drawing.Size(99, 29);
            this.optFlipY.TabIndex = 0;
            this.optFlipY.TabStop = true;
            this.optFlipY.Text = "Flip Y";
            this.optFlipY.UseVisualStyleBackColor = true;
            //
            // btnlayerImport
            //
            this.btnlayerImport.Location = new System.Drawing.Point(476, 69);
            this.btnlayerImport.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnlayerImport.Name = "btnlayerImport";
            this.btnlayerImport.Size = new System.Drawing.Size(256, 42);
            this.btnlayerImport.TabIndex = 64;
            this.btnlayerImport.Text = "Layer Import";
            this.btnlayerImport.UseVisualStyleBackColor = true;
            this.btnlayerImport.Click += new System.EventHandler(this.btnlayerImport_Click);
            //
            // chkRoundCorners
            //
            this.chkRoundCorners.AutoSize = true;
            this.chkRoundCorners.Location = new System.Drawing.Point(44, 98);
            this.chkRoundCorners.Margin = new System.Windows.Forms.Padding(4);
            this.chkRoundCorners.Name = "chkRoundCorners";
            this.chkRoundCorners.Size = new System.Drawing.Size(185, 29);
            this.chkRoundCorners.TabIndex = 58;
            this.chkRoundCorners.Text = "Round corners";
            this.chkRoundCorners.UseVisualStyleBackColor = true;
            //
            // btnPost
            //
            this.btnPost.Location = new System.Drawing.Point(476, 19);
            this.btnPost.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnPost.Name = "btnPost";
            this.btnPost.Size = new System.Drawing.Size(256, 42);
            this.btnPost.TabIndex = 63;
            this.btnPost.Text = "Setup Post";
            this.btnPost.UseVisualStyleBackColor = true;
            this.btnPost.Click += new System.EventHandler(this.btnPost_Click);
            //
            // chkScript
            //
            this.chkScript.AutoSize = true;
            this.chkScript.Location = new System.Drawing.Point(45, 287);
            this.chkScript.Margin = new System.Windows.Forms.Padding(4);
            this.chkScript.Name = "chkScript";
            this.chkScript.Size = new System.Drawing.Size(143, 29);
            this.chkScript.TabIndex = 57;
            this.chkScript.Text = "Use Script";
            this.chkScript.UseVisualStyleBackColor = true;
            //
            // chkLinkParts
            //
            this.chkLinkParts.AutoSize = true;
            this.chkLinkParts.Location = new System.Drawing.Point(45, 366);
            this.chkLinkParts.Margin = new System.Windows.Forms.Padding(4);
            this.chkLinkParts.Name = "chkLinkParts";
            this.chkLinkParts.Size = new System.Drawing.Size(140, 29);
            this.chkLinkParts.TabIndex = 57;
            this.chkLinkParts.Text = "Link Parts";
            this.chkLinkParts.UseVisualStyleBackColor = true;
            //
            // chkBeamSaw
            //
            this.chkBeamSaw.AutoSize = true;
            this.chkBeamSaw.Location = new System.Drawing.Point(45, 327);
            this.chkBeamSaw.Margin = new System.Windows.Forms.Padding(4);
            this.chkBeamSaw.Name = "chkBeamSaw";
            this.chkBeamSaw.Size = new System.Drawing.Size(258, 29);
            this.chkBeamSaw.TabIndex = 56;
            this.chkBeamSaw.Text = "Collect BeamSaw cuts";
            this.chkBeamSaw.UseVisualStyleBackColor = true;
            this.chkBeamSaw.CheckedChanged += new System.EventHandler(this.chkBeamSaw_CheckedChanged);
            //
            // chkMirrorY
            //
            this.chkMirrorY.AutoSize = true;
            this.chkMirrorY.Location = new System.Drawing.Point(44, 172);
            this.chkMirrorY.Margin = new System.Windows.Forms.Padding(4);
            this.chkMirrorY.Name = "chkMirrorY";
            this.chkMirrorY.Size = new System.Drawing.Size(121, 29);
            this.chkMirrorY.TabIndex = 56;
            this.chkMirrorY.Text = "Mirror Y";
            this.chkMirrorY.UseVisualStyleBackColor = true;
            //
            // chkSheetImages
            //
            this.chkSheetImages.AutoSize = true;
            this.chkSheetImages.Location = new System.Drawing.Point(45, 247);
            this.chkSheetImages.Margin = new System.Windows.Forms.Padding(4);
            this.chkSheetImages.Name = "chkSheetImages";
            this.chkSheetImages.Size = new System.Drawing.Size(230, 29);
            this.chkSheetImages.TabIndex = 54;
            this.chkSheetImages.Text = "Save Sheet images";
            this.chkSheetImages.UseVisualStyleBackColor = true;
            //
            // chkMachineComp
            //
            this.chkMachineComp.AutoSize = true;
            this.chkMachineComp.Location = new System.Drawing.Point(45, 208);
            this.chkMachineComp.Margin = new System.Windows.Forms.Padding(4);
            this.chkMachineComp.Name = "chkMachineComp";
            this.chkMachineComp.Size = new System.Drawing.Size(270, 29);
            this.chkMachineComp.TabIndex = 53;
            this.chkMachineComp.Text = "Machine Compensation";
            this.chkMachineComp.UseVisualStyleBackColor = true;
            //
            // chkPositvePlunge
            //
            this.chkPositvePlunge.AutoSize = true;
            this.chkPositvePlunge.Location = new System.Drawing.Point(44, 135);
            this.chkPositvePlunge.Margin = new System.Windows.Forms.Padding(4);
            this.chkPositvePlunge.Name = "chkPositvePlunge";
            this.chkPositvePlunge.Size = new System.Drawing.Size(193, 29);
            this.chkPositvePlunge.TabIndex = 52;
            this.chkPositvePlunge.Text = "Positive Plunge";
            this.chkPositvePlunge.UseVisualStyleBackColor = true;
            //
            // chkIsMetric
            //
            this.chkIsMetric.AutoSize = true;
            this.chkIsMetric.Location = new System.Drawing.Point(44, 63);
            this.chkIsMetric.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkIsMetric.Name = "chkIsMetric";
            this.chkIsMetric.Size = new System.Drawing.Size(103, 29);
            this.chkIsMetric.TabIndex = 48;
            this.chkIsMetric.Text = "Metric";
            this.chkIsMetric.UseVisualStyleBackColor = true;
            this.chkIsMetric.CheckedChanged += new System.EventHandler(this.chkIsMetric_CheckedChanged);
            //
            // chkSingleFile
            //
            this.chkSingleFile.AutoSize = true;
            this.chkSingleFile.Location = new System.Drawing.Point(44, 29);
            this.chkSingleFile.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkSingleFile.Name = "chkSingleFile";
            this.chkSingleFile.Size = new System.Drawing.Size(234, 29);
            this.chkSingleFile.TabIndex = 41;
            this.chkSingleFile.Text = "Single file per sheet";
            this.chkSingleFile.UseVisualStyleBackColor = true;
            //
            // GroupBox6
            //
            this.GroupBox6.Controls.Add(this.Label1);
            this.GroupBox6.Controls.Add(this.txtSafeZ);
            this.GroupBox6.Controls.Add(this.Label8);
            this.GroupBox6.Controls.Add(this.txtHomeZ);
            this.GroupBox6.Controls.Add(this.Label11);
            this.GroupBox6.Controls.Add(this.txtHomeY);
            this.GroupBox6.Controls.Add(this.Label10);
            this.GroupBox6.Controls.Add(this.txtHomeX);
            this.GroupBox6.Controls.Add(this.Label9);
            this.GroupBox6.Controls.Add(this.Label15);
            this.GroupBox6.Controls.Add(this.optMachineLR);
            this.GroupBox6.Controls.Add(this.optMachineLL);
            this.GroupBox6.Controls.Add(this.optMachineUR);
            this.GroupBox6.Controls.Add(this.optMachineUL);
            this.GroupBox6.Controls.Add(this.txtOffsetY);
            this.GroupBox6.Controls.Add(this.Label13);
            this.GroupBox6.Controls.Add(this.txtOffSetX);
            this.GroupBox6.Controls.Add(this.chkZZero);
            this.GroupBox6.Controls.Add(this.Label14);
            this.GroupBox6.Location = new System.Drawing.Point(588, 694);
            this.GroupBox6.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.GroupBox6.Name = "GroupBox6";
            this.GroupBox6.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.GroupBox6.Size = new System.Drawing.Size(750, 188);
            this.GroupBox6.TabIndex = 60;
            this.GroupBox6.TabStop = false;
            this.GroupBox6.Text = "Offset and Machine Zero";
            //
            // Label1
            //
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(22, 231);
            this.Label1.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(184, 25);
            this.Label1.TabIndex = 62;
            this.Label1.Text = "Start End Position";
            //
            // txtSafeZ
            //
            this.txtSafeZ.Location = new System.Drawing.Point(220, 313);
            this.txtSafeZ.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtSafeZ.Name = "txtSafeZ";
            this.txtSafeZ.Size = new System.Drawing.Size(84, 31);
            this.txtSafeZ.TabIndex = 61;
            this.txtSafeZ.Tag = "IsNumber";
            //
            // Label8
            //
            this.Label8.AutoSize = true;
            this.Label8.Location = new System.Drawing.Point(140, 313);
            this.Label8.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label8.Name = "Label8";
            this.Label8.Size = new System.Drawing.Size(75, 25);
            this.Label8.TabIndex = 60;
            this.Label8.Text = "Safe Z";
            //
            // txtHomeZ
            //
            this.txtHomeZ.Location = new System.Drawing.Point(48, 313);
            this.txtHomeZ.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtHomeZ.Name = "txtHomeZ";
            this.txtHomeZ.Size = new System.Drawing.Size(84, 31);
            this.txtHomeZ.TabIndex = 59;
            this.txtHomeZ.Tag = "IsNumber";
            //
            // Label11
            //
            this.Label11.AutoSize = true;
            this.Label11.Location = new System.Drawing.Point(20, 315);
            this.Label11.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label11.Name = "Label11";
            this.Label11.Size = new System.Drawing.Size(25, 25);
            this.Label11.TabIndex = 58;
            this.Label11.Text = "Z";
            //
            // txtHomeY
            //
            this.txtHomeY.Location = new System.Drawing.Point(184, 265);
            this.txtHomeY.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtHomeY.Name = "txtHomeY";
            this.txtHomeY.Size = new System.Drawing.Size(84, 31);
            this.txtHomeY.TabIndex = 57;
            this.txtHomeY.Tag = "IsNumber";
            //
            // Label10
            //
            this.Label10.AutoSize = true;
            this.Label10.Location = new System.Drawing.Point(160, 271);
            this.Label10.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label10.Name = "Label10";
            this.Label10.Size = new System.Drawing.Size(27, 25);
            this.Label10.TabIndex = 56;
            this.Label10.Text = "Y";
            //
            // txtHomeX
            //
            this.txtHomeX.Location = new System.Drawing.Point(52, 265);
            this.txtHomeX.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtHomeX.Name = "txtHomeX";
            this.txtHomeX.Size = new System.Drawing.Size(80, 31);
            this.txtHomeX.TabIndex = 55;
            this.txtHomeX.Tag = "IsNumber";
            //
            // Label9
            //
            this.Label9.AutoSize = true;
            this.Label9.Location = new System.Drawing.Point(20, 265);
            this.Label9.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label9.Name = "Label9";
            this.Label9.Size = new System.Drawing.Size(26, 25);
            this.Label9.TabIndex = 54;
            this.Label9.Text = "X";
            //
            // Label15
            //
            this.Label15.AutoSize = true;
            this.Label15.Location = new System.Drawing.Point(180, 75);
            this.Label15.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label15.Name = "Label15";
            this.Label15.Size = new System.Drawing.Size(69, 25);
            this.Label15.TabIndex = 46;
            this.Label15.Text = "Origin";
            //
            // optMachineLR
            //
            this.optMachineLR.AutoSize = true;
            this.optMachineLR.Location = new System.Drawing.Point(244, 104);
            this.optMachineLR.Margin = new System.Windows.Forms.Padding(4, 6, 4, 6);
            this.optMachineLR.Name = "optMachineLR";
            this.optMachineLR.Size = new System.Drawing.Size(27, 26);
            this.optMachineLR.TabIndex = 45;
            this.optMachineLR.TabStop = true;
            this.optMachineLR.UseVisualStyleBackColor = true;
            //
            // optMachineLL
            //
            this.optMachineLL.AutoSize = true;
            this.optMachineLL.Location = new System.Drawing.Point(164, 104);
            this.optMachineLL.Margin = new System.Windows.Forms.Padding(4, 6, 4, 6);
            this.optMachineLL.Name = "optMachineLL";
            this.optMachineLL.Size = new System.Drawing.Size(27, 26);
            this.optMachineLL.TabIndex = 44;
            this.optMachineLL.TabStop = true;
            this.optMachineLL.UseVisualStyleBackColor = true;
            //
            // optMachineUR
            //
            this.optMachineUR.AutoSize = true;
            this.optMachineUR.Location = new System.Drawing.Point(244, 54);
            this.optMachineUR.Margin = new System.Windows.Forms.Padding(4, 6, 4, 6);
            this.optMachineUR.Name = "optMachineUR";
            this.optMachineUR.Size = new System.Drawing.Size(27, 26);
            this.optMachineUR.TabIndex = 43;
            this.optMachineUR.TabStop = true;
            this.optMachineUR.UseVisualStyleBackColor = true;
            //
            // optMachineUL
            //
            this.optMachineUL.AutoSize = true;
            this.optMachineUL.Location = new System.Drawing.Point(164, 50);
            this.optMachineUL.Margin = new System.Windows.Forms.Padding(4, 6, 4, 6);
            this.optMachineUL.Name = "optMachineUL";
            this.optMachineUL.Size = new System.Drawing.Size(27, 26);
            this.optMachineUL.TabIndex = 42;
            this.optMachineUL.TabStop = true;
            this.optMachineUL.UseVisualStyleBackColor = true;
            //
            // txtOffsetY
            //
            this.txtOffsetY.Location = new System.Drawing.Point(52, 88);
            this.txtOffsetY.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtOffsetY.Name = "txtOffsetY";
            this.txtOffsetY.Size = new System.Drawing.Size(84, 31);
            this.txtOffsetY.TabIndex = 41;
            this.txtOffsetY.Tag = "IsNumber";
            //
            // Label13
            //
            this.Label13.AutoSize = true;
            this.Label13.Location = new System.Drawing.Point(20, 92);
            this.Label13.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label13.Name = "Label13";
            this.Label13.Size = new System.Drawing.Size(27, 25);
            this.Label13.TabIndex = 40;
            this.Label13.Text = "Y";
            //
            // txtOffSetX
            //
            this.txtOffSetX.Location = new System.Drawing.Point(52, 44);
            this.txtOffSetX.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtOffSetX.Name = "txtOffSetX";
            this.txtOffSetX.Size = new System.Drawing.Size(80, 31);
            this.txtOffSetX.TabIndex = 39;
            this.txtOffSetX.Tag = "IsNumber";
            //
            // chkZZero
            //
            this.chkZZero.AutoSize = true;
            this.chkZZero.Location = new System.Drawing.Point(28, 148);
            this.chkZZero.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkZZero.Name = "chkZZero";
            this.chkZZero.Size = new System.Drawing.Size(247, 29);
            this.chkZZero.TabIndex = 39;
            this.chkZZero.Text = "Zero Z Table Surface";
            this.chkZZero.UseVisualStyleBackColor = true;
            //
            // Label14
            //
            this.Label14.AutoSize = true;
            this.Label14.Location = new System.Drawing.Point(20, 44);
            this.Label14.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label14.Name = "Label14";
            this.Label14.Size = new System.Drawing.Size(26, 25);
            this.Label14.TabIndex = 38;
            this.Label14.Text = "X";
            //
            // gbCutOrder
            //
            this.gbCutOrder.Controls.Add(this.GroupBox10);
            this.gbCutOrder.Controls.Add(this.optBottomTop);
            this.gbCutOrder.Controls.Add(this.optLeftRight);
            this.gbCutOrder.Controls.Add(this.optSqrFoot);
            this.gbCutOrder.Location = new System.Drawing.Point(4, 935);
            this.gbCutOrder.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.gbCutOrder.Name = "gbCutOrder";
            this.gbCutOrder.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.gbCutOrder.Size = new System.Drawing.Size(568, 225);
            this.gbCutOrder.TabIndex = 59;
            this.gbCutOrder.TabStop = false;
            this.gbCutOrder.Text = "Cut Order";
            //
            // GroupBox10
            //
            this.GroupBox10.Controls.Add(this.Label17);
            this.GroupBox10.Controls.Add(this.optNestingLR);
            this.GroupBox10.Controls.Add(this.optNestingLL);
            this.GroupBox10.Controls.Add(this.optNestingUR);
            this.GroupBox10.Controls.Add(this.optNestingUL);
            this.GroupBox10.Location = new System.Drawing.Point(236, 40);
            this.GroupBox10.Margin = new System.Windows.Forms.Padding(4);
            this.GroupBox10.Name = "GroupBox10";
            this.GroupBox10.Padding = new System.Windows.Forms.Padding(4);
            this.GroupBox10.Size = new System.Drawing.Size(116, 121);
            this.GroupBox10.TabIndex = 46;
            this.GroupBox10.TabStop = false;
            //
            // Label17
            //
            this.Label17.AutoSize = true;
            this.Label17.Location = new System.Drawing.Point(12, 56);
            this.Label17.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label17.Name = "Label17";
            this.Label17.Size = new System.Drawing.Size(85, 25);
            this.Label17.TabIndex = 61;
            this.Label17.Text = "Nesting";
            //
            // optNestingLR
            //
            this.optNestingLR.AutoSize = true;
            this.optNestingLR.Location = new System.Drawing.Point(76, 85);
            this.optNestingLR.Margin = new System.Windows.Forms.Padding(4, 6, 4, 6);
            this.optNestingLR.Name = "optNestingLR";
            this.optNestingLR.Size = new System.Drawing.Size(27, 26);
            this.optNestingLR.TabIndex = 60;
            this.optNestingLR.TabStop = true;
            this.optNestingLR.UseVisualStyleBackColor = true;
            //
            // optNestingLL
            //
            this.optNestingLL.AutoSize = true;
            this.optNestingLL.Location = new System.Drawing.Point(12, 85);
            this.optNestingLL.Margin = new System.Windows.Forms.Padding(4, 6, 4, 6);
            this.optNestingLL.Name = "optNestingLL";
            this.optNestingLL.Size = new System.Drawing.Size(27, 26);
            this.optNestingLL.TabIndex = 59;
            this.optNestingLL.TabStop = true;
            this.optNestingLL.UseVisualStyleBackColor = true;
            //
            // optNestingUR
            //
            this.optNestingUR.AutoSize = true;
            this.optNestingUR.Location = new System.Drawing.Point(76, 27);
            this.optNestingUR.Margin = new System.Windows.Forms.Padding(4, 6, 4, 6);
            this.optNestingUR.Name = "optNestingUR";
            this.optNestingUR.Size = new System.Drawing.Size(27, 26);
            this.optNestingUR.TabIndex = 58;
            this.optNestingUR.TabStop = true;
            this.optNestingUR.UseVisualStyleBackColor = true;
            //
            // optNestingUL
            //
            this.optNestingUL.AutoSize = true;
            this.optNestingUL.Location = new System.Drawing.Point(12, 23);
            this.optNestingUL.Margin = new System.Windows.Forms.Padding(4, 6, 4, 6);
            this.optNestingUL.Name = "optNestingUL";
            this.optNestingUL.Size = new System.Drawing.Size(27, 26);
            this.optNestingUL.TabIndex = 57;
            this.optNestingUL.TabStop = true;
            this.optNestingUL.UseVisualStyleBackColor = true;
            //
            // optBottomTop
            //
            this.optBottomTop.AutoSize = true;
            this.optBottomTop.Location = new System.Drawing.Point(16, 131);
            this.optBottomTop.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optBottomTop.Name = "optBottomTop";
            this.optBottomTop.Size = new System.Drawing.Size(177, 29);
            this.optBottomTop.TabIndex = 2;
            this.optBottomTop.TabStop = true;
            this.optBottomTop.Text = "Bottom to Top";
            this.optBottomTop.UseVisualStyleBackColor = true;
            //
            // optLeftRight
            //
            this.optLeftRight.AutoSize = true;
            this.optLeftRight.Location = new System.Drawing.Point(16, 87);
            this.optLeftRight.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optLeftRight.Name = "optLeftRight";
            this.optLeftRight.Size = new System.Drawing.Size(159, 29);
            this.optLeftRight.TabIndex = 1;
            this.optLeftRight.TabStop = true;
            this.optLeftRight.Text = "Left to Right";
            this.optLeftRight.UseVisualStyleBackColor = true;
            //
            // optSqrFoot
            //
            this.optSqrFoot.AutoSize = true;
            this.optSqrFoot.Location = new System.Drawing.Point(16, 46);
            this.optSqrFoot.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optSqrFoot.Name = "optSqrFoot";
            this.optSqrFoot.Size = new System.Drawing.Size(154, 29);
            this.optSqrFoot.TabIndex = 0;
            this.optSqrFoot.TabStop = true;
            this.optSqrFoot.Text = "Square foot";
            this.optSqrFoot.UseVisualStyleBackColor = true;
            //
            // GroupBox9
            //
            this.GroupBox9.Controls.Add(this.optPlungeLR);
            this.GroupBox9.Controls.Add(this.optPlungeUR);
            this.GroupBox9.Controls.Add(this.optPlungeC);
            this.GroupBox9.Controls.Add(this.optPlungeLL);
            this.GroupBox9.Controls.Add(this.optPlungeUL);
            this.GroupBox9.Controls.Add(this.optPlungeStd);
            this.GroupBox9.Location = new System.Drawing.Point(4, 694);
            this.GroupBox9.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.GroupBox9.Name = "GroupBox9";
            this.GroupBox9.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.GroupBox9.Size = new System.Drawing.Size(572, 231);
            this.GroupBox9.TabIndex = 58;
            this.GroupBox9.TabStop = false;
            this.GroupBox9.Text = "Plunge point";
            //
            // optPlungeLR
            //
            this.optPlungeLR.AutoSize = true;
            this.optPlungeLR.Location = new System.Drawing.Point(220, 129);
            this.optPlungeLR.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optPlungeLR.Name = "optPlungeLR";
            this.optPlungeLR.Size = new System.Drawing.Size(157, 29);
            this.optPlungeLR.TabIndex = 5;
            this.optPlungeLR.TabStop = true;
            this.optPlungeLR.Text = "Lower Right";
            this.optPlungeLR.UseVisualStyleBackColor = true;
            //
            // optPlungeUR
            //
            this.optPlungeUR.AutoSize = true;
            this.optPlungeUR.Location = new System.Drawing.Point(220, 83);
            this.optPlungeUR.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optPlungeUR.Name = "optPlungeUR";
            this.optPlungeUR.Size = new System.Drawing.Size(157, 29);
            this.optPlungeUR.TabIndex = 4;
            this.optPlungeUR.TabStop = true;
            this.optPlungeUR.Text = "Upper Right";
            this.optPlungeUR.UseVisualStyleBackColor = true;
            //
            // optPlungeC
            //
            this.optPlungeC.AutoSize = true;
            this.optPlungeC.Location = new System.Drawing.Point(216, 33);
            this.optPlungeC.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optPlungeC.Name = "optPlungeC";
            this.optPlungeC.Size = new System.Drawing.Size(107, 29);
            this.optPlungeC.TabIndex = 3;
            this.optPlungeC.TabStop = true;
            this.optPlungeC.Text = "Center";
            this.optPlungeC.UseVisualStyleBackColor = true;
            //
            // optPlungeLL
            //
            this.optPlungeLL.AutoSize = true;
            this.optPlungeLL.Location = new System.Drawing.Point(36, 129);
            this.optPlungeLL.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optPlungeLL.Name = "optPlungeLL";
            this.optPlungeLL.Size = new System.Drawing.Size(107, 29);
            this.optPlungeLL.TabIndex = 2;
            this.optPlungeLL.TabStop = true;
            this.optPlungeLL.Text = "Lower ";
            this.optPlungeLL.UseVisualStyleBackColor = true;
            //
            // optPlungeUL
            //
            this.optPlungeUL.AutoSize = true;
            this.optPlungeUL.Location = new System.Drawing.Point(36, 83);
            this.optPlungeUL.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optPlungeUL.Name = "optPlungeUL";
            this.optPlungeUL.Size = new System.Drawing.Size(143, 29);
            this.optPlungeUL.TabIndex = 1;
            this.optPlungeUL.TabStop = true;
            this.optPlungeUL.Text = "Upper Left";
            this.optPlungeUL.UseVisualStyleBackColor = true;
            //
            // optPlungeStd
            //
            this.optPlungeStd.AutoSize = true;
            this.optPlungeStd.Location = new System.Drawing.Point(36, 33);
            this.optPlungeStd.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optPlungeStd.Name = "optPlungeStd";
            this.optPlungeStd.Size = new System.Drawing.Size(130, 29);
            this.optPlungeStd.TabIndex = 0;
            this.optPlungeStd.TabStop = true;
            this.optPlungeStd.Text = "Standard";
            this.optPlungeStd.UseVisualStyleBackColor = true;
            //
            // GroupBox2
            //
            this.GroupBox2.Controls.Add(this.Label16);
            this.GroupBox2.Controls.Add(this.NumericUpDown1);
            this.GroupBox2.Controls.Add(this.optFirstX);
            this.GroupBox2.Controls.Add(this.optFirstY);
            this.GroupBox2.Controls.Add(this.optPanelSaw);
            this.GroupBox2.Controls.Add(this.optNested);
            this.GroupBox2.Location = new System.Drawing.Point(8, 475);
            this.GroupBox2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.GroupBox2.Name = "GroupBox2";
            this.GroupBox2.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.GroupBox2.Size = new System.Drawing.Size(572, 215);
            this.GroupBox2.TabIndex = 2;
            this.GroupBox2.TabStop = false;
            this.GroupBox2.Text = "Nesting Options";
            //
            // Label16
            //
            this.Label16.AutoSize = true;
            this.Label16.Location = new System.Drawing.Point(24, 156);
            this.Label16.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label16.Name = "Label16";
            this.Label16.Size = new System.Drawing.Size(189, 25);
            this.Label16.TabIndex = 59;
            this.Label16.Text = "Optimization Level";
            //
            // NumericUpDown1
            //
            this.NumericUpDown1.Location = new System.Drawing.Point(220, 154);
            this.NumericUpDown1.Margin = new System.Windows.Forms.Padding(4);
            this.NumericUpDown1.Maximum = new decimal(new int[] { 3000, 0, 0, 0 });
            this.NumericUpDown1.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            this.NumericUpDown1.Name = "NumericUpDown1";
            this.NumericUpDown1.Size = new System.Drawing.Size(132, 31);
            this.NumericUpDown1.TabIndex = 58;
            this.NumericUpDown1.Value = new decimal(new int[] { 1, 0, 0, 0 });
            //
            // optFirstX
            //
            this.optFirstX.AutoSize = true;
            this.optFirstX.Location = new System.Drawing.Point(148, 104);
            this.optFirstX.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optFirstX.Name = "optFirstX";
            this.optFirstX.Size = new System.Drawing.Size(105, 29);
            this.optFirstX.TabIndex = 3;
            this.optFirstX.TabStop = true;
            this.optFirstX.Text = "First X";
            this.optFirstX.UseVisualStyleBackColor = true;
            //
            // optFirstY
            //
            this.optFirstY.AutoSize = true;
            this.optFirstY.Location = new System.Drawing.Point(20, 104);
            this.optFirstY.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optFirstY.Name = "optFirstY";
            this.optFirstY.Size = new System.Drawing.Size(106, 29);
            this.optFirstY.TabIndex = 2;
            this.optFirstY.TabStop = true;
            this.optFirstY.Text = "First Y";
            this.optFirstY.UseVisualStyleBackColor = true;
            //
            // optPanelSaw
            //
            this.optPanelSaw.AutoSize = true;
            this.optPanelSaw.Location = new System.Drawing.Point(140, 48);
            this.optPanelSaw.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optPanelSaw.Name = "optPanelSaw";
            this.optPanelSaw.Size = new System.Drawing.Size(145, 29);
            this.optPanelSaw.TabIndex = 1;
            this.optPanelSaw.TabStop = true;
            this.optPanelSaw.Text = "Panel Saw";
            this.optPanelSaw.UseVisualStyleBackColor = true;
            //
            // optNested
            //
            this.optNested.AutoSize = true;
            this.optNested.Location = new System.Drawing.Point(20, 48);
            this.optNested.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optNested.Name = "optNested";
            this.optNested.Size = new System.Drawing.Size(111, 29);
            this.optNested.TabIndex = 0;
            this.optNested.TabStop = true;
            this.optNested.Text = "Nested";
            this.optNested.UseVisualStyleBackColor = true;
            //
            // GroupBox1
            //
            this.GroupBox1.Controls.Add(this.Label4);
            this.GroupBox1.Controls.Add(this.Label18);
            this.GroupBox1.Controls.Add(this.txtTrimEdge);
            this.GroupBox1.Controls.Add(this.txtPartSpacing);
            this.GroupBox1.Controls.Add(this.chkAllowRotation);
            this.GroupBox1.Controls.Add(this.optGrainWidth);
            this.GroupBox1.Controls.Add(this.optGrainLength);
            this.GroupBox1.Controls.Add(this.btnWaste);
            this.GroupBox1.Controls.Add(this.btnMaterial);
            this.GroupBox1.Controls.Add(this.Label6);
            this.GroupBox1.Controls.Add(this.txtSheetZ);
            this.GroupBox1.Controls.Add(this.Label5);
            this.GroupBox1.Controls.Add(this.txtMaterialName);
            this.GroupBox1.Controls.Add(this.Label3);
            this.GroupBox1.Controls.Add(this.Label2);
            this.GroupBox1.Controls.Add(this.txtSheetY);
            this.GroupBox1.Controls.Add(this.txtSheetX);
            this.GroupBox1.Location = new System.Drawing.Point(8, 6);
            this.GroupBox1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.GroupBox1.Size = new System.Drawing.Size(572, 448);
            this.GroupBox1.TabIndex = 1;
            this.GroupBox1.TabStop = false;
            this.GroupBox1.Text = "Material";
            //
            // Label4
            //
            this.Label4.AutoSize = true;
            this.Label4.Location = new System.Drawing.Point(24, 260);
            this.Label4.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(103, 25);
            this.Label4.TabIndex = 23;
            this.Label4.Text = "Edge trim";
            //
            // Label18
            //
            this.Label18.AutoSize = true;
            this.Label18.Location = new System.Drawing.Point(20, 219);
            this.Label18.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label18.Name = "Label18";
            this.Label18.Size = new System.Drawing.Size(135, 25);
            this.Label18.TabIndex = 22;
            this.Label18.Text = "Part Spacing";
            //
            // txtTrimEdge
            //
            this.txtTrimEdge.Location = new System.Drawing.Point(172, 267);
            this.txtTrimEdge.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtTrimEdge.Name = "txtTrimEdge";
            this.txtTrimEdge.Size = new System.Drawing.Size(120, 31);
            this.txtTrimEdge.TabIndex = 21;
            this.txtTrimEdge.Tag = "IsNumber";
            //
            // txtPartSpacing
            //
            this.txtPartSpacing.Location = new System.Drawing.Point(172, 219);
            this.txtPartSpacing.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtPartSpacing.Name = "txtPartSpacing";
            this.txtPartSpacing.Size = new System.Drawing.Size(120, 31);
            this.txtPartSpacing.TabIndex = 20;
            this.txtPartSpacing.Tag = "IsNumber";
            //
            // chkAllowRotation
            //
            this.chkAllowRotation.AutoSize = true;
            this.chkAllowRotation.Location = new System.Drawing.Point(312, 37);
            this.chkAllowRotation.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkAllowRotation.Name = "chkAllowRotation";
            this.chkAllowRotation.Size = new System.Drawing.Size(181, 29);
            this.chkAllowRotation.TabIndex = 19;
            this.chkAllowRotation.Text = "Allow Rotation";
            this.chkAllowRotation.UseVisualStyleBackColor = true;
            //
            // optGrainWidth
            //
            this.optGrainWidth.AutoSize = true;
            this.optGrainWidth.Location = new System.Drawing.Point(312, 117);
            this.optGrainWidth.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optGrainWidth.Name = "optGrainWidth";
            this.optGrainWidth.Size = new System.Drawing.Size(230, 29);
            this.optGrainWidth.TabIndex = 18;
            this.optGrainWidth.TabStop = true;
            this.optGrainWidth.Text = "Grain parallel to (Y)";
            this.optGrainWidth.UseVisualStyleBackColor = true;
            //
            // optGrainLength
            //
            this.optGrainLength.AutoSize = true;
            this.optGrainLength.Location = new System.Drawing.Point(312, 81);
            this.optGrainLength.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optGrainLength.Name = "optGrainLength";
            this.optGrainLength.Size = new System.Drawing.Size(229, 29);
            this.optGrainLength.TabIndex = 17;
            this.optGrainLength.TabStop = true;
            this.optGrainLength.Text = "Grain parallel to (X)";
            this.optGrainLength.UseVisualStyleBackColor = true;
            //
            // btnWaste
            //
            this.btnWaste.Location = new System.Drawing.Point(14, 377);
            this.btnWaste.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnWaste.Name = "btnWaste";
            this.btnWaste.Size = new System.Drawing.Size(220, 40);
            this.btnWaste.TabIndex = 16;
            this.btnWaste.Text = "Waste";
            this.btnWaste.UseVisualStyleBackColor = true;
            this.btnWaste.Click += new System.EventHandler(this.btnWaste_Click);
            //
            // btnMaterial
            //
            this.btnMaterial.Location = new System.Drawing.Point(16, 321);
            this.btnMaterial.Margin = new System.Windows.Forms.Padding(4);
            this.btnMaterial.Name = "btnMaterial";
            this.btnMaterial.Size = new System.Drawing.Size(220, 44);
            this.btnMaterial.TabIndex = 10;
            this.btnMaterial.Text = "Material List";
            this.btnMaterial.UseVisualStyleBackColor = true;
            this.btnMaterial.Click += new System.EventHandler(this.btnMaterial_Click);
            //
            // Label6
            //
            this.Label6.AutoSize = true;
            this.Label6.Location = new System.Drawing.Point(20, 171);
            this.Label6.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(102, 25);
            this.Label6.TabIndex = 9;
            this.Label6.Text = "Depth (Z)";
            //
            // txtSheetZ
            //
            this.txtSheetZ.Location = new System.Drawing.Point(168, 165);
            this.txtSheetZ.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtSheetZ.Name = "txtSheetZ";
            this.txtSheetZ.Size = new System.Drawing.Size(124, 31);
            this.txtSheetZ.TabIndex = 8;
            this.txtSheetZ.Tag = "IsNumber";
            //
            // Label5
            //
            this.Label5.AutoSize = true;
            this.Label5.Location = new System.Drawing.Point(20, 40);
            this.Label5.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(68, 25);
            this.Label5.TabIndex = 7;
            this.Label5.Text = "Name";
            //
            // txtMaterialName
            //
            this.txtMaterialName.Location = new System.Drawing.Point(168, 38);
            this.txtMaterialName.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtMaterialName.Name = "txtMaterialName";
            this.txtMaterialName.Size = new System.Drawing.Size(124, 31);
            this.txtMaterialName.TabIndex = 6;
            this.txtMaterialName.Tag = "";
            //
            // Label3
            //
            this.Label3.AutoSize = true;
            this.Label3.Location = new System.Drawing.Point(20, 129);
            this.Label3.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(102, 25);
            this.Label3.TabIndex = 5;
            this.Label3.Text = "Width (Y)";
            //
            // Label2
            //
            this.Label2.AutoSize = true;
            this.Label2.Location = new System.Drawing.Point(20, 83);
            this.Label2.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(112, 25);
            this.Label2.TabIndex = 4;
            this.Label2.Text = "Length (X)";
            //
            // txtSheetY
            //
            this.txtSheetY.Location = new System.Drawing.Point(168, 125);
            this.txtSheetY.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtSheetY.Name = "txtSheetY";
            this.txtSheetY.Size = new System.Drawing.Size(124, 31);
            this.txtSheetY.TabIndex = 3;
            this.txtSheetY.Tag = "IsNumber";
            //
            // txtSheetX
            //
            this.txtSheetX.Location = new System.Drawing.Point(168, 83);
            this.txtSheetX.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtSheetX.Name = "txtSheetX";
            this.txtSheetX.Size = new System.Drawing.Size(124, 31);
            this.txtSheetX.TabIndex = 2;
            this.txtSheetX.Tag = "IsNumber";
            //
            // chkShowPartInfo
            //
            this.chkShowPartInfo.AutoSize = true;
            this.chkShowPartInfo.Location = new System.Drawing.Point(44, 403);
            this.chkShowPartInfo.Margin = new System.Windows.Forms.Padding(4);
            this.chkShowPartInfo.Name = "chkShowPartInfo";
            this.chkShowPartInfo.Size = new System.Drawing.Size(337, 29);
            this.chkShowPartInfo.TabIndex = 67;
            this.chkShowPartInfo.Text = "Show part name on sheet view";
            this.chkShowPartInfo.UseVisualStyleBackColor = true;
            //
            // frmMainSettings
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(12f, 25f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1518, 1421);
            this.Controls.Add(this.Panel1);
            this.Margin = new System.Windows.Forms.Padding(4);
            this.Name = "frmMainSettings";
            this.Text = "frmMainSettings";
            this.Panel1.ResumeLayout(false);
            this.GroupBox3.ResumeLayout(false);
            this.GroupBox3.PerformLayout();
            this.GroupBox8.ResumeLayout(false);
            this.GroupBox8.PerformLayout();
            this.GroupBox7.ResumeLayout(false);
            this.GroupBox7.PerformLayout();
            this.GroupBox4.ResumeLayout(false);
            this.GroupBox4.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)this.PictureBox1).EndInit();
            this.GroupBox6.ResumeLayout(false);
            this.GroupBox6.PerformLayout();
            this.gbCutOrder.ResumeLayout(false);
            this.gbCutOrder.PerformLayout();
            this.GroupBox10.ResumeLayout(false);
            this.GroupBox10.PerformLayout();
            this.GroupBox9.ResumeLayout(false);
            this.GroupBox9.PerformLayout();
            this.GroupBox2.ResumeLayout(false);
            this.GroupBox2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)this.NumericUpDown1).EndInit();
            this.GroupBox1.ResumeLayout(false);
            this.GroupBox1.PerformLayout();
            this.ResumeLayout(false);
        }

        internal System.Windows.Forms.Panel Panel1;
        internal System.Windows.Forms.GroupBox GroupBox1;
        internal System.Windows.Forms.Button btnWaste;
        internal System.Windows.Forms.Button btnMaterial;
        internal System.Windows.Forms.Label Label6;
        internal System.Windows.Forms.TextBox txtSheetZ;
        internal System.Windows.Forms.Label Label5;
        internal System.Windows.Forms.TextBox txtMaterialName;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.TextBox txtSheetY;
        internal System.Windows.Forms.TextBox txtSheetX;
        internal System.Windows.Forms.RadioButton optGrainWidth;
        internal System.Windows.Forms.RadioButton optGrainLength;
        internal System.Windows.Forms.GroupBox GroupBox2;
        internal System.Windows.Forms.CheckBox chkLinkParts;
        internal System.Windows.Forms.CheckBox chkBeamSaw;
        internal System.Windows.Forms.RadioButton optFirstX;
        internal System.Windows.Forms.RadioButton optFirstY;
        internal System.Windows.Forms.RadioButton optPanelSaw;
        internal System.Windows.Forms.RadioButton optNested;
        internal System.Windows.Forms.GroupBox GroupBox9;
        internal System.Windows.Forms.RadioButton optPlungeLR;
        internal System.Windows.Forms.RadioButton optPlungeUR;
        internal System.Windows.Forms.RadioButton optPlungeC;
        internal System.Windows.Forms.RadioButton optPlungeLL;
        internal System.Windows.Forms.RadioButton optPlungeUL;
        internal System.Windows.Forms.RadioButton optPlungeStd;
        internal System.Windows.Forms.GroupBox gbCutOrder;
        internal System.Windows.Forms.GroupBox GroupBox10;
        internal System.Windows.Forms.Label Label17;
        internal System.Windows.Forms.RadioButton optNestingLR;
        internal System.Windows.Forms.RadioButton optNestingLL;
        internal System.Windows.Forms.RadioButton optNestingUR;
        internal System.Windows.Forms.RadioButton optNestingUL;
        internal System.Windows.Forms.RadioButton optBottomTop;
        internal System.Windows.Forms.RadioButton optLeftRight;
        internal System.Windows.Forms.RadioButton optSqrFoot;
        internal System.Windows.Forms.GroupBox GroupBox6;
        internal System.Windows.Forms.Label Label15;
        internal System.Windows.Forms.RadioButton optMachineLR;
        internal System.Windows.Forms.RadioButton optMachineLL;
        internal System.Windows.Forms.RadioButton optMachineUR;
        internal System.Windows.Forms.RadioButton optMachineUL;
        internal System.Windows.Forms.TextBox txtOffsetY;
        internal System.Windows.Forms.Label Label13;
        internal System.Windows.Forms.TextBox txtOffSetX;
        internal System.Windows.Forms.CheckBox chkZZero;
        internal System.Windows.Forms.Label Label14;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.TextBox txtSafeZ;
        internal System.Windows.Forms.Label Label8;
        internal System.Windows.Forms.TextBox txtHomeZ;
        internal System.Windows.Forms.Label Label11;
        internal System.Windows.Forms.TextBox txtHomeY;
        internal System.Windows.Forms.Label Label10;
        internal System.Windows.Forms.TextBox txtHomeX;
        internal System.Windows.Forms.Label Label9;
        internal System.Windows.Forms.GroupBox GroupBox7;
        internal System.Windows.Forms.CheckBox chkRoundCorners;
        internal System.Windows.Forms.CheckBox chkScript;
        internal System.Windows.Forms.CheckBox chkMirrorY;
        internal System.Windows.Forms.TextBox txtFileName;
        internal System.Windows.Forms.CheckBox chkSheetImages;
        internal System.Windows.Forms.CheckBox chkMachineComp;
        internal System.Windows.Forms.CheckBox chkPositvePlunge;
        internal System.Windows.Forms.CheckBox chkIsMetric;
        internal System.Windows.Forms.CheckBox chkSingleFile;
        internal System.Windows.Forms.GroupBox GroupBox8;
        internal System.Windows.Forms.Label Label12;
        internal System.Windows.Forms.TextBox txtArea;
        internal System.Windows.Forms.Label Label7;
        internal System.Windows.Forms.TextBox txtOnionSkin;
        internal System.Windows.Forms.Button btnPost;
        internal System.Windows.Forms.Button btnRestore;
        internal System.Windows.Forms.CheckBox chkAllowRotation;
        internal System.Windows.Forms.Label Label16;
        internal System.Windows.Forms.NumericUpDown NumericUpDown1;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.Label Label18;
        internal System.Windows.Forms.TextBox txtTrimEdge;
        internal System.Windows.Forms.TextBox txtPartSpacing;
        internal System.Windows.Forms.Button btnlayerImport;
        internal System.Windows.Forms.Label Label19;
        internal System.Windows.Forms.CheckBox chkAutoSave;
        internal System.Windows.Forms.Button btnAutoSaveFolder;
        internal System.Windows.Forms.TextBox txtAutoSave;
        internal System.Windows.Forms.GroupBox GroupBox3;
        internal System.Windows.Forms.GroupBox GroupBox4;
        internal System.Windows.Forms.RadioButton optFlipX;
        internal System.Windows.Forms.RadioButton optFlipY;
        internal System.Windows.Forms.PictureBox PictureBox1;
        internal System.Windows.Forms.Button btnCSVImport;
        internal System.Windows.Forms.Label Label20;
        internal System.Windows.Forms.ComboBox cboMachine;
        internal System.Windows.Forms.Button Button1;
        internal System.Windows.Forms.CheckBox chkShowPartInfo;
    }
}
