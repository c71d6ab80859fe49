namespace PartNester4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmScriptSettings : global::System.Windows.Forms.Form
    {
        private global::System.ComponentModel.IContainer components;
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is not null)
                {
                    components.Dispose();
                }
            }

            finally
            {
                base.Dispose(disposing);
            }
        }

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new global::System.ComponentModel.ComponentResourceManager(typeof(frmScriptSettings));
            btnSave = new global::System.Windows.Forms.Button();
            Panel1 = new global::System.Windows.Forms.Panel();
            SuspendLayout();
            // 
            // btnSave
            // 
            btnSave.Location = new global::System.Drawing.Point(1217, 794);
            btnSave.Name = "btnSave";
            btnSave.Size = new global::System.Drawing.Size(251, 62);
            btnSave.TabIndex = 0;
            btnSave.Text = "Save";
            btnSave.UseVisualStyleBackColor = true;
            // 
            // Panel1
            // 
            Panel1.AutoScroll = true;
            Panel1.Location = new global::System.Drawing.Point(11, 24);
            Panel1.Name = "Panel1";
            Panel1.Size = new global::System.Drawing.Size(1471, 741);
            Panel1.TabIndex = 1;
            // 
            // frmScriptSettings
            // 
            AutoScaleDimensions = new global::System.Drawing.SizeF(12F, 25F);
            AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new global::System.Drawing.Size(1628, 892);
            Controls.Add(Panel1);
            Controls.Add(btnSave);
            Icon = (global::System.Drawing.Icon)resources.GetObject("$this.Icon");
            Name = "frmScriptSettings";
            Text = "Script Settings";
            ResumeLayout(false);
        }

        internal virtual global::System.Windows.Forms.Button btnSave
        {
            [global::System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _btnSave;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                global::System.EventHandler value_default = new global::System.EventHandler(btnSave_Click);
                if (_btnSave is not null)
                {
                    _btnSave.Click -= value_default;
                }

                _btnSave = value;
                if (_btnSave is not null)
                {
                    _btnSave.Click += value_default;
                }
            }
        }

        private global::System.Windows.Forms.Button _btnSave;
        internal virtual global::System.Windows.Forms.Panel Panel1
        {
            [global::System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Panel1;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Panel1 = value;
            }
        }

        private global::System.Windows.Forms.Panel _Panel1;
    }
}
