using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
namespace PartNester4;

[DesignerGenerated]
public partial class frmlblDesiner : Form
{
	private IContainer components;

	[AccessedThroughProperty("Label9")]
	private Label _Label9;

	[AccessedThroughProperty("btnUpdate")]
	private Button _btnUpdate;

	[AccessedThroughProperty("Label8")]
	private Label _Label8;

	[AccessedThroughProperty("txtYL")]
	private TextBox _txtYL;

	[AccessedThroughProperty("Button1")]
	private Button _Button1;

	[AccessedThroughProperty("Label7")]
	private Label _Label7;

	[AccessedThroughProperty("txtXL")]
	private TextBox _txtXL;

	[AccessedThroughProperty("Label6")]
	private Label _Label6;

	[AccessedThroughProperty("txtDiscription")]
	private TextBox _txtDiscription;

	[AccessedThroughProperty("Label5")]
	private Label _Label5;

	[AccessedThroughProperty("txtlblHeight")]
	private TextBox _txtlblHeight;

	[AccessedThroughProperty("txtlblWidth")]
	private TextBox _txtlblWidth;

	[AccessedThroughProperty("btnSave")]
	private Button _btnSave;

	[AccessedThroughProperty("ContextMenuStrip1")]
	private ContextMenuStrip _ContextMenuStrip1;

	[AccessedThroughProperty("mnuDelete")]
	private ToolStripMenuItem _mnuDelete;

	[AccessedThroughProperty("txtYpos")]
	private TextBox _txtYpos;

	[AccessedThroughProperty("Label4")]
	private Label _Label4;

	[AccessedThroughProperty("Label3")]
	private Label _Label3;

	[AccessedThroughProperty("Label2")]
	private Label _Label2;

	[AccessedThroughProperty("Label10")]
	private Label _Label10;

	[AccessedThroughProperty("Label11")]
	private Label _Label11;

	[AccessedThroughProperty("Label1")]
	private Label _Label1;

	[AccessedThroughProperty("Panel1")]
	private Panel _Panel1;

	[AccessedThroughProperty("txtXpos")]
	private TextBox _txtXpos;

	[AccessedThroughProperty("txtFontSize")]
	private TextBox _txtFontSize;

	[AccessedThroughProperty("cboFont")]
	private ComboBox _cboFont;

	[AccessedThroughProperty("cboInfo")]
	private ComboBox _cboInfo;

	[AccessedThroughProperty("cboLabels")]
	private ComboBox _cboLabels;

	[AccessedThroughProperty("GroupBox2")]
	private GroupBox _GroupBox2;

	[AccessedThroughProperty("GroupBox1")]
	private GroupBox _GroupBox1;

	[AccessedThroughProperty("btnDelete")]
	private Button _btnDelete;

	private List<clsLabelInfoButton> lstbtn;

	private Point mousepoint;

	private double Scale_X;

	private double Scale_Y;

	private int lblIndex;

	public frmlblDesiner()
	{
		base.Load += new EventHandler(frmDesigner_Load);
		base.Resize += new EventHandler(frmDesigner_Resize);
		lstbtn = new List<clsLabelInfoButton>();
		mousepoint = default(Point);
		InitializeComponent();
	}

	[DebuggerNonUserCode]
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

