/*
 * An editor window lists every layer entry from importDXFLayers.xml as a row with a name box, a
 * depth box and an "is perm" checkbox. The rows sit inside a scrolling panel. Load builds the
 * panel and Save button, fills the rows from the file and sizes the window. Save rebuilds the
 * whole list from the rows and overwrites the file. Resize keeps the panel and button fitted to
 * the window.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml.Serialization;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PartNester4.My;

namespace PartNester4
{
    public class frmImportLayers : System.Windows.Forms.Form
    {
        private Panel Panel1;
        private Button btnSave;
        /// <summary>
        /// These three lists run in parallel: index i in each belongs to the same row.
        /// Load_TextBoxes fills them and btnSave_Click reads them.
        /// </summary>
        private List<TextBox> lstLayerName;
        private List<TextBox> lstCutDepth;
        private List<CheckBox> lstIsPerm;

        public frmImportLayers() : base()
        {
            this.Load += frmDXFLayerList_Load;
            this.Resize += frmImportLayers_Resize;
            // Creating these here gives frmImportLayers_Resize objects to position if it runs
            // before Load, which then replaces them with new instances.
            Panel1 = new Panel();
            btnSave = new Button();
            lstLayerName = new List<TextBox>();
            lstCutDepth = new List<TextBox>();
            lstIsPerm = new List<CheckBox>();
        }

        private void frmDXFLayerList_Load(object sender, EventArgs e)
        {
            Panel1 = new Panel();
            btnSave = new Button();

            Panel1.Top = 10;
            Panel1.Left = 10;
            Panel1.Width = Width - 20;
            Panel1.Height = Height - 100;
            Panel1.AutoScroll = true;

            btnSave.Text = "Save";
            btnSave.Click += btnSave_Click;

            Controls.Add(Panel1);
            Controls.Add(btnSave);

            // After the rows exist, the panel is narrowed to 350 and the form to 380. Changing the
            // width raises Resize, which resets the panel to 380 - 20 = 360 before the button is
            // right-aligned under it.
            Load_TextBoxes();
            Panel1.Width = 350;
            Width = 380;
            btnSave.Left = Panel1.Width - btnSave.Width;
            btnSave.Top = Panel1.Top + Panel1.Height;

            // Handlers are attached after the rows are built, so every depth box tagged "IsNumber"
            // is included.
            modMisc.AttachNumericHandlersRecursive(this);
        }

        public void Load_TextBoxes()
        {
            int i, y = 10, x = 1;
            lstLayerName.Clear();
            lstCutDepth.Clear();
            lstIsPerm.Clear();
            // This is the same file that frmDXFsetDepth appends to, so entries added in that
            // dialog appear here as rows.
            string fn = modMyini.SettingsFolder + @"\importDXFLayers.xml";
            clsLayerImport lyrList;
            XmlSerializer xmlSerializer = new XmlSerializer(typeof(clsLayerImport));
            if (File.Exists(fn))
            {
                using (var fs = new FileStream(fn, FileMode.Open))
                    lyrList = (clsLayerImport)xmlSerializer.Deserialize(fs);
            }
            else
            {
                lyrList = new clsLayerImport();
            }

            for (i = 0; i <= lyrList.lstlayers.Count - 1; i++)
            {
                var txtType = new TextBox();
                var txtValue = new TextBox();
                var chkPermValue = new CheckBox();
                x += 1;
                txtType.Width = 120;
                txtValue.Width = 60;
                chkPermValue.Width = 100;
                txtType.Location = new Point(10, y);
                txtValue.Location = new Point(txtType.Left + txtType.Width + 10, y);
                chkPermValue.Location = new Point(txtValue.Left + txtValue.Width + 10, y);
                // Each row starts 5 pixels below the previous name box. With a name box height of
                // h, rows sit at y = 10, 15 + h, 20 + 2h, and so on.
                y = txtType.Top + txtType.Height + 5;
                txtType.Text = lyrList.lstlayers[i].LayerName;
                // The depth is shown as stored, so values saved by frmDXFsetDepth appear with
                // their negated sign.
                txtValue.Text = Conversions.ToString(lyrList.lstlayers[i].Depth);
                txtValue.Tag = "IsNumber";
                chkPermValue.Text = "is perm";
                chkPermValue.Checked = lyrList.lstlayers[i].isPerm;
                Panel1.Controls.Add(txtType);
                Panel1.Controls.Add(txtValue);
                Panel1.Controls.Add(chkPermValue);
                lstLayerName.Add(txtType);
                lstCutDepth.Add(txtValue);
                lstIsPerm.Add(chkPermValue);
            }
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            clsLayerImport lyrToWrite = new clsLayerImport();
            var newLayer = new clsimplayer();
            string xmlout = "";
            string fn = modMyini.SettingsFolder + @"\importDXFLayers.xml";
            int i;
            for (i = 0; i <= lstLayerName.Count - 1; i++)
            {
                newLayer = new clsimplayer();
                newLayer.LayerName = lstLayerName[i].Text;
                // The first non-numeric depth stops the save and focuses that box. Nothing is
                // written, so the file keeps its previous contents.
                if (!Information.IsNumeric(lstCutDepth[i].Text))
                {
                    MessageBox.Show("Depth must be a number.");
                    lstCutDepth[i].Focus();
                    return;
                }
                newLayer.Depth = Conversions.ToDouble(lstCutDepth[i].Text);
                newLayer.isPerm = lstIsPerm[i].CheckState != CheckState.Unchecked;
                lyrToWrite.lstlayers.Add(newLayer);
            }

            var xmlSer = new XmlSerializer(typeof(clsLayerImport));
            var stWtr = new StringWriter();
            // Serializing to a StringWriter produces a "utf-16" declaration, so the text is
            // rewritten to say "utf-8" before WriteAllText overwrites the file; false means the
            // file is not appended to.
            xmlSer.Serialize(stWtr, lyrToWrite);
            xmlout = stWtr.ToString();
            xmlout = xmlout.Replace("utf-16", "utf-8");
            My.MyProject.Computer.FileSystem.WriteAllText(fn, xmlout, false);
            stWtr.Close();
        }

        private void InitializeComponent()
        {
            SuspendLayout();
            ClientSize = new Size(1053, 782);
            Name = "frmImportLayers";
            ResumeLayout(false);
        }

        /// <summary>
        /// The panel stays 10 pixels in from the top left, 20 pixels narrower and 100 shorter than
        /// the form, with the button 10 below it. For example, a 380 by 500 form gives a 360 by 400
        /// panel and a button top of 420.
        /// </summary>
        private void frmImportLayers_Resize(object sender, EventArgs e)
        {
            Panel1.Top = 10;
            Panel1.Left = 10;
            Panel1.Width = Width - 20;
            Panel1.Height = Height - 100;
            Panel1.AutoScroll = true;
            btnSave.Top = Panel1.Height + Panel1.Top + 10;
        }
    }
}
