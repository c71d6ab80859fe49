/*
 * Implements a side panel that lists the parts on the main window's current sheet and material and
 * edits the part or shapes the user picks. The list box rows map one-to-one, by index, to a
 * filtered copy of the main window's Parts that each handler rebuilds with the same
 * sheet-and-material filter. Shape edits act on the sheet viewer's selected-shapes list: depth,
 * layer, size and perimeter changes, moves, and union, intersect and difference. Each edit first
 * saves an undo snapshot, then updates the shared data, rebuilds waste where geometry moved, and
 * queues a viewer repaint. The part library is a folder of .prt files under the settings folder,
 * loaded from and saved to through the main window.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
    /// <summary>
    /// Designer-generated form whose control fields are reached through the WithEvents-style
    /// properties further down; assigning a control to one of those properties is what wires its
    /// event handlers, so InitializeComponent must run before any handler can fire.
    /// </summary>
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class frmPartInfo : global::System.Windows.Forms.Form
    {
        private GroupBox _GroupBox1;
        private TextBox _txtPartName;
        private Label _Label1;
        private TextBox _txtThickness;
        private Label _Label4;
        private TextBox _txtSizeY;
        private Label _Label3;
        private TextBox _txtSizeX;
        private Label _Label2;
        private TextBox _txtUnitNumber;
        private Label _Label5;
        private GroupBox _GroupBox2;
        private ListBox _lstParts;
        private GroupBox _grpShapeInfo;
        private Label _Label6;
        private TextBox _txtShapeZ;
        private Button _btnChangeDepth;
        private ComboBox _cboShapeLayer;
        private Label _Label7;
        private Button _btnChangePart;
        private Label _Label8;
        private NumericUpDown _UpDownSheetNumber;
        private TextBox _txtStartY;
        private Label _Label10;
        private TextBox _txtStartX;
        private Label _Label9;
        private TextBox _txtShapeX;
        private TextBox _txtShapeY;
        private RadioButton _optC;
        private RadioButton _optBR;
        private RadioButton _optBL;
        private RadioButton _optTR;
        private RadioButton _optTL;
        private Label _Label14;
        private TextBox _txtShapLocY;
        private Label _Label13;
        private TextBox _txtShapLocX;
        private Label _Label12;
        private Label _Label11;
        private Button _btnUnion1;
        private Button _Button1;
        private Button _Button2;
        private CheckBox _chkIsPerimeter;
        private Panel _Panel1;
        private Button _btnMove;
        private TextBox _txtMoveFromY;
        private TextBox _txtMoveFromX;
        private GroupBox _GroupBox3;
        private RadioButton _optRelative;
        private RadioButton _optAbsolute;
        private Label _Label16;
        private Label _lblReferenceXY;
        private Button _btnPickPoint;
        private ComboBox _cboPart_Library;
        private ContextMenuStrip _ContextMenuStrip1;
        private ToolStripMenuItem _SavePartToolStripMenuItem;
        private ToolStripMenuItem _ExplodeToolStripMenuItem;
        
        /// <summary>
        /// Geometry helper used by the part Save button and the move handlers to shift shapes by an
        /// offset or to an absolute point.
        /// </summary>
        private clsTrig trig;
        /// <summary>
        /// Index of the list row under the last right-click, or -1 when the click missed every row;
        /// the Explode menu item checks it against the current filtered list before using it.
        /// </summary>
        private int RightClickIndex;
        /// <summary>
        /// Text of the right-clicked row, used by Save Part as the library file name; an empty
        /// string when the click hit no row.
        /// </summary>
        private string RightClickText;
        
        public frmPartInfo() 
        {
            // The Load handler is attached here rather than through a property, so it is in place
            // before the designer code runs.
            this.Load += new System.EventHandler(this.frmPartInfo_Load);
            trig = new clsTrig();
            // Starts with no right-clicked row, so a context-menu action before any right-click
            // does nothing.
            RightClickIndex = -1;
            RightClickText = "";
			// Runs last, after trig and the right-click fields exist; the property setters it
			// triggers attach the button, list and menu handlers.
			InitializeComponent();
		}

        //Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // The try/finally makes sure base.Dispose still runs if disposing the component
            // container throws.
            try
            {
                // Components are released only on an explicit Dispose, not when called from a
                // finalizer.
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                // Always reached, so the Form's own window handle and resources are released.
                base.Dispose(disposing);
            }
        }

        //Required by the Windows Form Designer

        private System.ComponentModel.IContainer components;

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
			components = new System.ComponentModel.Container();
			ComponentResourceManager resources = new ComponentResourceManager(typeof(frmPartInfo));
			GroupBox1 = new GroupBox();
			txtStartY = new TextBox();
			Label10 = new Label();
			txtStartX = new TextBox();
			Label9 = new Label();
			UpDownSheetNumber = new NumericUpDown();
			btnChangePart = new Button();
			Label8 = new Label();
			txtUnitNumber = new TextBox();
			Label5 = new Label();
			txtThickness = new TextBox();
			Label4 = new Label();
			txtSizeY = new TextBox();
			Label3 = new Label();
			txtSizeX = new TextBox();
			Label2 = new Label();
			txtPartName = new TextBox();
			Label1 = new Label();
			GroupBox2 = new GroupBox();
			cboPart_Library = new ComboBox();
			lstParts = new ListBox();
			ContextMenuStrip1 = new ContextMenuStrip(components);
			SavePartToolStripMenuItem = new ToolStripMenuItem();
			grpShapeInfo = new GroupBox();
			btnPickPoint = new Button();
			Label16 = new Label();
			lblReferenceXY = new Label();
			txtMoveFromY = new TextBox();
			txtMoveFromX = new TextBox();
			GroupBox3 = new GroupBox();
			optRelative = new RadioButton();
			optAbsolute = new RadioButton();
			btnMove = new Button();
			chkIsPerimeter = new CheckBox();
			Label14 = new Label();
			txtShapLocY = new TextBox();
			Label13 = new Label();
			txtShapLocX = new TextBox();
			Label12 = new Label();
			Label11 = new Label();
			optC = new RadioButton();
			optBR = new RadioButton();
			optBL = new RadioButton();
			optTR = new RadioButton();
			optTL = new RadioButton();
			txtShapeY = new TextBox();
			txtShapeX = new TextBox();
			cboShapeLayer = new ComboBox();
			Label7 = new Label();
			btnChangeDepth = new Button();
			Label6 = new Label();
			txtShapeZ = new TextBox();
			btnUnion1 = new Button();
			Button1 = new Button();
			Button2 = new Button();
			Panel1 = new Panel();
			ExplodeToolStripMenuItem = new ToolStripMenuItem();
			GroupBox1.SuspendLayout();
			((ISupportInitialize)UpDownSheetNumber).BeginInit();
			GroupBox2.SuspendLayout();
			ContextMenuStrip1.SuspendLayout();
			grpShapeInfo.SuspendLayout();
			GroupBox3.SuspendLayout();
			Panel1.SuspendLayout();
			SuspendLayout();
			// 
			// GroupBox1
			// 
			GroupBox1.Controls.Add(txtStartY);
			GroupBox1.Controls.Add(Label10);
			GroupBox1.Controls.Add(txtStartX);
			GroupBox1.Controls.Add(Label9);
			GroupBox1.Controls.Add(UpDownSheetNumber);
			GroupBox1.Controls.Add(btnChangePart);
			GroupBox1.Controls.Add(Label8);
			GroupBox1.Controls.Add(txtUnitNumber);
			GroupBox1.Controls.Add(Label5);
			GroupBox1.Controls.Add(txtThickness);
			GroupBox1.Controls.Add(Label4);
			GroupBox1.Controls.Add(txtSizeY);
			GroupBox1.Controls.Add(Label3);
			GroupBox1.Controls.Add(txtSizeX);
			GroupBox1.Controls.Add(Label2);
			GroupBox1.Controls.Add(txtPartName);
			GroupBox1.Controls.Add(Label1);
			GroupBox1.Location = new System.Drawing.Point(17, 249);
			GroupBox1.Name = "GroupBox1";
			GroupBox1.Size = new System.Drawing.Size(405, 410);
			GroupBox1.TabIndex = 0;
			GroupBox1.TabStop = false;
			GroupBox1.Text = "PartInfo";
			// 
			// txtStartY
			// 
			txtStartY.Location = new System.Drawing.Point(210, 300);
			txtStartY.Name = "txtStartY";
			txtStartY.Size = new System.Drawing.Size(163, 31);
			txtStartY.TabIndex = 17;
			txtStartY.Tag = "IsNumber";
			// 
			// Label10
			// 
			Label10.AutoSize = true;
			Label10.Location = new System.Drawing.Point(31, 300);
			Label10.Name = "Label10";
			Label10.Size = new System.Drawing.Size(78, 25);
			Label10.TabIndex = 16;
			Label10.Text = "Start Y";
			// 
			// txtStartX
			// 
			txtStartX.Location = new System.Drawing.Point(210, 263);
			txtStartX.Name = "txtStartX";
			txtStartX.Size = new System.Drawing.Size(163, 31);
			txtStartX.TabIndex = 15;
			txtStartX.Tag = "IsNumber";
			// 
			// Label9
			// 
			Label9.AutoSize = true;
			Label9.Location = new System.Drawing.Point(31, 263);
			Label9.Name = "Label9";
			Label9.Size = new System.Drawing.Size(77, 25);
			Label9.TabIndex = 14;
			Label9.Text = "Start X";
			// 
			// UpDownSheetNumber
			// 
			UpDownSheetNumber.Location = new System.Drawing.Point(212, 227);
			UpDownSheetNumber.Minimum = new decimal(new int[] {1, 0, 0, 0});
			UpDownSheetNumber.Name = "UpDownSheetNumber";
			UpDownSheetNumber.Size = new System.Drawing.Size(163, 31);
			UpDownSheetNumber.TabIndex = 13;
			UpDownSheetNumber.Value = new decimal(new int[] {1, 0, 0, 0});
			// 
			// btnChangePart
			// 
			btnChangePart.Location = new System.Drawing.Point(268, 353);
			btnChangePart.Name = "btnChangePart";
			btnChangePart.Size = new System.Drawing.Size(107, 35);
			btnChangePart.TabIndex = 12;
			btnChangePart.Text = "Save";
			btnChangePart.UseVisualStyleBackColor = true;
			// 
			// Label8
			// 
			Label8.AutoSize = true;
			Label8.Location = new System.Drawing.Point(34, 227);
			Label8.Name = "Label8";
			Label8.Size = new System.Drawing.Size(149, 25);
			Label8.TabIndex = 10;
			Label8.Text = "Sheet Number";
			// 
			// txtUnitNumber
			// 
			txtUnitNumber.Enabled = false;
			txtUnitNumber.Location = new System.Drawing.Point(212, 190);
			txtUnitNumber.Name = "txtUnitNumber";
			txtUnitNumber.Size = new System.Drawing.Size(163, 31);
			txtUnitNumber.TabIndex = 9;
			// 
			// Label5
			// 
			Label5.AutoSize = true;
			Label5.Location = new System.Drawing.Point(33, 190);
			Label5.Name = "Label5";
			Label5.Size = new System.Drawing.Size(131, 25);
			Label5.TabIndex = 8;
			Label5.Text = "Unit Number";
			// 
			// txtThickness
			// 
			txtThickness.Enabled = false;
			txtThickness.Location = new System.Drawing.Point(212, 153);
			txtThickness.Name = "txtThickness";
			txtThickness.Size = new System.Drawing.Size(163, 31);
			txtThickness.TabIndex = 7;
			// 
			// Label4
			// 
			Label4.AutoSize = true;
			Label4.Location = new System.Drawing.Point(33, 153);
			Label4.Name = "Label4";
			Label4.Size = new System.Drawing.Size(110, 25);
			Label4.TabIndex = 6;
			Label4.Text = "Thickness";
			// 
			// txtSizeY
			// 
			txtSizeY.Enabled = false;
			txtSizeY.Location = new System.Drawing.Point(212, 116);
			txtSizeY.Name = "txtSizeY";
			txtSizeY.Size = new System.Drawing.Size(163, 31);
			txtSizeY.TabIndex = 5;
			// 
			// Label3
			// 
			Label3.AutoSize = true;
			Label3.Location = new System.Drawing.Point(33, 116);
			Label3.Name = "Label3";
			Label3.Size = new System.Drawing.Size(75, 25);
			Label3.TabIndex = 4;
			Label3.Text = "Size Y";
			// 
			// txtSizeX
			// 
			txtSizeX.Enabled = false;
			txtSizeX.Location = new System.Drawing.Point(212, 79);
			txtSizeX.Name = "txtSizeX";
			txtSizeX.Size = new System.Drawing.Size(163, 31);
			txtSizeX.TabIndex = 3;
			// 
			// Label2
			// 
			Label2.AutoSize = true;
			Label2.Location = new System.Drawing.Point(33, 79);
			Label2.Name = "Label2";
			Label2.Size = new System.Drawing.Size(74, 25);
			Label2.TabIndex = 2;
			Label2.Text = "Size X";
			// 
			// txtPartName
			// 
			txtPartName.Location = new System.Drawing.Point(212, 42);
			txtPartName.Name = "txtPartName";
			txtPartName.Size = new System.Drawing.Size(163, 31);
			txtPartName.TabIndex = 1;
			// 
			// Label1
			// 
			Label1.AutoSize = true;
			Label1.Location = new System.Drawing.Point(33, 42);
			Label1.Name = "Label1";
			Label1.Size = new System.Drawing.Size(113, 25);
			Label1.TabIndex = 0;
			Label1.Text = "Part Name";
			// 
			// GroupBox2
			// 
			GroupBox2.Controls.Add(cboPart_Library);
			GroupBox2.Controls.Add(lstParts);
			GroupBox2.Location = new System.Drawing.Point(17, 15);
			GroupBox2.Name = "GroupBox2";
			GroupBox2.Size = new System.Drawing.Size(407, 228);
			GroupBox2.TabIndex = 20;
			GroupBox2.TabStop = false;
			GroupBox2.Text = "Parts List";
			// 
			// cboPart_Library
			// 
			cboPart_Library.DropDownStyle = ComboBoxStyle.DropDownList;
			cboPart_Library.FormattingEnabled = true;
			cboPart_Library.Location = new System.Drawing.Point(16, 176);
			cboPart_Library.Name = "cboPart_Library";
			cboPart_Library.Size = new System.Drawing.Size(370, 33);
			cboPart_Library.TabIndex = 1;
			// 
			// lstParts
			// 
			lstParts.ContextMenuStrip = ContextMenuStrip1;
			lstParts.FormattingEnabled = true;
			lstParts.ItemHeight = 25;
			lstParts.Location = new System.Drawing.Point(20, 35);
			lstParts.Name = "lstParts";
			lstParts.Size = new System.Drawing.Size(367, 129);
			lstParts.TabIndex = 0;
			// 
			// ContextMenuStrip1
			// 
			ContextMenuStrip1.ImageScalingSize = new System.Drawing.Size(32, 32);
			ContextMenuStrip1.Items.AddRange(new ToolStripItem[] {this.SavePartToolStripMenuItem, this.ExplodeToolStripMenuItem});
			ContextMenuStrip1.Name = "ContextMenuStrip1";
			ContextMenuStrip1.Size = new System.Drawing.Size(301, 124);
			// 
			// SavePartToolStripMenuItem
			// 
			SavePartToolStripMenuItem.Name = "SavePartToolStripMenuItem";
			SavePartToolStripMenuItem.Size = new System.Drawing.Size(300, 38);
			SavePartToolStripMenuItem.Text = "Save Part";
			// 
			// grpShapeInfo
			// 
			grpShapeInfo.Controls.Add(btnPickPoint);
			grpShapeInfo.Controls.Add(Label16);
			grpShapeInfo.Controls.Add(lblReferenceXY);
			grpShapeInfo.Controls.Add(txtMoveFromY);
			grpShapeInfo.Controls.Add(txtMoveFromX);
			grpShapeInfo.Controls.Add(GroupBox3);
			grpShapeInfo.Controls.Add(btnMove);
			grpShapeInfo.Controls.Add(chkIsPerimeter);
			grpShapeInfo.Controls.Add(Label14);
			grpShapeInfo.Controls.Add(txtShapLocY);
			grpShapeInfo.Controls.Add(Label13);
			grpShapeInfo.Controls.Add(txtShapLocX);
			grpShapeInfo.Controls.Add(Label12);
			grpShapeInfo.Controls.Add(Label11);
			grpShapeInfo.Controls.Add(optC);
			grpShapeInfo.Controls.Add(optBR);
			grpShapeInfo.Controls.Add(optBL);
			grpShapeInfo.Controls.Add(optTR);
			grpShapeInfo.Controls.Add(optTL);
			grpShapeInfo.Controls.Add(txtShapeY);
			grpShapeInfo.Controls.Add(txtShapeX);
			grpShapeInfo.Controls.Add(cboShapeLayer);
			grpShapeInfo.Controls.Add(Label7);
			grpShapeInfo.Controls.Add(btnChangeDepth);
			grpShapeInfo.Controls.Add(Label6);
			grpShapeInfo.Controls.Add(txtShapeZ);
			grpShapeInfo.Location = new System.Drawing.Point(17, 679);
			grpShapeInfo.Name = "grpShapeInfo";
			grpShapeInfo.Size = new System.Drawing.Size(411, 530);
			grpShapeInfo.TabIndex = 21;
			grpShapeInfo.TabStop = false;
			grpShapeInfo.Text = "Shape Info";
			// 
			// btnPickPoint
			// 
			btnPickPoint.Font = new System.Drawing.Font("Microsoft Sans Serif", 4.875F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)0);
			btnPickPoint.Location = new System.Drawing.Point(371, 374);
			btnPickPoint.Name = "btnPickPoint";
			btnPickPoint.Size = new System.Drawing.Size(34, 35);
			btnPickPoint.TabIndex = 2;
			btnPickPoint.Text = "p";
			btnPickPoint.UseVisualStyleBackColor = true;
			// 
			// Label16
			// 
			Label16.AutoSize = true;
			Label16.Location = new System.Drawing.Point(116, 335);
			Label16.Name = "Label16";
			Label16.Size = new System.Drawing.Size(94, 25);
			Label16.TabIndex = 27;
			Label16.Text = "Location";
			// 
			// lblReferenceXY
			// 
			lblReferenceXY.AutoSize = true;
			lblReferenceXY.Location = new System.Drawing.Point(256, 335);
			lblReferenceXY.Name = "lblReferenceXY";
			lblReferenceXY.Size = new System.Drawing.Size(146, 25);
			lblReferenceXY.TabIndex = 26;
			lblReferenceXY.Text = "Reference XY";
			// 
			// txtMoveFromY
			// 
			txtMoveFromY.Location = new System.Drawing.Point(247, 414);
			txtMoveFromY.Name = "txtMoveFromY";
			txtMoveFromY.Size = new System.Drawing.Size(113, 31);
			txtMoveFromY.TabIndex = 23;
			txtMoveFromY.Tag = "IsNumber";
			txtMoveFromY.Text = "0";
			// 
			// txtMoveFromX
			// 
			txtMoveFromX.Location = new System.Drawing.Point(247, 374);
			txtMoveFromX.Name = "txtMoveFromX";
			txtMoveFromX.Size = new System.Drawing.Size(113, 31);
			txtMoveFromX.TabIndex = 22;
			txtMoveFromX.Tag = "IsNumber";
			txtMoveFromX.Text = "0";
			// 
			// GroupBox3
			// 
			GroupBox3.Controls.Add(optRelative);
			GroupBox3.Controls.Add(optAbsolute);
			GroupBox3.Location = new System.Drawing.Point(6, 277);
			GroupBox3.Name = "GroupBox3";
			GroupBox3.Size = new System.Drawing.Size(399, 55);
			GroupBox3.TabIndex = 21;
			GroupBox3.TabStop = false;
			// 
			// optRelative
			// 
			optRelative.AutoSize = true;
			optRelative.Checked = true;
			optRelative.Location = new System.Drawing.Point(233, 20);
			optRelative.Name = "optRelative";
			optRelative.Size = new System.Drawing.Size(121, 29);
			optRelative.TabIndex = 1;
			optRelative.TabStop = true;
			optRelative.Text = "Relative";
			optRelative.UseVisualStyleBackColor = true;
			// 
			// optAbsolute
			// 
			optAbsolute.AutoSize = true;
			optAbsolute.Location = new System.Drawing.Point(28, 20);
			optAbsolute.Name = "optAbsolute";
			optAbsolute.Size = new System.Drawing.Size(127, 29);
			optAbsolute.TabIndex = 0;
			optAbsolute.TabStop = true;
			optAbsolute.Text = "Absolute";
			optAbsolute.UseVisualStyleBackColor = true;
			// 
			// btnMove
			// 
			btnMove.Location = new System.Drawing.Point(43, 465);
			btnMove.Name = "btnMove";
			btnMove.Size = new System.Drawing.Size(306, 36);
			btnMove.TabIndex = 20;
			btnMove.Text = "Move";
			btnMove.UseVisualStyleBackColor = true;
			// 
			// chkIsPerimeter
			// 
			chkIsPerimeter.AutoSize = true;
			chkIsPerimeter.Location = new System.Drawing.Point(98, 112);
			chkIsPerimeter.Name = "chkIsPerimeter";
			chkIsPerimeter.Size = new System.Drawing.Size(158, 29);
			chkIsPerimeter.TabIndex = 19;
			chkIsPerimeter.Text = "Is Perimeter";
			chkIsPerimeter.UseVisualStyleBackColor = true;
			// 
			// Label14
			// 
			Label14.AutoSize = true;
			Label14.Location = new System.Drawing.Point(23, 417);
			Label14.Name = "Label14";
			Label14.Size = new System.Drawing.Size(86, 25);
			Label14.TabIndex = 18;
			Label14.Text = "Move Y";
			// 
			// txtShapLocY
			// 
			txtShapLocY.Location = new System.Drawing.Point(121, 414);
			txtShapLocY.Name = "txtShapLocY";
			txtShapLocY.Size = new System.Drawing.Size(120, 31);
			txtShapLocY.TabIndex = 17;
			txtShapLocY.Tag = "IsNumber";
			txtShapLocY.Text = "0";
			// 
			// Label13
			// 
			Label13.AutoSize = true;
			Label13.Location = new System.Drawing.Point(23, 377);
			Label13.Name = "Label13";
			Label13.Size = new System.Drawing.Size(85, 25);
			Label13.TabIndex = 16;
			Label13.Text = "Move X";
			// 
			// txtShapLocX
			// 
			txtShapLocX.Location = new System.Drawing.Point(121, 374);
			txtShapLocX.Name = "txtShapLocX";
			txtShapLocX.Size = new System.Drawing.Size(120, 31);
			txtShapLocX.TabIndex = 15;
			txtShapLocX.Tag = "IsNumber";
			txtShapLocX.Text = "0";
			// 
			// Label12
			// 
			Label12.AutoSize = true;
			Label12.Location = new System.Drawing.Point(38, 187);
			Label12.Name = "Label12";
			Label12.Size = new System.Drawing.Size(75, 25);
			Label12.TabIndex = 14;
			Label12.Text = "Size Y";
			// 
			// Label11
			// 
			Label11.AutoSize = true;
			Label11.Location = new System.Drawing.Point(37, 150);
			Label11.Name = "Label11";
			Label11.Size = new System.Drawing.Size(74, 25);
			Label11.TabIndex = 13;
			Label11.Text = "Size X";
			// 
			// optC
			// 
			optC.AutoSize = true;
			optC.Location = new System.Drawing.Point(319, 149);
			optC.Name = "optC";
			optC.Size = new System.Drawing.Size(27, 26);
			optC.TabIndex = 12;
			optC.Tag = "ScaleAnchor.Center";
			optC.UseVisualStyleBackColor = true;
			// 
			// optBR
			// 
			optBR.AutoSize = true;
			optBR.Location = new System.Drawing.Point(360, 176);
			optBR.Name = "optBR";
			optBR.Size = new System.Drawing.Size(27, 26);
			optBR.TabIndex = 11;
			optBR.Tag = "ScaleAnchor.BottomRight";
			optBR.UseVisualStyleBackColor = true;
			// 
			// optBL
			// 
			optBL.AutoSize = true;
			optBL.Checked = true;
			optBL.Location = new System.Drawing.Point(284, 176);
			optBL.Name = "optBL";
			optBL.Size = new System.Drawing.Size(27, 26);
			optBL.TabIndex = 10;
			optBL.TabStop = true;
			optBL.Tag = "ScaleAnchor.BottomLeft";
			optBL.UseVisualStyleBackColor = true;
			// 
			// optTR
			// 
			optTR.AutoSize = true;
			optTR.Location = new System.Drawing.Point(360, 115);
			optTR.Name = "optTR";
			optTR.Size = new System.Drawing.Size(27, 26);
			optTR.TabIndex = 9;
			optTR.Tag = "ScaleAnchor.TopRight";
			optTR.UseVisualStyleBackColor = true;
			// 
			// optTL
			// 
			optTL.AutoSize = true;
			optTL.Location = new System.Drawing.Point(284, 115);
			optTL.Name = "optTL";
			optTL.Size = new System.Drawing.Size(27, 26);
			optTL.TabIndex = 8;
			optTL.Tag = "ScaleAnchor.TopLeft";
			optTL.UseVisualStyleBackColor = true;
			// 
			// txtShapeY
			// 
			txtShapeY.Location = new System.Drawing.Point(136, 184);
			txtShapeY.Name = "txtShapeY";
			txtShapeY.Size = new System.Drawing.Size(120, 31);
			txtShapeY.TabIndex = 7;
			txtShapeY.Tag = "IsNumber";
			// 
			// txtShapeX
			// 
			txtShapeX.Location = new System.Drawing.Point(136, 147);
			txtShapeX.Name = "txtShapeX";
			txtShapeX.Size = new System.Drawing.Size(120, 31);
			txtShapeX.TabIndex = 6;
			txtShapeX.Tag = "IsNumber";
			// 
			// cboShapeLayer
			// 
			cboShapeLayer.FormattingEnabled = true;
			cboShapeLayer.Location = new System.Drawing.Point(136, 36);
			cboShapeLayer.Name = "cboShapeLayer";
			cboShapeLayer.Size = new System.Drawing.Size(210, 33);
			cboShapeLayer.TabIndex = 5;
			// 
			// Label7
			// 
			Label7.AutoSize = true;
			Label7.Location = new System.Drawing.Point(37, 44);
			Label7.Name = "Label7";
			Label7.Size = new System.Drawing.Size(66, 25);
			Label7.TabIndex = 4;
			Label7.Text = "Layer";
			// 
			// btnChangeDepth
			// 
			btnChangeDepth.Location = new System.Drawing.Point(40, 221);
			btnChangeDepth.Name = "btnChangeDepth";
			btnChangeDepth.Size = new System.Drawing.Size(306, 36);
			btnChangeDepth.TabIndex = 2;
			btnChangeDepth.Text = "Change Depth";
			btnChangeDepth.UseVisualStyleBackColor = true;
			// 
			// Label6
			// 
			Label6.AutoSize = true;
			Label6.Location = new System.Drawing.Point(38, 78);
			Label6.Name = "Label6";
			Label6.Size = new System.Drawing.Size(69, 25);
			Label6.TabIndex = 1;
			Label6.Text = "Depth";
			// 
			// txtShapeZ
			// 
			txtShapeZ.Location = new System.Drawing.Point(138, 75);
			txtShapeZ.Name = "txtShapeZ";
			txtShapeZ.Size = new System.Drawing.Size(120, 31);
			txtShapeZ.TabIndex = 0;
			txtShapeZ.Tag = "IsNumber";
			txtShapeZ.Text = "0";
			// 
			// btnUnion1
			// 
			btnUnion1.BackgroundImage = (System.Drawing.Image)resources.GetObject("btnUnion1.BackgroundImage");
			btnUnion1.BackgroundImageLayout = ImageLayout.Stretch;
			btnUnion1.Location = new System.Drawing.Point(33, 1227);
			btnUnion1.Name = "btnUnion1";
			btnUnion1.Size = new System.Drawing.Size(76, 79);
			btnUnion1.TabIndex = 22;
			btnUnion1.UseVisualStyleBackColor = true;
			// 
			// Button1
			// 
			Button1.BackgroundImage = (System.Drawing.Image)resources.GetObject("Button1.BackgroundImage");
			Button1.BackgroundImageLayout = ImageLayout.Stretch;
			Button1.Location = new System.Drawing.Point(115, 1227);
			Button1.Name = "Button1";
			Button1.Size = new System.Drawing.Size(79, 79);
			Button1.TabIndex = 23;
			Button1.UseVisualStyleBackColor = true;
			// 
			// Button2
			// 
			Button2.BackgroundImage = (System.Drawing.Image)resources.GetObject("Button2.BackgroundImage");
			Button2.BackgroundImageLayout = ImageLayout.Stretch;
			Button2.Location = new System.Drawing.Point(205, 1227);
			Button2.Name = "Button2";
			Button2.Size = new System.Drawing.Size(81, 79);
			Button2.TabIndex = 24;
			Button2.UseVisualStyleBackColor = true;
			// 
			// Panel1
			// 
			Panel1.AutoScroll = true;
			Panel1.Controls.Add(GroupBox2);
			Panel1.Controls.Add(Button2);
			Panel1.Controls.Add(GroupBox1);
			Panel1.Controls.Add(Button1);
			Panel1.Controls.Add(grpShapeInfo);
			Panel1.Controls.Add(btnUnion1);
			Panel1.Location = new System.Drawing.Point(12, 12);
			Panel1.Name = "Panel1";
			Panel1.Size = new System.Drawing.Size(468, 1401);
			Panel1.TabIndex = 25;
			// 
			// ExplodeToolStripMenuItem
			// 
			ExplodeToolStripMenuItem.Name = "ExplodeToolStripMenuItem";
			ExplodeToolStripMenuItem.Size = new System.Drawing.Size(300, 38);
			ExplodeToolStripMenuItem.Text = "Explode";
			// 
			// frmPartInfo
			// 
			AutoScaleDimensions = new System.Drawing.SizeF(12F, 25F);
			AutoScaleMode = AutoScaleMode.Font;
			AutoSizeMode = AutoSizeMode.GrowAndShrink;
			ClientSize = new System.Drawing.Size(587, 1461);
			Controls.Add(Panel1);
			FormBorderStyle = FormBorderStyle.None;
			Name = "frmPartInfo";
			Text = "frmPartInfo";
			GroupBox1.ResumeLayout(false);
			GroupBox1.PerformLayout();
			((ISupportInitialize)UpDownSheetNumber).EndInit();
			GroupBox2.ResumeLayout(false);
			ContextMenuStrip1.ResumeLayout(false);
			grpShapeInfo.ResumeLayout(false);
			grpShapeInfo.PerformLayout();
			GroupBox3.ResumeLayout(false);
			GroupBox3.PerformLayout();
			Panel1.ResumeLayout(false);
			ResumeLayout(false);
		}

		/// <summary>
		/// Plain container property; the setter only stores the control and wires no events.
		/// </summary>
		internal virtual GroupBox GroupBox1
		{
			get
			{
				return _GroupBox1;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GroupBox1 = value;
			}
		}

		/// <summary>
		/// Plain property; the part name typed here is written back to the part by the Save button.
		/// </summary>
		internal virtual TextBox txtPartName
		{
			get
			{
				return _txtPartName;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_txtPartName = value;
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label1
		{
			get
			{
				return _Label1;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label1 = value;
			}
		}

		/// <summary>
		/// Shows the selected part's depth; disabled in the designer, so it is display-only.
		/// </summary>
		internal virtual TextBox txtThickness
		{
			get
			{
				return _txtThickness;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_txtThickness = value;
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label4
		{
			get
			{
				return _Label4;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label4 = value;
			}
		}

		/// <summary>
		/// Shows the part's Length; disabled in the designer, so it is display-only.
		/// </summary>
		internal virtual TextBox txtSizeY
		{
			get
			{
				return _txtSizeY;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_txtSizeY = value;
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label3
		{
			get
			{
				return _Label3;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label3 = value;
			}
		}

		/// <summary>
		/// Shows the part's Width; disabled in the designer, so it is display-only.
		/// </summary>
		internal virtual TextBox txtSizeX
		{
			get
			{
				return _txtSizeX;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_txtSizeX = value;
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label2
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

		/// <summary>
		/// Shows the part's unit number; disabled in the designer, so it is display-only.
		/// </summary>
		internal virtual TextBox txtUnitNumber
		{
			get
			{
				return _txtUnitNumber;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_txtUnitNumber = value;
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label5
		{
			get
			{
				return _Label5;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label5 = value;
			}
		}

		/// <summary>
		/// Plain container property holding the part list and the library combo box.
		/// </summary>
		internal virtual GroupBox GroupBox2
		{
			get
			{
				return _GroupBox2;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GroupBox2 = value;
			}
		}

		/// <summary>
		/// Parts list; its row order must match the filtered Parts list, because handlers convert
		/// SelectedIndex straight into an index into that list.
		/// </summary>
		internal virtual ListBox lstParts
		{
			get
			{
				return _lstParts;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Both delegates are created before the swap so the same handler methods can be
				// removed from the old list and added to the new one.
				MouseEventHandler value_MouseUp = new MouseEventHandler(lstParts_MouseUp);
				MouseEventHandler value_MouseDown = new MouseEventHandler(lstParts_MouseDown);
				// Unhooks the previous control first so a replaced list box no longer raises
				// events into this form.
				var withBlock = _lstParts;
				if (withBlock != null)
				{
					withBlock.MouseUp -= value_MouseUp;
					withBlock.MouseDown -= value_MouseDown;
				}

				// Stores the new control, then hooks MouseUp for selection and MouseDown for
				// right-click tracking.
				_lstParts = value;
				withBlock = _lstParts;
				if (withBlock != null)
				{
					withBlock.MouseUp += value_MouseUp;
					withBlock.MouseDown += value_MouseDown;
				}
			}
		}

		/// <summary>
		/// Container whose direct child radio buttons and text boxes are scanned by
		/// GetSelectedScaleAnchor and by the Change Depth validation loop.
		/// </summary>
		internal virtual GroupBox grpShapeInfo
		{
			get
			{
				return _grpShapeInfo;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_grpShapeInfo = value;
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label6
		{
			get
			{
				return _Label6;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label6 = value;
			}
		}

		/// <summary>
		/// Depth entry; its value is stored on shape segments negated, or skipped when it reads
		/// Varies.
		/// </summary>
		internal virtual TextBox txtShapeZ
		{
			get
			{
				return _txtShapeZ;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_txtShapeZ = value;
			}
		}

		/// <summary>
		/// Change Depth button; the setter moves its Click handler from the old control to the new
		/// one.
		/// </summary>
		internal virtual Button btnChangeDepth
		{
			get
			{
				return _btnChangeDepth;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Created once per assignment so removal and addition use the same handler method.
				EventHandler value_Click = new EventHandler(btnChangeDepth_Click);
				var withBlock = _btnChangeDepth;
				if (withBlock != null)
				{
					withBlock.Click -= value_Click;
				}

				_btnChangeDepth = value;
				withBlock = _btnChangeDepth;
				if (withBlock != null)
				{
					withBlock.Click += value_Click;
				}
			}
		}

		/// <summary>
		/// Layer choice applied to every selected shape; filled in Load from the tool-path form's
		/// layer list.
		/// </summary>
		internal virtual ComboBox cboShapeLayer
		{
			get
			{
				return _cboShapeLayer;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_cboShapeLayer = value;
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label7
		{
			get
			{
				return _Label7;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label7 = value;
			}
		}

		/// <summary>
		/// Part Save button; applies the start point, sheet number and name from the PartInfo
		/// fields.
		/// </summary>
		internal virtual Button btnChangePart
		{
			get
			{
				return _btnChangePart;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Handler delegate for the unhook-then-hook swap below.
				EventHandler value_Click = new EventHandler(btnChangePart_Click);
				var withBlock = _btnChangePart;
				if (withBlock != null)
				{
					withBlock.Click -= value_Click;
				}

				_btnChangePart = value;
				withBlock = _btnChangePart;
				if (withBlock != null)
				{
					withBlock.Click += value_Click;
				}
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label8
		{
			get
			{
				return _Label8;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label8 = value;
			}
		}

		/// <summary>
		/// Sheet number for the selected part; the designer sets Minimum and Value to 1, so it
		/// cannot go below 1.
		/// </summary>
		internal virtual NumericUpDown UpDownSheetNumber
		{
			get
			{
				return _UpDownSheetNumber;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_UpDownSheetNumber = value;
			}
		}

		/// <summary>
		/// Part start Y, shown rounded to three decimals; the Save button moves the part by the
		/// difference from the stored start.
		/// </summary>
		internal virtual TextBox txtStartY
		{
			get
			{
				return _txtStartY;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_txtStartY = value;
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label10
		{
			get
			{
				return _Label10;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label10 = value;
			}
		}

		/// <summary>
		/// Part start X, used like the start Y box for the Save button's offset.
		/// </summary>
		internal virtual TextBox txtStartX
		{
			get
			{
				return _txtStartX;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_txtStartX = value;
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label9
		{
			get
			{
				return _Label9;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label9 = value;
			}
		}

		/// <summary>
		/// Target width passed to the bounds-based scaling in Change Depth.
		/// </summary>
		internal virtual TextBox txtShapeX
		{
			get
			{
				return _txtShapeX;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_txtShapeX = value;
			}
		}

		/// <summary>
		/// Target height passed to the bounds-based scaling in Change Depth.
		/// </summary>
		internal virtual TextBox txtShapeY
		{
			get
			{
				return _txtShapeY;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_txtShapeY = value;
			}
		}

		/// <summary>
		/// Center anchor option; Load replaces its designer string Tag with the AnchorPoint value
		/// the anchor lookup casts to.
		/// </summary>
		internal virtual RadioButton optC
		{
			get
			{
				return _optC;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_optC = value;
			}
		}

		/// <summary>
		/// Bottom-right anchor option, tagged with its AnchorPoint in Load.
		/// </summary>
		internal virtual RadioButton optBR
		{
			get
			{
				return _optBR;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_optBR = value;
			}
		}

		/// <summary>
		/// Bottom-left anchor option; checked in the designer, so it is the anchor used until the
		/// user picks another.
		/// </summary>
		internal virtual RadioButton optBL
		{
			get
			{
				return _optBL;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_optBL = value;
			}
		}

		/// <summary>
		/// Top-right anchor option, tagged with its AnchorPoint in Load.
		/// </summary>
		internal virtual RadioButton optTR
		{
			get
			{
				return _optTR;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_optTR = value;
			}
		}

		/// <summary>
		/// Top-left anchor option, tagged with its AnchorPoint in Load.
		/// </summary>
		internal virtual RadioButton optTL
		{
			get
			{
				return _optTL;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_optTL = value;
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label14
		{
			get
			{
				return _Label14;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label14 = value;
			}
		}

		/// <summary>
		/// Y offset or target for Move; reset to 0 by the Move button when it does not parse.
		/// </summary>
		internal virtual TextBox txtShapLocY
		{
			get
			{
				return _txtShapLocY;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_txtShapLocY = value;
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label13
		{
			get
			{
				return _Label13;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label13 = value;
			}
		}

		/// <summary>
		/// X offset or target for Move; reset to 0 by the Move button when it does not parse.
		/// </summary>
		internal virtual TextBox txtShapLocX
		{
			get
			{
				return _txtShapLocX;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_txtShapLocX = value;
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label12
		{
			get
			{
				return _Label12;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label12 = value;
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label11
		{
			get
			{
				return _Label11;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label11 = value;
			}
		}

		/// <summary>
		/// Union button; the setter moves its Click handler to whichever control is assigned.
		/// </summary>
		internal virtual Button btnUnion1
		{
			get
			{
				return _btnUnion1;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Handler delegate shared by the remove and add steps.
				EventHandler value_Click = new EventHandler(btnUnion1_Click);
				var withBlock = _btnUnion1;
				if (withBlock != null)
				{
					withBlock.Click -= value_Click;
				}

				_btnUnion1 = value;
				withBlock = _btnUnion1;
				if (withBlock != null)
				{
					withBlock.Click += value_Click;
				}
			}
		}

		/// <summary>
		/// Button running the Intersect boolean on the selected shapes.
		/// </summary>
		internal virtual Button Button1
		{
			get
			{
				return _Button1;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Handler delegate shared by the remove and add steps.
				EventHandler value_Click = new EventHandler(Button1_Click);
				var withBlock = _Button1;
				if (withBlock != null)
				{
					withBlock.Click -= value_Click;
				}

				_Button1 = value;
				withBlock = _Button1;
				if (withBlock != null)
				{
					withBlock.Click += value_Click;
				}
			}
		}

		/// <summary>
		/// Button running the Difference boolean on the selected shapes.
		/// </summary>
		internal virtual Button Button2
		{
			get
			{
				return _Button2;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Handler delegate shared by the remove and add steps.
				EventHandler value_Click = new EventHandler(Button2_Click);
				var withBlock = _Button2;
				if (withBlock != null)
				{
					withBlock.Click -= value_Click;
				}

				_Button2 = value;
				withBlock = _Button2;
				if (withBlock != null)
				{
					withBlock.Click += value_Click;
				}
			}
		}

		/// <summary>
		/// Marks the selected shape as its part's perimeter; read by Change Depth, which also
		/// resizes the part from that shape.
		/// </summary>
		internal virtual CheckBox chkIsPerimeter
		{
			get
			{
				return _chkIsPerimeter;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_chkIsPerimeter = value;
			}
		}

		/// <summary>
		/// Scrolling panel holding every group and button; AutoScroll lets the tall layout fit a
		/// shorter window.
		/// </summary>
		internal virtual Panel Panel1
		{
			get
			{
				return _Panel1;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Panel1 = value;
			}
		}

		/// <summary>
		/// Move button; dispatches to an absolute or relative move by the mode radio buttons.
		/// </summary>
		internal virtual Button btnMove
		{
			get
			{
				return _btnMove;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Handler delegate shared by the remove and add steps.
				EventHandler value_Click = new EventHandler(btnMove_Click);
				var withBlock = _btnMove;
				if (withBlock != null)
				{
					withBlock.Click -= value_Click;
				}

				_btnMove = value;
				withBlock = _btnMove;
				if (withBlock != null)
				{
					withBlock.Click += value_Click;
				}
			}
		}

		/// <summary>
		/// Reference Y for absolute moves; visible only in absolute mode.
		/// </summary>
		internal virtual TextBox txtMoveFromY
		{
			get
			{
				return _txtMoveFromY;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_txtMoveFromY = value;
			}
		}

		/// <summary>
		/// Reference X for absolute moves; visible only in absolute mode.
		/// </summary>
		internal virtual TextBox txtMoveFromX
		{
			get
			{
				return _txtMoveFromX;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_txtMoveFromX = value;
			}
		}

		/// <summary>
		/// Separate container for the Relative and Absolute options, which keeps them out of the
		/// anchor group so the two sets of radio buttons toggle independently.
		/// </summary>
		internal virtual GroupBox GroupBox3
		{
			get
			{
				return _GroupBox3;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GroupBox3 = value;
			}
		}

		/// <summary>
		/// Relative-move option; both CheckedChanged and Click are wired, and the Click handler
		/// does the visible work.
		/// </summary>
		internal virtual RadioButton optRelative
		{
			get
			{
				return _optRelative;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Two delegates are built so both events are moved together from the old control
				// to the new one.
				EventHandler value_CheckedChanged = new EventHandler(optRelative_CheckedChanged);
				EventHandler value_Click = new EventHandler(optRelative_Click);
				var withBlock = _optRelative;
				if (withBlock != null)
				{
					withBlock.CheckedChanged -= value_CheckedChanged;
					withBlock.Click -= value_Click;
				}

				_optRelative = value;
				withBlock = _optRelative;
				if (withBlock != null)
				{
					withBlock.CheckedChanged += value_CheckedChanged;
					withBlock.Click += value_Click;
				}
			}
		}

		/// <summary>
		/// Absolute-move option, wired the same way as the relative option.
		/// </summary>
		internal virtual RadioButton optAbsolute
		{
			get
			{
				return _optAbsolute;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Two delegates are built so both events are moved together from the old control
				// to the new one.
				EventHandler value_CheckedChanged = new EventHandler(optAbsolute_CheckedChanged);
				EventHandler value_Click = new EventHandler(optAbsolute_Click);
				var withBlock = _optAbsolute;
				if (withBlock != null)
				{
					withBlock.CheckedChanged -= value_CheckedChanged;
					withBlock.Click -= value_Click;
				}

				_optAbsolute = value;
				withBlock = _optAbsolute;
				if (withBlock != null)
				{
					withBlock.CheckedChanged += value_CheckedChanged;
					withBlock.Click += value_Click;
				}
			}
		}

		/// <summary>
		/// Plain label property with no events.
		/// </summary>
		internal virtual Label Label16
		{
			get
			{
				return _Label16;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label16 = value;
			}
		}

		/// <summary>
		/// Caption over the reference point inputs; shown and hidden with them.
		/// </summary>
		internal virtual Label lblReferenceXY
		{
			get
			{
				return _lblReferenceXY;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_lblReferenceXY = value;
			}
		}

		/// <summary>
		/// Point-pick button shown in absolute mode; its click only turns it green.
		/// </summary>
		internal virtual Button btnPickPoint
		{
			get
			{
				return _btnPickPoint;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Handler delegate shared by the remove and add steps.
				EventHandler value_Click = new EventHandler(btnPickPoint_Click);
				var withBlock = _btnPickPoint;
				if (withBlock != null)
				{
					withBlock.Click -= value_Click;
				}

				_btnPickPoint = value;
				withBlock = _btnPickPoint;
				if (withBlock != null)
				{
					withBlock.Click += value_Click;
				}
			}
		}

		/// <summary>
		/// Library picker; committing a selection loads that file as a new part, and Delete removes
		/// the file.
		/// </summary>
		internal virtual ComboBox cboPart_Library
		{
			get
			{
				return _cboPart_Library;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// SelectionChangeCommitted fires only for user choices, so setting SelectedIndex
				// in code, as LoadPartLibrary does, does not load a part.
				EventHandler value_SelectionChangeCommitted = new EventHandler(cboPart_Library_SelectionChangeCommitted);
				KeyEventHandler value_KeyDown = new KeyEventHandler(cboPart_Library_KeyDown);
				var withBlock = _cboPart_Library;
				if (withBlock != null)
				{
					withBlock.SelectionChangeCommitted -= value_SelectionChangeCommitted;
					withBlock.KeyDown -= value_KeyDown;
				}

				_cboPart_Library = value;
				withBlock = _cboPart_Library;
				if (withBlock != null)
				{
					withBlock.SelectionChangeCommitted += value_SelectionChangeCommitted;
					withBlock.KeyDown += value_KeyDown;
				}
			}
		}

		/// <summary>
		/// Context menu attached to the parts list in the designer.
		/// </summary>
		internal virtual ContextMenuStrip ContextMenuStrip1
		{
			get
			{
				return _ContextMenuStrip1;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_ContextMenuStrip1 = value;
			}
		}

		/// <summary>
		/// Save Part menu item; writes to the library under the right-clicked row's text.
		/// </summary>
		internal virtual ToolStripMenuItem SavePartToolStripMenuItem
		{
			get
			{
				return _SavePartToolStripMenuItem;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Handler delegate shared by the remove and add steps.
				EventHandler value_Click = new EventHandler(SavePartToolStripMenuItem_Click);
				var withBlock = _SavePartToolStripMenuItem;
				if (withBlock != null)
				{
					withBlock.Click -= value_Click;
				}

				_SavePartToolStripMenuItem = value;
				withBlock = _SavePartToolStripMenuItem;
				if (withBlock != null)
				{
					withBlock.Click += value_Click;
				}
			}
		}

		/// <summary>
		/// Explode menu item; splits the right-clicked part into new parts.
		/// </summary>
		internal virtual ToolStripMenuItem ExplodeToolStripMenuItem
		{
			get
			{
				return _ExplodeToolStripMenuItem;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				// Handler delegate shared by the remove and add steps.
				EventHandler value_Click = new EventHandler(ExplodeToolStripMenuItem_Click);
				var withBlock = _ExplodeToolStripMenuItem;
				if (withBlock != null)
				{
					withBlock.Click -= value_Click;
				}

				_ExplodeToolStripMenuItem = value;
				withBlock = _ExplodeToolStripMenuItem;
				if (withBlock != null)
				{
					withBlock.Click += value_Click;
				}
			}
		}

		/// <summary>
		/// Rebuilds the list box rows from the main window's Parts on the current sheet and
		/// material, keeping their order so row i is filtered part i.
		/// </summary>
		public void refreasPartList()
		{
			// Runs first so parts with no shapes are gone before the rows are built and the row
			// indices line up with the filtered list other handlers rebuild.
			EmptyShape();
            // Filter: SheetNumber equals the sheet track bar's value and Material_Type equals the
            // material combo text; every handler here uses this exact filter.
            var listOfValidParts = 
	            PartNester4.My.MyProject.Forms.frmMain.Parts
		            .Where(pp => pp.SheetNumber == PartNester4.My.MyProject.Forms.frmMain.trkSheet.Value & pp.Material_Type == PartNester4.My.MyProject.Forms.frmMain.cboMaterial.Text)
		            .ToList();

            lstParts.Items.Clear();
			foreach (var validPart in listOfValidParts)
			{
				// string.Compare is greater than zero only for a non-empty name, so an empty name,
				// and a null one, which sorts below any string, shows as No Name.
				if (string.Compare(validPart.Part_Name, "", false) > 0)
				{
					lstParts.Items.Add(validPart.Part_Name);
				}
				else
				{
					lstParts.Items.Add("No Name");
				}
			}
		}

		/// <summary>
		/// Removes every part on the current sheet and material whose Shapes list is empty.
		/// </summary>
		public void EmptyShape()
		{
			// ToList takes a copy, so removing from Parts inside the loop does not disturb the
			// sequence being walked.
			var items = PartNester4.My.MyProject.Forms.frmMain.Parts
				.Where(pp => pp.SheetNumber == PartNester4.My.MyProject.Forms.frmMain.trkSheet.Value & pp.Material_Type == PartNester4.My.MyProject.Forms.frmMain.cboMaterial.Text)
				.ToList();
			foreach (var item in items)
			{
				if (item.Shapes.Count == 0)
				{
					PartNester4.My.MyProject.Forms.frmMain.Parts.Remove(item);
				}
			}
		}

		/// <summary>
		/// Finishes setup once the form loads: numeric handlers, the layer list, the anchor tags,
		/// the move mode from settings, and the part library.
		/// </summary>
		private void frmPartInfo_Load(object sender, EventArgs e)
		{
			modMisc.AttachNumericHandlersRecursive(this);
			cboShapeLayer.Items.Clear();
			// Copies the tool-path form's current layer items; later layer changes there are not
			// reflected until this list is filled again.
			cboShapeLayer.Items.AddRange((object[])PartNester4.My.MyProject.Forms.frmToolPath.cboLayers.Items.Cast<object>().ToArray<object>());
			// Replaces the designer's string tags with AnchorPoint values; GetSelectedScaleAnchor
			// casts Tag to AnchorPoint and would fall to its catch if the strings stayed.
			optBL.Tag = AnchorPoint.BottomLeft;
			optBR.Tag = AnchorPoint.BottomRight;
			optTR.Tag = AnchorPoint.TopRight;
			optTL.Tag = AnchorPoint.TopLeft;
			optC.Tag = AnchorPoint.Center;
			// Reads the saved move mode, defaulting to True; the click handlers store
			// optRelative.Checked under this key.
			var optRefSetting = modMyini.XMLReadSetting("CAD", "Opt_Ref", "True", "");
			// Only the exact text False picks absolute mode; any other value, including a missing
			// setting, leaves relative mode.
			if (string.Compare(optRefSetting, "False", false) == 0)
			{
				optAbsolute.Checked = true;
				optRelative.Checked = false;
				txtMoveFromX.Visible = true;
				txtMoveFromY.Visible = true;
				lblReferenceXY.Visible = true;
				btnPickPoint.Visible = true;
			}
			else
			{
				optAbsolute.Checked = false;
				optRelative.Checked = true;
				txtMoveFromX.Visible = false;
				txtMoveFromY.Visible = false;
				lblReferenceXY.Visible = false;
				btnPickPoint.Visible = false;
			}

			// Runs last so the library combo box is filled after the rest of the form is ready.
			LoadPartLibrary();
		}

		/// <summary>
		/// Fills the library combo box with a none entry followed by the base name of each .prt
		/// file in the library folder.
		/// </summary>
		public void LoadPartLibrary()
		{
			string librariesFolder = Path.Combine(modMyini.SettingsFolder, "Part_Library");
			if (!Directory.Exists(librariesFolder))
			{
				// Creates the folder on first use so GetFiles below does not fail on a missing
				// directory.
				Directory.CreateDirectory(librariesFolder);
			}

			cboPart_Library.Items.Clear();
			string[] files = Directory.GetFiles(librariesFolder, "*.prt");
			// The none entry is always at index 0; Save Part refuses that name.
			cboPart_Library.Items.Add("none");
			foreach (string f in files)
			{
				cboPart_Library.Items.Add(Path.GetFileNameWithoutExtension(f));
			}

			// Always true after none is added, so the combo box starts on none; SelectedIndex set
			// in code does not raise SelectionChangeCommitted, so nothing loads.
			if (cboPart_Library.Items.Count > 0)
			{
				cboPart_Library.SelectedIndex = 0;
			}
		}

		/// <summary>
		/// Empty handler with no work.
		/// </summary>
		private void Button10_Click(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// Selects the list row for the given part by its position in the freshly filtered list.
		/// </summary>
		public void AutoSelectPart(clsParts p)
		{
			try
			{
                var listOfValidParts = 
	                PartNester4.My.MyProject.Forms.frmMain.Parts
		                .Where(pp => pp.SheetNumber == PartNester4.My.MyProject.Forms.frmMain.trkSheet.Value & pp.Material_Type == PartNester4.My.MyProject.Forms.frmMain.cboMaterial.Text)
		                .ToList();
				// IndexOf returns -1 when p is not on the current sheet and material, which clears
				// the selection.
				int i = listOfValidParts.IndexOf(p);
				// An index past the rows the list holds throws; the empty catch leaves the list
				// unchanged in that case.
				lstParts.SelectedIndex = i;
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Shows the clicked part: selects it in the sheet viewer, copies its values into the
		/// PartInfo fields and makes it the main window's ClickPart.
		/// </summary>
		private void lstParts_MouseUp(object sender, MouseEventArgs e)
		{
			// Clears the viewer's selection first so only the listed part stays selected
			// afterward.
			PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.ClearSelection();
			// Rebuilt with the same filter as refreasPartList, so SelectedIndex points at the part
			// shown in that row.
			var listOfValidParts = PartNester4.My.MyProject.Forms.frmMain.Parts.Where(pp =>pp.SheetNumber == PartNester4.My.MyProject.Forms.frmMain.trkSheet.Value & pp.Material_Type == PartNester4.My.MyProject.Forms.frmMain.cboMaterial.Text).ToList();
			int selectedItem = lstParts.SelectedIndex;

			// Returns without change when nothing is selected (-1) or the sheet has no matching
			// parts.
			if (listOfValidParts.Count != 0 && selectedItem >= 0)
			{
				var viewer = PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1;
				var selectedPart = listOfValidParts[selectedItem];
				viewer.SelectPart(selectedPart);
				viewer.InvalidateQueued();
				txtPartName.Text = listOfValidParts[selectedItem].Part_Name;
				txtSizeX.Text = Conversions.ToString(listOfValidParts[selectedItem].Width);
				txtSizeY.Text = Conversions.ToString(listOfValidParts[selectedItem].Length);
				txtThickness.Text = Conversions.ToString(listOfValidParts[selectedItem].Depth);
				txtUnitNumber.Text = Conversions.ToString(listOfValidParts[selectedItem].Unit_Number);
				UpDownSheetNumber.Value = new decimal(listOfValidParts[selectedItem].SheetNumber);
				// Start values are rounded to three decimals for display, for example 12.34567
				// shows as 12.346.
				txtStartX.Text = Conversions.ToString(Math.Round(listOfValidParts[selectedItem].Start_X, 3));
				txtStartY.Text = Conversions.ToString(Math.Round(listOfValidParts[selectedItem].Start_Y, 3));
				PartNester4.My.MyProject.Forms.frmMain.GetShapeDepths();

				// Set last, after the fields are filled and GetShapeDepths has run.
				PartNester4.My.MyProject.Forms.frmMain.ClickPart = listOfValidParts[selectedItem];
			}
		}

		/// <summary>
		/// Returns the AnchorPoint held in the Tag of the checked radio button among grpShapeInfo's
		/// direct children.
		/// </summary>
		public AnchorPoint GetSelectedScaleAnchor()
		{
			AnchorPoint result = default;
			try
			{
				// Only direct children are searched, so the Relative and Absolute options inside
				// their own group box are never picked up; radio buttons sharing grpShapeInfo
				// allow one checked at a time.
				var rb = grpShapeInfo.Controls.OfType<RadioButton>().FirstOrDefault(r => r.Checked);
				if (rb is null)
					throw new InvalidOperationException("No ScaleAnchor selected.");
				// The cast needs the enum tags set in Load.
				result = (AnchorPoint)rb.Tag;
			}
			catch (Exception ex)
			{
				// A missing or uncastable anchor is swallowed here, and the method returns result
				// still holding default(AnchorPoint).
				ProjectData.SetProjectError(ex);
				Exception ex2 = ex;
				ProjectData.ClearProjectError();
			}
			return result;
		}

		/// <summary>
		/// Applies the Shape Info fields to every selected shape: depth, layer, size by the
		/// combined bounds, and perimeter flag, then rebuilds waste for all sheets and repaints.
		/// </summary>
		private void btnChangeDepth_Click(object sender, EventArgs e)
		{
			lstShape singleShape = new lstShape();
			// Validates every TextBox directly in grpShapeInfo before anything is changed.
			var controlEnumerator = grpShapeInfo.Controls.GetEnumerator();
			while (controlEnumerator.MoveNext())
			{
				Control current = (Control)controlEnumerator.Current;
				if (current is TextBox)
				{
					TextBox tb = (TextBox)current;
					// A box passes if it parses as a number or reads exactly Varies; the first
					// failing box ends the click before the undo snapshot, so nothing changes.
					if (
						!modMisc.checkIfDoubleAsync(tb) &
						string.Compare(tb.Text, "Varies", false) != 0)
					{
						return;
					}
				}
			}
				
			// Snapshot is taken after validation and before any shape is changed.
			PartNester4.My.MyProject.Forms.frmMain.SaveUndoSnapshot();
			var selectedAnchor = GetSelectedScaleAnchor();
			
			
			if (PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes.Count > 0)
			{
				// Combined bounds of the whole selection are taken once before the loop, so every
				// shape is scaled against the same box.
				var bounds = modBounds.GetCombinedBounds(PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes);
				int lastSelected = PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes.Count - 1;
				int j = 0;
				while (j <= lastSelected)
				{
					singleShape = new lstShape();
					singleShape = PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes[j];
					// The owning part is the first one holding a shape with this shape's ID; it is
					// needed for the perimeter swap and the resize below.
					var part = PartNester4.My.MyProject.Forms.frmMain.Parts
						.FirstOrDefault(p => p.Shapes.Any(ss => ss.ID == singleShape.ID));
					PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes[j].LayerName = cboShapeLayer.Text;
					int lastSegment = PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes[j].Shape.Count - 1;
					int k = 0;
					while (k <= lastSegment)
					{
						// Varies leaves each segment's existing depth; otherwise the depth is
						// stored negative, for example 0.5 becomes Z1 = Z2 = -0.5.
						if (string.Compare(txtShapeZ.Text, "Varies", false) != 0)
						{
							PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes[j].Shape[k].Z1 = Conversions.ToDouble(txtShapeZ.Text) * -1.0;
							PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes[j].Shape[k].Z2 = Conversions.ToDouble(txtShapeZ.Text) * -1.0;
							// Circles also carry a center Z, which gets the same negated depth.
							if (singleShape.isCircle)
							{
								PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes[j].Shape[k].CZ = Conversions.ToDouble(txtShapeZ.Text) * -1.0;
							}
						}

						// Segment layers change only when a layer name is given; the shape's own
						// LayerName was already set above, even to empty text.
						if (string.Compare(cboShapeLayer.Text, "", false) > 0)
						{
							PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes[j].Shape[k].LayerName = cboShapeLayer.Text;
						}

						k++;
					}

					// Scales toward the target width and height from the Size boxes, using the
					// chosen anchor and the shared selection bounds.
					singleShape = modScaleXYZ.ScaleShapeToSize_ByBounds(singleShape, Conversions.ToDouble(txtShapeX.Text), Conversions.ToDouble(txtShapeY.Text), selectedAnchor, bounds.MinX, bounds.MinY, bounds.MaxX, bounds.MaxY, 0.25, 1E-07);
					singleShape.CalculateBoundingBox();
					// Making a new perimeter first clears the first existing perimeter found in
					// the part, then flags this shape both on the local reference and in the
					// selection list.
					if (singleShape.IsPerimeter == false & chkIsPerimeter.Checked)
					{
						foreach (var perimeterShape in part.Shapes )
						{
							if (perimeterShape.IsPerimeter)
							{
								perimeterShape.IsPerimeter = false;
								break;
							}
						}

						singleShape.IsPerimeter = true;
						PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes[j].IsPerimeter = true;
					}

					// Unchecking the box removes the perimeter flag from a shape that had it.
					if (singleShape.IsPerimeter == true & chkIsPerimeter.Checked == false)
					{
						singleShape.IsPerimeter = false;
						PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes[j].IsPerimeter = false;
					}

					// With the box checked, the part's size follows the shape's bounding box; a
					// rotated part swaps the two, for example a box 30 wide and 10 high gives
					// Width 10 and Length 30.
					if (chkIsPerimeter.Checked)
					{
						part.Width = singleShape.BoundingBoxWidth;
						part.Length = singleShape.BoundingBoxHeight;
						if (part.Is_rotated == 1)
						{
							part.Width = singleShape.BoundingBoxHeight;
							part.Length = singleShape.BoundingBoxWidth;
						}
					}

					// Copies the scaled segments back into the selected shape and recomputes its
					// bounding box for drawing and later bounds.
					PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes[j].Shape = singleShape.Shape;
					PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes[j].CalculateBoundingBox();
					j++;
				}

				bounds = modBounds.GetCombinedBounds(PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes);
			}

			// The layer list on the tool-path form is reloaded since a layer name may have
			// changed.
			PartNester4.My.MyProject.Forms.frmToolPath.LoadLayers();
			// Waste is cleared and rebuilt for every sheet of every material because shape
			// geometry may have changed.
			PartNester4.My.MyProject.Forms.frmMain.Waste.Clear();
			int lastMaterial = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets.Count - 1;
			int i = 0;
			while (i <= lastMaterial)
			{
				// Keys are visited by position; each material key then walks its sheets.
				string key = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets.Keys.ElementAtOrDefault(i);
				int lastSheet = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].cv.Count - 1;
				int l = 0;
				while (l <= lastSheet)
				{
					double sheetX = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].cv[l].SheetX;
					double sheetY = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].cv[l].SheetY;
					double sheetZ = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].cv[l].SheetZ;
					// Sheet numbers passed to SetWaste are 1-based, so list index l becomes l + 1.
					PartNester4.My.MyProject.Forms.frmMain.SetWaste(l + 1, key, sheetX, sheetY, sheetZ);
					l++;
				}

				i++;
			}

			PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.InvalidateQueued();
		}

		/// <summary>
		/// Writes the PartInfo fields back to the selected part: sheet number, a move to the new
		/// start point, and the name.
		/// </summary>
		private void btnChangePart_Click(object sender, EventArgs e)
		{
			PartNester4.My.MyProject.Forms.frmMain.SaveUndoSnapshot();
			var listOfValidParts = PartNester4.My.MyProject.Forms.frmMain.Parts.Where(pp => pp.SheetNumber == PartNester4.My.MyProject.Forms.frmMain.trkSheet.Value & pp.Material_Type == PartNester4.My.MyProject.Forms.frmMain.cboMaterial.Text).ToList();
			int selectedItem = lstParts.SelectedIndex;


			if (selectedItem != -1)
			{
				// The move is the difference between typed and stored start, for example Start_X
				// 10 and a typed 25 move the shapes 15 in X.
				double TX = Conversions.ToDouble(txtStartX.Text) - listOfValidParts[selectedItem].Start_X;
				double TY = Conversions.ToDouble(txtStartY.Text) - listOfValidParts[selectedItem].Start_Y;
				// The sheet number is set before the move, so the part may drop out of the current
				// sheet's filter after this click.
				listOfValidParts[selectedItem].SheetNumber = Convert.ToInt32(UpDownSheetNumber.Value);
				// Every shape in the part is shifted by TX and TY through trig.movePart.
				listOfValidParts[selectedItem].Shapes = trig.movePart(listOfValidParts[selectedItem].Shapes, TX, TY);
				trig.LowerLeft(listOfValidParts[selectedItem]);
				listOfValidParts[selectedItem].Part_Name = txtPartName.Text;
				PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.Invalidate();
				PartNester4.My.MyProject.Forms.frmMain.setSheetInfo();
			}
		}

		/// <summary>
		/// Reports whether the given key is in the main window's held-keys collection.
		/// </summary>
		private bool IsKeyDown(Keys key)
		{
			// The main window, which holds this pane, keeps the keys held down at the moment of the call.
			bool result = PartNester4.My.MyProject.Forms.frmMain.keysHeld.Contains(key);
			return result;
		}

		/// <summary>
		/// Unions the selected shapes, adds the result to the part owning the first selected shape,
		/// and deletes the originals.
		/// </summary>
		private void btnUnion1_Click(object sender, EventArgs e)
		{
			var selectedShapes = new List<lstShape>();
			var shapes = new List<lstShape>();

			
			bool isPerimeterInvolved = false;
			if (PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes.Count > 0)
			{
				
				PartNester4.My.MyProject.Forms.frmMain.SaveUndoSnapshot();

				selectedShapes = new List<lstShape>();
				// This is the viewer's own list, not a copy, so flags changed below change the
				// selected shapes themselves.
				selectedShapes = PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes;


				// Looks for a perimeter among the selection; the first one found has its flag
				// cleared so the flag can move onto the union result.
				int i = 0;
				int lastSelected = selectedShapes.Count - 1;
				checked
				{
					while (i <= lastSelected)
					{
						if (selectedShapes[i].IsPerimeter == true)
						{
							isPerimeterInvolved = true;
							selectedShapes[i].IsPerimeter = false;
							break;
						}

						i++;
					}
				}

				// The owning part is located through the first selected shape's ID; the result
				// shapes are added to that part.
				var part = PartNester4.My.MyProject.Forms.frmMain.Parts
					.FirstOrDefault(p => p.Shapes.Any(s => s.ID == selectedShapes[0].ID));
				shapes = modBooleanShapes.BooleanCombineShapes(selectedShapes, BooleanCombineOp.Union, 0.05, 1000.0, 1E-07);
				
				// When the boolean returns nothing, no shapes are added, but the selected
				// originals are still deleted below.
				if (shapes.Count > 0)
				{
					var converter = new clsLinesToArc();
					// Only the first result shape has its line runs replaced with arcs.
					shapes[0].Shape = converter.ReplaceArcs(shapes[0].Shape);

					// A union involving the perimeter makes the first result the perimeter and
					// resizes the part to the combined bounds of all result shapes.
					if (isPerimeterInvolved)
					{
						shapes[0].IsPerimeter = true;
						var bounds = modBounds.GetCombinedBounds(shapes);
						part.Width = bounds.Width;
						part.Length = bounds.Height;
					}
					
					part.Shapes.AddRange(shapes);
				}

				// Deleting the selection removes the originals after the result has been added to
				// the part.
				PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.DeleteSelectedShape();
				PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.InvalidateQueued();
			}
		}

		/// <summary>
		/// Intersects the selected shapes, following the same steps as the union handler.
		/// </summary>
		private void Button1_Click(object sender, EventArgs e)
		{
			List<lstShape> selectedShapes = new List<lstShape>();
			List<lstShape> shapes = new List<lstShape>();
			bool isPerimeterInvolved = false;
			if (PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes.Count > 0)
			{
				PartNester4.My.MyProject.Forms.frmMain.SaveUndoSnapshot();
				selectedShapes = new List<lstShape>();
				// The viewer's own selection list, so perimeter flags cleared below change the
				// shapes themselves.
				selectedShapes = PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes;

				// Finds and clears the first perimeter flag among the selection so it can pass to
				// the result.
				int i = 0;
				int lastSelected = selectedShapes.Count - 1;
				checked
				{
					while (i <= lastSelected)
					{
						if (selectedShapes[i].IsPerimeter == true)
						{
							isPerimeterInvolved = true;
							selectedShapes[i].IsPerimeter = false;
							break;
						}

						i++;
					}
				}

				var part = PartNester4.My.MyProject.Forms.frmMain.Parts
					.FirstOrDefault(p => p.Shapes.Any(s => s.ID == selectedShapes[0].ID));
				// Same tolerances as the union; only the operation differs.
				shapes = modBooleanShapes.BooleanCombineShapes(selectedShapes, BooleanCombineOp.Intersect, 0.05, 1000.0, 1E-07);
				if (shapes.Count > 0)
				{
					var converter = new clsLinesToArc();
					shapes[0].Shape = converter.ReplaceArcs(shapes[0].Shape);

					// The perimeter flag moves to the first result, but unlike the union the
					// part's Width and Length are not updated.
					if (isPerimeterInvolved)
						shapes[0].IsPerimeter = true;
					part.Shapes.AddRange(shapes);
				}

				// Originals are removed after the result is added to the part.
				PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.DeleteSelectedShape();
				PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.InvalidateQueued();
			}
		}

		/// <summary>
		/// Subtracts shapes from the selection with Difference, following the same steps as the
		/// intersect handler.
		/// </summary>
		private void Button2_Click(object sender, EventArgs e)
		{
			List<lstShape> selectedShapes = new List<lstShape>();
			List<lstShape> shapes = new List<lstShape>();
			bool isPerimeterInvolved = false;
			if (PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes.Count > 0)
			{
				PartNester4.My.MyProject.Forms.frmMain.SaveUndoSnapshot();
				selectedShapes = new List<lstShape>();
				// The viewer's own selection list, so perimeter flags cleared below change the
				// shapes themselves.
				selectedShapes = PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes;

				// Finds and clears the first perimeter flag among the selection so it can pass to
				// the result.
				int i = 0;
				int lastSelected = selectedShapes.Count - 1;
				checked
				{
					while (i <= lastSelected)
					{
						if (selectedShapes[i].IsPerimeter == true)
						{
							isPerimeterInvolved = true;
							selectedShapes[i].IsPerimeter = false;
							break;
						}

						i++;
					}
				}

				var part = PartNester4.My.MyProject.Forms.frmMain.Parts
					.FirstOrDefault(p => p.Shapes.Any(s => s.ID == selectedShapes[0].ID));
				// Difference results depend on the order of shapes in the selection list.
				shapes = modBooleanShapes.BooleanCombineShapes(selectedShapes, BooleanCombineOp.Difference, 0.05, 1000.0, 1E-07);
				if (shapes.Count > 0)
				{
					var converter = new clsLinesToArc();
					shapes[0].Shape = converter.ReplaceArcs(shapes[0].Shape);

					// The perimeter flag moves to the first result; the part's size is left as it
					// was.
					if (isPerimeterInvolved)
						shapes[0].IsPerimeter = true;
					part.Shapes.AddRange(shapes);
				}

				// Originals are removed after the result is added to the part.
				PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.DeleteSelectedShape();
				PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.InvalidateQueued();
			}
		}

		/// <summary>
		/// Moves the selected shapes either by an offset or to an absolute target, then rebuilds
		/// all waste and repaints.
		/// </summary>
		private void btnMove_Click(object sender, EventArgs e)
		{
			AnchorPoint selectedAnchor = GetSelectedScaleAnchor();
			double result = 0.0;
			string moveXText = txtShapLocX.Text;

			if (!double.TryParse(moveXText, out result))
			{
				txtShapLocX.Text = Conversions.ToString(0);
			}

			string moveYText = txtShapLocY.Text;
			result = 0.0;
			bool isMoveYInvalid = !double.TryParse(moveYText, out result);
			if (isMoveYInvalid)
			{
				txtShapLocY.Text = Conversions.ToString(0);
			}

			// With nothing selected the click changes only the text boxes, not the shapes.
			if (PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes.Count > 0)
			{
				PartNester4.My.MyProject.Forms.frmMain.SaveUndoSnapshot();
				// Absolute mode passes the target, the chosen anchor and the reference point from
				// the Move From boxes; relative mode passes only the offsets.
				if (optAbsolute.Checked)
				{
					trig.MovePartAbsolute(PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes, Conversions.ToDouble(txtShapLocX.Text), Conversions.ToDouble(txtShapLocY.Text), selectedAnchor, Conversions.ToDouble(txtMoveFromX.Text), Conversions.ToDouble(txtMoveFromY.Text));
				}
				else
				{
					trig.movePart(PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes, Conversions.ToDouble(txtShapLocX.Text), Conversions.ToDouble(txtShapLocY.Text));
				}

				// Waste is rebuilt for every sheet of every material, sheet numbers passed
				// 1-based.
				PartNester4.My.MyProject.Forms.frmMain.Waste.Clear();
				int i = 0;
				int lastMaterial = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets.Count - 1;
				checked
				{
					while (i <= lastMaterial)
					{
						string key = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets.Keys.ElementAtOrDefault(i);
						int lastSheet = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].cv.Count - 1;
						int j = 0;
						while (j <= lastSheet)
						{
							double sheetX = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].cv[j].SheetX;
							double sheetY = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].cv[j].SheetY;
							double sheetZ = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].cv[j].SheetZ;
							PartNester4.My.MyProject.Forms.frmMain.SetWaste(j + 1, key, sheetX, sheetY, sheetZ);
							j++;
						}

						i++;
					}

					// Repaint runs once, after every sheet's waste is set.
					PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.InvalidateQueued();
				}
			}
		}

		/// <summary>
		/// Public relative move by the given offsets, doing the same undo, waste rebuild and
		/// repaint as the Move button's relative branch.
		/// </summary>
		public void Move(double MoveX, double MoveY) 
		{
			AnchorPoint selectedAnchor = GetSelectedScaleAnchor();
			// Does nothing, including no snapshot, when no shapes are selected.
			if (PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes.Count > 0)
			{
				PartNester4.My.MyProject.Forms.frmMain.SaveUndoSnapshot();
				trig.movePart(PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes, MoveX, MoveY);
				PartNester4.My.MyProject.Forms.frmMain.Waste.Clear();
				// Waste loop matches btnMove_Click: every material key, every sheet, sheet number
				// j + 1.
				int i = 0;
				int lastMaterial = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets.Count - 1;
				checked
				{
					while (i <= lastMaterial)
					{
						string key = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets.Keys.ElementAtOrDefault(i);
						int lastSheet = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].cv.Count - 1;
						int j = 0;
						while (j <= lastSheet)
						{
							double sheetX = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].cv[j].SheetX;
							double sheetY = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].cv[j].SheetY;
							double sheetZ = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].cv[j].SheetZ;
							PartNester4.My.MyProject.Forms.frmMain.SetWaste(j + 1, key, sheetX, sheetY, sheetZ);
							j++;
						}

						i++;
					}
				}

				PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.InvalidateQueued();
			}
		}

		/// <summary>
		/// The branch taken when Relative becomes checked holds no statements.
		/// </summary>
		private void optRelative_CheckedChanged(object sender, EventArgs e)
		{
			bool isRelative = optRelative.Checked;
			if (isRelative)
			{
			}
		}

		/// <summary>
		/// No work on this event; the Click handler handles the mode change.
		/// </summary>
		private void optAbsolute_CheckedChanged(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// Hides the reference point inputs and pick button in relative mode and shows them
		/// otherwise, then saves the mode.
		/// </summary>
		private void optRelative_Click(object sender, EventArgs e)
		{
			txtMoveFromX.Visible = !optRelative.Checked;
			txtMoveFromY.Visible = !optRelative.Checked;
			lblReferenceXY.Visible = !optRelative.Checked;
			btnPickPoint.Visible = !optRelative.Checked;
			// Saves optRelative.Checked as True or False; Load reads False as absolute mode.
			modMyini.XMLWriteSettings("CAD", "Opt_Ref", Conversions.ToString(optRelative.Checked), "");
		}

		/// <summary>
		/// Shows the reference inputs when absolute mode is checked.
		/// </summary>
		private void optAbsolute_Click(object sender, EventArgs e)
		{
			txtMoveFromX.Visible = optAbsolute.Checked;
			txtMoveFromY.Visible = optAbsolute.Checked;
			lblReferenceXY.Visible = optAbsolute.Checked;
			btnPickPoint.Visible = optAbsolute.Checked;
			// Saves the relative option's state, the same key and meaning as the relative Click
			// handler, so both buttons store one setting.
			modMyini.XMLWriteSettings("CAD", "Opt_Ref", Conversions.ToString(optRelative.Checked), "");
		}

		/// <summary>
		/// Only marks the button green; no point is picked here.
		/// </summary>
		private void btnPickPoint_Click(object sender, EventArgs e)
		{
			btnPickPoint.BackColor = Color.Green;
		}

		/// <summary>
		/// Walks the control tree depth first and attaches a KeyDown handler to each TextBox tagged
		/// IsNumber.
		/// </summary>
		private void AttachNumericHandlers(Control parent)
		{
			var enumerator = parent.Controls.GetEnumerator();
			while (enumerator.MoveNext())
			{
				Control child = (Control)enumerator.Current;
				if (child.HasChildren)
				{
					// Recursing before the child's own check means nested group boxes and panels
					// are covered.
					AttachNumericHandlers(child);
				}

				// Tag must be the exact text IsNumber, as set in the designer for the number
				// boxes.
				bool isNumberBox = child is TextBox && child.Tag != null && string.Compare(child.Tag.ToString(), "IsNumber", false) == 0;
				if (isNumberBox)
				{
					((TextBox)child).KeyDown += (s, args) => NumericTextBox_KeyDown();
				}
			}
		}

		/// <summary>
		/// Empty body, so the attached KeyDown handlers change nothing.
		/// </summary>
		private void NumericTextBox_KeyDown()
		{
		}

		/// <summary>
		/// Loads the chosen library file as a new part placed on the current sheet and material.
		/// </summary>
		private void cboPart_Library_SelectionChangeCommitted(object sender, EventArgs e)
		{
			// The path is the settings folder plus Part_Library and the chosen entry's text with
			// .prt appended.
			clsParts part = PartNester4.My.MyProject.Forms.frmMain.LoadPartFromFile(modMyini.SettingsFolder + "/Part_Library/" + cboPart_Library.Text + ".prt");
			// A null result from the main window's loader adds nothing.
			if (part != null)
			{
				// Sheet and material are set to the current view so the part passes the list
				// filter.
				part.SheetNumber = PartNester4.My.MyProject.Forms.frmMain.trkSheet.Value;
				part.Material_Type = PartNester4.My.MyProject.Forms.frmMain.cboMaterial.Text;
				// A fresh PartID keeps repeated loads of the same file distinct from one another.
				part.PartID = Guid.NewGuid();
				PartNester4.My.MyProject.Forms.frmMain.Parts.Add(part);
				PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.InvalidateQueued();
				PartNester4.My.MyProject.Forms.frmMain.setSheetInfo();
			}
		}

		/// <summary>
		/// Delete key removes the chosen library file from disk and from the combo box.
		/// </summary>
		private void cboPart_Library_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Delete)
			{
				// Blank text has no file to delete, so the key is ignored.
				if (string.IsNullOrWhiteSpace(cboPart_Library.Text))
				{
					return;
				}

				string partPath = Path.Combine(modMyini.SettingsFolder, "Part_Library", cboPart_Library.Text + ".prt");
				// Nothing happens when no file has that name, as for the none entry.
				if (File.Exists(partPath))
				{
					try
					{
						File.Delete(partPath);
						// The entry is removed only after the file delete succeeds, then the
						// selection is cleared.
						cboPart_Library.Items.Remove(cboPart_Library.Text);
						cboPart_Library.SelectedIndex = -1;
						cboPart_Library.Text = "";
					}
					catch (Exception ex2)
					{
						ProjectData.SetProjectError(ex2);
						Exception ex = ex2;
						// Delete failures are reported in a message box and the entry stays in the
						// list.
						MessageBox.Show("Error deleting file: " + ex.Message);
						ProjectData.ClearProjectError();
					}
				}
			}
		}

		/// <summary>
		/// Saves to the library under the right-clicked row's text, then refreshes the library
		/// list.
		/// </summary>
		private void SavePartToolStripMenuItem_Click(object sender, EventArgs e)
		{
			// Skips the none name; an empty RightClickText is not excluded.
			if (string.Compare(RightClickText, "none", false) != 0)
			{
				// A row shown as No Name saves under that name.
				PartNester4.My.MyProject.Forms.frmMain.SavePartToFile(modMyini.SettingsFolder + "/Part_Library/" + RightClickText + ".prt");
				LoadPartLibrary();
			}
		}

		/// <summary>
		/// Records which row a right-click hit, ahead of the context menu actions that read it.
		/// </summary>
		private void lstParts_MouseDown(object sender, MouseEventArgs e)
		{
			if (e.Button == MouseButtons.Right)
			{
				// IndexFromPoint gives the row under the cursor, or a negative value off the rows.
				RightClickIndex = lstParts.IndexFromPoint(e.Location);
				if (RightClickIndex >= 0)
				{
					RightClickText = lstParts.Items[RightClickIndex].ToString();
					// Selecting the row means the MouseUp handler, which reads SelectedIndex,
					// shows this same part.
					lstParts.SelectedIndex = RightClickIndex;
				}
				else
				{
					RightClickText = "";
				}
			}
		}

		/// <summary>
		/// Splits the right-clicked part through ExplodeGroupedPart, adds the new parts, removes
		/// the original, and refreshes the list.
		/// </summary>
		private void ExplodeToolStripMenuItem_Click(object sender, EventArgs e)
		{
			// The filtered list is rebuilt so RightClickIndex maps to the same part as its row.
			var listOfValidParts = PartNester4.My.MyProject.Forms.frmMain.Parts.Where(pp => pp.SheetNumber == PartNester4.My.MyProject.Forms.frmMain.trkSheet.Value & pp.Material_Type == PartNester4.My.MyProject.Forms.frmMain.cboMaterial.Text).ToList();
			// A stale or missing right-click index leaves everything unchanged.
			if (RightClickIndex < 0 || RightClickIndex >= listOfValidParts.Count)
			{
				return;
			}

			List<clsParts> newParts = modExplodeGroupedParts.ExplodeGroupedPart(PartNester4.My.MyProject.Forms.frmMain.Parts, listOfValidParts[RightClickIndex].PartID, 20, 0.01);
			// The original is found again by PartID in the full Parts list so it can be removed.
			var originalPart = PartNester4.My.MyProject.Forms.frmMain.Parts.FirstOrDefault(x => x.PartID == listOfValidParts[RightClickIndex].PartID);
			// The snapshot is taken after the new parts are computed but before Parts is changed.
			PartNester4.My.MyProject.Forms.frmMain.SaveUndoSnapshot();
			PartNester4.My.MyProject.Forms.frmMain.Parts.AddRange(newParts);
			// The new parts stay even if the original cannot be found.
			if (originalPart != null)
			{
				PartNester4.My.MyProject.Forms.frmMain.Parts.Remove(originalPart);
			}
			
			// Refreshing also drops any part with no shapes and keeps the rows in step with the
			// filtered list.
			refreasPartList();
		}
	}
}
