/*
 * Defines an empty designer-built window whose constructor runs InitializeComponent, which only
 * sets font-based scaling, an 800 by 450 client area, the name and the caption.
 */
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
    [DesignerGenerated()]
    internal class clsImportLayers : Form
    {
        private IContainer components;

        public clsImportLayers()
        {
            InitializeComponent();
        }

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // The component container is released only on an explicit dispose, and the base
                // form is always disposed afterwards by the finally block.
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

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            SuspendLayout();
            AutoScaleDimensions = new System.Drawing.SizeF(12f, 25f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(800, 450);
            Name = "clsImportLayers";
            Text = "frmImportLayers";
            ResumeLayout(false);
        }
    }
}
