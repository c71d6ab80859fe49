using Microsoft.VisualBasic;
using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace PartNester4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmWaste : System.Windows.Forms.Form
    {

        public frmWaste()
        {
            Load += new System.EventHandler(frmWaste_Load);
            InitializeComponent();
        }

        // Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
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

        private System.ComponentModel.IContainer components;

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            GroupBox1 = new System.Windows.Forms.GroupBox();
            Label4 = new System.Windows.Forms.Label();
            txtTrimAllowance = new System.Windows.Forms.TextBox();
            Label5 = new System.Windows.Forms.Label();
            txtTrimLayer = new System.Windows.Forms.TextBox();
            chkTrim = new System.Windows.Forms.CheckBox();
            btnSave = new System.Windows.Forms.Button();
            Label3 = new System.Windows.Forms.Label();
            txtLineSpacing = new System.Windows.Forms.TextBox();
            Label2 = new System.Windows.Forms.Label();
            txtlinesLayer = new System.Windows.Forms.TextBox();
            chkCutOff = new System.Windows.Forms.CheckBox();
            Label1 = new System.Windows.Forms.Label();
            txtWasteLayer = new System.Windows.Forms.TextBox();
            Label16 = new System.Windows.Forms.Label();
            txtCutOffWider = new System.Windows.Forms.TextBox();
            Label15 = new System.Windows.Forms.Label();
            txtScrpsqin = new System.Windows.Forms.TextBox();
            chkDrawScrap = new System.Windows.Forms.CheckBox();
            GroupBox1.SuspendLayout();
            SuspendLayout();
            // 
            // GroupBox1
            // 
            GroupBox1.Controls.Add(Label4);
            GroupBox1.Controls.Add(txtTrimAllowance);
            GroupBox1.Controls.Add(Label5);
            GroupBox1.Controls.Add(txtTrimLayer);
            GroupBox1.Controls.Add(chkTrim);
            GroupBox1.Controls.Add(btnSave);
            GroupBox1.Controls.Add(Label3);
            GroupBox1.Controls.Add(txtLineSpacing);
            GroupBox1.Controls.Add(Label2);
            GroupBox1.Controls.Add(txtlinesLayer);
            GroupBox1.Controls.Add(chkCutOff);
            GroupBox1.Controls.Add(Label1);
            GroupBox1.Controls.Add(txtWasteLayer);
            GroupBox1.Controls.Add(Label16);
            GroupBox1.Controls.Add(txtCutOffWider);
            GroupBox1.Controls.Add(Label15);
            GroupBox1.Controls.Add(txtScrpsqin);
            GroupBox1.Controls.Add(chkDrawScrap);
            GroupBox1.Location = new System.Drawing.Point(20, 10);
            GroupBox1.Margin = new System.Windows.Forms.Padding(2);
            GroupBox1.Name = "GroupBox1";
            GroupBox1.Padding = new System.Windows.Forms.Padding(2);
            GroupBox1.Size = new System.Drawing.Size(444, 615);
            GroupBox1.TabIndex = 21;
            GroupBox1.TabStop = false;
            // 
            // Label4
            // 
            Label4.Location = new System.Drawing.Point(22, 437);
            Label4.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            Label4.Name = "Label4";
            Label4.Size = new System.Drawing.Size(238, 35);
            Label4.TabIndex = 37;
            Label4.Text = "Trim allowance";
            // 
            // txtTrimAllowance
            // 
            txtTrimAllowance.Location = new System.Drawing.Point(268, 437);
            txtTrimAllowance.Margin = new System.Windows.Forms.Padding(4);
            txtTrimAllowance.Name = "txtTrimAllowance";
            txtTrimAllowance.Size = new System.Drawing.Size(138, 31);
            txtTrimAllowance.TabIndex = 36;
            // 
            // Label5
            // 
            Label5.AutoSize = true;
            Label5.Location = new System.Drawing.Point(22, 481);
            Label5.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            Label5.Name = "Label5";
            Label5.Size = new System.Drawing.Size(207, 25);
            Label5.TabIndex = 35;
            Label5.Text = "Layer Name for Trim";
            // 
            // txtTrimLayer
            // 
            txtTrimLayer.Location = new System.Drawing.Point(268, 481);
            txtTrimLayer.Margin = new System.Windows.Forms.Padding(4);
            txtTrimLayer.Name = "txtTrimLayer";
            txtTrimLayer.Size = new System.Drawing.Size(138, 31);
            txtTrimLayer.TabIndex = 34;
            // 
            // chkTrim
            // 
            chkTrim.AutoSize = true;
            chkTrim.Location = new System.Drawing.Point(26, 394);
            chkTrim.Margin = new System.Windows.Forms.Padding(4);
            chkTrim.Name = "chkTrim";
            chkTrim.Size = new System.Drawing.Size(145, 29);
            chkTrim.TabIndex = 33;
            chkTrim.Text = "Trim sheet";
            chkTrim.UseVisualStyleBackColor = true;
            // 
            // btnSave
            // 
            btnSave.Location = new System.Drawing.Point(270, 551);
            btnSave.Margin = new System.Windows.Forms.Padding(2);
            btnSave.Name = "btnSave";
            btnSave.Size = new System.Drawing.Size(134, 49);
            btnSave.TabIndex = 32;
            btnSave.Text = "Save";
            btnSave.UseVisualStyleBackColor = true;
            // 
            // Label3
            // 
            Label3.Location = new System.Drawing.Point(22, 277);
            Label3.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            Label3.Name = "Label3";
            Label3.Size = new System.Drawing.Size(238, 35);
            Label3.TabIndex = 31;
            Label3.Text = "Line spacing";
            // 
            // txtLineSpacing
            // 
            txtLineSpacing.Location = new System.Drawing.Point(268, 277);
            txtLineSpacing.Margin = new System.Windows.Forms.Padding(4);
            txtLineSpacing.Name = "txtLineSpacing";
            txtLineSpacing.Size = new System.Drawing.Size(138, 31);
            txtLineSpacing.TabIndex = 30;
            // 
            // Label2
            // 
            Label2.AutoSize = true;
            Label2.Location = new System.Drawing.Point(22, 321);
            Label2.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            Label2.Name = "Label2";
            Label2.Size = new System.Drawing.Size(210, 25);
            Label2.TabIndex = 29;
            Label2.Text = "Layer Name for lines";
            // 
            // txtlinesLayer
            // 
            txtlinesLayer.Location = new System.Drawing.Point(268, 321);
            txtlinesLayer.Margin = new System.Windows.Forms.Padding(4);
            txtlinesLayer.Name = "txtlinesLayer";
            txtlinesLayer.Size = new System.Drawing.Size(138, 31);
            txtlinesLayer.TabIndex = 28;
            // 
            // chkCutOff
            // 
            chkCutOff.AutoSize = true;
            chkCutOff.Location = new System.Drawing.Point(26, 196);
            chkCutOff.Margin = new System.Windows.Forms.Padding(4);
            chkCutOff.Name = "chkCutOff";
            chkCutOff.Size = new System.Drawing.Size(198, 29);
            chkCutOff.TabIndex = 27;
            chkCutOff.Text = "Add cut off lines";
            chkCutOff.UseVisualStyleBackColor = true;
            // 
            // Label1
            // 
            Label1.AutoSize = true;
            Label1.Location = new System.Drawing.Point(22, 119);
            Label1.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            Label1.Name = "Label1";
            Label1.Size = new System.Drawing.Size(221, 25);
            Label1.TabIndex = 26;
            Label1.Text = "Layer Name for waste";
            // 
            // txtWasteLayer
            // 
            txtWasteLayer.Location = new System.Drawing.Point(268, 119);
            txtWasteLayer.Margin = new System.Windows.Forms.Padding(4);
            txtWasteLayer.Name = "txtWasteLayer";
            txtWasteLayer.Size = new System.Drawing.Size(138, 31);
            txtWasteLayer.TabIndex = 25;
            // 
            // Label16
            // 
            Label16.Location = new System.Drawing.Point(22, 239);
            Label16.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            Label16.Name = "Label16";
            Label16.Size = new System.Drawing.Size(238, 35);
            Label16.TabIndex = 24;
            Label16.Text = "Waste wider than";
            // 
            // txtCutOffWider
            // 
            txtCutOffWider.Location = new System.Drawing.Point(268, 239);
            txtCutOffWider.Margin = new System.Windows.Forms.Padding(4);
            txtCutOffWider.Name = "txtCutOffWider";
            txtCutOffWider.Size = new System.Drawing.Size(138, 31);
            txtCutOffWider.TabIndex = 23;
            // 
            // Label15
            // 
            Label15.AutoSize = true;
            Label15.Location = new System.Drawing.Point(22, 81);
            Label15.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            Label15.Name = "Label15";
            Label15.Size = new System.Drawing.Size(244, 25);
            Label15.TabIndex = 22;
            Label15.Text = "Draw if over square inch";
            // 
            // txtScrpsqin
            // 
            txtScrpsqin.Location = new System.Drawing.Point(268, 81);
            txtScrpsqin.Margin = new System.Windows.Forms.Padding(4);
            txtScrpsqin.Name = "txtScrpsqin";
            txtScrpsqin.Size = new System.Drawing.Size(138, 31);
            txtScrpsqin.TabIndex = 21;
            // 
            // chkDrawScrap
            // 
            chkDrawScrap.AutoSize = true;
            chkDrawScrap.Location = new System.Drawing.Point(26, 31);
            chkDrawScrap.Margin = new System.Windows.Forms.Padding(4);
            chkDrawScrap.Name = "chkDrawScrap";
            chkDrawScrap.Size = new System.Drawing.Size(155, 29);
            chkDrawScrap.TabIndex = 17;
            chkDrawScrap.Text = "Draw Scrap";
            chkDrawScrap.UseVisualStyleBackColor = true;
            // 
            // frmWaste
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(12.0f, 25.0f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(476, 634);
            Controls.Add(GroupBox1);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            Margin = new System.Windows.Forms.Padding(2);
            Name = "frmWaste";
            StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            Text = "Waste";
            GroupBox1.ResumeLayout(false);
            GroupBox1.PerformLayout();
            ResumeLayout(false);
        }

        private System.Windows.Forms.GroupBox _GroupBox1;

        internal virtual System.Windows.Forms.GroupBox GroupBox1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _GroupBox1;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                EventHandler eventHandler = GroupBox1_Enter;
                if (_GroupBox1 is not null)
                {
                    _GroupBox1.Enter -= eventHandler;
                }

                _GroupBox1 = value;
                if (_GroupBox1 is not null)
                {
                    _GroupBox1.Enter += eventHandler;
                }
            }
        }

        private System.Windows.Forms.Label _Label16;

        internal virtual System.Windows.Forms.Label Label16
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Label16;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label16 = value;
            }
        }

        private System.Windows.Forms.TextBox _txtCutOffWider;

        internal virtual System.Windows.Forms.TextBox txtCutOffWider
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _txtCutOffWider;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _txtCutOffWider = value;
            }
        }

        private System.Windows.Forms.Label _Label15;

        internal virtual System.Windows.Forms.Label Label15
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Label15;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label15 = value;
            }
        }

        private System.Windows.Forms.TextBox _txtScrpsqin;

        internal virtual System.Windows.Forms.TextBox txtScrpsqin
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _txtScrpsqin;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _txtScrpsqin = value;
            }
        }

        private System.Windows.Forms.CheckBox _chkDrawScrap;

        internal virtual System.Windows.Forms.CheckBox chkDrawScrap
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _chkDrawScrap;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _chkDrawScrap = value;
            }
        }

        private System.Windows.Forms.Label _Label1;

        internal virtual System.Windows.Forms.Label Label1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Label1;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }

        private System.Windows.Forms.TextBox _txtWasteLayer;

        internal virtual System.Windows.Forms.TextBox txtWasteLayer
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _txtWasteLayer;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _txtWasteLayer = value;
            }
        }

        private System.Windows.Forms.Label _Label3;

        internal virtual System.Windows.Forms.Label Label3
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Label3;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label3 = value;
            }
        }

        private System.Windows.Forms.TextBox _txtLineSpacing;

        internal virtual System.Windows.Forms.TextBox txtLineSpacing
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _txtLineSpacing;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _txtLineSpacing = value;
            }
        }

        private System.Windows.Forms.Label _Label2;

        internal virtual System.Windows.Forms.Label Label2
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Label2;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label2 = value;
            }
        }

        private System.Windows.Forms.TextBox _txtlinesLayer;

        internal virtual System.Windows.Forms.TextBox txtlinesLayer
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _txtlinesLayer;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _txtlinesLayer = value;
            }
        }

        private System.Windows.Forms.CheckBox _chkCutOff;

        internal virtual System.Windows.Forms.CheckBox chkCutOff
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _chkCutOff;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _chkCutOff = value;
            }
        }

        private System.Windows.Forms.Button _btnSave;

        internal virtual System.Windows.Forms.Button btnSave
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _btnSave;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                EventHandler eventHandler = btnSave_Click;
                if (_btnSave is not null)
                {
                    _btnSave.Click -= eventHandler;
                }

                _btnSave = value;
                if (_btnSave is not null)
                {
                    _btnSave.Click += eventHandler;
                }
            }
        }

        private System.Windows.Forms.Label _Label4;

        internal virtual System.Windows.Forms.Label Label4
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Label4;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label4 = value;
            }
        }

        private System.Windows.Forms.TextBox _txtTrimAllowance;

        internal virtual System.Windows.Forms.TextBox txtTrimAllowance
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _txtTrimAllowance;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _txtTrimAllowance = value;
            }
        }

        private System.Windows.Forms.Label _Label5;

        internal virtual System.Windows.Forms.Label Label5
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Label5;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label5 = value;
            }
        }

        private System.Windows.Forms.TextBox _txtTrimLayer;

        internal virtual System.Windows.Forms.TextBox txtTrimLayer
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _txtTrimLayer;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _txtTrimLayer = value;
            }
        }

        private System.Windows.Forms.CheckBox _chkTrim;

        internal virtual System.Windows.Forms.CheckBox chkTrim
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _chkTrim;
            }

            [System.Diagnostics.DebuggerNonUserCode()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _chkTrim = value;
            }
        }
    }
}
