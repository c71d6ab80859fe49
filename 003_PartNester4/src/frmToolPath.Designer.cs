using System;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4;

public partial class frmToolPath : Form
{
    [DebuggerStepThrough]
    private void InitializeComponent()
    {
        btncalculateToolPaths = new Button();
        Panel1 = new Panel();
        btnClear = new Button();
        txtCutOrder = new TextBox();
        Label14 = new Label();
        btnSaveTemplate = new Button();
        GroupBox3 = new GroupBox();
        cboPost = new ComboBox();
        Direction = new GroupBox();
        optClimb = new RadioButton();
        optConventional = new RadioButton();
        GroupBox2 = new GroupBox();
        chkOnionSkin = new CheckBox();
        chkPocket = new CheckBox();
        optDrillBank = new RadioButton();
        optDrill = new RadioButton();
        optOnLine = new RadioButton();
        optInside = new RadioButton();
        optOutSide = new RadioButton();
        GroupBox1 = new GroupBox();
        txtAllowance = new TextBox();
        Label13 = new Label();
        txtVbit = new TextBox();
        Label12 = new Label();
        txtAddToDepth = new TextBox();
        Label11 = new Label();
        txtFeedPlunge = new TextBox();
        Label10 = new Label();
        txtFeedXY = new TextBox();
        Label9 = new Label();
        txtRPM = new TextBox();
        Label8 = new Label();
        txtLeadIn = new TextBox();
        Label7 = new Label();
        txtRampDist = new TextBox();
        Label6 = new Label();
        txtToolNumber = new TextBox();
        Label5 = new Label();
        txtStepOver = new TextBox();
        Label4 = new Label();
        txtDepthPerPass = new TextBox();
        Label3 = new Label();
        txtToolDiameter = new TextBox();
        Label2 = new Label();
        txtToolName = new ComboBox();
        Label1 = new Label();
        btnCalculate = new Button();
        grpLayers = new GroupBox();
        Panel1.SuspendLayout();
        GroupBox3.SuspendLayout();
        Direction.SuspendLayout();
        GroupBox2.SuspendLayout();
        GroupBox1.SuspendLayout();
        SuspendLayout();
        // 
        // btncalculateToolPaths
        // 
        btncalculateToolPaths.BackColor = System.Drawing.Color.Green;
        btncalculateToolPaths.Location = new System.Drawing.Point(20, 1355);
        btncalculateToolPaths.Name = "btncalculateToolPaths";
        btncalculateToolPaths.Size = new System.Drawing.Size(588, 114);
        btncalculateToolPaths.TabIndex = 0;
        btncalculateToolPaths.Text = "Create ToolPaths";
        btncalculateToolPaths.UseVisualStyleBackColor = false;
        // 
        // Panel1
        // 
        Panel1.AutoScroll = true;
        Panel1.Controls.Add(btnClear);
        Panel1.Controls.Add(txtCutOrder);
        Panel1.Controls.Add(Label14);
        Panel1.Controls.Add(btnSaveTemplate);
        Panel1.Controls.Add(GroupBox3);
        Panel1.Controls.Add(Direction);
        Panel1.Controls.Add(GroupBox2);
        Panel1.Controls.Add(GroupBox1);
        Panel1.Controls.Add(btnCalculate);
        Panel1.Controls.Add(grpLayers);
        Panel1.Controls.Add(btncalculateToolPaths);
        Panel1.Location = new System.Drawing.Point(12, 3);
        Panel1.Name = "Panel1";
        Panel1.Size = new System.Drawing.Size(629, 1434);
        Panel1.TabIndex = 1;
        // 
        // btnClear
        // 
        btnClear.Location = new System.Drawing.Point(407, 141);
        btnClear.Name = "btnClear";
        btnClear.Size = new System.Drawing.Size(181, 54);
        btnClear.TabIndex = 10;
        btnClear.Text = "Clear";
        btnClear.UseVisualStyleBackColor = true;
        // 
        // txtCutOrder
        // 
        txtCutOrder.Location = new System.Drawing.Point(492, 239);
        txtCutOrder.Name = "txtCutOrder";
        txtCutOrder.Size = new System.Drawing.Size(84, 31);
        txtCutOrder.TabIndex = 9;
        // 
        // Label14
        // 
        Label14.AutoSize = true;
        Label14.Location = new System.Drawing.Point(378, 242);
        Label14.Name = "Label14";
        Label14.Size = new System.Drawing.Size(105, 25);
        Label14.TabIndex = 8;
        Label14.Text = "Cut Order";
        // 
        // btnSaveTemplate
        // 
        btnSaveTemplate.Location = new System.Drawing.Point(97, 1284);
        btnSaveTemplate.Name = "btnSaveTemplate";
        btnSaveTemplate.Size = new System.Drawing.Size(426, 53);
        btnSaveTemplate.TabIndex = 7;
        btnSaveTemplate.Text = "Save as Template";
        btnSaveTemplate.UseVisualStyleBackColor = true;
        // 
        // GroupBox3
        // 
        GroupBox3.Controls.Add(cboPost);
        GroupBox3.Location = new System.Drawing.Point(17, 1091);
        GroupBox3.Name = "GroupBox3";
        GroupBox3.Size = new System.Drawing.Size(591, 117);
        GroupBox3.TabIndex = 6;
        GroupBox3.TabStop = false;
        GroupBox3.Text = "Post Processor";
        // 
        // cboPost
        // 
        cboPost.FormattingEnabled = true;
        cboPost.Location = new System.Drawing.Point(36, 47);
        cboPost.Name = "cboPost";
        cboPost.Size = new System.Drawing.Size(318, 33);
        cboPost.TabIndex = 0;
        // 
        // Direction
        // 
        Direction.Controls.Add(optClimb);
        Direction.Controls.Add(optConventional);
        Direction.Location = new System.Drawing.Point(13, 952);
        Direction.Name = "Direction";
        Direction.Size = new System.Drawing.Size(596, 113);
        Direction.TabIndex = 5;
        Direction.TabStop = false;
        Direction.Text = "Direction";
        // 
        // optClimb
        // 
        optClimb.AutoSize = true;
        optClimb.Location = new System.Drawing.Point(309, 56);
        optClimb.Name = "optClimb";
        optClimb.Size = new System.Drawing.Size(97, 29);
        optClimb.TabIndex = 1;
        optClimb.TabStop = true;
        optClimb.Text = "Climb";
        optClimb.UseVisualStyleBackColor = true;
        // 
        // optConventional
        // 
        optConventional.AutoSize = true;
        optConventional.Checked = true;
        optConventional.Location = new System.Drawing.Point(36, 56);
        optConventional.Name = "optConventional";
        optConventional.Size = new System.Drawing.Size(169, 29);
        optConventional.TabIndex = 0;
        optConventional.TabStop = true;
        optConventional.Text = "Conventional";
        optConventional.UseVisualStyleBackColor = true;
        // 
        // GroupBox2
        // 
        GroupBox2.Controls.Add(chkOnionSkin);
        GroupBox2.Controls.Add(chkPocket);
        GroupBox2.Controls.Add(optDrillBank);
        GroupBox2.Controls.Add(optDrill);
        GroupBox2.Controls.Add(optOnLine);
        GroupBox2.Controls.Add(optInside);
        GroupBox2.Controls.Add(optOutSide);
        GroupBox2.Location = new System.Drawing.Point(12, 719);
        GroupBox2.Name = "GroupBox2";
        GroupBox2.Size = new System.Drawing.Size(597, 215);
        GroupBox2.TabIndex = 4;
        GroupBox2.TabStop = false;
        GroupBox2.Text = "Offsets";
        // 
        // chkOnionSkin
        // 
        chkOnionSkin.AutoSize = true;
        chkOnionSkin.Location = new System.Drawing.Point(36, 157);
        chkOnionSkin.Name = "chkOnionSkin";
        chkOnionSkin.Size = new System.Drawing.Size(149, 29);
        chkOnionSkin.TabIndex = 6;
        chkOnionSkin.Text = "Onion Skin";
        chkOnionSkin.UseVisualStyleBackColor = true;
        // 
        // chkPocket
        // 
        chkPocket.AutoSize = true;
        chkPocket.Location = new System.Drawing.Point(377, 41);
        chkPocket.Name = "chkPocket";
        chkPocket.Size = new System.Drawing.Size(110, 29);
        chkPocket.TabIndex = 5;
        chkPocket.Text = "Pocket";
        chkPocket.UseVisualStyleBackColor = true;
        // 
        // optDrillBank
        // 
        optDrillBank.AutoSize = true;
        optDrillBank.Location = new System.Drawing.Point(377, 93);
        optDrillBank.Name = "optDrillBank";
        optDrillBank.Size = new System.Drawing.Size(135, 29);
        optDrillBank.TabIndex = 4;
        optDrillBank.TabStop = true;
        optDrillBank.Text = "Drill Bank";
        optDrillBank.UseVisualStyleBackColor = true;
        // 
        // optDrill
        // 
        optDrill.AutoSize = true;
        optDrill.Location = new System.Drawing.Point(195, 93);
        optDrill.Name = "optDrill";
        optDrill.Size = new System.Drawing.Size(80, 29);
        optDrill.TabIndex = 3;
        optDrill.TabStop = true;
        optDrill.Text = "Drill";
        optDrill.UseVisualStyleBackColor = true;
        // 
        // optOnLine
        // 
        optOnLine.AutoSize = true;
        optOnLine.Location = new System.Drawing.Point(36, 93);
        optOnLine.Name = "optOnLine";
        optOnLine.Size = new System.Drawing.Size(118, 29);
        optOnLine.TabIndex = 2;
        optOnLine.TabStop = true;
        optOnLine.Text = "On Line";
        optOnLine.UseVisualStyleBackColor = true;
        // 
        // optInside
        // 
        optInside.AutoSize = true;
        optInside.Location = new System.Drawing.Point(195, 40);
        optInside.Name = "optInside";
        optInside.Size = new System.Drawing.Size(100, 29);
        optInside.TabIndex = 1;
        optInside.TabStop = true;
        optInside.Text = "Inside";
        optInside.UseVisualStyleBackColor = true;
        // 
        // optOutSide
        // 
        optOutSide.AutoSize = true;
        optOutSide.Checked = true;
        optOutSide.Location = new System.Drawing.Point(36, 40);
        optOutSide.Name = "optOutSide";
        optOutSide.Size = new System.Drawing.Size(117, 29);
        optOutSide.TabIndex = 0;
        optOutSide.TabStop = true;
        optOutSide.Text = "Outside";
        optOutSide.UseVisualStyleBackColor = true;
        // 
        // GroupBox1
        // 
        GroupBox1.Controls.Add(txtAllowance);
        GroupBox1.Controls.Add(Label13);
        GroupBox1.Controls.Add(txtVbit);
        GroupBox1.Controls.Add(Label12);
        GroupBox1.Controls.Add(txtAddToDepth);
        GroupBox1.Controls.Add(Label11);
        GroupBox1.Controls.Add(txtFeedPlunge);
        GroupBox1.Controls.Add(Label10);
        GroupBox1.Controls.Add(txtFeedXY);
        GroupBox1.Controls.Add(Label9);
        GroupBox1.Controls.Add(txtRPM);
        GroupBox1.Controls.Add(Label8);
        GroupBox1.Controls.Add(txtLeadIn);
        GroupBox1.Controls.Add(Label7);
        GroupBox1.Controls.Add(txtRampDist);
        GroupBox1.Controls.Add(Label6);
        GroupBox1.Controls.Add(txtToolNumber);
        GroupBox1.Controls.Add(Label5);
        GroupBox1.Controls.Add(txtStepOver);
        GroupBox1.Controls.Add(Label4);
        GroupBox1.Controls.Add(txtDepthPerPass);
        GroupBox1.Controls.Add(Label3);
        GroupBox1.Controls.Add(txtToolDiameter);
        GroupBox1.Controls.Add(Label2);
        GroupBox1.Controls.Add(txtToolName);
        GroupBox1.Controls.Add(Label1);
        GroupBox1.Location = new System.Drawing.Point(13, 283);
        GroupBox1.Name = "GroupBox1";
        GroupBox1.Size = new System.Drawing.Size(597, 422);
        GroupBox1.TabIndex = 3;
        GroupBox1.TabStop = false;
        GroupBox1.Text = "Cutter";
        // 
        // txtAllowance
        // 
        txtAllowance.Location = new System.Drawing.Point(479, 340);
        txtAllowance.Name = "txtAllowance";
        txtAllowance.Size = new System.Drawing.Size(84, 31);
        txtAllowance.TabIndex = 25;
        txtAllowance.Tag = "IsNumber";
        txtAllowance.Text = "0";
        // 
        // Label13
        // 
        Label13.AutoSize = true;
        Label13.Location = new System.Drawing.Point(311, 346);
        Label13.Name = "Label13";
        Label13.Size = new System.Drawing.Size(173, 25);
        Label13.TabIndex = 24;
        Label13.Text = "Allowance Offset";
        // 
        // txtVbit
        // 
        txtVbit.Location = new System.Drawing.Point(479, 289);
        txtVbit.Name = "txtVbit";
        txtVbit.Size = new System.Drawing.Size(84, 31);
        txtVbit.TabIndex = 23;
        txtVbit.Tag = "IsNumber";
        txtVbit.Text = "0";
        // 
        // Label12
        // 
        Label12.AutoSize = true;
        Label12.Location = new System.Drawing.Point(311, 295);
        Label12.Name = "Label12";
        Label12.Size = new System.Drawing.Size(118, 25);
        Label12.TabIndex = 22;
        Label12.Text = "V Bit Angle";
        // 
        // txtAddToDepth
        // 
        txtAddToDepth.Location = new System.Drawing.Point(479, 243);
        txtAddToDepth.Name = "txtAddToDepth";
        txtAddToDepth.Size = new System.Drawing.Size(84, 31);
        txtAddToDepth.TabIndex = 21;
        txtAddToDepth.Tag = "IsNumber";
        txtAddToDepth.Text = "0";
        // 
        // Label11
        // 
        Label11.AutoSize = true;
        Label11.Location = new System.Drawing.Point(311, 249);
        Label11.Name = "Label11";
        Label11.Size = new System.Drawing.Size(137, 25);
        Label11.TabIndex = 20;
        Label11.Text = "Add to Depth";
        // 
        // txtFeedPlunge
        // 
        txtFeedPlunge.Location = new System.Drawing.Point(479, 199);
        txtFeedPlunge.Name = "txtFeedPlunge";
        txtFeedPlunge.Size = new System.Drawing.Size(84, 31);
        txtFeedPlunge.TabIndex = 19;
        txtFeedPlunge.Tag = "IsNumber";
        txtFeedPlunge.Text = "150";
        // 
        // Label10
        // 
        Label10.AutoSize = true;
        Label10.Location = new System.Drawing.Point(311, 205);
        Label10.Name = "Label10";
        Label10.Size = new System.Drawing.Size(163, 25);
        Label10.TabIndex = 18;
        Label10.Text = "Plunge Rate (Z)";
        // 
        // txtFeedXY
        // 
        txtFeedXY.Location = new System.Drawing.Point(479, 145);
        txtFeedXY.Name = "txtFeedXY";
        txtFeedXY.Size = new System.Drawing.Size(84, 31);
        txtFeedXY.TabIndex = 17;
        txtFeedXY.Tag = "IsNumber";
        txtFeedXY.Text = "400";
        // 
        // Label9
        // 
        Label9.AutoSize = true;
        Label9.Location = new System.Drawing.Point(311, 151);
        Label9.Name = "Label9";
        Label9.Size = new System.Drawing.Size(167, 25);
        Label9.TabIndex = 16;
        Label9.Text = "Feed Rate (X,Y)";
        // 
        // txtRPM
        // 
        txtRPM.Location = new System.Drawing.Point(376, 99);
        txtRPM.Name = "txtRPM";
        txtRPM.Size = new System.Drawing.Size(187, 31);
        txtRPM.TabIndex = 15;
        txtRPM.Tag = "IsNumber";
        txtRPM.Text = "18000";
        // 
        // Label8
        // 
        Label8.AutoSize = true;
        Label8.Location = new System.Drawing.Point(311, 105);
        Label8.Name = "Label8";
        Label8.Size = new System.Drawing.Size(59, 25);
        Label8.TabIndex = 14;
        Label8.Text = "RPM";
        // 
        // txtLeadIn
        // 
        txtLeadIn.Location = new System.Drawing.Point(194, 343);
        txtLeadIn.Name = "txtLeadIn";
        txtLeadIn.Size = new System.Drawing.Size(84, 31);
        txtLeadIn.TabIndex = 13;
        txtLeadIn.Tag = "IsNumber";
        txtLeadIn.Text = "0";
        // 
        // Label7
        // 
        Label7.AutoSize = true;
        Label7.Location = new System.Drawing.Point(26, 346);
        Label7.Name = "Label7";
        Label7.Size = new System.Drawing.Size(83, 25);
        Label7.TabIndex = 12;
        Label7.Text = "Lead In";
        // 
        // txtRampDist
        // 
        txtRampDist.Location = new System.Drawing.Point(194, 292);
        txtRampDist.Name = "txtRampDist";
        txtRampDist.Size = new System.Drawing.Size(84, 31);
        txtRampDist.TabIndex = 11;
        txtRampDist.Tag = "IsNumber";
        txtRampDist.Text = "1";
        // 
        // Label6
        // 
        Label6.AutoSize = true;
        Label6.Location = new System.Drawing.Point(26, 295);
        Label6.Name = "Label6";
        Label6.Size = new System.Drawing.Size(158, 25);
        Label6.TabIndex = 10;
        Label6.Text = "Ramp Distance";
        // 
        // txtToolNumber
        // 
        txtToolNumber.Location = new System.Drawing.Point(194, 246);
        txtToolNumber.Name = "txtToolNumber";
        txtToolNumber.Size = new System.Drawing.Size(84, 31);
        txtToolNumber.TabIndex = 9;
        txtToolNumber.Tag = "IsNumber";
        txtToolNumber.Text = "1";
        // 
        // Label5
        // 
        Label5.AutoSize = true;
        Label5.Location = new System.Drawing.Point(26, 249);
        Label5.Name = "Label5";
        Label5.Size = new System.Drawing.Size(135, 25);
        Label5.TabIndex = 8;
        Label5.Text = "Tool Number";
        // 
        // txtStepOver
        // 
        txtStepOver.Location = new System.Drawing.Point(194, 199);
        txtStepOver.Name = "txtStepOver";
        txtStepOver.Size = new System.Drawing.Size(84, 31);
        txtStepOver.TabIndex = 7;
        txtStepOver.Tag = "IsNumber";
        txtStepOver.Text = ".1875";
        // 
        // Label4
        // 
        Label4.AutoSize = true;
        Label4.Location = new System.Drawing.Point(26, 206);
        Label4.Name = "Label4";
        Label4.Size = new System.Drawing.Size(98, 25);
        Label4.TabIndex = 6;
        Label4.Text = "Stepover";
        // 
        // txtDepthPerPass
        // 
        txtDepthPerPass.Location = new System.Drawing.Point(194, 148);
        txtDepthPerPass.Name = "txtDepthPerPass";
        txtDepthPerPass.Size = new System.Drawing.Size(84, 31);
        txtDepthPerPass.TabIndex = 5;
        txtDepthPerPass.Tag = "IsNumber";
        txtDepthPerPass.Text = "1";
        // 
        // Label3
        // 
        Label3.AutoSize = true;
        Label3.Location = new System.Drawing.Point(26, 151);
        Label3.Name = "Label3";
        Label3.Size = new System.Drawing.Size(162, 25);
        Label3.TabIndex = 4;
        Label3.Text = "Depth Per Pass";
        // 
        // txtToolDiameter
        // 
        txtToolDiameter.Location = new System.Drawing.Point(194, 99);
        txtToolDiameter.Name = "txtToolDiameter";
        txtToolDiameter.Size = new System.Drawing.Size(84, 31);
        txtToolDiameter.TabIndex = 3;
        txtToolDiameter.Tag = "IsNumber";
        txtToolDiameter.Text = ".375";
        // 
        // Label2
        // 
        Label2.AutoSize = true;
        Label2.Location = new System.Drawing.Point(26, 105);
        Label2.Name = "Label2";
        Label2.Size = new System.Drawing.Size(146, 25);
        Label2.TabIndex = 2;
        Label2.Text = "Tool Diameter";
        // 
        // txtToolName
        // 
        txtToolName.FormattingEnabled = true;
        txtToolName.Location = new System.Drawing.Point(164, 35);
        txtToolName.Name = "txtToolName";
        txtToolName.Size = new System.Drawing.Size(360, 33);
        txtToolName.TabIndex = 1;
        // 
        // Label1
        // 
        Label1.AutoSize = true;
        Label1.Location = new System.Drawing.Point(26, 35);
        Label1.Name = "Label1";
        Label1.Size = new System.Drawing.Size(116, 25);
        Label1.TabIndex = 0;
        Label1.Text = "Tool Name";
        // 
        // btnCalculate
        // 
        btnCalculate.Location = new System.Drawing.Point(400, 48);
        btnCalculate.Name = "btnCalculate";
        btnCalculate.Size = new System.Drawing.Size(211, 68);
        btnCalculate.TabIndex = 2;
        btnCalculate.Text = "Calculate";
        btnCalculate.UseVisualStyleBackColor = true;
        // 
        // grpLayers
        // 
        grpLayers.Location = new System.Drawing.Point(11, 24);
        grpLayers.Name = "grpLayers";
        grpLayers.Size = new System.Drawing.Size(361, 246);
        grpLayers.TabIndex = 1;
        grpLayers.TabStop = false;
        // 
        // frmToolPath
        // 
        AutoScaleDimensions = new System.Drawing.SizeF(12F, 25F);
        AutoScaleMode = AutoScaleMode.Font;
        ClientSize = new System.Drawing.Size(697, 1664);
        Controls.Add(Panel1);
        FormBorderStyle = FormBorderStyle.None;
        Name = "frmToolPath";
        Text = "frmToolPath";
        Panel1.ResumeLayout(false);
        Panel1.PerformLayout();
        GroupBox3.ResumeLayout(false);
        Direction.ResumeLayout(false);
        Direction.PerformLayout();
        GroupBox2.ResumeLayout(false);
        GroupBox2.PerformLayout();
        GroupBox1.ResumeLayout(false);
        GroupBox1.PerformLayout();
        ResumeLayout(false);
    }

