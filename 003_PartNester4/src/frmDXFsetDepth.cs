/*
 * A small dialog asks for a cut depth and a perimeter flag for one DXF layer and records the
 * answer in importDXFLayers.xml in the settings folder. The caller sets LayerName before showing
 * the form. Load then shows that name and sets up number handling for the form's controls. On Ok,
 * the typed depth is kept in Depth, a new entry is appended to the XML file, and the dialog closes
 * with an OK result. Each child control sits behind a property, and assigning btnOK through its
 * property is what connects the click handler.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
    [DesignerGenerated()]
    public class frmDXFsetDepth : System.Windows.Forms.Form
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
        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            Label1 = new System.Windows.Forms.Label();
            txtDepth = new System.Windows.Forms.TextBox();
            Label2 = new System.Windows.Forms.Label();
            chkIsPerm = new System.Windows.Forms.CheckBox();
            lblLayerName = new System.Windows.Forms.Label();
            btnOK = new System.Windows.Forms.Button();
            SuspendLayout();
            // 
            // Label1
            // 
            Label1.AutoSize = true;
            Label1.Location = new System.Drawing.Point(40, 28);
            Label1.Name = "Label1";
            Label1.Size = new System.Drawing.Size(375, 25);
            Label1.TabIndex = 0;
            Label1.Text = "The depth for this layer has not be set";
            // 
            // txtDepth
            // 
            txtDepth.Location = new System.Drawing.Point(121, 112);
            txtDepth.Name = "txtDepth";
            txtDepth.Size = new System.Drawing.Size(175, 31);
            txtDepth.TabIndex = 1;
            txtDepth.Tag = "IsNumber";
            // 
            // Label2
            // 
            Label2.AutoSize = true;
            Label2.Location = new System.Drawing.Point(46, 115);
            Label2.Name = "Label2";
            Label2.Size = new System.Drawing.Size(69, 25);
            Label2.TabIndex = 2;
            Label2.Text = "Depth";
            // 
            // chkIsPerm
            // 
            chkIsPerm.AutoSize = true;
            chkIsPerm.Location = new System.Drawing.Point(321, 112);
            chkIsPerm.Name = "chkIsPerm";
            chkIsPerm.Size = new System.Drawing.Size(158, 29);
            chkIsPerm.TabIndex = 3;
            chkIsPerm.Text = "Is Perimeter";
            chkIsPerm.UseVisualStyleBackColor = true;
            // 
            // lblLayerName
            // 
            lblLayerName.AutoSize = true;
            lblLayerName.Font = new System.Drawing.Font("Microsoft Sans Serif", 10.125f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(0));
            lblLayerName.Location = new System.Drawing.Point(45, 66);
            lblLayerName.Name = "lblLayerName";
            lblLayerName.Size = new System.Drawing.Size(171, 31);
            lblLayerName.TabIndex = 4;
            lblLayerName.Text = "Layer Name";
            lblLayerName.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // btnOK
            // 
            btnOK.Location = new System.Drawing.Point(589, 108);
            btnOK.Name = "btnOK";
            btnOK.Size = new System.Drawing.Size(86, 49);
            btnOK.TabIndex = 5;
            btnOK.Text = "Ok";
            btnOK.UseVisualStyleBackColor = true;
            // 
            // frmDXFsetDepth
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(12f, 25f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(725, 169);
            Controls.Add(btnOK);
            Controls.Add(lblLayerName);
            Controls.Add(chkIsPerm);
            Controls.Add(Label2);
            Controls.Add(txtDepth);
            Controls.Add(Label1);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            Name = "frmDXFsetDepth";
            Text = "Set Depth";
            ResumeLayout(false);
            PerformLayout();
        }

        internal virtual System.Windows.Forms.Label Label1
        {
            get
            {
                return _Label1;
            }

            // A synchronized setter locks on the form instance, so concurrent assignments to the
            // same control property run one at a time.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }

        private System.Windows.Forms.Label _Label1;

        internal virtual System.Windows.Forms.TextBox txtDepth
        {
            get
            {
                return _txtDepth;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtDepth = value;
            }
        }

        private System.Windows.Forms.TextBox _txtDepth;

        internal virtual System.Windows.Forms.Label Label2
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

        private System.Windows.Forms.Label _Label2;

        internal virtual System.Windows.Forms.CheckBox chkIsPerm
        {
            get
            {
                return _chkIsPerm;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _chkIsPerm = value;
            }
        }

        private System.Windows.Forms.CheckBox _chkIsPerm;

        internal virtual System.Windows.Forms.Label lblLayerName
        {
            get
            {
                return _lblLayerName;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblLayerName = value;
            }
        }

        private System.Windows.Forms.Label _lblLayerName;

        internal virtual System.Windows.Forms.Button btnOK
        {
            get
            {
                return _btnOK;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // The handler comes off the previous button and goes onto the new one, so exactly
                // one Click subscription follows whatever button the property holds. The
                // assignment inside InitializeComponent is what wires btnOK_Click.
                EventHandler handler = (EventHandler)btnOK_Click;
                var button = _btnOK;
                if (button is not null)
                {
                    button.Click -= handler;
                }

                _btnOK = value;
                button = _btnOK;
                if (button is not null)
                {
                    button.Click += handler;
                }
            }
        }

        private System.Windows.Forms.Button _btnOK;

        /// <summary>
        /// This must be set before the form loads, because Load copies it into lblLayerName and
        /// UpdateXMLlist writes it as the entry's name.
        /// </summary>
        public string LayerName;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _Depth;

        public double Depth
        {
            get
            {
                return _Depth;
            }

            set
            {
                _Depth = value;
            }
        }

        public frmDXFsetDepth() : base()
        {
            // The Load handler runs after InitializeComponent has built the controls that it fills
            // in.
            Load += frmDXFsetDepth_Load;
            InitializeComponent();
        }

        private void frmDXFsetDepth_Load(object sender, EventArgs e)
        {
            // This runs once the controls exist, so txtDepth, whose Tag is "IsNumber", is already
            // on the form when the form is handed to the helper.
            modMisc.AttachNumericHandlersRecursive(this);
            lblLayerName.Text = LayerName;
        }

        private void UpdateXMLlist()
        {
            // Directory.CreateDirectory does nothing if the folder already exists, so the file can
            // be written later even on first use.
            string fn = Path.Combine(modMyini.SettingsFolder, "importDXFLayers.xml");
            Directory.CreateDirectory(modMyini.SettingsFolder);
            clsLayerImport lyrList;
            var xmlSerializer = new XmlSerializer(typeof(clsLayerImport));
            // The existing list is read back and the new entry is appended to it. The name is not
            // checked first, so saving the same layer twice leaves two entries with that name.
            if (File.Exists(fn))
            {
                using (var fs = new FileStream(fn, FileMode.Open, FileAccess.Read, FileShare.Read))
                    lyrList = (clsLayerImport)xmlSerializer.Deserialize(fs);
            }
            else
            {
                lyrList = new clsLayerImport();
            }
            // If deserialization or construction leaves the list null, an empty list is created
            // here so that Add below cannot fail.
            if (lyrList.lstlayers is null)
            {
                lyrList.lstlayers = new List<clsimplayer>();
            }
            var newlayer = new clsimplayer() { LayerName = LayerName, Depth = -1.0d * Conversions.ToDouble(txtDepth.Text), isPerm = chkIsPerm.CheckState != CheckState.Unchecked };
            lyrList.lstlayers.Add(newlayer);

            // Save to File
            var settings = new XmlWriterSettings()
            {
                Encoding = new System.Text.UTF8Encoding(false),
                Indent = true
            };
            // The writer replaces the whole file with the updated list, written as indented UTF-8
            // without a byte order mark.
            using (XmlWriter writer = XmlWriter.Create(fn, settings))
                xmlSerializer.Serialize(writer, lyrList);
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (Operators.CompareString(txtDepth.Text, "", false) == 0)
                txtDepth.Text = Conversions.ToString(0);
            Depth = Conversions.ToDouble(txtDepth.Text);
            UpdateXMLlist();
            // Setting DialogResult on a form shown modally closes it and returns OK to the caller.
            DialogResult = System.Windows.Forms.DialogResult.OK;
        }
    }
}
