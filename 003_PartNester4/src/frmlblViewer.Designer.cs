using Microsoft.VisualBasic.CompilerServices;
namespace PartNester4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class frmlblViewer : global::System.Windows.Forms.Form
    {
        public frmlblViewer()
        {
            InitializeComponent();
        }

        // Form overrides dispose to clean up the component list.
        [global::System.Diagnostics.DebuggerNonUserCode()]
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

        // Required by the Windows Form Designer

        private global::System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.piclbl = new global::System.Windows.Forms.PictureBox();
            ((global::System.ComponentModel.ISupportInitialize)this.piclbl).BeginInit();
            this.SuspendLayout();
            // 
            // piclbl
            // 
            this.piclbl.Location = new global::System.Drawing.Point(22, 37);
            this.piclbl.Name = "piclbl";
            this.piclbl.Size = new global::System.Drawing.Size(1106, 586);
            this.piclbl.SizeMode = global::System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.piclbl.TabIndex = 0;
            this.piclbl.TabStop = false;
            // 
            // frmlblViewer
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(12F, 25F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1150, 658);
            this.Controls.Add(this.piclbl);
            this.Name = "frmlblViewer";
            this.Text = "frmlblViewer";
            ((global::System.ComponentModel.ISupportInitialize)this.piclbl).EndInit();
            this.ResumeLayout(false);
        }

        internal virtual global::System.Windows.Forms.PictureBox piclbl
        {
            get
            {
                return _piclbl;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _piclbl = value;
            }
        }

        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never), global::System.Runtime.CompilerServices.AccessedThroughProperty("piclbl")]
        private global::System.Windows.Forms.PictureBox _piclbl;
    }
}
