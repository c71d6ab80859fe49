/*
 * A small tool window that retypes one endpoint of the first segment selected in the main form's
 * sheet viewer. On load, and whenever a radio button changes, it fills the X and Y boxes with the
 * chosen endpoint rounded to four decimals. Change saves an undo snapshot, passes the typed point
 * to modShapeSnapper with the opposite endpoint named as the anchor, queues a redraw and disposes
 * the form. Every read goes through MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments,
 * so the main form and its selection must exist while this window is open.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PartNester4.My;

namespace PartNester4;

[DesignerGenerated]
public class frmChangeXY : Form
{
	private IContainer components;

	[AccessedThroughProperty("btnChange")]
	private Button _btnChange;

	[AccessedThroughProperty("txtX")]
	private TextBox _txtX;

	[AccessedThroughProperty("Label1")]
	private Label _Label1;

	[AccessedThroughProperty("Label2")]
	private Label _Label2;

	[AccessedThroughProperty("txtY")]
	private TextBox _txtY;

	[AccessedThroughProperty("optStart")]
	private RadioButton _optStart;

	[AccessedThroughProperty("optEnd")]
	private RadioButton _optEnd;

	/// <summary>
	/// Load is subscribed before InitializeComponent runs, but it only fires once the form is
	/// shown, by which time the controls exist.
	/// </summary>
	public frmChangeXY()
	{
		base.Load += frmChangeXY_Load;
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
		this.btnChange = new System.Windows.Forms.Button();
		this.txtX = new System.Windows.Forms.TextBox();
		this.Label1 = new System.Windows.Forms.Label();
		this.Label2 = new System.Windows.Forms.Label();
		this.txtY = new System.Windows.Forms.TextBox();
		this.optStart = new System.Windows.Forms.RadioButton();
		this.optEnd = new System.Windows.Forms.RadioButton();
		this.SuspendLayout();
		// 
		// btnChange
		// 
		this.btnChange.Location = new System.Drawing.Point(33, 162);
		this.btnChange.Name = "btnChange";
		this.btnChange.Size = new System.Drawing.Size(168, 44);
		this.btnChange.TabIndex = 0;
		this.btnChange.Text = "Change";
		this.btnChange.UseVisualStyleBackColor = true;
		// 
		// txtX
		// 
		this.txtX.Location = new System.Drawing.Point(56, 19);
		this.txtX.Name = "txtX";
		this.txtX.Size = new System.Drawing.Size(147, 31);
		this.txtX.TabIndex = 1;
		this.txtX.Tag = "IsNumber";
		// 
		// Label1
		// 
		this.Label1.AutoSize = true;
		this.Label1.Location = new System.Drawing.Point(24, 19);
		this.Label1.Name = "Label1";
		this.Label1.Size = new System.Drawing.Size(26, 25);
		this.Label1.TabIndex = 2;
		this.Label1.Text = "X";
		// 
		// Label2
		// 
		this.Label2.AutoSize = true;
		this.Label2.Location = new System.Drawing.Point(24, 65);
		this.Label2.Name = "Label2";
		this.Label2.Size = new System.Drawing.Size(27, 25);
		this.Label2.TabIndex = 4;
		this.Label2.Text = "Y";
		// 
		// txtY
		// 
		this.txtY.Location = new System.Drawing.Point(56, 65);
		this.txtY.Name = "txtY";
		this.txtY.Size = new System.Drawing.Size(147, 31);
		this.txtY.TabIndex = 3;
		this.txtY.Tag = "IsNumber";
		// 
		// optStart
		// 
		this.optStart.AutoSize = true;
		this.optStart.Location = new System.Drawing.Point(33, 116);
		this.optStart.Name = "optStart";
		this.optStart.Size = new System.Drawing.Size(88, 29);
		this.optStart.TabIndex = 5;
		this.optStart.TabStop = true;
		this.optStart.Text = "Start";
		this.optStart.UseVisualStyleBackColor = true;
		// 
		// optEnd
		// 
		this.optEnd.AutoSize = true;
		this.optEnd.Checked = true;
		this.optEnd.Location = new System.Drawing.Point(127, 116);
		this.optEnd.Name = "optEnd";
		this.optEnd.Size = new System.Drawing.Size(81, 29);
		this.optEnd.TabIndex = 6;
		this.optEnd.TabStop = true;
		this.optEnd.Text = "End";
		this.optEnd.UseVisualStyleBackColor = true;
		// 
		// frmChangeXY
		// 
		this.AutoScaleDimensions = new System.Drawing.SizeF(12F, 25F);
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		this.ClientSize = new System.Drawing.Size(234, 236);
		this.Controls.Add(this.optEnd);
		this.Controls.Add(this.optStart);
		this.Controls.Add(this.Label2);
		this.Controls.Add(this.txtY);
		this.Controls.Add(this.Label1);
		this.Controls.Add(this.txtX);
		this.Controls.Add(this.btnChange);
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
		this.Name = "frmChangeXY";
		this.Text = "Change XY";
		this.ResumeLayout(false);
		this.PerformLayout();

	}

	/// <summary>
	/// Assigning the button here in InitializeComponent attaches btnChange_Click. The setter moves
	/// the handler off any earlier button first, and the other handler-carrying properties work the
	/// same way.
	/// </summary>
	internal virtual Button btnChange
	{
		get
		{
			return _btnChange;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler handler = btnChange_Click;
			Button btnChange = _btnChange;
			if (btnChange != null)
			{
				btnChange.Click -= handler;
			}
			_btnChange = value;
			btnChange = _btnChange;
			if (btnChange != null)
			{
				btnChange.Click += handler;
			}
		}
	}

	internal virtual TextBox txtX
	{
		get
		{
			return _txtX;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler handler = txtX_TextChanged;
			TextBox txtX = _txtX;
			if (txtX != null)
			{
				txtX.TextChanged -= handler;
			}
			_txtX = value;
			txtX = _txtX;
			if (txtX != null)
			{
				txtX.TextChanged += handler;
			}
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

	internal virtual TextBox txtY
	{
		get
		{
			return _txtY;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler handler = txtY_TextChanged;
			TextBox txtY = _txtY;
			if (txtY != null)
			{
				txtY.TextChanged -= handler;
			}
			_txtY = value;
			txtY = _txtY;
			if (txtY != null)
			{
				txtY.TextChanged += handler;
			}
		}
	}

	internal virtual RadioButton optStart
	{
		get
		{
			return _optStart;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler handler = optStart_CheckedChanged;
			RadioButton optStart = _optStart;
			if (optStart != null)
			{
				optStart.CheckedChanged -= handler;
			}
			_optStart = value;
			optStart = _optStart;
			if (optStart != null)
			{
				optStart.CheckedChanged += handler;
			}
		}
	}

	internal virtual RadioButton optEnd
	{
		get
		{
			return _optEnd;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler handler = optEnd_CheckedChanged;
			RadioButton optEnd = _optEnd;
			if (optEnd != null)
			{
				optEnd.CheckedChanged -= handler;
			}
			_optEnd = value;
			optEnd = _optEnd;
			if (optEnd != null)
			{
				optEnd.CheckedChanged += handler;
			}
		}
	}

	private void btnChange_Click(object sender, EventArgs e)
	{
		// Needs at least one selected segment and numeric coordinates, else nothing is changed. When
		// several are selected, only the first is edited.
		if (MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments.Count == 0 || !Information.IsNumeric(txtX.Text) || !Information.IsNumeric(txtY.Text))
		{
			return;
		}
		Guid selectedSegmentId = MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments[0].ID;
		// The snapshot is taken before the endpoint moves, so an undo returns to the coordinates
		// the segment had before this edit.
		MyProject.Forms.frmMain.SaveUndoSnapshot();
		// With End checked, the typed point goes with AnchorMode.KeepStart, matching the X2/Y2
		// values shown for End. Start pairs KeepEnd with X1/Y1. The return value is discarded.
		if (optEnd.Checked)
		{
			_ = modShapeSnapper.SetSegmentEndpointXY(selectedSegmentId, Conversions.ToDouble(txtX.Text), Conversions.ToDouble(txtY.Text), AnchorMode.KeepStart);
		}
		else
		{
			_ = modShapeSnapper.SetSegmentEndpointXY(selectedSegmentId, Conversions.ToDouble(txtX.Text), Conversions.ToDouble(txtY.Text), AnchorMode.KeepEnd);
		}
		MyProject.Forms.frmMain.SheetViewerControl1.InvalidateQueued();
		// Reached only after a change has been applied; the early return above leaves the window
		// open so the input can be corrected.
		Dispose();
	}

	private void frmChangeXY_Load(object sender, EventArgs e)
	{
		// TopMost keeps this tool window in front of the main form while values are typed.
		modMisc.AttachNumericHandlersRecursive(this);
		base.TopMost = true;
		// optEnd is checked by InitializeComponent, so the window opens showing the end point.
		// Unlike the radio handlers, there is no count check here, so opening with an empty
		// selection throws at index 0. Rounding to four places shows 12.345678 as 12.3457.
		if (!optEnd.Checked)
		{
			txtX.Text = Conversions.ToString(Math.Round(MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments[0].X1, 4));
			txtY.Text = Conversions.ToString(Math.Round(MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments[0].Y1, 4));
		}
		else
		{
			txtX.Text = Conversions.ToString(Math.Round(MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments[0].X2, 4));
			txtY.Text = Conversions.ToString(Math.Round(MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments[0].Y2, 4));
		}
	}

	/// <summary>
	/// Switching radio buttons raises CheckedChanged on both buttons, so this handler and
	/// optStart_CheckedChanged each refill the boxes. Both test optEnd.Checked rather than the
	/// sender, so the result is the same whichever fires last. Any typed values are overwritten.
	/// </summary>
	private void optEnd_CheckedChanged(object sender, EventArgs e)
	{
		if (MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments.Count > 0)
		{
			if (!optEnd.Checked)
			{
				txtX.Text = Conversions.ToString(Math.Round(MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments[0].X1, 4));
				txtY.Text = Conversions.ToString(Math.Round(MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments[0].Y1, 4));
			}
			else
			{
				txtX.Text = Conversions.ToString(Math.Round(MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments[0].X2, 4));
				txtY.Text = Conversions.ToString(Math.Round(MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments[0].Y2, 4));
			}
		}
	}

	/// <summary>
	/// Same logic as optEnd_CheckedChanged. The count check skips the refill if the selection was
	/// cleared while the window stayed open.
	/// </summary>
	private void optStart_CheckedChanged(object sender, EventArgs e)
	{
		if (MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments.Count > 0)
		{
			if (!optEnd.Checked)
			{
				txtX.Text = Conversions.ToString(Math.Round(MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments[0].X1, 4));
				txtY.Text = Conversions.ToString(Math.Round(MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments[0].Y1, 4));
			}
			else
			{
				txtX.Text = Conversions.ToString(Math.Round(MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments[0].X2, 4));
				txtY.Text = Conversions.ToString(Math.Round(MyProject.Forms.frmMain.SheetViewerControl1._selectedSegments[0].Y2, 4));
			}
		}
	}

	/// <summary>
	/// Attached through the txtX property but empty; input is checked with IsNumeric only when
	/// Change is pressed.
	/// </summary>
	private void txtX_TextChanged(object sender, EventArgs e)
	{
	}

	private void txtY_TextChanged(object sender, EventArgs e)
	{
	}
}
