using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace PartNester4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class AboutBox1 : System.Windows.Forms.Form
    {

        public AboutBox1()
        {
            Load += new System.EventHandler(AboutBox1_Load);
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
            LabelProductName = new System.Windows.Forms.Label();
            LabelVersion = new System.Windows.Forms.Label();
            LabelCopyright = new System.Windows.Forms.Label();
            LabelCompanyName = new System.Windows.Forms.Label();
            TextBoxDescription = new System.Windows.Forms.TextBox();
            OKButton = new System.Windows.Forms.Button();
            SuspendLayout();
            // 
            // LabelProductName
            // 
            LabelProductName.Location = new Point(12, 12);
            LabelProductName.Name = "LabelProductName";
            LabelProductName.Size = new Size(396, 20);
            LabelProductName.TabIndex = 0;
            LabelProductName.Text = "Product Name";
            // 
            // LabelVersion
            // 
            LabelVersion.Location = new Point(12, 38);
            LabelVersion.Name = "LabelVersion";
            LabelVersion.Size = new Size(396, 20);
            LabelVersion.TabIndex = 1;
            LabelVersion.Text = "Version";
            // 
            // LabelCopyright
            // 
            LabelCopyright.Location = new Point(12, 64);
            LabelCopyright.Name = "LabelCopyright";
            LabelCopyright.Size = new Size(396, 20);
            LabelCopyright.TabIndex = 2;
            LabelCopyright.Text = "Copyright";
            // 
            // LabelCompanyName
            // 
            LabelCompanyName.Location = new Point(12, 90);
            LabelCompanyName.Name = "LabelCompanyName";
            LabelCompanyName.Size = new Size(396, 20);
            LabelCompanyName.TabIndex = 3;
            LabelCompanyName.Text = "Company Name";
            // 
            // TextBoxDescription
            // 
            TextBoxDescription.Location = new Point(12, 118);
            TextBoxDescription.Multiline = true;
            TextBoxDescription.Name = "TextBoxDescription";
            TextBoxDescription.ReadOnly = true;
            TextBoxDescription.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            TextBoxDescription.Size = new Size(396, 90);
            TextBoxDescription.TabIndex = 4;
            TextBoxDescription.TabStop = false;
            // 
            // OKButton
            // 
            OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            OKButton.Location = new Point(320, 218);
            OKButton.Name = "OKButton";
            OKButton.Size = new Size(88, 28);
            OKButton.TabIndex = 0;
            OKButton.Text = "&OK";
            OKButton.Click += new System.EventHandler(OKButton_Click);
            // 
            // AboutBox1
            // 
            AutoScaleDimensions = new SizeF(6.0f, 13.0f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            CancelButton = OKButton;
            ClientSize = new Size(420, 258);
            Controls.Add(OKButton);
            Controls.Add(TextBoxDescription);
            Controls.Add(LabelCompanyName);
            Controls.Add(LabelCopyright);
            Controls.Add(LabelVersion);
            Controls.Add(LabelProductName);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "AboutBox1";
            ShowInTaskbar = false;
            StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            Text = "About";
            ResumeLayout(false);
            PerformLayout();
        }

        internal System.Windows.Forms.Label LabelProductName;
        internal System.Windows.Forms.Label LabelVersion;
        internal System.Windows.Forms.Label LabelCopyright;
        internal System.Windows.Forms.Label LabelCompanyName;
        internal System.Windows.Forms.TextBox TextBoxDescription;
        internal System.Windows.Forms.Button OKButton;
    }
}
