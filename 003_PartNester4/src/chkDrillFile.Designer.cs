using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace PartNester4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class chkDrillFile : Form
    {

        // Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is not null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer
        private IContainer components;

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            GroupBox1 = new GroupBox();
            btnWaste = new Button();
            btnMaterial = new Button();
            Label6 = new Label();
            txtSheetZ = new TextBox();
            Label5 = new Label();
            txtMaterialName = new TextBox();
            Label3 = new Label();
            Label2 = new Label();
            txtSheetY = new TextBox();
            txtSheetX = new TextBox();
            GroupBox2 = new GroupBox();
            chkLinkParts = new CheckBox();
            chkBeamSaw = new CheckBox();
            optFirstX = new RadioButton();
            optFirstY = new RadioButton();
            optPanelSaw = new RadioButton();
            optNested = new RadioButton();
            GroupBox3 = new GroupBox();
            Label16 = new Label();
            NumericUpDown1 = new NumericUpDown();
            optGrainWidth = new RadioButton();
            optGrainLength = new RadioButton();
            chkAllowRotation = new CheckBox();
            Label4 = new Label();
            Label1 = new Label();
            txtTrimEdge = new TextBox();
            txtPartSpacing = new TextBox();
            GroupBox4 = new GroupBox();
            btnPost = new Button();
            GroupBox9 = new GroupBox();
            optPlungeLR = new RadioButton();
            optPlungeUR = new RadioButton();
            optPlungeC = new RadioButton();
            optPlungeLL = new RadioButton();
            optPlungeUL = new RadioButton();
            optPlungeStd = new RadioButton();
            gbCutOrder = new GroupBox();
            GroupBox10 = new GroupBox();
            Label17 = new Label();
            optNestingLR = new RadioButton();
            optNestingLL = new RadioButton();
            optNestingUR = new RadioButton();
            optNestingUL = new RadioButton();
            optBottomTop = new RadioButton();
            optLeftRight = new RadioButton();
            optSqrFoot = new RadioButton();
            GroupBox8 = new GroupBox();
            Label12 = new Label();
            txtArea = new TextBox();
            Label7 = new Label();
            txtOnionSkin = new TextBox();
            GroupBox7 = new GroupBox();
            chkRoundCorners = new CheckBox();
            chkScript = new CheckBox();
            chkMirrorY = new CheckBox();
            txtFileName = new TextBox();
            chkSheetImages = new CheckBox();
            chkMachineComp = new CheckBox();
            chkPositvePlunge = new CheckBox();
            chkDrillFile2 = new CheckBox();
            chkIsMetric = new CheckBox();
            chkSingleFile = new CheckBox();
            chkZZero = new CheckBox();
            GroupBox6 = new GroupBox();
            Label15 = new Label();
            optMachineLR = new RadioButton();
            optMachineLL = new RadioButton();
            optMachineUR = new RadioButton();
            optMachineUL = new RadioButton();
            txtOffsetY = new TextBox();
            Label13 = new Label();
            txtOffSetX = new TextBox();
            Label14 = new Label();
            GroupBox5 = new GroupBox();
            txtSafeZ = new TextBox();
            Label8 = new Label();
            txtHomeZ = new TextBox();
            Label11 = new Label();
            txtHomeY = new TextBox();
            Label10 = new Label();
            txtHomeX = new TextBox();
            Label9 = new Label();
            btnRestore = new Button();
            GroupBox1.SuspendLayout();
            GroupBox2.SuspendLayout();
            GroupBox3.SuspendLayout();
            ((ISupportInitialize)NumericUpDown1).BeginInit();
            GroupBox4.SuspendLayout();
            GroupBox9.SuspendLayout();
            gbCutOrder.SuspendLayout();
            GroupBox10.SuspendLayout();
            GroupBox8.SuspendLayout();
            GroupBox7.SuspendLayout();
            GroupBox6.SuspendLayout();
            GroupBox5.SuspendLayout();
            SuspendLayout();
            // 
            // GroupBox1
            // 
            GroupBox1.Controls.Add(btnWaste);
            GroupBox1.Controls.Add(btnMaterial);
            GroupBox1.Controls.Add(Label6);
            GroupBox1.Controls.Add(txtSheetZ);
            GroupBox1.Controls.Add(Label5);
            GroupBox1.Controls.Add(txtMaterialName);
            GroupBox1.Controls.Add(Label3);
            GroupBox1.Controls.Add(Label2);
            GroupBox1.Controls.Add(txtSheetY);
            GroupBox1.Controls.Add(txtSheetX);
            GroupBox1.Location = new Point(28, 19);
            GroupBox1.Margin = new Padding(4, 2, 4, 2);
            GroupBox1.Name = "GroupBox1";
            GroupBox1.Padding = new Padding(4, 2, 4, 2);
            GroupBox1.Size = new Size(308, 318);
            GroupBox1.TabIndex = 0;
            GroupBox1.TabStop = false;
            GroupBox1.Text = "Material";
            // 
            // btnWaste
            // 
            btnWaste.Location = new Point(28, 268);
            btnWaste.Margin = new Padding(3, 2, 3, 2);
            btnWaste.Name = "btnWaste";
            btnWaste.Size = new Size(220, 40);
            btnWaste.TabIndex = 16;
            btnWaste.Text = "Waste";
            btnWaste.UseVisualStyleBackColor = true;
            // 
            // btnMaterial
            // 
            btnMaterial.Location = new Point(29, 218);
            btnMaterial.Margin = new Padding(4);
            btnMaterial.Name = "btnMaterial";
            btnMaterial.Size = new Size(219, 44);
            btnMaterial.TabIndex = 10;
            btnMaterial.Text = "Material List";
            btnMaterial.UseVisualStyleBackColor = true;
            // 
            // Label6
            // 
            Label6.AutoSize = true;
            Label6.Location = new Point(20, 172);
            Label6.Margin = new Padding(4, 0, 4, 0);
            Label6.Name = "Label6";
            Label6.Size = new Size(102, 25);
            Label6.TabIndex = 9;
            Label6.Text = "Depth (Z)";
            // 
            // txtSheetZ
            // 
            txtSheetZ.Location = new Point(140, 169);
            txtSheetZ.Margin = new Padding(4, 2, 4, 2);
            txtSheetZ.Name = "txtSheetZ";
            txtSheetZ.Size = new Size(105, 31);
            txtSheetZ.TabIndex = 8;
            txtSheetZ.Tag = "Number";
            // 
            // Label5
            // 
            Label5.AutoSize = true;
            Label5.Location = new Point(20, 40);
            Label5.Margin = new Padding(4, 0, 4, 0);
            Label5.Name = "Label5";
            Label5.Size = new Size(68, 25);
            Label5.TabIndex = 7;
            Label5.Text = "Name";
            // 
            // txtMaterialName
            // 
            txtMaterialName.Location = new Point(140, 42);
            txtMaterialName.Margin = new Padding(4, 2, 4, 2);
            txtMaterialName.Name = "txtMaterialName";
            txtMaterialName.Size = new Size(105, 31);
            txtMaterialName.TabIndex = 6;
            txtMaterialName.Tag = "";
            // 
            // Label3
            // 
            Label3.AutoSize = true;
            Label3.Location = new Point(20, 129);
            Label3.Margin = new Padding(4, 0, 4, 0);
            Label3.Name = "Label3";
            Label3.Size = new Size(102, 25);
            Label3.TabIndex = 5;
            Label3.Text = "Width (Y)";
            // 
            // Label2
            // 
            Label2.AutoSize = true;
            Label2.Location = new Point(20, 82);
            Label2.Margin = new Padding(4, 0, 4, 0);
            Label2.Name = "Label2";
            Label2.Size = new Size(112, 25);
            Label2.TabIndex = 4;
            Label2.Text = "Length (X)";
            // 
            // txtSheetY
            // 
            txtSheetY.Location = new Point(140, 128);
            txtSheetY.Margin = new Padding(4, 2, 4, 2);
            txtSheetY.Name = "txtSheetY";
            txtSheetY.Size = new Size(105, 31);
            txtSheetY.TabIndex = 3;
            txtSheetY.Tag = "Number";
            // 
            // txtSheetX
            // 
            txtSheetX.Location = new Point(140, 85);
            txtSheetX.Margin = new Padding(4, 2, 4, 2);
            txtSheetX.Name = "txtSheetX";
            txtSheetX.Size = new Size(105, 31);
            txtSheetX.TabIndex = 2;
            txtSheetX.Tag = "Number";
            // 
            // GroupBox2
            // 
            GroupBox2.Controls.Add(chkLinkParts);
            GroupBox2.Controls.Add(chkBeamSaw);
            GroupBox2.Controls.Add(optFirstX);
            GroupBox2.Controls.Add(optFirstY);
            GroupBox2.Controls.Add(optPanelSaw);
            GroupBox2.Controls.Add(optNested);
            GroupBox2.Location = new Point(344, 368);
            GroupBox2.Margin = new Padding(4, 2, 4, 2);
            GroupBox2.Name = "GroupBox2";
            GroupBox2.Padding = new Padding(4, 2, 4, 2);
            GroupBox2.Size = new Size(349, 261);
            GroupBox2.TabIndex = 1;
            GroupBox2.TabStop = false;
            GroupBox2.Text = "Sort Options";
            // 
            // chkLinkParts
            // 
            chkLinkParts.AutoSize = true;
            chkLinkParts.Location = new Point(20, 190);
            chkLinkParts.Margin = new Padding(4);
            chkLinkParts.Name = "chkLinkParts";
            chkLinkParts.Size = new Size(140, 29);
            chkLinkParts.TabIndex = 57;
            chkLinkParts.Text = "Link Parts";
            chkLinkParts.UseVisualStyleBackColor = true;
            // 
            // chkBeamSaw
            // 
            chkBeamSaw.AutoSize = true;
            chkBeamSaw.Location = new Point(20, 152);
            chkBeamSaw.Margin = new Padding(4);
            chkBeamSaw.Name = "chkBeamSaw";
            chkBeamSaw.Size = new Size(258, 29);
            chkBeamSaw.TabIndex = 56;
            chkBeamSaw.Text = "Collect BeamSaw cuts";
            chkBeamSaw.UseVisualStyleBackColor = true;
            // 
            // optFirstX
            // 
            optFirstX.AutoSize = true;
            optFirstX.Location = new Point(148, 104);
            optFirstX.Margin = new Padding(4, 2, 4, 2);
            optFirstX.Name = "optFirstX";
            optFirstX.Size = new Size(105, 29);
            optFirstX.TabIndex = 3;
            optFirstX.TabStop = true;
            optFirstX.Text = "First X";
            optFirstX.UseVisualStyleBackColor = true;
            // 
            // optFirstY
            // 
            optFirstY.AutoSize = true;
            optFirstY.Location = new Point(20, 104);
            optFirstY.Margin = new Padding(4, 2, 4, 2);
            optFirstY.Name = "optFirstY";
            optFirstY.Size = new Size(106, 29);
            optFirstY.TabIndex = 2;
            optFirstY.TabStop = true;
            optFirstY.Text = "First Y";
            optFirstY.UseVisualStyleBackColor = true;
            // 
            // optPanelSaw
            // 
            optPanelSaw.AutoSize = true;
            optPanelSaw.Location = new Point(140, 48);
            optPanelSaw.Margin = new Padding(4, 2, 4, 2);
            optPanelSaw.Name = "optPanelSaw";
            optPanelSaw.Size = new Size(145, 29);
            optPanelSaw.TabIndex = 1;
            optPanelSaw.TabStop = true;
            optPanelSaw.Text = "Panel Saw";
            optPanelSaw.UseVisualStyleBackColor = true;
            // 
            // optNested
            // 
            optNested.AutoSize = true;
            optNested.Location = new Point(20, 48);
            optNested.Margin = new Padding(4, 2, 4, 2);
            optNested.Name = "optNested";
            optNested.Size = new Size(111, 29);
            optNested.TabIndex = 0;
            optNested.TabStop = true;
            optNested.Text = "Nested";
            optNested.UseVisualStyleBackColor = true;
            // 
            // GroupBox3
            // 
            GroupBox3.Controls.Add(Label16);
            GroupBox3.Controls.Add(NumericUpDown1);
            GroupBox3.Controls.Add(optGrainWidth);
            GroupBox3.Controls.Add(optGrainLength);
            GroupBox3.Controls.Add(chkAllowRotation);
            GroupBox3.Controls.Add(Label4);
            GroupBox3.Controls.Add(Label1);
            GroupBox3.Controls.Add(txtTrimEdge);
            GroupBox3.Controls.Add(txtPartSpacing);
            GroupBox3.Location = new Point(344, 19);
            GroupBox3.Margin = new Padding(4, 2, 4, 2);
            GroupBox3.Name = "GroupBox3";
            GroupBox3.Padding = new Padding(4, 2, 4, 2);
            GroupBox3.Size = new Size(349, 336);
            GroupBox3.TabIndex = 2;
            GroupBox3.TabStop = false;
            GroupBox3.Text = "Layout Options";
            // 
            // Label16
            // 
            Label16.AutoSize = true;
            Label16.Location = new Point(15, 290);
            Label16.Margin = new Padding(4, 0, 4, 0);
            Label16.Name = "Label16";
            Label16.Size = new Size(189, 25);
            Label16.TabIndex = 47;
            Label16.Text = "Optimization Level";
            // 
            // NumericUpDown1
            // 
            NumericUpDown1.Location = new Point(211, 288);
            NumericUpDown1.Margin = new Padding(4);
            NumericUpDown1.Maximum = new decimal(new int[] { 3000, 0, 0, 0 });
            NumericUpDown1.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            NumericUpDown1.Name = "NumericUpDown1";
            NumericUpDown1.Size = new Size(131, 31);
            NumericUpDown1.TabIndex = 46;
            NumericUpDown1.Value = new decimal(new int[] { 1, 0, 0, 0 });
            // 
            // optGrainWidth
            // 
            optGrainWidth.AutoSize = true;
            optGrainWidth.Location = new Point(8, 233);
            optGrainWidth.Margin = new Padding(4, 2, 4, 2);
            optGrainWidth.Name = "optGrainWidth";
            optGrainWidth.Size = new Size(286, 29);
            optGrainWidth.TabIndex = 9;
            optGrainWidth.TabStop = true;
            optGrainWidth.Text = "Grain parallel to width (Y)";
            optGrainWidth.UseVisualStyleBackColor = true;
            // 
            // optGrainLength
            // 
            optGrainLength.AutoSize = true;
            optGrainLength.Location = new Point(8, 198);
            optGrainLength.Margin = new Padding(4, 2, 4, 2);
            optGrainLength.Name = "optGrainLength";
            optGrainLength.Size = new Size(294, 29);
            optGrainLength.TabIndex = 8;
            optGrainLength.TabStop = true;
            optGrainLength.Text = "Grain parallel to length (X)";
            optGrainLength.UseVisualStyleBackColor = true;
            // 
            // chkAllowRotation
            // 
            chkAllowRotation.AutoSize = true;
            chkAllowRotation.Location = new Point(68, 156);
            chkAllowRotation.Margin = new Padding(4, 2, 4, 2);
            chkAllowRotation.Name = "chkAllowRotation";
            chkAllowRotation.Size = new Size(181, 29);
            chkAllowRotation.TabIndex = 7;
            chkAllowRotation.Text = "Allow Rotation";
            chkAllowRotation.UseVisualStyleBackColor = true;
            // 
            // Label4
            // 
            Label4.AutoSize = true;
            Label4.Location = new Point(32, 102);
            Label4.Margin = new Padding(4, 0, 4, 0);
            Label4.Name = "Label4";
            Label4.Size = new Size(103, 25);
            Label4.TabIndex = 6;
            Label4.Text = "Edge trim";
            // 
            // Label1
            // 
            Label1.AutoSize = true;
            Label1.Location = new Point(32, 54);
            Label1.Margin = new Padding(4, 0, 4, 0);
            Label1.Name = "Label1";
            Label1.Size = new Size(135, 25);
            Label1.TabIndex = 5;
            Label1.Text = "Part Spacing";
            // 
            // txtTrimEdge
            // 
            txtTrimEdge.Location = new Point(181, 100);
            txtTrimEdge.Margin = new Padding(4, 2, 4, 2);
            txtTrimEdge.Name = "txtTrimEdge";
            txtTrimEdge.Size = new Size(121, 31);
            txtTrimEdge.TabIndex = 1;
            txtTrimEdge.Tag = "Number";
            // 
            // txtPartSpacing
            // 
            txtPartSpacing.Location = new Point(181, 52);
            txtPartSpacing.Margin = new Padding(4, 2, 4, 2);
            txtPartSpacing.Name = "txtPartSpacing";
            txtPartSpacing.Size = new Size(121, 31);
            txtPartSpacing.TabIndex = 0;
            txtPartSpacing.Tag = "Number";
            // 
            // GroupBox4
            // 
            GroupBox4.Controls.Add(btnPost);
            GroupBox4.Controls.Add(GroupBox9);
            GroupBox4.Controls.Add(gbCutOrder);
            GroupBox4.Controls.Add(GroupBox8);
            GroupBox4.Controls.Add(GroupBox7);
            GroupBox4.Location = new Point(716, 19);
            GroupBox4.Margin = new Padding(4, 2, 4, 2);
            GroupBox4.Name = "GroupBox4";
            GroupBox4.Padding = new Padding(4, 2, 4, 2);
            GroupBox4.Size = new Size(853, 610);
            GroupBox4.TabIndex = 3;
            GroupBox4.TabStop = false;
            GroupBox4.Text = "Tool Path";
            // 
            // btnPost
            // 
            btnPost.Location = new Point(13, 32);
            btnPost.Margin = new Padding(4, 2, 4, 2);
            btnPost.Name = "btnPost";
            btnPost.Size = new Size(256, 42);
            btnPost.TabIndex = 54;
            btnPost.Text = "Setup Post";
            btnPost.UseVisualStyleBackColor = true;
            // 
            // GroupBox9
            // 
            GroupBox9.Controls.Add(optPlungeLR);
            GroupBox9.Controls.Add(optPlungeUR);
            GroupBox9.Controls.Add(optPlungeC);
            GroupBox9.Controls.Add(optPlungeLL);
            GroupBox9.Controls.Add(optPlungeUL);
            GroupBox9.Controls.Add(optPlungeStd);
            GroupBox9.Location = new Point(32, 135);
            GroupBox9.Margin = new Padding(4, 2, 4, 2);
            GroupBox9.Name = "GroupBox9";
            GroupBox9.Padding = new Padding(4, 2, 4, 2);
            GroupBox9.Size = new Size(400, 200);
            GroupBox9.TabIndex = 53;
            GroupBox9.TabStop = false;
            GroupBox9.Text = "Plunge point";
            // 
            // optPlungeLR
            // 
            optPlungeLR.AutoSize = true;
            optPlungeLR.Location = new Point(220, 128);
            optPlungeLR.Margin = new Padding(4, 2, 4, 2);
            optPlungeLR.Name = "optPlungeLR";
            optPlungeLR.Size = new Size(157, 29);
            optPlungeLR.TabIndex = 5;
            optPlungeLR.TabStop = true;
            optPlungeLR.Text = "Lower Right";
            optPlungeLR.UseVisualStyleBackColor = true;
            // 
            // optPlungeUR
            // 
            optPlungeUR.AutoSize = true;
            optPlungeUR.Location = new Point(220, 82);
            optPlungeUR.Margin = new Padding(4, 2, 4, 2);
            optPlungeUR.Name = "optPlungeUR";
            optPlungeUR.Size = new Size(157, 29);
            optPlungeUR.TabIndex = 4;
            optPlungeUR.TabStop = true;
            optPlungeUR.Text = "Upper Right";
            optPlungeUR.UseVisualStyleBackColor = true;
            // 
            // optPlungeC
            // 
            optPlungeC.AutoSize = true;
            optPlungeC.Location = new Point(217, 32);
            optPlungeC.Margin = new Padding(4, 2, 4, 2);
            optPlungeC.Name = "optPlungeC";
            optPlungeC.Size = new Size(107, 29);
            optPlungeC.TabIndex = 3;
            optPlungeC.TabStop = true;
            optPlungeC.Text = "Center";
            optPlungeC.UseVisualStyleBackColor = true;
            // 
            // optPlungeLL
            // 
            optPlungeLL.AutoSize = true;
            optPlungeLL.Location = new Point(37, 128);
            optPlungeLL.Margin = new Padding(4, 2, 4, 2);
            optPlungeLL.Name = "optPlungeLL";
            optPlungeLL.Size = new Size(107, 29);
            optPlungeLL.TabIndex = 2;
            optPlungeLL.TabStop = true;
            optPlungeLL.Text = "Lower ";
            optPlungeLL.UseVisualStyleBackColor = true;
            // 
            // optPlungeUL
            // 
            optPlungeUL.AutoSize = true;
            optPlungeUL.Location = new Point(37, 82);
            optPlungeUL.Margin = new Padding(4, 2, 4, 2);
            optPlungeUL.Name = "optPlungeUL";
            optPlungeUL.Size = new Size(143, 29);
            optPlungeUL.TabIndex = 1;
            optPlungeUL.TabStop = true;
            optPlungeUL.Text = "Upper Left";
            optPlungeUL.UseVisualStyleBackColor = true;
            // 
            // optPlungeStd
            // 
            optPlungeStd.AutoSize = true;
            optPlungeStd.Location = new Point(37, 32);
            optPlungeStd.Margin = new Padding(4, 2, 4, 2);
            optPlungeStd.Name = "optPlungeStd";
            optPlungeStd.Size = new Size(130, 29);
            optPlungeStd.TabIndex = 0;
            optPlungeStd.TabStop = true;
            optPlungeStd.Text = "Standard";
            optPlungeStd.UseVisualStyleBackColor = true;
            // 
            // gbCutOrder
            // 
            gbCutOrder.Controls.Add(GroupBox10);
            gbCutOrder.Controls.Add(optBottomTop);
            gbCutOrder.Controls.Add(optLeftRight);
            gbCutOrder.Controls.Add(optSqrFoot);
            gbCutOrder.Location = new Point(440, 131);
            gbCutOrder.Margin = new Padding(4, 2, 4, 2);
            gbCutOrder.Name = "gbCutOrder";
            gbCutOrder.Padding = new Padding(4, 2, 4, 2);
            gbCutOrder.Size = new Size(392, 204);
            gbCutOrder.TabIndex = 52;
            gbCutOrder.TabStop = false;
            gbCutOrder.Text = "Cut Order";
            // 
            // GroupBox10
            // 
            GroupBox10.Controls.Add(Label17);
            GroupBox10.Controls.Add(optNestingLR);
            GroupBox10.Controls.Add(optNestingLL);
            GroupBox10.Controls.Add(optNestingUR);
            GroupBox10.Controls.Add(optNestingUL);
            GroupBox10.Location = new Point(237, 41);
            GroupBox10.Margin = new Padding(4);
            GroupBox10.Name = "GroupBox10";
            GroupBox10.Padding = new Padding(4);
            GroupBox10.Size = new Size(116, 121);
            GroupBox10.TabIndex = 46;
            GroupBox10.TabStop = false;
            // 
            // Label17
            // 
            Label17.AutoSize = true;
            Label17.Location = new Point(11, 56);
            Label17.Margin = new Padding(5, 0, 5, 0);
            Label17.Name = "Label17";
            Label17.Size = new Size(85, 25);
            Label17.TabIndex = 61;
            Label17.Text = "Nesting";
            // 
            // optNestingLR
            // 
            optNestingLR.AutoSize = true;
            optNestingLR.Location = new Point(75, 84);
            optNestingLR.Margin = new Padding(5, 6, 5, 6);
            optNestingLR.Name = "optNestingLR";
            optNestingLR.Size = new Size(27, 26);
            optNestingLR.TabIndex = 60;
            optNestingLR.TabStop = true;
            optNestingLR.UseVisualStyleBackColor = true;
            // 
            // optNestingLL
            // 
            optNestingLL.AutoSize = true;
            optNestingLL.Location = new Point(11, 84);
            optNestingLL.Margin = new Padding(5, 6, 5, 6);
            optNestingLL.Name = "optNestingLL";
            optNestingLL.Size = new Size(27, 26);
            optNestingLL.TabIndex = 59;
            optNestingLL.TabStop = true;
            optNestingLL.UseVisualStyleBackColor = true;
            // 
            // optNestingUR
            // 
            optNestingUR.AutoSize = true;
            optNestingUR.Location = new Point(75, 26);
            optNestingUR.Margin = new Padding(5, 6, 5, 6);
            optNestingUR.Name = "optNestingUR";
            optNestingUR.Size = new Size(27, 26);
            optNestingUR.TabIndex = 58;
            optNestingUR.TabStop = true;
            optNestingUR.UseVisualStyleBackColor = true;
            // 
            // optNestingUL
            // 
            optNestingUL.AutoSize = true;
            optNestingUL.Location = new Point(11, 24);
            optNestingUL.Margin = new Padding(5, 6, 5, 6);
            optNestingUL.Name = "optNestingUL";
            optNestingUL.Size = new Size(27, 26);
            optNestingUL.TabIndex = 57;
            optNestingUL.TabStop = true;
            optNestingUL.UseVisualStyleBackColor = true;
            // 
            // optBottomTop
            // 
            optBottomTop.AutoSize = true;
            optBottomTop.Location = new Point(16, 131);
            optBottomTop.Margin = new Padding(4, 2, 4, 2);
            optBottomTop.Name = "optBottomTop";
            optBottomTop.Size = new Size(177, 29);
            optBottomTop.TabIndex = 2;
            optBottomTop.TabStop = true;
            optBottomTop.Text = "Bottom to Top";
            optBottomTop.UseVisualStyleBackColor = true;
            // 
            // optLeftRight
            // 
            optLeftRight.AutoSize = true;
            optLeftRight.Location = new Point(16, 86);
            optLeftRight.Margin = new Padding(4, 2, 4, 2);
            optLeftRight.Name = "optLeftRight";
            optLeftRight.Size = new Size(159, 29);
            optLeftRight.TabIndex = 1;
            optLeftRight.TabStop = true;
            optLeftRight.Text = "Left to Right";
            optLeftRight.UseVisualStyleBackColor = true;
            // 
            // optSqrFoot
            // 
            optSqrFoot.AutoSize = true;
            optSqrFoot.Location = new Point(16, 46);
            optSqrFoot.Margin = new Padding(4, 2, 4, 2);
            optSqrFoot.Name = "optSqrFoot";
            optSqrFoot.Size = new Size(154, 29);
            optSqrFoot.TabIndex = 0;
            optSqrFoot.TabStop = true;
            optSqrFoot.Text = "Square foot";
            optSqrFoot.UseVisualStyleBackColor = true;
            // 
            // GroupBox8
            // 
            GroupBox8.Controls.Add(Label12);
            GroupBox8.Controls.Add(txtArea);
            GroupBox8.Controls.Add(Label7);
            GroupBox8.Controls.Add(txtOnionSkin);
            GroupBox8.Location = new Point(440, 31);
            GroupBox8.Margin = new Padding(4, 2, 4, 2);
            GroupBox8.Name = "GroupBox8";
            GroupBox8.Padding = new Padding(4, 2, 4, 2);
            GroupBox8.Size = new Size(400, 85);
            GroupBox8.TabIndex = 51;
            GroupBox8.TabStop = false;
            // 
            // Label12
            // 
            Label12.AutoSize = true;
            Label12.Location = new Point(232, 32);
            Label12.Margin = new Padding(4, 0, 4, 0);
            Label12.Name = "Label12";
            Label12.Size = new Size(57, 25);
            Label12.TabIndex = 53;
            Label12.Text = "Area";
            // 
            // txtArea
            // 
            txtArea.Location = new Point(304, 31);
            txtArea.Margin = new Padding(4, 2, 4, 2);
            txtArea.Name = "txtArea";
            txtArea.Size = new Size(73, 31);
            txtArea.TabIndex = 52;
            txtArea.Tag = "Number";
            // 
            // Label7
            // 
            Label7.AutoSize = true;
            Label7.Location = new Point(20, 35);
            Label7.Margin = new Padding(4, 0, 4, 0);
            Label7.Name = "Label7";
            Label7.Size = new Size(117, 25);
            Label7.TabIndex = 51;
            Label7.Text = "Onion Skin";
            // 
            // txtOnionSkin
            // 
            txtOnionSkin.Location = new Point(140, 31);
            txtOnionSkin.Margin = new Padding(4, 2, 4, 2);
            txtOnionSkin.Name = "txtOnionSkin";
            txtOnionSkin.Size = new Size(73, 31);
            txtOnionSkin.TabIndex = 50;
            txtOnionSkin.Tag = "Number";
            // 
            // GroupBox7
            // 
            GroupBox7.Controls.Add(chkRoundCorners);
            GroupBox7.Controls.Add(chkScript);
            GroupBox7.Controls.Add(chkMirrorY);
            GroupBox7.Controls.Add(txtFileName);
            GroupBox7.Controls.Add(chkSheetImages);
            GroupBox7.Controls.Add(chkMachineComp);
            GroupBox7.Controls.Add(chkPositvePlunge);
            GroupBox7.Controls.Add(chkDrillFile2);
            GroupBox7.Controls.Add(chkIsMetric);
            GroupBox7.Controls.Add(chkSingleFile);
            GroupBox7.Location = new Point(13, 356);
            GroupBox7.Margin = new Padding(4, 2, 4, 2);
            GroupBox7.Name = "GroupBox7";
            GroupBox7.Padding = new Padding(4, 2, 4, 2);
            GroupBox7.Size = new Size(813, 235);
            GroupBox7.TabIndex = 50;
            GroupBox7.TabStop = false;
            // 
            // chkRoundCorners
            // 
            chkRoundCorners.AutoSize = true;
            chkRoundCorners.Location = new Point(44, 139);
            chkRoundCorners.Margin = new Padding(4);
            chkRoundCorners.Name = "chkRoundCorners";
            chkRoundCorners.Size = new Size(185, 29);
            chkRoundCorners.TabIndex = 58;
            chkRoundCorners.Text = "Round corners";
            chkRoundCorners.UseVisualStyleBackColor = true;
            // 
            // chkScript
            // 
            chkScript.AutoSize = true;
            chkScript.Location = new Point(587, 28);
            chkScript.Margin = new Padding(4);
            chkScript.Name = "chkScript";
            chkScript.Size = new Size(143, 29);
            chkScript.TabIndex = 57;
            chkScript.Text = "Use Script";
            chkScript.UseVisualStyleBackColor = true;
            // 
            // chkMirrorY
            // 
            chkMirrorY.AutoSize = true;
            chkMirrorY.Location = new Point(331, 61);
            chkMirrorY.Margin = new Padding(4);
            chkMirrorY.Name = "chkMirrorY";
            chkMirrorY.Size = new Size(121, 29);
            chkMirrorY.TabIndex = 56;
            chkMirrorY.Text = "Mirror Y";
            chkMirrorY.UseVisualStyleBackColor = true;
            // 
            // txtFileName
            // 
            txtFileName.Location = new Point(37, 179);
            txtFileName.Margin = new Padding(5, 6, 5, 6);
            txtFileName.Name = "txtFileName";
            txtFileName.Size = new Size(680, 31);
            txtFileName.TabIndex = 55;
            txtFileName.Text = "Sheet_[sheetNo]_[FileName]_[Material]";
            // 
            // chkSheetImages
            // 
            chkSheetImages.AutoSize = true;
            chkSheetImages.Location = new Point(331, 139);
            chkSheetImages.Margin = new Padding(4);
            chkSheetImages.Name = "chkSheetImages";
            chkSheetImages.Size = new Size(230, 29);
            chkSheetImages.TabIndex = 54;
            chkSheetImages.Text = "Save Sheet images";
            chkSheetImages.UseVisualStyleBackColor = true;
            // 
            // chkMachineComp
            // 
            chkMachineComp.AutoSize = true;
            chkMachineComp.Location = new Point(331, 102);
            chkMachineComp.Margin = new Padding(4);
            chkMachineComp.Name = "chkMachineComp";
            chkMachineComp.Size = new Size(270, 29);
            chkMachineComp.TabIndex = 53;
            chkMachineComp.Text = "Machine Compensation";
            chkMachineComp.UseVisualStyleBackColor = true;
            // 
            // chkPositvePlunge
            // 
            chkPositvePlunge.AutoSize = true;
            chkPositvePlunge.Location = new Point(331, 28);
            chkPositvePlunge.Margin = new Padding(4);
            chkPositvePlunge.Name = "chkPositvePlunge";
            chkPositvePlunge.Size = new Size(193, 29);
            chkPositvePlunge.TabIndex = 52;
            chkPositvePlunge.Text = "Positive Plunge";
            chkPositvePlunge.UseVisualStyleBackColor = true;
            // 
            // chkDrillFile2
            // 
            chkDrillFile2.AutoSize = true;
            chkDrillFile2.Location = new Point(44, 102);
            chkDrillFile2.Margin = new Padding(4);
            chkDrillFile2.Name = "chkDrillFile2";
            chkDrillFile2.Size = new Size(122, 29);
            chkDrillFile2.TabIndex = 49;
            chkDrillFile2.Text = "Drill File";
            chkDrillFile2.UseVisualStyleBackColor = true;
            // 
            // chkIsMetric
            // 
            chkIsMetric.AutoSize = true;
            chkIsMetric.Location = new Point(44, 64);
            chkIsMetric.Margin = new Padding(4, 2, 4, 2);
            chkIsMetric.Name = "chkIsMetric";
            chkIsMetric.Size = new Size(103, 29);
            chkIsMetric.TabIndex = 48;
            chkIsMetric.Text = "Metric";
            chkIsMetric.UseVisualStyleBackColor = true;
            // 
            // chkSingleFile
            // 
            chkSingleFile.AutoSize = true;
            chkSingleFile.Location = new Point(44, 28);
            chkSingleFile.Margin = new Padding(4, 2, 4, 2);
            chkSingleFile.Name = "chkSingleFile";
            chkSingleFile.Size = new Size(234, 29);
            chkSingleFile.TabIndex = 41;
            chkSingleFile.Text = "Single file per sheet";
            chkSingleFile.UseVisualStyleBackColor = true;
            // 
            // chkZZero
            // 
            chkZZero.AutoSize = true;
            chkZZero.Location = new Point(32, 128);
            chkZZero.Margin = new Padding(4, 2, 4, 2);
            chkZZero.Name = "chkZZero";
            chkZZero.Size = new Size(247, 29);
            chkZZero.TabIndex = 39;
            chkZZero.Text = "Zero Z Table Surface";
            chkZZero.UseVisualStyleBackColor = true;
            // 
            // GroupBox6
            // 
            GroupBox6.Controls.Add(Label15);
            GroupBox6.Controls.Add(optMachineLR);
            GroupBox6.Controls.Add(optMachineLL);
            GroupBox6.Controls.Add(optMachineUR);
            GroupBox6.Controls.Add(optMachineUL);
            GroupBox6.Controls.Add(txtOffsetY);
            GroupBox6.Controls.Add(Label13);
            GroupBox6.Controls.Add(txtOffSetX);
            GroupBox6.Controls.Add(chkZZero);
            GroupBox6.Controls.Add(Label14);
            GroupBox6.Location = new Point(24, 340);
            GroupBox6.Margin = new Padding(4, 2, 4, 2);
            GroupBox6.Name = "GroupBox6";
            GroupBox6.Padding = new Padding(4, 2, 4, 2);
            GroupBox6.Size = new Size(316, 164);
            GroupBox6.TabIndex = 45;
            GroupBox6.TabStop = false;
            GroupBox6.Text = "Offset and Machine Zero";
            // 
            // Label15
            // 
            Label15.AutoSize = true;
            Label15.Location = new Point(181, 61);
            Label15.Margin = new Padding(5, 0, 5, 0);
            Label15.Name = "Label15";
            Label15.Size = new Size(69, 25);
            Label15.TabIndex = 46;
            Label15.Text = "Origin";
            // 
            // optMachineLR
            // 
            optMachineLR.AutoSize = true;
            optMachineLR.Location = new Point(244, 89);
            optMachineLR.Margin = new Padding(5, 6, 5, 6);
            optMachineLR.Name = "optMachineLR";
            optMachineLR.Size = new Size(27, 26);
            optMachineLR.TabIndex = 45;
            optMachineLR.TabStop = true;
            optMachineLR.UseVisualStyleBackColor = true;
            // 
            // optMachineLL
            // 
            optMachineLL.AutoSize = true;
            optMachineLL.Location = new Point(165, 89);
            optMachineLL.Margin = new Padding(5, 6, 5, 6);
            optMachineLL.Name = "optMachineLL";
            optMachineLL.Size = new Size(27, 26);
            optMachineLL.TabIndex = 44;
            optMachineLL.TabStop = true;
            optMachineLL.UseVisualStyleBackColor = true;
            // 
            // optMachineUR
            // 
            optMachineUR.AutoSize = true;
            optMachineUR.Location = new Point(244, 39);
            optMachineUR.Margin = new Padding(5, 6, 5, 6);
            optMachineUR.Name = "optMachineUR";
            optMachineUR.Size = new Size(27, 26);
            optMachineUR.TabIndex = 43;
            optMachineUR.TabStop = true;
            optMachineUR.UseVisualStyleBackColor = true;
            // 
            // optMachineUL
            // 
            optMachineUL.AutoSize = true;
            optMachineUL.Location = new Point(165, 36);
            optMachineUL.Margin = new Padding(5, 6, 5, 6);
            optMachineUL.Name = "optMachineUL";
            optMachineUL.Size = new Size(27, 26);
            optMachineUL.TabIndex = 42;
            optMachineUL.TabStop = true;
            optMachineUL.UseVisualStyleBackColor = true;
            // 
            // txtOffsetY
            // 
            txtOffsetY.Location = new Point(52, 75);
            txtOffsetY.Margin = new Padding(4, 2, 4, 2);
            txtOffsetY.Name = "txtOffsetY";
            txtOffsetY.Size = new Size(84, 31);
            txtOffsetY.TabIndex = 41;
            txtOffsetY.Tag = "Number";
            // 
            // Label13
            // 
            Label13.AutoSize = true;
            Label13.Location = new Point(19, 79);
            Label13.Margin = new Padding(4, 0, 4, 0);
            Label13.Name = "Label13";
            Label13.Size = new Size(27, 25);
            Label13.TabIndex = 40;
            Label13.Text = "Y";
            // 
            // txtOffSetX
            // 
            txtOffSetX.Location = new Point(52, 31);
            txtOffSetX.Margin = new Padding(4, 2, 4, 2);
            txtOffSetX.Name = "txtOffSetX";
            txtOffSetX.Size = new Size(81, 31);
            txtOffSetX.TabIndex = 39;
            txtOffSetX.Tag = "Number";
            // 
            // Label14
            // 
            Label14.AutoSize = true;
            Label14.Location = new Point(19, 31);
            Label14.Margin = new Padding(4, 0, 4, 0);
            Label14.Name = "Label14";
            Label14.Size = new Size(26, 25);
            Label14.TabIndex = 38;
            Label14.Text = "X";
            // 
            // GroupBox5
            // 
            GroupBox5.Controls.Add(txtSafeZ);
            GroupBox5.Controls.Add(Label8);
            GroupBox5.Controls.Add(txtHomeZ);
            GroupBox5.Controls.Add(Label11);
            GroupBox5.Controls.Add(txtHomeY);
            GroupBox5.Controls.Add(Label10);
            GroupBox5.Controls.Add(txtHomeX);
            GroupBox5.Controls.Add(Label9);
            GroupBox5.Location = new Point(24, 508);
            GroupBox5.Margin = new Padding(4, 2, 4, 2);
            GroupBox5.Name = "GroupBox5";
            GroupBox5.Padding = new Padding(4, 2, 4, 2);
            GroupBox5.Size = new Size(316, 119);
            GroupBox5.TabIndex = 39;
            GroupBox5.TabStop = false;
            GroupBox5.Text = "Home";
            // 
            // txtSafeZ
            // 
            txtSafeZ.Location = new Point(219, 79);
            txtSafeZ.Margin = new Padding(4, 2, 4, 2);
            txtSafeZ.Name = "txtSafeZ";
            txtSafeZ.Size = new Size(84, 31);
            txtSafeZ.TabIndex = 53;
            txtSafeZ.Tag = "Number";
            // 
            // Label8
            // 
            Label8.AutoSize = true;
            Label8.Location = new Point(139, 79);
            Label8.Margin = new Padding(4, 0, 4, 0);
            Label8.Name = "Label8";
            Label8.Size = new Size(75, 25);
            Label8.TabIndex = 52;
            Label8.Text = "Safe Z";
            // 
            // txtHomeZ
            // 
            txtHomeZ.Location = new Point(48, 78);
            txtHomeZ.Margin = new Padding(4, 2, 4, 2);
            txtHomeZ.Name = "txtHomeZ";
            txtHomeZ.Size = new Size(84, 31);
            txtHomeZ.TabIndex = 44;
            txtHomeZ.Tag = "Number";
            // 
            // Label11
            // 
            Label11.AutoSize = true;
            Label11.Location = new Point(19, 81);
            Label11.Margin = new Padding(4, 0, 4, 0);
            Label11.Name = "Label11";
            Label11.Size = new Size(25, 25);
            Label11.TabIndex = 42;
            Label11.Text = "Z";
            // 
            // txtHomeY
            // 
            txtHomeY.Location = new Point(184, 31);
            txtHomeY.Margin = new Padding(4, 2, 4, 2);
            txtHomeY.Name = "txtHomeY";
            txtHomeY.Size = new Size(84, 31);
            txtHomeY.TabIndex = 41;
            txtHomeY.Tag = "Number";
            // 
            // Label10
            // 
            Label10.AutoSize = true;
            Label10.Location = new Point(160, 36);
            Label10.Margin = new Padding(4, 0, 4, 0);
            Label10.Name = "Label10";
            Label10.Size = new Size(27, 25);
            Label10.TabIndex = 40;
            Label10.Text = "Y";
            // 
            // txtHomeX
            // 
            txtHomeX.Location = new Point(52, 31);
            txtHomeX.Margin = new Padding(4, 2, 4, 2);
            txtHomeX.Name = "txtHomeX";
            txtHomeX.Size = new Size(81, 31);
            txtHomeX.TabIndex = 39;
            txtHomeX.Tag = "Number";
            // 
            // Label9
            // 
            Label9.AutoSize = true;
            Label9.Location = new Point(19, 31);
            Label9.Margin = new Padding(4, 0, 4, 0);
            Label9.Name = "Label9";
            Label9.Size = new Size(26, 25);
            Label9.TabIndex = 38;
            Label9.Text = "X";
            // 
            // btnRestore
            // 
            btnRestore.Location = new Point(28, 661);
            btnRestore.Margin = new Padding(4, 2, 4, 2);
            btnRestore.Name = "btnRestore";
            btnRestore.Size = new Size(515, 48);
            btnRestore.TabIndex = 4;
            btnRestore.Text = "View Save / Restore Default Options";
            btnRestore.UseVisualStyleBackColor = true;
            // 
            // chkDrillFile
            // 
            AutoScaleDimensions = new SizeF(12F, 25F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(2340, 1052);
            Controls.Add(btnRestore);
            Controls.Add(GroupBox4);
            Controls.Add(GroupBox3);
            Controls.Add(GroupBox2);
            Controls.Add(GroupBox5);
            Controls.Add(GroupBox6);
            Controls.Add(GroupBox1);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            Margin = new Padding(4, 2, 4, 2);
            Name = "chkDrillFile";
            StartPosition = FormStartPosition.CenterParent;
            Text = "Nesting Setting";
            GroupBox1.ResumeLayout(false);
            GroupBox1.PerformLayout();
            GroupBox2.ResumeLayout(false);
            GroupBox2.PerformLayout();
            GroupBox3.ResumeLayout(false);
            GroupBox3.PerformLayout();
            ((ISupportInitialize)NumericUpDown1).EndInit();
            GroupBox4.ResumeLayout(false);
            GroupBox9.ResumeLayout(false);
            GroupBox9.PerformLayout();
            gbCutOrder.ResumeLayout(false);
            gbCutOrder.PerformLayout();
            GroupBox10.ResumeLayout(false);
            GroupBox10.PerformLayout();
            GroupBox8.ResumeLayout(false);
            GroupBox8.PerformLayout();
            GroupBox7.ResumeLayout(false);
            GroupBox7.PerformLayout();
            GroupBox6.ResumeLayout(false);
            GroupBox6.PerformLayout();
            GroupBox5.ResumeLayout(false);
            GroupBox5.PerformLayout();
            ResumeLayout(false);
        }

        internal virtual GroupBox GroupBox1
        {
            get
            {
                return _GroupBox1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _GroupBox1 = value;
            }
        }

        internal virtual Label Label3
        {
            get
            {
                return _Label3;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label3 = value;
            }
        }

        internal virtual Label Label2
        {
            get
            {
                return _Label2;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label2 = value;
            }
        }

        internal virtual TextBox txtSheetY
        {
            get
            {
                return _txtSheetY;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtSheetY = value;
            }
        }

        internal virtual TextBox txtSheetX
        {
            get
            {
                return _txtSheetX;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtSheetX = value;
            }
        }

        internal virtual GroupBox GroupBox2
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

        internal virtual RadioButton optFirstX
        {
            get
            {
                return _optFirstX;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optFirstX = value;
            }
        }

        internal virtual RadioButton optFirstY
        {
            get
            {
                return _optFirstY;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optFirstY = value;
            }
        }

        internal virtual RadioButton optPanelSaw
        {
            get
            {
                return _optPanelSaw;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optPanelSaw = value;
            }
        }

        internal virtual RadioButton optNested
        {
            get
            {
                return _optNested;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optNested = value;
            }
        }

        internal virtual GroupBox GroupBox3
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

        internal virtual RadioButton optGrainWidth
        {
            get
            {
                return _optGrainWidth;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optGrainWidth = value;
            }
        }

        internal virtual RadioButton optGrainLength
        {
            get
            {
                return _optGrainLength;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optGrainLength = value;
            }
        }

        internal virtual CheckBox chkAllowRotation
        {
            get
            {
                return _chkAllowRotation;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkAllowRotation = value;
            }
        }

        internal virtual Label Label4
        {
            get
            {
                return _Label4;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label4 = value;
            }
        }

        internal virtual Label Label1
        {
            get
            {
                return _Label1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }

        internal virtual TextBox txtTrimEdge
        {
            get
            {
                return _txtTrimEdge;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtTrimEdge = value;
            }
        }

        internal virtual TextBox txtPartSpacing
        {
            get
            {
                return _txtPartSpacing;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtPartSpacing = value;
            }
        }

        internal virtual Label Label6
        {
            get
            {
                return _Label6;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label6 = value;
            }
        }

        internal virtual TextBox txtSheetZ
        {
            get
            {
                return _txtSheetZ;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtSheetZ = value;
            }
        }

        internal virtual Label Label5
        {
            get
            {
                return _Label5;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label5 = value;
            }
        }

        internal virtual TextBox txtMaterialName
        {
            get
            {
                return _txtMaterialName;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtMaterialName = value;
            }
        }

        internal virtual GroupBox GroupBox4
        {
            get
            {
                return _GroupBox4;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _GroupBox4 = value;
            }
        }

        internal virtual GroupBox GroupBox6
        {
            get
            {
                return _GroupBox6;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _GroupBox6 = value;
            }
        }

        internal virtual TextBox txtOffsetY
        {
            get
            {
                return _txtOffsetY;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtOffsetY = value;
            }
        }

        internal virtual Label Label13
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

        internal virtual TextBox txtOffSetX
        {
            get
            {
                return _txtOffSetX;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtOffSetX = value;
            }
        }

        internal virtual Label Label14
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

        internal virtual GroupBox GroupBox5
        {
            get
            {
                return _GroupBox5;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _GroupBox5 = value;
            }
        }

        internal virtual TextBox txtHomeZ
        {
            get
            {
                return _txtHomeZ;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtHomeZ = value;
            }
        }

        internal virtual Label Label11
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

        internal virtual TextBox txtHomeY
        {
            get
            {
                return _txtHomeY;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtHomeY = value;
            }
        }

        internal virtual Label Label10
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

        internal virtual TextBox txtHomeX
        {
            get
            {
                return _txtHomeX;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtHomeX = value;
            }
        }

        internal virtual Label Label9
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

        internal virtual Button btnRestore
        {
            get
            {
                return _btnRestore;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value1 = new EventHandler(btnRestore_Click);
                var value2 = _btnRestore;
                if (value2 is not null)
                {
                    value2.Click -= value1;
                }

                _btnRestore = value;
                value2 = _btnRestore;
                if (value2 is not null)
                {
                    value2.Click += value1;
                }
            }
        }

        internal virtual CheckBox chkZZero
        {
            get
            {
                return _chkZZero;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkZZero = value;
            }
        }

        internal virtual GroupBox GroupBox8
        {
            get
            {
                return _GroupBox8;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _GroupBox8 = value;
            }
        }

        internal virtual Label Label12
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

        internal virtual TextBox txtArea
        {
            get
            {
                return _txtArea;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtArea = value;
            }
        }

        internal virtual Label Label7
        {
            get
            {
                return _Label7;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label7 = value;
            }
        }

        internal virtual TextBox txtOnionSkin
        {
            get
            {
                return _txtOnionSkin;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtOnionSkin = value;
            }
        }

        internal virtual GroupBox gbCutOrder
        {
            get
            {
                return _gbCutOrder;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _gbCutOrder = value;
            }
        }

        internal virtual RadioButton optBottomTop
        {
            get
            {
                return _optBottomTop;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optBottomTop = value;
            }
        }

        internal virtual RadioButton optLeftRight
        {
            get
            {
                return _optLeftRight;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optLeftRight = value;
            }
        }

        internal virtual RadioButton optSqrFoot
        {
            get
            {
                return _optSqrFoot;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optSqrFoot = value;
            }
        }

        internal virtual GroupBox GroupBox9
        {
            get
            {
                return _GroupBox9;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _GroupBox9 = value;
            }
        }

        internal virtual RadioButton optPlungeLR
        {
            get
            {
                return _optPlungeLR;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optPlungeLR = value;
            }
        }

        internal virtual RadioButton optPlungeUR
        {
            get
            {
                return _optPlungeUR;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optPlungeUR = value;
            }
        }

        internal virtual RadioButton optPlungeC
        {
            get
            {
                return _optPlungeC;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optPlungeC = value;
            }
        }

        internal virtual RadioButton optPlungeLL
        {
            get
            {
                return _optPlungeLL;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optPlungeLL = value;
            }
        }

        internal virtual RadioButton optPlungeUL
        {
            get
            {
                return _optPlungeUL;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optPlungeUL = value;
            }
        }

        internal virtual RadioButton optPlungeStd
        {
            get
            {
                return _optPlungeStd;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optPlungeStd = value;
            }
        }

        internal virtual Button btnMaterial
        {
            get
            {
                return _btnMaterial;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value1 = new EventHandler(btnMaterial_Click);
                var value2 = _btnMaterial;
                if (value2 is not null)
                {
                    value2.Click -= value1;
                }

                _btnMaterial = value;
                value2 = _btnMaterial;
                if (value2 is not null)
                {
                    value2.Click += value1;
                }
            }
        }

        internal virtual TextBox txtSafeZ
        {
            get
            {
                return _txtSafeZ;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtSafeZ = value;
            }
        }

        internal virtual Label Label8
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

        internal virtual Button btnWaste
        {
            get
            {
                return _btnWaste;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value1 = new EventHandler(btnWaste_Click);
                var value2 = _btnWaste;
                if (value2 is not null)
                {
                    value2.Click -= value1;
                }

                _btnWaste = value;
                value2 = _btnWaste;
                if (value2 is not null)
                {
                    value2.Click += value1;
                }
            }
        }

        internal virtual CheckBox chkBeamSaw
        {
            get
            {
                return _chkBeamSaw;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value1 = new EventHandler(chkBeamSaw_CheckedChanged);
                var value2 = _chkBeamSaw;
                if (value2 is not null)
                {
                    value2.CheckedChanged -= value1;
                }

                _chkBeamSaw = value;
                value2 = _chkBeamSaw;
                if (value2 is not null)
                {
                    value2.CheckedChanged += value1;
                }
            }
        }

        internal virtual Button btnPost
        {
            get
            {
                return _btnPost;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value1 = new EventHandler(btnPost_Click);
                var value2 = _btnPost;
                if (value2 is not null)
                {
                    value2.Click -= value1;
                }

                _btnPost = value;
                value2 = _btnPost;
                if (value2 is not null)
                {
                    value2.Click += value1;
                }
            }
        }

        internal virtual CheckBox chkLinkParts
        {
            get
            {
                return _chkLinkParts;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkLinkParts = value;
            }
        }

        internal virtual RadioButton optMachineLR
        {
            get
            {
                return _optMachineLR;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optMachineLR = value;
            }
        }

        internal virtual RadioButton optMachineLL
        {
            get
            {
                return _optMachineLL;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optMachineLL = value;
            }
        }

        internal virtual RadioButton optMachineUR
        {
            get
            {
                return _optMachineUR;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optMachineUR = value;
            }
        }

        internal virtual RadioButton optMachineUL
        {
            get
            {
                return _optMachineUL;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optMachineUL = value;
            }
        }

        internal virtual Label Label15
        {
            get
            {
                return _Label15;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label15 = value;
            }
        }

        internal virtual Label Label16
        {
            get
            {
                return _Label16;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label16 = value;
            }
        }

        internal virtual NumericUpDown NumericUpDown1
        {
            get
            {
                return _NumericUpDown1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _NumericUpDown1 = value;
            }
        }

        internal virtual GroupBox GroupBox10
        {
            get
            {
                return _GroupBox10;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _GroupBox10 = value;
            }
        }

        internal virtual Label Label17
        {
            get
            {
                return _Label17;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label17 = value;
            }
        }

        internal virtual RadioButton optNestingLR
        {
            get
            {
                return _optNestingLR;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optNestingLR = value;
            }
        }

        internal virtual RadioButton optNestingLL
        {
            get
            {
                return _optNestingLL;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optNestingLL = value;
            }
        }

        internal virtual RadioButton optNestingUR
        {
            get
            {
                return _optNestingUR;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optNestingUR = value;
            }
        }

        internal virtual RadioButton optNestingUL
        {
            get
            {
                return _optNestingUL;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _optNestingUL = value;
            }
        }

        internal virtual GroupBox GroupBox7
        {
            get
            {
                return _GroupBox7;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _GroupBox7 = value;
            }
        }

        internal virtual CheckBox chkRoundCorners
        {
            get
            {
                return _chkRoundCorners;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkRoundCorners = value;
            }
        }

        internal virtual CheckBox chkScript
        {
            get
            {
                return _chkScript;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkScript = value;
            }
        }

        internal virtual CheckBox chkMirrorY
        {
            get
            {
                return _chkMirrorY;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkMirrorY = value;
            }
        }

        internal virtual TextBox txtFileName
        {
            get
            {
                return _txtFileName;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtFileName = value;
            }
        }

        internal virtual CheckBox chkSheetImages
        {
            get
            {
                return _chkSheetImages;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkSheetImages = value;
            }
        }

        internal virtual CheckBox chkMachineComp
        {
            get
            {
                return _chkMachineComp;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkMachineComp = value;
            }
        }

        internal virtual CheckBox chkPositvePlunge
        {
            get
            {
                return _chkPositvePlunge;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkPositvePlunge = value;
            }
        }

        internal virtual CheckBox chkDrillFile2
        {
            get
            {
                return _chkDrillFile2;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkDrillFile2 = value;
            }
        }

        internal virtual CheckBox chkIsMetric
        {
            get
            {
                return _chkIsMetric;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkIsMetric = value;
            }
        }

        internal virtual CheckBox chkSingleFile
        {
            get
            {
                return _chkSingleFile;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkSingleFile = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("GroupBox1")]
        private GroupBox _GroupBox1;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label3")]
        private Label _Label3;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label2")]
        private Label _Label2;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtSheetY")]
        private TextBox _txtSheetY;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtSheetX")]
        private TextBox _txtSheetX;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("GroupBox2")]
        private GroupBox _GroupBox2;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optFirstX")]
        private RadioButton _optFirstX;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optFirstY")]
        private RadioButton _optFirstY;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optPanelSaw")]
        private RadioButton _optPanelSaw;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optNested")]
        private RadioButton _optNested;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("GroupBox3")]
        private GroupBox _GroupBox3;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optGrainWidth")]
        private RadioButton _optGrainWidth;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optGrainLength")]
        private RadioButton _optGrainLength;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("chkAllowRotation")]
        private CheckBox _chkAllowRotation;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label4")]
        private Label _Label4;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label1")]
        private Label _Label1;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtTrimEdge")]
        private TextBox _txtTrimEdge;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtPartSpacing")]
        private TextBox _txtPartSpacing;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label6")]
        private Label _Label6;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtSheetZ")]
        private TextBox _txtSheetZ;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label5")]
        private Label _Label5;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtMaterialName")]
        private TextBox _txtMaterialName;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("GroupBox4")]
        private GroupBox _GroupBox4;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("GroupBox6")]
        private GroupBox _GroupBox6;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtOffsetY")]
        private TextBox _txtOffsetY;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label13")]
        private Label _Label13;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtOffSetX")]
        private TextBox _txtOffSetX;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label14")]
        private Label _Label14;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("GroupBox5")]
        private GroupBox _GroupBox5;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtHomeZ")]
        private TextBox _txtHomeZ;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label11")]
        private Label _Label11;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtHomeY")]
        private TextBox _txtHomeY;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label10")]
        private Label _Label10;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtHomeX")]
        private TextBox _txtHomeX;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label9")]
        private Label _Label9;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("btnRestore")]
        private Button _btnRestore;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("chkZZero")]
        private CheckBox _chkZZero;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("GroupBox8")]
        private GroupBox _GroupBox8;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label12")]
        private Label _Label12;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtArea")]
        private TextBox _txtArea;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label7")]
        private Label _Label7;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtOnionSkin")]
        private TextBox _txtOnionSkin;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("gbCutOrder")]
        private GroupBox _gbCutOrder;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optBottomTop")]
        private RadioButton _optBottomTop;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optLeftRight")]
        private RadioButton _optLeftRight;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optSqrFoot")]
        private RadioButton _optSqrFoot;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("GroupBox9")]
        private GroupBox _GroupBox9;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optPlungeLR")]
        private RadioButton _optPlungeLR;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optPlungeUR")]
        private RadioButton _optPlungeUR;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optPlungeC")]
        private RadioButton _optPlungeC;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optPlungeLL")]
        private RadioButton _optPlungeLL;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optPlungeUL")]
        private RadioButton _optPlungeUL;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optPlungeStd")]
        private RadioButton _optPlungeStd;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("btnMaterial")]
        private Button _btnMaterial;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtSafeZ")]
        private TextBox _txtSafeZ;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label8")]
        private Label _Label8;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("btnWaste")]
        private Button _btnWaste;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("chkBeamSaw")]
        private CheckBox _chkBeamSaw;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("btnPost")]
        private Button _btnPost;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("chkLinkParts")]
        private CheckBox _chkLinkParts;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optMachineLR")]
        private RadioButton _optMachineLR;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optMachineLL")]
        private RadioButton _optMachineLL;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optMachineUR")]
        private RadioButton _optMachineUR;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optMachineUL")]
        private RadioButton _optMachineUL;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label15")]
        private Label _Label15;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label16")]
        private Label _Label16;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("NumericUpDown1")]
        private NumericUpDown _NumericUpDown1;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("GroupBox10")]
        private GroupBox _GroupBox10;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("Label17")]
        private Label _Label17;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optNestingLR")]
        private RadioButton _optNestingLR;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optNestingLL")]
        private RadioButton _optNestingLL;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optNestingUR")]
        private RadioButton _optNestingUR;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("optNestingUL")]
        private RadioButton _optNestingUL;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("GroupBox7")]
        private GroupBox _GroupBox7;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("chkRoundCorners")]
        private CheckBox _chkRoundCorners;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("chkScript")]
        private CheckBox _chkScript;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("chkMirrorY")]
        private CheckBox _chkMirrorY;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("txtFileName")]
        private TextBox _txtFileName;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("chkSheetImages")]
        private CheckBox _chkSheetImages;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("chkMachineComp")]
        private CheckBox _chkMachineComp;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("chkPositvePlunge")]
        private CheckBox _chkPositvePlunge;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("chkDrillFile2")]
        private CheckBox _chkDrillFile2;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("chkIsMetric")]
        private CheckBox _chkIsMetric;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("chkSingleFile")]
        private CheckBox _chkSingleFile;
    }
}