	[DebuggerStepThrough]
	private void InitializeComponent()
	{
		components = new Container();
		ComponentResourceManager resources = new ComponentResourceManager(typeof(frmlblDesiner));
		Label9 = new Label();
		btnUpdate = new Button();
		Label8 = new Label();
		txtYL = new TextBox();
		Button1 = new Button();
		Label7 = new Label();
		txtXL = new TextBox();
		Label6 = new Label();
		txtDiscription = new TextBox();
		Label5 = new Label();
		txtlblHeight = new TextBox();
		txtlblWidth = new TextBox();
		btnSave = new Button();
		ContextMenuStrip1 = new ContextMenuStrip(components);
		mnuDelete = new ToolStripMenuItem();
		txtYpos = new TextBox();
		Label4 = new Label();
		Label3 = new Label();
		Label2 = new Label();
		Label10 = new Label();
		Label11 = new Label();
		Label1 = new Label();
		Panel1 = new Panel();
		txtXpos = new TextBox();
		txtFontSize = new TextBox();
		cboFont = new ComboBox();
		cboInfo = new ComboBox();
		cboLabels = new ComboBox();
		GroupBox2 = new GroupBox();
		GroupBox1 = new GroupBox();
		btnDelete = new Button();
		ContextMenuStrip1.SuspendLayout();
		GroupBox2.SuspendLayout();
		GroupBox1.SuspendLayout();
		SuspendLayout();
		Label9.AutoSize = true;
		Label9.Location = new Point(24, 106);
		Label9.Margin = new Padding(4, 0, 4, 0);
		Label9.Name = "Label9";
		Label9.Size = new Size(99, 20);
		Label9.TabIndex = 11;
		Label9.Text = "Label Height";
		btnUpdate.Location = new Point(51, 608);
		btnUpdate.Margin = new Padding(2, 3, 2, 3);
		btnUpdate.Name = "btnUpdate";
		btnUpdate.Size = new Size(120, 68);
		btnUpdate.TabIndex = 16;
		btnUpdate.Text = "Update";
		btnUpdate.UseVisualStyleBackColor = true;
		Label8.AutoSize = true;
		Label8.Location = new Point(214, 485);
		Label8.Margin = new Padding(4, 0, 4, 0);
		Label8.Name = "Label8";
		Label8.Size = new Size(92, 20);
		Label8.TabIndex = 15;
		Label8.Text = "Item Height";
		txtYL.Location = new Point(340, 480);
		txtYL.Margin = new Padding(4, 5, 4, 5);
		txtYL.Name = "txtYL";
		txtYL.Size = new Size(304, 26);
		txtYL.TabIndex = 14;
		txtYL.Text = "50";
		Button1.Location = new Point(436, 597);
		Button1.Margin = new Padding(4, 5, 4, 5);
		Button1.Name = "Button1";
		Button1.Size = new Size(213, 89);
		Button1.TabIndex = 3;
		Button1.Text = "Add New Info";
		Button1.UseVisualStyleBackColor = true;
		Label7.AutoSize = true;
		Label7.Location = new Point(214, 422);
		Label7.Margin = new Padding(4, 0, 4, 0);
		Label7.Name = "Label7";
		Label7.Size = new Size(86, 20);
		Label7.TabIndex = 13;
		Label7.Text = "Item Width";
		txtXL.Location = new Point(340, 417);
		txtXL.Margin = new Padding(4, 5, 4, 5);
		txtXL.Name = "txtXL";
		txtXL.Size = new Size(304, 26);
		txtXL.TabIndex = 12;
		txtXL.Text = "100";
		Label6.AutoSize = true;
		Label6.Location = new Point(214, 372);
		Label6.Margin = new Padding(4, 0, 4, 0);
		Label6.Name = "Label6";
		Label6.Size = new Size(93, 20);
		Label6.TabIndex = 11;
		Label6.Text = "Description ";
		txtDiscription.Location = new Point(340, 368);
		txtDiscription.Margin = new Padding(4, 5, 4, 5);
		txtDiscription.Name = "txtDiscription";
		txtDiscription.Size = new Size(304, 26);
		txtDiscription.TabIndex = 10;
		txtDiscription.Text = "Test";
		Label5.AutoSize = true;
		Label5.Location = new Point(214, 308);
		Label5.Margin = new Padding(4, 0, 4, 0);
		Label5.Name = "Label5";
		Label5.Size = new Size(80, 20);
		Label5.TabIndex = 9;
		Label5.Text = "Y Position";
		txtlblHeight.Location = new Point(182, 102);
		txtlblHeight.Margin = new Padding(4, 5, 4, 5);
		txtlblHeight.Name = "txtlblHeight";
		txtlblHeight.Size = new Size(304, 26);
		txtlblHeight.TabIndex = 9;
		txtlblHeight.Text = "320";
		txtlblWidth.Location = new Point(182, 38);
		txtlblWidth.Margin = new Padding(4, 5, 4, 5);
		txtlblWidth.Name = "txtlblWidth";
		txtlblWidth.Size = new Size(304, 26);
		txtlblWidth.TabIndex = 8;
		txtlblWidth.Text = "800";
		btnSave.Location = new Point(171, 1037);
		btnSave.Margin = new Padding(4, 5, 4, 5);
		btnSave.Name = "btnSave";
		btnSave.Size = new Size(544, 108);
		btnSave.TabIndex = 13;
		btnSave.Text = "Save Template";
		btnSave.UseVisualStyleBackColor = true;
		ContextMenuStrip1.ImageScalingSize = new Size(24, 24);
		ContextMenuStrip1.Items.AddRange(new ToolStripItem[1] { mnuDelete });
		ContextMenuStrip1.Name = "ContextMenuStrip1";
		ContextMenuStrip1.Size = new Size(135, 36);
		mnuDelete.Name = "mnuDelete";
		mnuDelete.Size = new Size(134, 32);
		mnuDelete.Text = "Delete";
		txtYpos.Location = new Point(340, 308);
		txtYpos.Margin = new Padding(4, 5, 4, 5);
		txtYpos.Name = "txtYpos";
		txtYpos.Size = new Size(304, 26);
		txtYpos.TabIndex = 8;
		txtYpos.Text = "10";
		Label4.AutoSize = true;
		Label4.Location = new Point(218, 242);
		Label4.Margin = new Padding(4, 0, 4, 0);
		Label4.Name = "Label4";
		Label4.Size = new Size(80, 20);
		Label4.TabIndex = 7;
		Label4.Text = "X Position";
		Label3.AutoSize = true;
		Label3.Location = new Point(218, 178);
		Label3.Margin = new Padding(4, 0, 4, 0);
		Label3.Name = "Label3";
		Label3.Size = new Size(77, 20);
		Label3.TabIndex = 6;
		Label3.Text = "Font Size";
		Label2.AutoSize = true;
		Label2.Location = new Point(24, 82);
		Label2.Margin = new Padding(4, 0, 4, 0);
		Label2.Name = "Label2";
		Label2.Size = new Size(42, 20);
		Label2.TabIndex = 5;
		Label2.Text = "Font";
		Label10.AutoSize = true;
		Label10.Location = new Point(24, 43);
		Label10.Margin = new Padding(4, 0, 4, 0);
		Label10.Name = "Label10";
		Label10.Size = new Size(93, 20);
		Label10.TabIndex = 10;
		Label10.Text = "Label Width";
		Label11.AutoSize = true;
		Label11.Location = new Point(20, 68);
		Label11.Margin = new Padding(4, 0, 4, 0);
		Label11.Name = "Label11";
		Label11.Size = new Size(94, 20);
		Label11.TabIndex = 15;
		Label11.Text = "Label Name";
		Label1.AutoSize = true;
		Label1.Location = new Point(24, 34);
		Label1.Margin = new Padding(4, 0, 4, 0);
		Label1.Name = "Label1";
		Label1.Size = new Size(80, 20);
		Label1.TabIndex = 4;
		Label1.Text = "Label Info";
		Panel1.AutoScroll = true;
		Panel1.BorderStyle = BorderStyle.FixedSingle;
		Panel1.Location = new Point(772, 48);
		Panel1.Margin = new Padding(4, 5, 4, 5);
		Panel1.Name = "Panel1";
		Panel1.Size = new Size(976, 714);
		Panel1.TabIndex = 11;
		txtXpos.Location = new Point(340, 236);
		txtXpos.Margin = new Padding(4, 5, 4, 5);
		txtXpos.Name = "txtXpos";
		txtXpos.Size = new Size(304, 26);
		txtXpos.TabIndex = 3;
		txtXpos.Text = "10";
		txtFontSize.Location = new Point(342, 174);
		txtFontSize.Margin = new Padding(4, 5, 4, 5);
		txtFontSize.Name = "txtFontSize";
		txtFontSize.Size = new Size(304, 26);
		txtFontSize.TabIndex = 2;
		txtFontSize.Text = "30";
		cboFont.FormattingEnabled = true;
		cboFont.Location = new Point(153, 82);
		cboFont.Margin = new Padding(4, 5, 4, 5);
		cboFont.Name = "cboFont";
		cboFont.Size = new Size(307, 28);
		cboFont.TabIndex = 1;
		cboInfo.FormattingEnabled = true;
		cboInfo.Location = new Point(153, 29);
		cboInfo.Margin = new Padding(4, 5, 4, 5);
		cboInfo.Name = "cboInfo";
		cboInfo.Size = new Size(307, 28);
		cboInfo.TabIndex = 0;
		cboLabels.FormattingEnabled = true;
		cboLabels.Location = new Point(194, 68);
		cboLabels.Margin = new Padding(4, 5, 4, 5);
		cboLabels.Name = "cboLabels";
		cboLabels.Size = new Size(384, 28);
		cboLabels.TabIndex = 14;
		GroupBox2.Controls.Add(Label9);
		GroupBox2.Controls.Add(Label10);
		GroupBox2.Controls.Add(txtlblHeight);
		GroupBox2.Controls.Add(txtlblWidth);
		GroupBox2.Location = new Point(18, 109);
		GroupBox2.Margin = new Padding(4, 5, 4, 5);
		GroupBox2.Name = "GroupBox2";
		GroupBox2.Padding = new Padding(4, 5, 4, 5);
		GroupBox2.Size = new Size(699, 174);
		GroupBox2.TabIndex = 12;
		GroupBox2.TabStop = false;
		GroupBox1.Controls.Add(btnUpdate);
		GroupBox1.Controls.Add(Label8);
		GroupBox1.Controls.Add(txtYL);
		GroupBox1.Controls.Add(Button1);
		GroupBox1.Controls.Add(Label7);
		GroupBox1.Controls.Add(txtXL);
		GroupBox1.Controls.Add(Label6);
		GroupBox1.Controls.Add(txtDiscription);
		GroupBox1.Controls.Add(Label5);
		GroupBox1.Controls.Add(txtYpos);
		GroupBox1.Controls.Add(Label4);
		GroupBox1.Controls.Add(Label3);
		GroupBox1.Controls.Add(Label2);
		GroupBox1.Controls.Add(Label1);
		GroupBox1.Controls.Add(txtXpos);
		GroupBox1.Controls.Add(txtFontSize);
		GroupBox1.Controls.Add(cboFont);
		GroupBox1.Controls.Add(cboInfo);
		GroupBox1.Location = new Point(18, 292);
		GroupBox1.Margin = new Padding(4, 5, 4, 5);
		GroupBox1.Name = "GroupBox1";
		GroupBox1.Padding = new Padding(4, 5, 4, 5);
		GroupBox1.Size = new Size(699, 735);
		GroupBox1.TabIndex = 10;
		GroupBox1.TabStop = false;
		btnDelete.Location = new Point(22, 1044);
		btnDelete.Name = "btnDelete";
		btnDelete.Size = new Size(135, 91);
		btnDelete.TabIndex = 16;
		btnDelete.Text = "Delete Label";
		btnDelete.UseVisualStyleBackColor = true;
		AutoScaleDimensions = new SizeF(9f, 20f);
		AutoScaleMode = AutoScaleMode.Font;
		ClientSize = new Size(1650, 1228);
		Controls.Add(btnDelete);
		Controls.Add(btnSave);
		Controls.Add(Label11);
		Controls.Add(Panel1);
		Controls.Add(cboLabels);
		Controls.Add(GroupBox2);
		Controls.Add(GroupBox1);
		Icon = (Icon)resources.GetObject("$this.Icon");
		Name = "frmlblDesiner";
		Text = "Designer";
		ContextMenuStrip1.ResumeLayout(false);
		GroupBox2.ResumeLayout(false);
		GroupBox2.PerformLayout();
		GroupBox1.ResumeLayout(false);
		GroupBox1.PerformLayout();
		ResumeLayout(false);
		PerformLayout();
	}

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