    internal virtual Button btncalculateToolPaths
    {
        get => _btncalculateToolPaths;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            EventHandler value2 = btncalculateToolPaths_Click;
            Button btncalculateToolPaths = _btncalculateToolPaths;
            if (btncalculateToolPaths != null)
            {
                btncalculateToolPaths.Click -= value2;
            }

            _btncalculateToolPaths = value;
            btncalculateToolPaths = _btncalculateToolPaths;
            if (btncalculateToolPaths != null)
            {
                btncalculateToolPaths.Click += value2;
            }
        }
    }

    internal virtual Panel Panel1
    {
        get => _Panel1;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _Panel1 = value;
        }
    }

    internal virtual Button btnCalculate
    {
        get => _btnCalculate;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            EventHandler value2 = btnCalculate_Click;
            Button btnCalculate = _btnCalculate;
            if (btnCalculate != null)
            {
                btnCalculate.Click -= value2;
            }

            _btnCalculate = value;
            btnCalculate = _btnCalculate;
            if (btnCalculate != null)
            {
                btnCalculate.Click += value2;
            }
        }
    }

    internal virtual GroupBox grpLayers
    {
        get => _grpLayers;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _grpLayers = value;
        }
    }

    internal virtual GroupBox GroupBox1
    {
        get => _GroupBox1;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _GroupBox1 = value;
        }
    }

    internal virtual TextBox txtToolNumber
    {
        get => _txtToolNumber;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _txtToolNumber = value;
        }
    }

    internal virtual Label Label5
    {
        get => _Label5;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _Label5 = value;
        }
    }

    internal virtual TextBox txtStepOver
    {
        get => _txtStepOver;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _txtStepOver = value;
        }
    }

    internal virtual Label Label4
    {
        get => _Label4;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _Label4 = value;
        }
    }

    internal virtual TextBox txtDepthPerPass
    {
        get => _txtDepthPerPass;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _txtDepthPerPass = value;
        }
    }

    internal virtual Label Label3
    {
        get => _Label3;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _Label3 = value;
        }
    }

    internal virtual TextBox txtToolDiameter
    {
        get => _txtToolDiameter;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _txtToolDiameter = value;
        }
    }

    internal virtual Label Label2
    {
        get => _Label2;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _Label2 = value;
        }
    }

    internal virtual ComboBox txtToolName
    {
        get => _txtToolName;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _txtToolName = value;
        }
    }

    internal virtual Label Label1
    {
        get => _Label1;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _Label1 = value;
        }
    }

    internal virtual TextBox txtLeadIn
    {
        get => _txtLeadIn;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _txtLeadIn = value;
        }
    }

    internal virtual Label Label7
    {
        get => _Label7;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _Label7 = value;
        }
    }

    internal virtual TextBox txtRampDist
    {
        get => _txtRampDist;
        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            _txtRampDist = value;
        }
    }
}
