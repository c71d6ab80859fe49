using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text.Json;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace PartNester4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class frmCSVimport : Form
    {
        // Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
            {
                try
                {
                if (disposing && (components != null))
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
        [DebuggerStepThrough()]
        private void InitializeComponent()
            {
            SuspendLayout();
            // 
            // frmCSVimport
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(12.0f, 25.0f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(800, 712);
            Name = "frmCSVimport";
            Text = "CSV setup";
            ResumeLayout(false);
        }
        private ComboBox cboFiles;
        private Panel pnlFields;
        private Button btnSave;
        private Button btnNew;
        private Label lblFile;

        private string jsonFolder;
        private string currentJsonPath;
        private Dictionary<string, TextBox> fieldTextBoxes;
        private Dictionary<string, int> currentMap;

        private bool isLoading;

        public frmCSVimport()
        {
            jsonFolder = modMyini.SettingsFolder + @"\CSVImport";
            currentJsonPath = "";
            fieldTextBoxes = new Dictionary<string, TextBox>();
           isLoading = false;

            isLoading = true;

            Text = "CSV Import Json Editor";
            StartPosition = FormStartPosition.CenterScreen;
            Size = new System.Drawing.Size(600, 700);

            BuildControls();
            LoadJsonFileList();

            isLoading = false;
        }

        private void BuildControls()
        {
            lblFile = new Label();
            lblFile.Text = "Json File:";
            lblFile.Left = 10;
            lblFile.Top = 15;
            lblFile.AutoSize = true;
            this.Controls.Add(lblFile);

            cboFiles = new ComboBox();
            cboFiles.Left = 120;
            cboFiles.Top = 10;
            cboFiles.Width = 250;
            cboFiles.DropDownStyle = ComboBoxStyle.DropDown;
            cboFiles.SelectedIndexChanged += cboFiles_SelectedIndexChanged;
            this.Controls.Add(cboFiles);

            btnNew = new Button();
            btnNew.Text = "New";
            btnNew.Width = 80;
            btnNew.Height = 30;
            btnNew.Left = 380;
            btnNew.Top = 8;
            btnNew.Click += btnNew_Click;
            this.Controls.Add(btnNew);

            btnSave = new Button();
            btnSave.Text = "Save";
            btnSave.Width = 100;
            btnSave.Height = 30;
            btnSave.Left = 470;
            btnSave.Top = 8;
            btnSave.Click += btnSave_Click;
            this.Controls.Add(btnSave);

            pnlFields = new Panel();
            pnlFields.Left = 10;
            pnlFields.Top = 45;
            pnlFields.Width = ClientSize.Width - 20;
            pnlFields.Height = ClientSize.Height - 55;
            pnlFields.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            pnlFields.AutoScroll = true;
            pnlFields.BorderStyle = BorderStyle.FixedSingle;
            this.Controls.Add(pnlFields);
        }

        private void LoadJsonFileList()
        {
            string lastToolQuery = modMyini.XMLReadSetting("ToolPath", "CSVmap", "KCD.json", "");
            cboFiles.Items.Clear();

            if (!Directory.Exists(jsonFolder))
                Directory.CreateDirectory(jsonFolder);

            var files = Directory.GetFiles(jsonFolder, "*.json")
                                 .OrderBy(f => Path.GetFileName(f))
                                 .ToArray();

            foreach (var f in files)
                cboFiles.Items.Add(Path.GetFileName(f));

            if (cboFiles.Items.Count > 0)
            {
                int iQuery = cboFiles.FindStringExact(lastToolQuery);
                if (iQuery >= 0)
                {
                    cboFiles.SelectedIndex = iQuery;
                }
                else
                {
                    cboFiles.SelectedIndex = 0;
                }
            }
            else
            {
                LoadDefaultFields();
            }
        }

        private void cboFiles_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboFiles.SelectedItem == null)
                return;

            string filePath = Path.Combine(jsonFolder, cboFiles.SelectedItem.ToString());

            if (File.Exists(filePath))
            {
                currentJsonPath = filePath;
                LoadJsonIntoFields(filePath);
            }

            if (!isLoading)
            {
                modMyini.XMLWriteSettings("ToolPath", "CSVmap", cboFiles.Text, "");
            }
        }

        private void LoadJsonIntoFields(string filePath)
        {
            ClearDynamicFields(false);

            if (!File.Exists(filePath))
                return;

            string json = File.ReadAllText(filePath);
            currentMap = JsonSerializer.Deserialize<Dictionary<string, int>>(json);

            if (currentMap is null)
                currentMap = new Dictionary<string, int>();

            BuildFieldsFromMap(currentMap);
        }

        private void BuildFieldsFromMap(Dictionary<string, int> map)
        {
            pnlFields.Controls.Clear();
            fieldTextBoxes.Clear();

            int y = 10;
            int labelWidth = 150;
            int boxWidth = 250;
            int rowHeight = 28;
            int spacing = 8;

            foreach (var kv in map)
            {
                Label lbl = new Label();
                lbl.Text = kv.Key;
                lbl.Left = 10;
                lbl.Top = y + 4;
                lbl.Width = labelWidth;

                TextBox txt = new TextBox();
                txt.Left = labelWidth + 20;
                txt.Top = y;
                txt.Width = boxWidth;
                txt.Text = kv.Value.ToString();

                txt.KeyPress += NumericTextBox_KeyPress;

                pnlFields.Controls.Add(lbl);
                pnlFields.Controls.Add(txt);

                fieldTextBoxes[kv.Key] = txt;

                y += rowHeight + spacing;
            }
        }

        private void LoadDefaultFields()
        {
            currentJsonPath = "";
            currentMap = new Dictionary<string, int>
            {
                { "DXFname", 0 },
                { "PartName", 1 },
                { "Length", 2 },
                { "Width", 3 },
                { "Thickness", 4 },
                { "Material", 5 },
                { "NestGroup", 6 },
                { "Quantity", 7 },
                { "CanRotate", 8 },
                { "Flip", 10 },
                { "EdgeBand", 11 },
                { "Machine", 12 },
                { "ImportType", 2 }
            };

            BuildFieldsFromMap(currentMap);
        }

        private void ClearDynamicFields(bool clearComboText = true)
        {
            pnlFields.Controls.Clear();
            fieldTextBoxes.Clear();
            currentMap = null;
            currentJsonPath = "";

            if (clearComboText)
                cboFiles.Text = "";
        }

        private void btnNew_Click(object sender, EventArgs e)
        {
            cboFiles.SelectedIndex = -1;
            cboFiles.Text = "";
            LoadDefaultFields();
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            string fileName = cboFiles.Text.Trim();

            if (string.IsNullOrWhiteSpace(fileName))
            {
                MessageBox.Show("Please select or enter a file name.");
                return;
            }

            foreach (char c in Path.GetInvalidFileNameChars())
            {
                if (fileName.Contains(c))
                {
                    MessageBox.Show("The file name contains invalid characters.");
                    return;
                }
            }

            if (!fileName.EndsWith(".json", StringComparison.OrdinalIgnoreCase))
                fileName += ".json";

            string fullPath = Path.Combine(jsonFolder, fileName);

            if (fieldTextBoxes.Count == 0)
            {
                MessageBox.Show("No Json fields are loaded.");
                return;
            }

            try
            {
                if (!Directory.Exists(jsonFolder))
                    Directory.CreateDirectory(jsonFolder);

                Dictionary<string, int> newMap = new Dictionary<string, int>();

                foreach (var kv in fieldTextBoxes)
                {
                    int val;
                    if (int.TryParse(kv.Value.Text.Trim(), out val))
                    {
                        newMap[kv.Key] = val;
                    }
                    else
                    {
                        MessageBox.Show("Invalid number for " + kv.Key);
                        return;
                    }
                }

                var options = new JsonSerializerOptions { WriteIndented = true };
                string json = JsonSerializer.Serialize(newMap, options);

                File.WriteAllText(fullPath, json);

                currentJsonPath = fullPath;
                currentMap = newMap;

                LoadJsonFileList();
                cboFiles.Text = fileName;

                MessageBox.Show("Saved successfully.");
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error: " + ex.Message);
            }
        }

        private void NumericTextBox_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar))
            {
                e.Handled = true;
            }
        }
    }
}