	internal virtual Button btnUpdate
	{
		get
		{
			return _btnUpdate;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler value2 = btnUpdate_Click;
			Button btnUpdate = _btnUpdate;
			if (btnUpdate != null)
			{
				btnUpdate.Click -= value2;
			}
			_btnUpdate = value;
			btnUpdate = _btnUpdate;
			if (btnUpdate != null)
			{
				btnUpdate.Click += value2;
			}
		}
	}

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

	internal virtual TextBox txtYL
	{
		get
		{
			return _txtYL;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtYL = value;
		}
	}

	internal virtual Button Button1
	{
		get
		{
			return _Button1;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler value2 = Button1_Click;
			Button button = _Button1;
			if (button != null)
			{
				button.Click -= value2;
			}
			_Button1 = value;
			button = _Button1;
			if (button != null)
			{
				button.Click += value2;
			}
		}
	}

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

	internal virtual TextBox txtXL
	{
		get
		{
			return _txtXL;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtXL = value;
		}
	}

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

	internal virtual TextBox txtDiscription
	{
		get
		{
			return _txtDiscription;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtDiscription = value;
		}
	}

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

	internal virtual TextBox txtlblHeight
	{
		get
		{
			return _txtlblHeight;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler value2 = txtlblHeight_LostFocus;
			TextBox txtlblHeight = _txtlblHeight;
			if (txtlblHeight != null)
			{
				txtlblHeight.LostFocus -= value2;
			}
			_txtlblHeight = value;
			txtlblHeight = _txtlblHeight;
			if (txtlblHeight != null)
			{
				txtlblHeight.LostFocus += value2;
			}
		}
	}

