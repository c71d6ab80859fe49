using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace PartNester4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmActivate : System.Windows.Forms.Form
    {

        public frmActivate()
        {
            Load += new System.EventHandler(frmActivate_Load);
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
            Label1 = new System.Windows.Forms.Label();
            txtUserName = new System.Windows.Forms.TextBox();
            Label2 = new System.Windows.Forms.Label();
            txtUserKey = new System.Windows.Forms.TextBox();
            lblStatus = new System.Windows.Forms.Label();
            btnActivate = new System.Windows.Forms.Button();
            btnClose = new System.Windows.Forms.Button();
            SuspendLayout();
            // 
            // Label1
            // 
            Label1.Location = new Point(12, 15);
            Label1.Name = "Label1";
            Label1.Size = new Size(80, 20);
            Label1.Text = "User Name";
            // 
            // txtUserName
            // 
            txtUserName.Location = new Point(95, 12);
            txtUserName.Name = "txtUserName";
            txtUserName.Size = new Size(400, 20);
            txtUserName.TabIndex = 0;
            // 
            // Label2
            // 
            Label2.Location = new Point(12, 45);
            Label2.Name = "Label2";
            Label2.Size = new Size(80, 20);
            Label2.Text = "User Key";
            // 
            // txtUserKey
            // 
            txtUserKey.Location = new Point(95, 42);
            txtUserKey.Name = "txtUserKey";
            txtUserKey.Size = new Size(400, 20);
            txtUserKey.TabIndex = 1;
            // 
            // lblStatus
            // 
            lblStatus.Location = new Point(12, 75);
            lblStatus.Name = "lblStatus";
            lblStatus.Size = new Size(483, 40);
            // 
            // btnActivate
            // 
            btnActivate.Location = new Point(309, 122);
            btnActivate.Name = "btnActivate";
            btnActivate.Size = new Size(90, 28);
            btnActivate.TabIndex = 2;
            btnActivate.Text = "Activate";
            btnActivate.UseVisualStyleBackColor = true;
            btnActivate.Click += new System.EventHandler(btnActivate_Click);
            // 
            // btnClose
            // 
            btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            btnClose.Location = new Point(405, 122);
            btnClose.Name = "btnClose";
            btnClose.Size = new Size(90, 28);
            btnClose.TabIndex = 3;
            btnClose.Text = "Close";
            btnClose.UseVisualStyleBackColor = true;
            // 
            // frmActivate
            // 
            AcceptButton = btnActivate;
            AutoScaleDimensions = new SizeF(6.0f, 13.0f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            CancelButton = btnClose;
            ClientSize = new Size(507, 162);
            Controls.Add(Label1);
            Controls.Add(txtUserName);
            Controls.Add(Label2);
            Controls.Add(txtUserKey);
            Controls.Add(lblStatus);
            Controls.Add(btnActivate);
            Controls.Add(btnClose);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmActivate";
            StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            Text = "Activate";
            ResumeLayout(false);
            PerformLayout();
        }

        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.TextBox txtUserName;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.TextBox txtUserKey;
        internal System.Windows.Forms.Label lblStatus;
        internal System.Windows.Forms.Button btnActivate;
        internal System.Windows.Forms.Button btnClose;
    }
}
