namespace PartNester4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmPostEdit : global::System.Windows.Forms.Form
    {
        // Form overrides dispose to clean up the component list.
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && this.components is object)
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer
        private global::System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new global::System.ComponentModel.Container();
            var resources = new global::System.ComponentModel.ComponentResourceManager(typeof(frmPostEdit));
            this.ContextMenuStrip1 = new global::System.Windows.Forms.ContextMenuStrip(this.components);
            this.synEdit = new global::System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // ContextMenuStrip1
            // 
            this.ContextMenuStrip1.ImageScalingSize = new global::System.Drawing.Size(40, 40);
            this.ContextMenuStrip1.Name = "ContextMenuStrip1";
            this.ContextMenuStrip1.Size = new global::System.Drawing.Size(61, 4);
            // 
            // synEdit
            // 
            this.synEdit.ContextMenuStrip = this.ContextMenuStrip1;
            this.synEdit.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 9.900001f, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, 0);
            this.synEdit.Location = new global::System.Drawing.Point(12, 12);
            this.synEdit.Multiline = true;
            this.synEdit.Name = "synEdit";
            this.synEdit.Size = new global::System.Drawing.Size(769, 153);
            this.synEdit.TabIndex = 1;
            // 
            // frmPostEdit
            // 
            this.AutoScaleDimensions = new global::System.Drawing.SizeF(16.0f, 31.0f);
            this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new global::System.Drawing.Size(1168, 791);
            this.Controls.Add(this.synEdit);
            this.Icon = (global::System.Drawing.Icon)resources.GetObject("$this.Icon");
            this.Name = "frmPostEdit";
            this.StartPosition = global::System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Post Edit";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private global::System.Windows.Forms.ContextMenuStrip _ContextMenuStrip1;

        internal virtual global::System.Windows.Forms.ContextMenuStrip ContextMenuStrip1
        {
            [global::System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _ContextMenuStrip1;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _ContextMenuStrip1 = value;
            }
        }

        private global::System.Windows.Forms.TextBox _synEdit;

        internal virtual global::System.Windows.Forms.TextBox synEdit
        {
            [global::System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _synEdit;
            }

            [global::System.Diagnostics.DebuggerNonUserCode()]
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _synEdit = value;
            }
        }
    }
}