	internal virtual TextBox txtlblWidth
	{
		get
		{
			return _txtlblWidth;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler value2 = txtlblWidth_LostFocus;
			TextBox txtlblWidth = _txtlblWidth;
			if (txtlblWidth != null)
			{
				txtlblWidth.LostFocus -= value2;
			}
			_txtlblWidth = value;
			txtlblWidth = _txtlblWidth;
			if (txtlblWidth != null)
			{
				txtlblWidth.LostFocus += value2;
			}
		}
	}

	internal virtual Button btnSave
	{
		get
		{
			return _btnSave;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler value2 = btnSave_Click;
			Button btnSave = _btnSave;
			if (btnSave != null)
			{
				btnSave.Click -= value2;
			}
			_btnSave = value;
			btnSave = _btnSave;
			if (btnSave != null)
			{
				btnSave.Click += value2;
			}
		}
	}

	internal virtual ContextMenuStrip ContextMenuStrip1
	{
		get
		{
			return _ContextMenuStrip1;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			ToolStripItemClickedEventHandler value2 = ContextMenuStrip1_ItemClicked;
			ContextMenuStrip contextMenuStrip1 = _ContextMenuStrip1;
			if (contextMenuStrip1 != null)
			{
				contextMenuStrip1.ItemClicked -= value2;
			}
			_ContextMenuStrip1 = value;
			contextMenuStrip1 = _ContextMenuStrip1;
			if (contextMenuStrip1 != null)
			{
				contextMenuStrip1.ItemClicked += value2;
			}
		}
	}

