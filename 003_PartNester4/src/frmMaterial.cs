/*
 * Loads the sheet library from Material.json each time the form becomes visible and shows one
 * material at a time in the controls. Before another material is shown, added or saved,
 * StoreMaterial copies the controls back into the in-memory library. It refuses when an entry is
 * invalid, which blocks that switch, add or save. shownMaterial names the material the controls
 * belong to, and the loading flag keeps SelectedIndexChanged quiet while code changes the list.
 * Saving writes only the dictionary and gives the main form its own deserialized copy.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.Json;
using System.Windows.Forms;

namespace PartNester4
{
    /// <summary>
    /// Editor of the sheet library (clsSheets) kept in SettingsFolder\Material.json: the materials,
    /// their stock sheets and nesting options. frmMain reads the same file (BuildMaterial) and gets
    /// the saved library in Materials.
    /// </summary>
    public partial class frmMaterial
    {
        /// <summary>
        /// Replaced on every showing; holds unsaved edits until Save writes them.
        /// </summary>
        private clsSheets Library = new clsSheets();
        /// <summary>
        /// Name of the material whose values the controls now hold, or null when none is shown.
        /// </summary>
        private string shownMaterial;
        /// <summary>
        /// True while code changes the list, so lstMaterials_SelectedIndexChanged ignores those
        /// changes.
        /// </summary>
        private bool loading;

        private static string MaterialFile => modMyini.SettingsFolder + "\\Material.json";

        /// <summary>
        /// IncludeFields lets public fields, not just properties, be read and written.
        /// </summary>
        private static JsonSerializerOptions JsonOptions => new JsonSerializerOptions()
        {
            WriteIndented = true,
            IncludeFields = true
        };

        /// <summary>
        /// The library is read again on every showing, so edits not saved before the form was
        /// hidden are dropped.
        /// </summary>
        private void frmMaterial_VisibleChanged(object sender, EventArgs e)
        {
            if (!Visible)
                return;
            Library = new clsSheets();
            if (File.Exists(MaterialFile))
            {
                try
                {
                    // A file holding JSON null gives null, which falls back to an empty library; a
                    // read or parse failure keeps the empty library and shows why.
                    Library = JsonSerializer.Deserialize<clsSheets>(File.ReadAllText(MaterialFile), JsonOptions) ?? new clsSheets();
                }
                catch (Exception ex)
                {
                    lblStatus.Text = "Material.json could not be read: " + ex.Message;
                }
            }
            // Guards against a file that has no Sheets entry.
            if (Library.Sheets == null)
                Library.Sheets = new Dictionary<string, MaterialOfType>();
            // Cleared first so the selection made by FillMaterialList does not store the controls
            // into a material of the newly read library.
            shownMaterial = null;
            FillMaterialList(Library.Sheets.Keys.FirstOrDefault());
        }

        private void FillMaterialList(string select)
        {
            loading = true;
            lstMaterials.Items.Clear();
            foreach (string name in Library.Sheets.Keys)
                lstMaterials.Items.Add(name);
            loading = false;
            // Setting SelectedItem with loading off raises SelectedIndexChanged, which shows that
            // material.
            if (select != null && lstMaterials.Items.Contains(select))
                lstMaterials.SelectedItem = select;
            else
                ShowMaterial(null);
        }

        private void lstMaterials_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (loading)
                return;
            // The material being left is stored first; a bad entry cancels the switch.
            if (shownMaterial != null && !StoreMaterial())
            {
                // Keep the material with the bad entry on screen.
                loading = true;
                lstMaterials.SelectedItem = shownMaterial;
                loading = false;
                return;
            }
            ShowMaterial(lstMaterials.SelectedItem as string);
        }

        private void ShowMaterial(string name)
        {
            shownMaterial = name;
            dgvSheets.Rows.Clear();
            bool has = name != null && Library.Sheets.ContainsKey(name);
            grpOptions.Enabled = has;
            grpSheets.Enabled = has;
            if (!has)
            {
                shownMaterial = null;
                return;
            }

            MaterialOfType m = Library.Sheets[name];
            txtMaterialName.Text = name;
            txtPartSpacing.Text = m.PartSpacing.ToString();
            txtEdgeTrim.Text = m.EdgeTrm.ToString();
            chkCanRotate.Checked = m.CanRotate;
            chkCollectSaw.Checked = m.CollectSaw;
            // Clamped to the four combo items. orign is kept 1-based: orign 1 gives index 0,
            // "Lower Left"; 0 or below gives 0, 5 gives 3.
            cboNestStyle.SelectedIndex = Math.Max(0, Math.Min(3, m.NestStyle));
            cboOrigin.SelectedIndex = Math.Max(0, Math.Min(3, m.orign - 1));
            txtOffsetX.Text = m.OffsetX.ToString();
            txtOffsetY.Text = m.offsetY.ToString();
            if (m.cv != null)
                foreach (clsSheet s in m.cv)
                    dgvSheets.Rows.Add(s.SheetX.ToString(), s.SheetY.ToString(), s.SheetZ.ToString(), s.Quantity.ToString(), s.priority.ToString());
        }

        // Copies the controls into the shown material; false (with the reason shown) when an entry
        // is not a number.
        private bool StoreMaterial()
        {
            if (shownMaterial == null || !Library.Sheets.ContainsKey(shownMaterial))
                return true;
            // Commits a cell still being edited so its text is read below.
            dgvSheets.EndEdit();

            if (!ReadNumber(txtPartSpacing.Text, "Part Spacing", out double spacing) ||
                !ReadNumber(txtEdgeTrim.Text, "Edge Trim", out double trim) ||
                !ReadNumber(txtOffsetX.Text, "Offset X", out double offX) ||
                !ReadNumber(txtOffsetY.Text, "Offset Y", out double offY))
                return false;

            var sheets = new List<clsSheet>();
            foreach (DataGridViewRow row in dgvSheets.Rows)
            {
                if (row.IsNewRow)
                    continue;
                // Empty cells give null values, read here as "".
                string[] cells = row.Cells.Cast<DataGridViewCell>().Select(c => Convert.ToString(c.Value) ?? "").ToArray();
                // Fully blank rows are skipped rather than rejected.
                if (cells.All(string.IsNullOrWhiteSpace))
                    continue;
                // Row number for messages, 1-based.
                int n = row.Index + 1;
                if (!ReadNumber(cells[0], "Sheet X (row " + n + ")", out double x) ||
                    !ReadNumber(cells[1], "Sheet Y (row " + n + ")", out double y) ||
                    !ReadNumber(cells[2], "Thickness (row " + n + ")", out double z) ||
                    !ReadNumber(cells[3], "Quantity (row " + n + ")", out double qty))
                    return false;
                // A blank priority counts as 0; "2.5" is rejected.
                if (!int.TryParse(string.IsNullOrWhiteSpace(cells[4]) ? "0" : cells[4], out int priority))
                {
                    lblStatus.Text = "Priority (row " + n + ") must be a whole number.";
                    return false;
                }
                // Thickness and quantity only need to be numbers; width and length must be
                // positive.
                if (x <= 0 || y <= 0)
                {
                    lblStatus.Text = "Sheet X and Y (row " + n + ") must be more than 0.";
                    return false;
                }
                sheets.Add(new clsSheet { SheetX = x, SheetY = y, SheetZ = z, Quantity = qty, priority = priority, MaterialName = shownMaterial });
            }

            // The material changes only after every row has passed, so a failure leaves it as it
            // was.
            MaterialOfType m = Library.Sheets[shownMaterial];
            m.PartSpacing = spacing;
            m.EdgeTrm = trim;
            m.CanRotate = chkCanRotate.Checked;
            m.CollectSaw = chkCollectSaw.Checked;
            // SelectedIndex -1 (nothing chosen) becomes 0. Origin is stored one higher, so "Upper
            // Right" at index 2 is saved as 3.
            m.NestStyle = Math.Max(0, cboNestStyle.SelectedIndex);
            m.orign = Math.Max(0, cboOrigin.SelectedIndex) + 1;
            m.OffsetX = offX;
            m.offsetY = offY;
            m.cv = sheets;
            return true;
        }

        private bool ReadNumber(string text, string what, out double value)
        {
            // Parsed with the current culture's number format.
            if (double.TryParse(text, out value))
                return true;
            lblStatus.Text = what + " must be a number.";
            return false;
        }

        private void btnAddMaterial_Click(object sender, EventArgs e)
        {
            string name = txtMaterialName.Text.Trim();
            if (name == "")
            {
                lblStatus.Text = "Type the material's name first.";
                return;
            }
            // Stores the shown material before the list is refilled, so its edits are kept.
            if (!StoreMaterial())
                return;
            // An existing name is just selected again.
            if (!Library.Sheets.ContainsKey(name))
            {
                // A new material starts with the default sheet frmMain uses for unlisted materials.
                var m = new MaterialOfType();
                m.cv.Add(new clsSheet { SheetX = 96d, SheetY = 48d, SheetZ = 0.75d, Quantity = 1, priority = 1, MaterialName = name });
                Library.Sheets.Add(name, m);
            }
            // Already stored above, so the selection in FillMaterialList must not store again.
            shownMaterial = null;
            FillMaterialList(name);
            lblStatus.Text = "";
        }

        private void btnDeleteMaterial_Click(object sender, EventArgs e)
        {
            if (shownMaterial == null)
                return;
            // The removal reaches Material.json only on Save.
            Library.Sheets.Remove(shownMaterial);
            shownMaterial = null;
            FillMaterialList(Library.Sheets.Keys.FirstOrDefault());
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            if (!StoreMaterial())
                return;

            // Only the dictionary is written (as in a hand-made Material.json); clsSheets'
            // SheetsXml is its XML form.
            string json = JsonSerializer.Serialize(new { Sheets = Library.Sheets }, JsonOptions);
            // Creates the settings folder if it is missing.
            Directory.CreateDirectory(modMyini.SettingsFolder);
            File.WriteAllText(MaterialFile, json);

            // The main form nests with the library it read at start; give it the saved one.
            frmMain main = My.MyProject.Forms.m_frmMain;
            // Deserializing gives the main form a separate copy, so later edits here do not reach
            // it until the next Save.
            if (main != null && !main.IsDisposed)
                main.Materials = JsonSerializer.Deserialize<clsSheets>(json, JsonOptions);
            lblStatus.Text = "Saved " + Library.Sheets.Count + " material(s) to Material.json.";
        }

        /// <summary>
        /// Closing neither stores nor saves the shown material.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
