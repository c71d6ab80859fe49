/*
 * Lets the user pick, view, generate and save drill bank layouts kept as XML files, each holding
 * two spacings, two drill counts and two lists of drills. On load the combo is filled with the
 * .xml file names found under the post folder. Each selection change deserializes the chosen file
 * into a clsDrillBank, rebuilds one row of five text boxes per drill in panX or panY, and repaints
 * the preview. The text boxes, tracked in ten parallel lists, are the shared state: the Paint
 * handler draws circles from their current text, and the Update button serializes them back to the
 * same path. The New button replaces the rows with generated ones without saving, so Update must
 * follow to keep them.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml.Serialization;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmDrillBankSetup : System.Windows.Forms.Form
    {

        // Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // The finally block makes the base form's disposal run even when disposing the
            // designer components throws.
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
        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmDrillBankSetup));
            this.GroupBox1 = new System.Windows.Forms.GroupBox();
            this.panX = new System.Windows.Forms.Panel();
            this.GroupBox2 = new System.Windows.Forms.GroupBox();
            this.panY = new System.Windows.Forms.Panel();
            this.picDrillBank = new System.Windows.Forms.PictureBox();
            this.btnUpdate = new System.Windows.Forms.Button();
            this.GroupBox3 = new System.Windows.Forms.GroupBox();
            this.btnNew = new System.Windows.Forms.Button();
            this.txtnoYDrills = new System.Windows.Forms.TextBox();
            this.Label4 = new System.Windows.Forms.Label();
            this.txtnoXDrills = new System.Windows.Forms.TextBox();
            this.Label5 = new System.Windows.Forms.Label();
            this.txtDrillSpacingY = new System.Windows.Forms.TextBox();
            this.Label3 = new System.Windows.Forms.Label();
            this.txtDrillSpacingX = new System.Windows.Forms.TextBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.cboDrillBanks = new System.Windows.Forms.ComboBox();
            this.GroupBox1.SuspendLayout();
            this.GroupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.picDrillBank).BeginInit();
            this.GroupBox3.SuspendLayout();
            this.SuspendLayout();
            // 
            // GroupBox1
            // 
            this.GroupBox1.Controls.Add(this.panX);
            this.GroupBox1.Location = new System.Drawing.Point(24, 207);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Size = new System.Drawing.Size(558, 521);
            this.GroupBox1.TabIndex = 0;
            this.GroupBox1.TabStop = false;
            this.GroupBox1.Text = "Drills X";
            // 
            // panX
            // 
            this.panX.Location = new System.Drawing.Point(12, 77);
            this.panX.Name = "panX";
            this.panX.Size = new System.Drawing.Size(529, 425);
            this.panX.TabIndex = 0;
            // 
            // GroupBox2
            // 
            this.GroupBox2.Controls.Add(this.panY);
            this.GroupBox2.Location = new System.Drawing.Point(609, 207);
            this.GroupBox2.Name = "GroupBox2";
            this.GroupBox2.Size = new System.Drawing.Size(558, 521);
            this.GroupBox2.TabIndex = 1;
            this.GroupBox2.TabStop = false;
            this.GroupBox2.Text = "Drills Y";
            // 
            // panY
            // 
            this.panY.Location = new System.Drawing.Point(6, 77);
            this.panY.Name = "panY";
            this.panY.Size = new System.Drawing.Size(529, 425);
            this.panY.TabIndex = 1;
            // 
            // picDrillBank
            // 
            this.picDrillBank.Location = new System.Drawing.Point(24, 734);
            this.picDrillBank.Name = "picDrillBank";
            this.picDrillBank.Size = new System.Drawing.Size(580, 444);
            this.picDrillBank.TabIndex = 2;
            this.picDrillBank.TabStop = false;
            // 
            // btnUpdate
            // 
            this.btnUpdate.Location = new System.Drawing.Point(1011, 756);
            this.btnUpdate.Name = "btnUpdate";
            this.btnUpdate.Size = new System.Drawing.Size(156, 58);
            this.btnUpdate.TabIndex = 3;
            this.btnUpdate.Text = "Update";
            this.btnUpdate.UseVisualStyleBackColor = true;
            // 
            // GroupBox3
            // 
            this.GroupBox3.Controls.Add(this.btnNew);
            this.GroupBox3.Controls.Add(this.txtnoYDrills);
            this.GroupBox3.Controls.Add(this.Label4);
            this.GroupBox3.Controls.Add(this.txtnoXDrills);
            this.GroupBox3.Controls.Add(this.Label5);
            this.GroupBox3.Controls.Add(this.txtDrillSpacingY);
            this.GroupBox3.Controls.Add(this.Label3);
            this.GroupBox3.Controls.Add(this.txtDrillSpacingX);
            this.GroupBox3.Controls.Add(this.Label2);
            this.GroupBox3.Controls.Add(this.Label1);
            this.GroupBox3.Controls.Add(this.cboDrillBanks);
            this.GroupBox3.Location = new System.Drawing.Point(24, 26);
            this.GroupBox3.Name = "GroupBox3";
            this.GroupBox3.Size = new System.Drawing.Size(1155, 162);
            this.GroupBox3.TabIndex = 4;
            this.GroupBox3.TabStop = false;
            // 
            // btnNew
            // 
            this.btnNew.Location = new System.Drawing.Point(670, 29);
            this.btnNew.Name = "btnNew";
            this.btnNew.Size = new System.Drawing.Size(133, 85);
            this.btnNew.TabIndex = 10;
            this.btnNew.Text = "New";
            this.btnNew.UseVisualStyleBackColor = true;
            // 
            // txtnoYDrills
            // 
            this.txtnoYDrills.Location = new System.Drawing.Point(165, 108);
            this.txtnoYDrills.Name = "txtnoYDrills";
            this.txtnoYDrills.Size = new System.Drawing.Size(158, 26);
            this.txtnoYDrills.TabIndex = 9;
            // 
            // Label4
            // 
            this.Label4.AutoSize = true;
            this.Label4.Location = new System.Drawing.Point(11, 114);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(136, 20);
            this.Label4.TabIndex = 8;
            this.Label4.Text = "Number of Y Drills";
            // 
            // txtnoXDrills
            // 
            this.txtnoXDrills.Location = new System.Drawing.Point(165, 69);
            this.txtnoXDrills.Name = "txtnoXDrills";
            this.txtnoXDrills.Size = new System.Drawing.Size(158, 26);
            this.txtnoXDrills.TabIndex = 7;
            // 
            // Label5
            // 
            this.Label5.AutoSize = true;
            this.Label5.Location = new System.Drawing.Point(11, 75);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(136, 20);
            this.Label5.TabIndex = 6;
            this.Label5.Text = "Number of X Drills";
            // 
            // txtDrillSpacingY
            // 
            this.txtDrillSpacingY.Location = new System.Drawing.Point(481, 108);
            this.txtDrillSpacingY.Name = "txtDrillSpacingY";
            this.txtDrillSpacingY.Size = new System.Drawing.Size(158, 26);
            this.txtDrillSpacingY.TabIndex = 5;
            // 
            // Label3
            // 
            this.Label3.AutoSize = true;
            this.Label3.Location = new System.Drawing.Point(354, 114);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(168, 30);
            this.Label3.TabIndex = 4;
            this.Label3.Text = "Drill Spacing Y";
            // 
            // txtDrillSpacingX
            // 
            this.txtDrillSpacingX.Location = new System.Drawing.Point(481, 69);
            this.txtDrillSpacingX.Name = "txtDrillSpacingX";
            this.txtDrillSpacingX.Size = new System.Drawing.Size(158, 26);
            this.txtDrillSpacingX.TabIndex = 3;
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.Location = new System.Drawing.Point(354, 75);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(168, 30);
            this.Label2.TabIndex = 2;
            this.Label2.Text = "Drill Spacing X";
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(11, 28);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(111, 20);
            this.Label1.TabIndex = 1;
            this.Label1.Text = "Drill Setup File";
            // 
            // cboDrillBanks
            // 
            this.cboDrillBanks.FormattingEnabled = true;
            this.cboDrillBanks.Location = new System.Drawing.Point(165, 25);
            this.cboDrillBanks.Name = "cboDrillBanks";
            this.cboDrillBanks.Size = new System.Drawing.Size(474, 28);
            this.cboDrillBanks.TabIndex = 0;
            // 
            // frmDrillBankSetup
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(9.0f, 20.0f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1395, 1308);
            this.Controls.Add(this.GroupBox3);
            this.Controls.Add(this.btnUpdate);
            this.Controls.Add(this.picDrillBank);
            this.Controls.Add(this.GroupBox2);
            this.Controls.Add(this.GroupBox1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmDrillBankSetup";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "frmDrillBankSetup";
            this.GroupBox1.ResumeLayout(false);
            this.GroupBox2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)this.picDrillBank).EndInit();
            this.GroupBox3.ResumeLayout(false);
            this.GroupBox3.PerformLayout();
            this.ResumeLayout(false);

        }

        internal virtual System.Windows.Forms.GroupBox GroupBox1 { get; set; }
        internal virtual System.Windows.Forms.Panel panX { get; set; }
        internal virtual System.Windows.Forms.GroupBox GroupBox2 { get; set; }
        internal virtual System.Windows.Forms.Panel panY { get; set; }
        internal virtual System.Windows.Forms.PictureBox picDrillBank
        {
            get
            {
                return withEventsField_picDrillBank;
            }

            set
            {
                // Handlers are detached from the outgoing control before the field changes, so
                // replacing the control neither leaves the old one wired nor subscribes the new
                // one twice; the assignment in InitializeComponent is what first hooks Click and
                // Paint.
                if (withEventsField_picDrillBank != null)
                {
                    withEventsField_picDrillBank.Click -= picDrillBank_Click;
                    withEventsField_picDrillBank.Paint -= picDrillBank_Paint;
                }

                withEventsField_picDrillBank = value;
                if (withEventsField_picDrillBank != null)
                {
                    withEventsField_picDrillBank.Click += picDrillBank_Click;
                    withEventsField_picDrillBank.Paint += picDrillBank_Paint;
                }
            }
        }

        private System.Windows.Forms.PictureBox withEventsField_picDrillBank;
        internal virtual System.Windows.Forms.Button btnUpdate
        {
            get
            {
                return withEventsField_btnUpdate;
            }

            set
            {
                if (withEventsField_btnUpdate != null)
                {
                    // Same detach-then-attach pattern as picDrillBank, here for the Update
                    // button's Click handler.
                    withEventsField_btnUpdate.Click -= btnUpdate_Click;
                }

                withEventsField_btnUpdate = value;
                if (withEventsField_btnUpdate != null)
                {
                    withEventsField_btnUpdate.Click += btnUpdate_Click;
                }
            }
        }

        private System.Windows.Forms.Button withEventsField_btnUpdate;
        internal virtual System.Windows.Forms.GroupBox GroupBox3 { get; set; }
        internal virtual System.Windows.Forms.Label Label1 { get; set; }
        /// <summary>
        /// Assigning the combo hooks SelectedIndexChanged, so every later selection change,
        /// including ones made from code, reloads the rows and repaints.
        /// </summary>
        internal virtual System.Windows.Forms.ComboBox cboDrillBanks
        {
            get
            {
                return withEventsField_cboDrillBanks;
            }

            set
            {
                if (withEventsField_cboDrillBanks != null)
                {
                    withEventsField_cboDrillBanks.SelectedIndexChanged -= cboDrillBanks_SelectedIndexChanged;
                }

                withEventsField_cboDrillBanks = value;
                if (withEventsField_cboDrillBanks != null)
                {
                    withEventsField_cboDrillBanks.SelectedIndexChanged += cboDrillBanks_SelectedIndexChanged;
                }
            }
        }

        private System.Windows.Forms.ComboBox withEventsField_cboDrillBanks;
        internal virtual System.Windows.Forms.TextBox txtDrillSpacingX { get; set; }
        internal virtual System.Windows.Forms.Label Label2 { get; set; }
        internal virtual System.Windows.Forms.TextBox txtDrillSpacingY { get; set; }
        internal virtual System.Windows.Forms.Label Label3 { get; set; }
        internal virtual System.Windows.Forms.TextBox txtnoYDrills { get; set; }
        internal virtual System.Windows.Forms.Label Label4 { get; set; }
        internal virtual System.Windows.Forms.TextBox txtnoXDrills { get; set; }
        internal virtual System.Windows.Forms.Label Label5 { get; set; }
        internal virtual System.Windows.Forms.Button btnNew
        {
            get
            {
                return withEventsField_btnNew;
            }

            set
            {
                if (withEventsField_btnNew != null)
                {
                    withEventsField_btnNew.Click -= btnNew_Click;
                }

                withEventsField_btnNew = value;
                if (withEventsField_btnNew != null)
                {
                    withEventsField_btnNew.Click += btnNew_Click;
                }
            }
        }

        private System.Windows.Forms.Button withEventsField_btnNew;
        /// <summary>
        /// The Load handler is hooked and the ten row lists are allocated here; afterwards the
        /// lists are only cleared and refilled, never reassigned.
        /// </summary>
        public frmDrillBankSetup()
        {
            Load += new System.EventHandler(frmDrillBankSetup_Load);
            lstXDrillX = new List<System.Windows.Forms.TextBox>();
            lstXDrillY = new List<System.Windows.Forms.TextBox>();
            lstXDiameter = new List<System.Windows.Forms.TextBox>();
            lstXBinary = new List<System.Windows.Forms.TextBox>();
            lstXName = new List<System.Windows.Forms.TextBox>();
            lstYDrillX = new List<System.Windows.Forms.TextBox>();
            lstYDrillY = new List<System.Windows.Forms.TextBox>();
            lstYDiameter = new List<System.Windows.Forms.TextBox>();
            lstYBinary = new List<System.Windows.Forms.TextBox>();
            lstYName = new List<System.Windows.Forms.TextBox>();
            InitializeComponent();
        }

        /// <summary>
        /// Each X list holds one text box per drill row, and index i in all five lists refers to
        /// the same row (X, Y, binary, name, diameter); Paint and the Update button read them by a
        /// shared index, so they must always be added to and cleared together.
        /// </summary>
        private List<TextBox> lstXDrillX;
        private List<TextBox> lstXDrillY;

        private List<TextBox> lstXDiameter;

        private List<TextBox> lstXBinary;

        private List<TextBox> lstXName;

        /// <summary>
        /// The Y lists follow the same parallel-index rule as the X lists, for the rows shown in
        /// panY.
        /// </summary>
        private List<TextBox> lstYDrillX;

        private List<TextBox> lstYDrillY;

        private List<TextBox> lstYDiameter;

        private List<TextBox> lstYBinary;

        private List<TextBox> lstYName;

        private void frmDrillBankSetup_Load(object sender, EventArgs e)
        {
            // loadDrill may already select the stored bank, which fires SelectedIndexChanged and
            // loads its rows; the next line then switches to the index chosen on frmPost, which
            // reloads only if that index differs, and an index beyond the combo's items makes the
            // assignment throw.
            loadDrill();
            cboDrillBanks.SelectedIndex = My.MyProject.Forms.frmPost.cboDrill.SelectedIndex;
            // Sizes the form so its right edge sits 40 pixels past the Drills Y group; at designer
            // size that is 609 + 558 + 40 = 1207.
            Width = GroupBox2.Width + GroupBox2.Left + 40;
        }

        /// <summary>
        /// Fills the combo with bank names and preselects the one named in the settings.
        /// </summary>
        public void loadDrill()
        {
            string filename, ext;
            // Name of the bank to preselect, read from the ToolPath section with DrillBankSample
            // as the fallback.
            string DrillBankFile = modMyini.XMLReadSetting("ToolPath", "DrillBank", "DrillBankSample", "");
            int n = 0;
            // When the folder is missing the method returns before clearing, so the combo keeps
            // whatever items it already had.
            if (!Directory.Exists(modMyini.PostFolder + @"\post"))
                return;
            cboDrillBanks.Items.Clear();
            string[] files = Directory.GetFiles(modMyini.PostFolder + @"\post");
            foreach (string file in files)
            {
                ext = Path.GetExtension(file);
                // The comparison is exact and case-sensitive, so only files ending in lowercase
                // .xml are listed.
                if (ext == ".xml")
                {
                    filename = Path.GetFileNameWithoutExtension(file);
                    cboDrillBanks.Items.Add(filename);
                    // n counts the entries added so far, so n - 1 is the index of the entry just
                    // added; selecting it fires SelectedIndexChanged at once, while later files
                    // are still being added.
                    n += 1;
                    if (filename == DrillBankFile)
                        cboDrillBanks.SelectedIndex = n - 1;
                }
            }
        }

        /// <summary>
        /// Rebuilds both drill panels from the XML file named by the combo text; the combo's
        /// SelectedIndexChanged handler calls it.
        /// </summary>
        public void Load_TextBoxes()
        {
            int i;
            var Panel = new Panel();
            int topcount = 5;
            int cnt = 1;
            int Top = 10;

            // Panels and lists are emptied together first so the lists never refer to text boxes
            // that are no longer shown; this also leaves both panels empty if the file turns out
            // to be missing.
            panX.Controls.Clear();
            lstXDrillX.Clear();
            lstXDrillY.Clear();
            lstXBinary.Clear();
            lstXName.Clear();
            lstXDiameter.Clear();

            panY.Controls.Clear();
            lstYDrillX.Clear();
            lstYDrillY.Clear();
            lstYBinary.Clear();
            lstYName.Clear();
            lstYDiameter.Clear();

            // The path is built from modMyini.SettingsFolder, the post subfolder and the combo
            // text, the same path the Update button writes to.
            string file = modMyini.SettingsFolder + @"\post\" + cboDrillBanks.Text + ".xml";
            // A missing file returns with empty panels and leaves the count and spacing fields
            // holding their previous text.
            if (!File.Exists(file))
            {
                return;
            }

            var DrillBank = new clsDrillBank();
            var Serializer = new XmlSerializer(typeof(clsDrillBank)); // Create serializer object
            // The using block closes the file stream once deserialization ends, even if the XML
            // fails to parse.
            using (var Reader = new FileStream(file, FileMode.Open))
                DrillBank = (clsDrillBank)Serializer.Deserialize(Reader);

            // The count fields show the stored NumDrillsX and NumDrillsY values, not the lengths
            // of the drill lists that follow.
            txtnoXDrills.Text = Conversions.ToString(DrillBank.NumDrillsX);
            txtnoYDrills.Text = Conversions.ToString(DrillBank.NumDrillsY);
            txtDrillSpacingX.Text = Conversions.ToString(DrillBank.DrillSpacingX);
            txtDrillSpacingY.Text = Conversions.ToString(DrillBank.DrillSpacingY);

            for (i = 0; i <= DrillBank.Drills_X.Count - 1; i++)
            {
                var XDrillX = new TextBox();
                var XDrillY = new TextBox();
                var XBinary = new TextBox();
                var XName = new TextBox();
                var XDiameter = new TextBox();
                cnt += 1;
                XDrillX.Width = 60;
                XDrillY.Width = 60;
                XBinary.Width = 60;
                XName.Width = 60;
                XDiameter.Width = 60;
                // Each row places its five 60-pixel boxes 10 pixels apart, at left offsets 10, 80,
                // 150, 220 and 290, in the order X, Y, binary, name, diameter.
                XDrillX.Location = new Point(10, Top);
                XDrillY.Location = new Point(XDrillX.Left + XDrillX.Width + 10, Top);
                XBinary.Location = new Point(XDrillY.Left + XDrillY.Width + 10, Top);
                XName.Location = new Point(XBinary.Left + XBinary.Width + 10, Top);
                XDiameter.Location = new Point(XName.Left + XName.Width + 10, Top);
                // The next row starts 5 pixels below this one, measured from the text box's own
                // height.
                Top = XDrillX.Top + XDrillX.Height + 5;
                XDrillX.Text = Conversions.ToString(DrillBank.Drills_X[i].X);
                XDrillY.Text = Conversions.ToString(DrillBank.Drills_X[i].Y);
                XBinary.Text = Conversions.ToString(DrillBank.Drills_X[i].Binary);
                XName.Text = DrillBank.Drills_X[i].DrillName;
                XDiameter.Text = Conversions.ToString(DrillBank.Drills_X[i].Diameter);
                panX.Controls.Add(XDrillX);
                panX.Controls.Add(XDrillY);
                panX.Controls.Add(XBinary);
                panX.Controls.Add(XName);
                panX.Controls.Add(XDiameter);
                lstXDrillX.Add(XDrillX);
                lstXDrillY.Add(XDrillY);
                lstXBinary.Add(XBinary);
                lstXName.Add(XName);
                lstXDiameter.Add(XDiameter);
            }

            // Top restarts at 10 because the Y rows go into panY, which has its own coordinates;
            // the loop reads the drills_Y list of the bank.
            Top = 10;

            for (i = 0; i <= DrillBank.drills_Y.Count - 1; i++)
            {
                var YDrillX = new TextBox();
                var YDrillY = new TextBox();
                var YBinary = new TextBox();
                var YName = new TextBox();
                var YDiameter = new TextBox();
                cnt += 1;
                YDrillX.Width = 60;
                YDrillY.Width = 60;
                YBinary.Width = 60;
                YName.Width = 60;
                YDiameter.Width = 60;
                YDrillX.Location = new Point(10, Top);
                YDrillY.Location = new Point(YDrillX.Left + YDrillX.Width + 10, Top);
                YBinary.Location = new Point(YDrillY.Left + YDrillY.Width + 10, Top);
                YName.Location = new Point(YBinary.Left + YBinary.Width + 10, Top);
                YDiameter.Location = new Point(YName.Left + YName.Width + 10, Top);
                Top = YDrillX.Top + YDrillX.Height + 5;
                YDrillX.Text = Conversions.ToString(DrillBank.drills_Y[i].X);
                YDrillY.Text = Conversions.ToString(DrillBank.drills_Y[i].Y);
                YBinary.Text = Conversions.ToString(DrillBank.drills_Y[i].Binary);
                YName.Text = DrillBank.drills_Y[i].DrillName;
                YDiameter.Text = Conversions.ToString(DrillBank.drills_Y[i].Diameter);
                panY.Controls.Add(YDrillX);
                panY.Controls.Add(YDrillY);
                panY.Controls.Add(YBinary);
                panY.Controls.Add(YName);
                panY.Controls.Add(YDiameter);
                lstYDrillX.Add(YDrillX);
                lstYDrillY.Add(YDrillY);
                lstYBinary.Add(YBinary);
                lstYName.Add(YName);
                lstYDiameter.Add(YDiameter);
            }

        }

        private void DrawDrills()
        {
            // Update only paints regions that are already invalidated; it does not invalidate the
            // picture box itself, unlike the Refresh calls used elsewhere.
            picDrillBank.Update();
        }

        private void picDrillBank_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Draws every drill row as a circle scaled from the current text box values, so edits show
        /// up on the next repaint without saving; a box whose text is not a number makes its
        /// conversion throw during painting.
        /// </summary>
        private void picDrillBank_Paint(object sender, PaintEventArgs e)
        {
            int i;
            int iLeftmargin = 10, iBottommargin = 10;
            int x, y, diameter;
            // Pixels per coordinate unit are 100 * BedSize, which is 50 by default and 50 / 25.4,
            // about 1.97, when the Metric setting is on.
            double BedSize = 0.5;
            var Xofs = default(double);
            double Yofs = 0;
            double stemp = 0;
            double XOrigin = 0;
            double YOrigin = 0;
            // The Metric setting is read on every repaint, so a change to it shows the next time
            // the preview is drawn.
            bool Metric = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "Metric", "0", ""));
            Pen myPen;
            clsXYZ mydrill = new clsXYZ();
            var mydrillcollection = new List<clsXYZ>();

            if (Metric == true)
            {
                BedSize /= 25.4;
            }

            // Each of the four scans keeps the smallest value below zero, starting from 0, so a
            // list with no negative coordinates leaves its origin untouched; the Y-drill scans run
            // second and overwrite XOrigin or YOrigin when they find a negative value. Example: X
            // drills at X = -2 and 1 with all Y drills at X = 0 give XOrigin = -2, but one Y drill
            // at X = -1 makes it -1.
            stemp = 0;
            for (i = 0; i <= lstXDrillX.Count - 1; i++)
            {
                if (Conversions.ToDouble(lstXDrillX[i].Text) < stemp)
                {
                    XOrigin = Conversions.ToDouble(lstXDrillX[i].Text);
                    stemp = XOrigin;
                }
            }

            stemp = 0;
            for (i = 0; i <= lstXDrillY.Count - 1; i++)
            {
                if (Conversions.ToDouble(lstXDrillY[i].Text) < stemp)
                {
                    YOrigin = Conversions.ToDouble(lstXDrillY[i].Text);
                    stemp = YOrigin;
                }
            }

            stemp = 0;
            for (i = 0; i <= lstYDrillX.Count - 1; i++)
            {
                if (Conversions.ToDouble(lstYDrillX[i].Text) < stemp)
                {
                    XOrigin = Conversions.ToDouble(lstYDrillX[i].Text);
                    stemp = XOrigin;
                }
            }

            stemp = 0;
            for (i = 0; i <= lstYDrillY.Count - 1; i++)
            {
                if (Conversions.ToDouble(lstYDrillY[i].Text) < stemp)
                {
                    YOrigin = Conversions.ToDouble(lstYDrillY[i].Text);
                    stemp = YOrigin;
                }
            }

            // Flip the origins so the Y axis originates in the bottom left of the screen.

            YOrigin = -1 * YOrigin;
            // Negating turns the most negative coordinate into a positive shift, so that drill
            // lands at the margin: XOrigin -2 becomes 2, and a drill at X = -2 maps to 0 before
            // the margin is added.
            XOrigin = -1 * XOrigin;
            Yofs = -1 * Yofs;
            Xofs = -1 * Xofs;

            mydrill = new clsXYZ();
            mydrillcollection = new List<clsXYZ>();
            // Nothing is drawn unless at least one X or Y row exists; lstYDrillX and lstYDrillY
            // always hold the same number of rows, so either count can stand for the Y drills.
            if (lstXDrillX.Count > 0 | lstYDrillX.Count > 0)
            {
                myPen = new Pen(Color.Red, 3);
                // The green pen, assigned last, draws every drill circle; red is used only for the
                // origin marker below.
                myPen = new Pen(Color.Green, 3);

                // Draw the X drills
                for (i = 0; i <= lstXDrillX.Count - 1; i++)
                {
                    // Example, not metric: diameter 0.197 gives round(9.85) = 10 pixels, and a
                    // drill at X = 1 with XOrigin 0 gives x = round(50 - 5) = 45, so its bounding
                    // box starts at 55 after the 10-pixel margin; subtracting half the diameter
                    // centres the circle on the drill point.
                    diameter = (int)Math.Round(Conversions.ToDouble(lstXDiameter[i].Text) * 100 * BedSize);
                    x = (int)Math.Round(((Conversions.ToDouble(lstXDrillX[i].Text) + XOrigin) + Xofs) * 100 * BedSize - diameter / 2.0);
                    y = (int)Math.Round(((Conversions.ToDouble(lstXDrillY[i].Text) + YOrigin) + Yofs) * 100 * BedSize - diameter / 2.0);
                    mydrill = new clsXYZ();
                    mydrill.X1 = x + iLeftmargin;
                    mydrill.Y1 = y + iBottommargin;
                    // Radius receives the full pixel diameter, which the redraw loop below passes
                    // as the ellipse width and height.
                    mydrill.Radius = diameter;
                    mydrillcollection.Add(mydrill);
                    // The checked block makes the margin additions throw OverflowException instead
                    // of wrapping if a coordinate reaches the int limit.
                    checked { e.Graphics.DrawEllipse(myPen, x + iLeftmargin, y + iBottommargin, diameter, diameter); }
                }
                // Draw the Y drills
                for (i = 0; i <= lstYDrillY.Count - 1; i++)
                {
                    diameter = (int)Math.Round(Conversions.ToDouble(lstYDiameter[i].Text) * 100 * BedSize);
                    x = (int)Math.Round(((Conversions.ToDouble(lstYDrillX[i].Text) + XOrigin) + Xofs) * 100 * BedSize - diameter / 2.0);
                    y = (int)Math.Round(((Conversions.ToDouble(lstYDrillY[i].Text) + YOrigin) + Yofs) * 100 * BedSize - diameter / 2.0);
                    mydrill = new clsXYZ();
                    mydrill.X1 = x + iLeftmargin;
                    mydrill.Y1 = y + iBottommargin;
                    mydrill.Radius = diameter;
                    mydrillcollection.Add(mydrill);
                    checked { e.Graphics.DrawEllipse(myPen, x + iLeftmargin, y + iBottommargin, diameter, diameter); }
                }

                // Draw the selected drills
                for (i = 0; i <= mydrillcollection.Count - 1; i++)
                {
                    // This pass draws each stored circle again with the same green pen at the same
                    // place, over the circles drawn by the two loops above.
                    e.Graphics.DrawEllipse(myPen, Convert.ToInt32(mydrillcollection[i].X1), Convert.ToInt32(mydrillcollection[i].Y1), Convert.ToInt32(mydrillcollection[i].Radius), Convert.ToInt32(mydrillcollection[i].Radius));
                }

                // Draw Origin
                myPen = new Pen(Color.Red, 3);
                // The origin marker is a 4-pixel red circle centred on the shifted origin; with
                // XOrigin 2 and YOrigin 0 its box starts at (100 + 10 - 2, 0 + 10 - 2) = (108, 8).
                checked { e.Graphics.DrawEllipse(myPen, Convert.ToInt32(XOrigin * 100 * BedSize) + iLeftmargin - 2, Convert.ToInt32(YOrigin * 100 * BedSize) + iBottommargin - 2, 4, 4); }
                myPen.Dispose();
            }
        }

        /// <summary>
        /// Rebuilds a clsDrillBank from the current text boxes and overwrites the bank file with
        /// it; a non-numeric box makes its conversion throw before anything is written.
        /// </summary>
        private void btnUpdate_Click(object sender, EventArgs e)
        {
            var DrillBank = new clsDrillBank();
            var My_Drill = new Drill_Bank();
            int i;
            var Serializer = new XmlSerializer(typeof(clsDrillBank));
            var TextWriter = new StringWriter();
            string XML;
            string file;
            for (i = 0; i <= lstXDrillX.Count - 1; i++)
            {
                My_Drill = new Drill_Bank();
                My_Drill.X = Conversions.ToDouble(lstXDrillX[i].Text);
                My_Drill.Y = Conversions.ToDouble(lstXDrillY[i].Text);
                My_Drill.Binary = Conversions.ToInteger(lstXBinary[i].Text);
                My_Drill.DrillName = lstXName[i].Text;
                My_Drill.Diameter = Conversions.ToDouble(lstXDiameter[i].Text);
                DrillBank.Drills_X.Add(My_Drill);
            }

            for (i = 0; i <= lstYDrillX.Count - 1; i++)
            {
                My_Drill = new Drill_Bank();
                My_Drill.X = Conversions.ToDouble(lstYDrillX[i].Text);
                My_Drill.Y = Conversions.ToDouble(lstYDrillY[i].Text);
                My_Drill.Binary = Conversions.ToInteger(lstYBinary[i].Text);
                My_Drill.DrillName = lstYName[i].Text;
                My_Drill.Diameter = Conversions.ToDouble(lstYDiameter[i].Text);
                DrillBank.drills_Y.Add(My_Drill);
            }

            // The stored counts come from the row lists rather than the count fields, so the file
            // matches the rows actually saved.
            DrillBank.NumDrillsX = lstXDrillX.Count;
            DrillBank.NumDrillsY = lstYDrillY.Count;
            DrillBank.DrillSpacingX = Conversions.ToDouble(txtDrillSpacingX.Text);
            DrillBank.DrillSpacingY = Conversions.ToDouble(txtDrillSpacingY.Text);
            // The preview is refreshed from the same text boxes being saved, so it shows what is
            // written.
            picDrillBank.Refresh();
            Serializer = new XmlSerializer(typeof(clsDrillBank));
            TextWriter = new StringWriter();
            file = modMyini.SettingsFolder + @"\post\" + cboDrillBanks.Text + ".xml";
            // StringWriter reports UTF-16, so the serializer names utf-16 in the XML declaration;
            // the replace below turns that into utf-8 before the text goes to the file.
            Serializer.Serialize(TextWriter, DrillBank);
            XML = TextWriter.ToString();
            if (string.Compare(file, "") > 0)
            {
                XML = XML.Replace("utf-16", "utf-8");
                // append is false, so an existing file of that name is replaced, and a missing one
                // is created.
                My.MyProject.Computer.FileSystem.WriteAllText(file, XML, false);
            }
        }

        /// <summary>
        /// Replaces all rows with a generated layout from the count and spacing fields; nothing is
        /// saved until Update is clicked.
        /// </summary>
        private void btnNew_Click(object sender, EventArgs e)
        {
            int i;
            var Panel = new Panel();
            int topcount = 5;
            int cnt = 0;
            int Top = 10;

            panX.Controls.Clear();
            lstXDrillX.Clear();
            lstXDrillY.Clear();
            lstXBinary.Clear();
            lstXName.Clear();
            lstXDiameter.Clear();

            panY.Controls.Clear();
            lstYDrillX.Clear();
            lstYDrillY.Clear();
            lstYBinary.Clear();
            lstYName.Clear();
            lstYDiameter.Clear();
            var DrillBank = new clsDrillBank();
            // Empty or non-numeric count or spacing text makes these conversions throw before any
            // row is built, after the panels have already been cleared.
            DrillBank.NumDrillsX = Conversions.ToInteger(txtnoXDrills.Text);
            DrillBank.NumDrillsY = Conversions.ToInteger(txtnoYDrills.Text);
            DrillBank.DrillSpacingX = Conversions.ToDouble(txtDrillSpacingX.Text);
            DrillBank.DrillSpacingY = Conversions.ToDouble(txtDrillSpacingY.Text);
            for (i = 0; i <= DrillBank.NumDrillsX - 1; i++)
            {
                var XDrillX = new TextBox();
                var XDrillY = new TextBox();
                var XBinary = new TextBox();
                var XName = new TextBox();
                var XDiameter = new TextBox();
                XDrillX.Width = 60;
                XDrillY.Width = 60;
                XBinary.Width = 60;
                XName.Width = 60;
                XDiameter.Width = 60;
                XDrillX.Location = new Point(10, Top);
                XDrillY.Location = new Point(XDrillX.Left + XDrillX.Width + 10, Top);
                XBinary.Location = new Point(XDrillY.Left + XDrillY.Width + 10, Top);
                XName.Location = new Point(XBinary.Left + XBinary.Width + 10, Top);
                XDiameter.Location = new Point(XName.Left + XName.Width + 10, Top);
                Top = XDrillX.Top + XDrillX.Height + 5;
                // X drills lie along the X axis at spacing * i with Y = 0; with spacing 1.5 the
                // first three sit at 0, 1.5 and 3, each with the default diameter 0.197.
                XDrillX.Text = Conversions.ToString(DrillBank.DrillSpacingX * i);
                XDrillY.Text = Conversions.ToString(0);
                // cnt runs on across both loops, giving each drill its own power of two and name:
                // with 3 X and 2 Y drills the X rows get 1, 2, 4 and T1 to T3, and the Y rows get
                // 8, 16 and T4, T5.
                XBinary.Text = Conversions.ToString(Math.Pow(2d, cnt));
                XName.Text = "T" + Conversions.ToString(cnt + 1);
                XDiameter.Text = Conversions.ToString(0.197);
                panX.Controls.Add(XDrillX);
                panX.Controls.Add(XDrillY);
                panX.Controls.Add(XBinary);
                panX.Controls.Add(XName);
                panX.Controls.Add(XDiameter);
                lstXDrillX.Add(XDrillX);
                lstXDrillY.Add(XDrillY);
                lstXBinary.Add(XBinary);
                lstXName.Add(XName);
                lstXDiameter.Add(XDiameter);
                cnt = cnt + 1;
            }

            Top = 10;

            for (i = 0; i <= DrillBank.NumDrillsY - 1; i++)
            {
                var YDrillX = new TextBox();
                var YDrillY = new TextBox();
                var YBinary = new TextBox();
                var YName = new TextBox();
                var YDiameter = new TextBox();
                YDrillX.Width = 60;
                YDrillY.Width = 60;
                YBinary.Width = 60;
                YName.Width = 60;
                YDiameter.Width = 60;
                YDrillX.Location = new Point(10, Top);
                YDrillY.Location = new Point(YDrillX.Left + YDrillX.Width + 10, Top);
                YBinary.Location = new Point(YDrillY.Left + YDrillY.Width + 10, Top);
                YName.Location = new Point(YBinary.Left + YBinary.Width + 10, Top);
                YDiameter.Location = new Point(YName.Left + YName.Width + 10, Top);
                Top = YDrillX.Top + YDrillX.Height + 5;
                YDrillX.Text = Conversions.ToString(0);
                // Y drills lie along the Y axis at spacing * i with X = 0, continuing the binary
                // and name sequence from the X rows.
                YDrillY.Text = Conversions.ToString(DrillBank.DrillSpacingY * i);
                YBinary.Text = Conversions.ToString(Math.Pow(2, cnt));
                YName.Text = "T" + Conversions.ToString(cnt + 1);
                YDiameter.Text = Conversions.ToString(0.197);
                panY.Controls.Add(YDrillX);
                panY.Controls.Add(YDrillY);
                panY.Controls.Add(YBinary);
                panY.Controls.Add(YName);
                panY.Controls.Add(YDiameter);
                lstYDrillX.Add(YDrillX);
                lstYDrillY.Add(YDrillY);
                lstYBinary.Add(YBinary);
                lstYName.Add(YName);
                lstYDiameter.Add(YDiameter);
                cnt = cnt + 1;
            }
        }

        /// <summary>
        /// Any selection change, including the ones made from code in loadDrill and the Load
        /// handler, reloads the rows and then invalidates and repaints the preview from them.
        /// </summary>
        private void cboDrillBanks_SelectedIndexChanged(object sender, EventArgs e)
        {
            Load_TextBoxes();
            picDrillBank.Refresh();
        }
    }
}