	internal virtual ToolStripMenuItem mnuDelete
	{
		get
		{
			return _mnuDelete;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_mnuDelete = value;
		}
	}

	internal virtual TextBox txtYpos
	{
		get
		{
			return _txtYpos;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtYpos = value;
		}
	}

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

	internal virtual Panel Panel1
	{
		get
		{
			return _Panel1;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			PaintEventHandler value2 = Panel1_Paint;
			MouseEventHandler value3 = Panel1_MouseMove;
			Panel panel = _Panel1;
			if (panel != null)
			{
				panel.Paint -= value2;
				panel.MouseDown -= value3;
			}
			_Panel1 = value;
			panel = _Panel1;
			if (panel != null)
			{
				panel.Paint += value2;
				panel.MouseDown += value3;
			}
		}
	}

	internal virtual TextBox txtXpos
	{
		get
		{
			return _txtXpos;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtXpos = value;
		}
	}

	internal virtual TextBox txtFontSize
	{
		get
		{
			return _txtFontSize;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_txtFontSize = value;
		}
	}

	internal virtual ComboBox cboFont
	{
		get
		{
			return _cboFont;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_cboFont = value;
		}
	}

	internal virtual ComboBox cboInfo
	{
		get
		{
			return _cboInfo;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			_cboInfo = value;
		}
	}

	internal virtual ComboBox cboLabels
	{
		get
		{
			return _cboLabels;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler value2 = cboLabels_SelectedIndexChanged;
			ComboBox cboLabels = _cboLabels;
			if (cboLabels != null)
			{
				cboLabels.SelectedIndexChanged -= value2;
			}
			_cboLabels = value;
			cboLabels = _cboLabels;
			if (cboLabels != null)
			{
				cboLabels.SelectedIndexChanged += value2;
			}
		}
	}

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

	internal virtual Button btnDelete
	{
		get
		{
			return _btnDelete;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler value2 = btnDelete_Click;
			Button btnDelete = _btnDelete;
			if (btnDelete != null)
			{
				btnDelete.Click -= value2;
			}
			_btnDelete = value;
			btnDelete = _btnDelete;
			if (btnDelete != null)
			{
				btnDelete.Click += value2;
			}
		}
	}
}
