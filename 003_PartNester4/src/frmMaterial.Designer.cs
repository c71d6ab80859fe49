using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace PartNester4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmMaterial : System.Windows.Forms.Form
    {

        public frmMaterial()
        {
            VisibleChanged += new System.EventHandler(frmMaterial_VisibleChanged);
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
            grpMaterials = new System.Windows.Forms.GroupBox();
            lstMaterials = new System.Windows.Forms.ListBox();
            txtMaterialName = new System.Windows.Forms.TextBox();
            btnAddMaterial = new System.Windows.Forms.Button();
            btnDeleteMaterial = new System.Windows.Forms.Button();
            grpOptions = new System.Windows.Forms.GroupBox();
            Label1 = new System.Windows.Forms.Label();
            txtPartSpacing = new System.Windows.Forms.TextBox();
            Label2 = new System.Windows.Forms.Label();
            txtEdgeTrim = new System.Windows.Forms.TextBox();
            chkCanRotate = new System.Windows.Forms.CheckBox();
            chkCollectSaw = new System.Windows.Forms.CheckBox();
            Label3 = new System.Windows.Forms.Label();
            cboNestStyle = new System.Windows.Forms.ComboBox();
            Label4 = new System.Windows.Forms.Label();
            cboOrigin = new System.Windows.Forms.ComboBox();
            Label5 = new System.Windows.Forms.Label();
            txtOffsetX = new System.Windows.Forms.TextBox();
            Label6 = new System.Windows.Forms.Label();
            txtOffsetY = new System.Windows.Forms.TextBox();
            grpSheets = new System.Windows.Forms.GroupBox();
            dgvSheets = new System.Windows.Forms.DataGridView();
            colSheetX = new System.Windows.Forms.DataGridViewTextBoxColumn();
            colSheetY = new System.Windows.Forms.DataGridViewTextBoxColumn();
            colSheetZ = new System.Windows.Forms.DataGridViewTextBoxColumn();
            colQuantity = new System.Windows.Forms.DataGridViewTextBoxColumn();
            colPriority = new System.Windows.Forms.DataGridViewTextBoxColumn();
            lblStatus = new System.Windows.Forms.Label();
            btnSave = new System.Windows.Forms.Button();
            btnClose = new System.Windows.Forms.Button();
            grpMaterials.SuspendLayout();
            grpOptions.SuspendLayout();
            grpSheets.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)dgvSheets).BeginInit();
            SuspendLayout();
            // 
            // grpMaterials
            // 
            grpMaterials.Controls.Add(lstMaterials);
            grpMaterials.Controls.Add(txtMaterialName);
            grpMaterials.Controls.Add(btnAddMaterial);
            grpMaterials.Controls.Add(btnDeleteMaterial);
            grpMaterials.Location = new Point(12, 12);
            grpMaterials.Name = "grpMaterials";
            grpMaterials.Size = new Size(220, 396);
            grpMaterials.TabIndex = 0;
            grpMaterials.TabStop = false;
            grpMaterials.Text = "Materials";
            // 
            // lstMaterials
            // 
            lstMaterials.FormattingEnabled = true;
            lstMaterials.IntegralHeight = false;
            lstMaterials.Location = new Point(10, 22);
            lstMaterials.Name = "lstMaterials";
            lstMaterials.Size = new Size(200, 290);
            lstMaterials.TabIndex = 0;
            lstMaterials.SelectedIndexChanged += new System.EventHandler(lstMaterials_SelectedIndexChanged);
            // 
            // txtMaterialName
            // 
            txtMaterialName.Location = new Point(10, 322);
            txtMaterialName.Name = "txtMaterialName";
            txtMaterialName.Size = new Size(200, 20);
            txtMaterialName.TabIndex = 1;
            // 
            // btnAddMaterial
            // 
            btnAddMaterial.Location = new Point(10, 352);
            btnAddMaterial.Name = "btnAddMaterial";
            btnAddMaterial.Size = new Size(95, 28);
            btnAddMaterial.TabIndex = 2;
            btnAddMaterial.Text = "Add";
            btnAddMaterial.UseVisualStyleBackColor = true;
            btnAddMaterial.Click += new System.EventHandler(btnAddMaterial_Click);
            // 
            // btnDeleteMaterial
            // 
            btnDeleteMaterial.Location = new Point(115, 352);
            btnDeleteMaterial.Name = "btnDeleteMaterial";
            btnDeleteMaterial.Size = new Size(95, 28);
            btnDeleteMaterial.TabIndex = 3;
            btnDeleteMaterial.Text = "Delete";
            btnDeleteMaterial.UseVisualStyleBackColor = true;
            btnDeleteMaterial.Click += new System.EventHandler(btnDeleteMaterial_Click);
            // 
            // grpOptions
            // 
            grpOptions.Controls.Add(Label1);
            grpOptions.Controls.Add(txtPartSpacing);
            grpOptions.Controls.Add(Label2);
            grpOptions.Controls.Add(txtEdgeTrim);
            grpOptions.Controls.Add(chkCanRotate);
            grpOptions.Controls.Add(chkCollectSaw);
            grpOptions.Controls.Add(Label3);
            grpOptions.Controls.Add(cboNestStyle);
            grpOptions.Controls.Add(Label4);
            grpOptions.Controls.Add(cboOrigin);
            grpOptions.Controls.Add(Label5);
            grpOptions.Controls.Add(txtOffsetX);
            grpOptions.Controls.Add(Label6);
            grpOptions.Controls.Add(txtOffsetY);
            grpOptions.Location = new Point(244, 12);
            grpOptions.Name = "grpOptions";
            grpOptions.Size = new Size(470, 150);
            grpOptions.TabIndex = 1;
            grpOptions.TabStop = false;
            grpOptions.Text = "Nesting";
            // 
            // Label1
            // 
            Label1.Location = new Point(10, 25);
            Label1.Name = "Label1";
            Label1.Size = new Size(80, 20);
            Label1.Text = "Part Spacing";
            // 
            // txtPartSpacing
            // 
            txtPartSpacing.Location = new Point(95, 22);
            txtPartSpacing.Name = "txtPartSpacing";
            txtPartSpacing.Size = new Size(70, 20);
            txtPartSpacing.TabIndex = 0;
            // 
            // Label2
            // 
            Label2.Location = new Point(10, 55);
            Label2.Name = "Label2";
            Label2.Size = new Size(80, 20);
            Label2.Text = "Edge Trim";
            // 
            // txtEdgeTrim
            // 
            txtEdgeTrim.Location = new Point(95, 52);
            txtEdgeTrim.Name = "txtEdgeTrim";
            txtEdgeTrim.Size = new Size(70, 20);
            txtEdgeTrim.TabIndex = 1;
            // 
            // chkCanRotate
            // 
            chkCanRotate.Location = new Point(10, 82);
            chkCanRotate.Name = "chkCanRotate";
            chkCanRotate.Size = new Size(155, 22);
            chkCanRotate.TabIndex = 2;
            chkCanRotate.Text = "Parts can rotate";
            chkCanRotate.UseVisualStyleBackColor = true;
            // 
            // chkCollectSaw
            // 
            chkCollectSaw.Location = new Point(10, 110);
            chkCollectSaw.Name = "chkCollectSaw";
            chkCollectSaw.Size = new Size(155, 22);
            chkCollectSaw.TabIndex = 3;
            chkCollectSaw.Text = "Collect saw cuts";
            chkCollectSaw.UseVisualStyleBackColor = true;
            // 
            // Label3
            // 
            Label3.Location = new Point(185, 25);
            Label3.Name = "Label3";
            Label3.Size = new Size(80, 20);
            Label3.Text = "Nest Style";
            // 
            // cboNestStyle
            // 
            cboNestStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cboNestStyle.Items.AddRange(new object[] { "Nested", "Panel Saw", "First X", "First Y" });
            cboNestStyle.Location = new Point(270, 22);
            cboNestStyle.Name = "cboNestStyle";
            cboNestStyle.Size = new Size(185, 21);
            cboNestStyle.TabIndex = 4;
            // 
            // Label4
            // 
            Label4.Location = new Point(185, 55);
            Label4.Name = "Label4";
            Label4.Size = new Size(80, 20);
            Label4.Text = "Origin";
            // 
            // cboOrigin
            // 
            cboOrigin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cboOrigin.Items.AddRange(new object[] { "Lower Left", "Lower Right", "Upper Right", "Upper Left" });
            cboOrigin.Location = new Point(270, 52);
            cboOrigin.Name = "cboOrigin";
            cboOrigin.Size = new Size(185, 21);
            cboOrigin.TabIndex = 5;
            // 
            // Label5
            // 
            Label5.Location = new Point(185, 85);
            Label5.Name = "Label5";
            Label5.Size = new Size(80, 20);
            Label5.Text = "Offset X";
            // 
            // txtOffsetX
            // 
            txtOffsetX.Location = new Point(270, 82);
            txtOffsetX.Name = "txtOffsetX";
            txtOffsetX.Size = new Size(70, 20);
            txtOffsetX.TabIndex = 6;
            // 
            // Label6
            // 
            Label6.Location = new Point(185, 113);
            Label6.Name = "Label6";
            Label6.Size = new Size(80, 20);
            Label6.Text = "Offset Y";
            // 
            // txtOffsetY
            // 
            txtOffsetY.Location = new Point(270, 110);
            txtOffsetY.Name = "txtOffsetY";
            txtOffsetY.Size = new Size(70, 20);
            txtOffsetY.TabIndex = 7;
            // 
            // grpSheets
            // 
            grpSheets.Controls.Add(dgvSheets);
            grpSheets.Location = new Point(244, 170);
            grpSheets.Name = "grpSheets";
            grpSheets.Size = new Size(470, 238);
            grpSheets.TabIndex = 2;
            grpSheets.TabStop = false;
            grpSheets.Text = "Sheets";
            // 
            // dgvSheets
            // 
            dgvSheets.AllowUserToAddRows = true;
            dgvSheets.AllowUserToDeleteRows = true;
            dgvSheets.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dgvSheets.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] { colSheetX, colSheetY, colSheetZ, colQuantity, colPriority });
            dgvSheets.Location = new Point(10, 20);
            dgvSheets.Name = "dgvSheets";
            dgvSheets.RowHeadersWidth = 25;
            dgvSheets.Size = new Size(450, 208);
            dgvSheets.TabIndex = 0;
            // 
            // colSheetX
            // 
            colSheetX.HeaderText = "Sheet X";
            colSheetX.Name = "colSheetX";
            colSheetX.Width = 80;
            // 
            // colSheetY
            // 
            colSheetY.HeaderText = "Sheet Y";
            colSheetY.Name = "colSheetY";
            colSheetY.Width = 80;
            // 
            // colSheetZ
            // 
            colSheetZ.HeaderText = "Thickness";
            colSheetZ.Name = "colSheetZ";
            colSheetZ.Width = 80;
            // 
            // colQuantity
            // 
            colQuantity.HeaderText = "Quantity";
            colQuantity.Name = "colQuantity";
            colQuantity.Width = 80;
            // 
            // colPriority
            // 
            colPriority.HeaderText = "Priority";
            colPriority.Name = "colPriority";
            colPriority.Width = 80;
            // 
            // lblStatus
            // 
            lblStatus.Location = new Point(12, 420);
            lblStatus.Name = "lblStatus";
            lblStatus.Size = new Size(500, 28);
            lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // btnSave
            // 
            btnSave.Location = new Point(524, 420);
            btnSave.Name = "btnSave";
            btnSave.Size = new Size(90, 28);
            btnSave.TabIndex = 3;
            btnSave.Text = "Save";
            btnSave.UseVisualStyleBackColor = true;
            btnSave.Click += new System.EventHandler(btnSave_Click);
            // 
            // btnClose
            // 
            btnClose.Location = new Point(624, 420);
            btnClose.Name = "btnClose";
            btnClose.Size = new Size(90, 28);
            btnClose.TabIndex = 4;
            btnClose.Text = "Close";
            btnClose.UseVisualStyleBackColor = true;
            btnClose.Click += new System.EventHandler(btnClose_Click);
            // 
            // frmMaterial
            // 
            AutoScaleDimensions = new SizeF(6.0f, 13.0f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new Size(726, 460);
            Controls.Add(grpMaterials);
            Controls.Add(grpOptions);
            Controls.Add(grpSheets);
            Controls.Add(lblStatus);
            Controls.Add(btnSave);
            Controls.Add(btnClose);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmMaterial";
            StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            Text = "Material";
            grpMaterials.ResumeLayout(false);
            grpMaterials.PerformLayout();
            grpOptions.ResumeLayout(false);
            grpOptions.PerformLayout();
            grpSheets.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)dgvSheets).EndInit();
            ResumeLayout(false);
        }

        internal System.Windows.Forms.GroupBox grpMaterials;
        internal System.Windows.Forms.ListBox lstMaterials;
        internal System.Windows.Forms.TextBox txtMaterialName;
        internal System.Windows.Forms.Button btnAddMaterial;
        internal System.Windows.Forms.Button btnDeleteMaterial;
        internal System.Windows.Forms.GroupBox grpOptions;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.TextBox txtPartSpacing;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.TextBox txtEdgeTrim;
        internal System.Windows.Forms.CheckBox chkCanRotate;
        internal System.Windows.Forms.CheckBox chkCollectSaw;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.ComboBox cboNestStyle;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.ComboBox cboOrigin;
        internal System.Windows.Forms.Label Label5;
        internal System.Windows.Forms.TextBox txtOffsetX;
        internal System.Windows.Forms.Label Label6;
        internal System.Windows.Forms.TextBox txtOffsetY;
        internal System.Windows.Forms.GroupBox grpSheets;
        internal System.Windows.Forms.DataGridView dgvSheets;
        internal System.Windows.Forms.DataGridViewTextBoxColumn colSheetX;
        internal System.Windows.Forms.DataGridViewTextBoxColumn colSheetY;
        internal System.Windows.Forms.DataGridViewTextBoxColumn colSheetZ;
        internal System.Windows.Forms.DataGridViewTextBoxColumn colQuantity;
        internal System.Windows.Forms.DataGridViewTextBoxColumn colPriority;
        internal System.Windows.Forms.Label lblStatus;
        internal System.Windows.Forms.Button btnSave;
        internal System.Windows.Forms.Button btnClose;
    }
}
