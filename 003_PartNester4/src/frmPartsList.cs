/*
 * Lists the main form's parts for one material in a grid, and lets the user tick which parts to
 * include through a check column bound to IncludeNest. A checkbox placed over that column's header
 * ticks or clears every row at once. Load copies the main form's materials and current selection,
 * builds the columns by hand, binds a filtered list and wires the handlers, and picking another
 * material rebinds the grid. The isBulkUpdating flag is shared by the header-checkbox handler, the
 * header-state refresh and the cell-change handler, so changes made by code do not set each other
 * off or raise the all-unchecked warning. Clicking a header re-sorts the bound list by reflection,
 * and clicking a cell highlights matching rows.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace PartNester4;

[DesignerGenerated]
public class frmPartsList : Form
{
	private IContainer components;

	[AccessedThroughProperty("dgvPartsList")]
	private DataGridView _dgvPartsList;

	[AccessedThroughProperty("cboMaterial")]
	private ComboBox _cboMaterial;

	[AccessedThroughProperty("GroupBox1")]
	private GroupBox _GroupBox1;

	/// <summary>
	/// Material text read from the main form's combo at load, then put back into this form's combo
	/// and used as the window title.
	/// </summary>
	private string key;

	[AccessedThroughProperty("chkAll")]
	private CheckBox _chkAll;

	/// <summary>
	/// True while code is setting chkAll or row ticks, so chkAll_CheckedChanged and
	/// dgvPartsList_CellValueChanged return at once instead of reacting to those changes.
	/// </summary>
	private bool isBulkUpdating;

	internal virtual DataGridView dgvPartsList
	{
		[MethodImpl(MethodImplOptions.Synchronized)]
		get
		{
			return _dgvPartsList;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			// Handlers are taken off the old grid before the swap and put on the new one, so a
			// replaced grid no longer reports to this form. The dirty-state handler is wired with
			// the value handler so that ticks reach CellValueChanged as soon as they are clicked.
			DataGridViewCellEventHandler cellValueChangedHandler = dgvPartsList_CellValueChanged;
			DataGridView dgvPartsList = _dgvPartsList;
			if (dgvPartsList != null)
			{
				dgvPartsList.CellValueChanged -= cellValueChangedHandler;
				dgvPartsList.CurrentCellDirtyStateChanged -= dgvPartsList_CurrentCellDirtyStateChanged;
			}

			_dgvPartsList = value;
			dgvPartsList = _dgvPartsList;
			if (dgvPartsList != null)
			{
				dgvPartsList.CellValueChanged += cellValueChangedHandler;
				dgvPartsList.CurrentCellDirtyStateChanged += dgvPartsList_CurrentCellDirtyStateChanged;
			}
		}
	}

	internal virtual ComboBox cboMaterial
	{
		[MethodImpl(MethodImplOptions.Synchronized)]
		get
		{
			return _cboMaterial;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler selectedIndexChangedHandler = cboMaterial_SelectedIndexChanged_1;
			ComboBox cboMaterial = _cboMaterial;
			if (cboMaterial != null)
			{
				cboMaterial.SelectedIndexChanged -= selectedIndexChangedHandler;
			}

			_cboMaterial = value;
			cboMaterial = _cboMaterial;
			if (cboMaterial != null)
			{
				cboMaterial.SelectedIndexChanged += selectedIndexChangedHandler;
			}
		}
	}

	internal virtual GroupBox GroupBox1
	{
		[MethodImpl(MethodImplOptions.Synchronized)]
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

	private CheckBox chkAll
	{
		[MethodImpl(MethodImplOptions.Synchronized)]
		get
		{
			return _chkAll;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler checkedChangedHandler = chkAll_CheckedChanged;
			CheckBox chkAll = _chkAll;
			if (chkAll != null)
			{
				chkAll.CheckedChanged -= checkedChangedHandler;
			}

			_chkAll = value;
			chkAll = _chkAll;
			if (chkAll != null)
			{
				chkAll.CheckedChanged += checkedChangedHandler;
			}
		}
	}

	public frmPartsList()
	{
		base.Load += frmPartsList_Load;
		base.Closed += frmPartsList_Closed;
		base.Resize += frmPartsList_Resize;
		// The header checkbox is created here rather than in InitializeComponent, and assigning it
		// through the property attaches its CheckedChanged handler; SetupHeaderCheckBox adds it to
		// the grid later.
		chkAll = new CheckBox();
		isBulkUpdating = false;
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
		dgvPartsList = new DataGridView();
		cboMaterial = new ComboBox();
		GroupBox1 = new GroupBox();
		((ISupportInitialize)dgvPartsList).BeginInit();
		GroupBox1.SuspendLayout();
		SuspendLayout();
		dgvPartsList.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
		dgvPartsList.Location = new Point(23, 49);
		dgvPartsList.Name = "dgvPartsList";
		dgvPartsList.RowHeadersWidth = 82;
		dgvPartsList.RowTemplate.Height = 33;
		dgvPartsList.Size = new Size(648, 274);
		dgvPartsList.TabIndex = 0;
		cboMaterial.FormattingEnabled = true;
		cboMaterial.Location = new Point(99, 23);
		cboMaterial.Name = "cboMaterial";
		cboMaterial.Size = new Size(314, 33);
		cboMaterial.TabIndex = 1;
		GroupBox1.Controls.Add(dgvPartsList);
		GroupBox1.Location = new Point(12, 73);
		GroupBox1.Name = "GroupBox1";
		GroupBox1.Size = new Size(1301, 450);
		GroupBox1.TabIndex = 2;
		GroupBox1.TabStop = false;
		AutoScaleDimensions = new SizeF(12f, 25f);
		AutoScaleMode = AutoScaleMode.Font;
		ClientSize = new Size(1345, 1025);
		Controls.Add(GroupBox1);
		Controls.Add(cboMaterial);
		Name = "frmPartsList";
		Text = "frmPartsList";
		((ISupportInitialize)dgvPartsList).EndInit();
		GroupBox1.ResumeLayout(false);
		ResumeLayout(false);
	}

	private void frmPartsList_Load(object sender, EventArgs e)
	{
		checked
		{
			int i;

			key = PartNester4.My.MyProject.Forms.frmMain.cboMaterial.Text;
			// With no materials on the main form this is -1, and the loop adds nothing.
			int lastMaterial = PartNester4.My.MyProject.Forms.frmMain.cboMaterial.Items.Count - 1;
			i = 0;
			while (i <= lastMaterial)
			{
				cboMaterial.Items.Add(RuntimeHelpers.GetObjectValue(PartNester4.My.MyProject.Forms.frmMain.cboMaterial.Items[i]));
				i++;
			}

			// Only the six columns built below are shown, and each binds by DataPropertyName to
			// the part property of that name. Other handlers use their positions: 0 tick, 1 name,
			// 2 width, 3 length, 4 unit number, 5 sheet. Only the tick column is editable.
			dgvPartsList.AutoGenerateColumns = false;
			dgvPartsList.RowTemplate.Height = 20;
			dgvPartsList.AllowUserToAddRows = false;
			dgvPartsList.Columns.Clear();
			DataGridViewCheckBoxColumn includeColumn = new DataGridViewCheckBoxColumn();
			includeColumn.DataPropertyName = "IncludeNest";
			includeColumn.HeaderText = "";
			includeColumn.Name = "IncludeNest";
			dgvPartsList.Columns.Add(includeColumn);
			DataGridViewColumnCollection columns = dgvPartsList.Columns;
			DataGridViewTextBoxColumn partNameColumn = new DataGridViewTextBoxColumn();
			partNameColumn.DataPropertyName = "Part_Name";
			partNameColumn.HeaderText = "Part Name";
			partNameColumn.ReadOnly = true;
			partNameColumn.Name = "Partname";
			columns.Add(partNameColumn);
			DataGridViewColumnCollection columns2 = dgvPartsList.Columns;
			DataGridViewTextBoxColumn widthColumn = new DataGridViewTextBoxColumn();
			widthColumn.DataPropertyName = "Width";
			widthColumn.HeaderText = "Width";
			widthColumn.ReadOnly = true;
			columns2.Add(widthColumn);
			DataGridViewColumnCollection columns3 = dgvPartsList.Columns;
			DataGridViewTextBoxColumn lengthColumn = new DataGridViewTextBoxColumn();
			lengthColumn.DataPropertyName = "Length";
			lengthColumn.HeaderText = "Length";
			lengthColumn.ReadOnly = true;
			columns3.Add(lengthColumn);
			DataGridViewColumnCollection columns4 = dgvPartsList.Columns;
			DataGridViewTextBoxColumn unitNumberColumn = new DataGridViewTextBoxColumn();
			unitNumberColumn.DataPropertyName = "Unit_Number";
			unitNumberColumn.HeaderText = "Unit_Number";
			unitNumberColumn.ReadOnly = true;
			columns4.Add(unitNumberColumn);
			DataGridViewColumnCollection columns5 = dgvPartsList.Columns;
			DataGridViewTextBoxColumn sheetNumberColumn = new DataGridViewTextBoxColumn();
			sheetNumberColumn.DataPropertyName = "SheetNumber";
			sheetNumberColumn.HeaderText = "SheetNumber";
			sheetNumberColumn.ReadOnly = true;
			columns5.Add(sheetNumberColumn);
			string materialType = cboMaterial.Text;
			// CompareString with false is a case-sensitive binary compare. ToList gives the grid
			// its own list, which the header-click sort later casts back to List<clsParts>.
			dgvPartsList.DataSource = PartNester4.My.MyProject.Forms.frmMain.Parts.Where(p => Operators.CompareString(p.Material_Type, materialType, false) == 0).ToList();
			// Runs after the columns exist, because it sizes the grid from their widths.
			AdjustDataGridViewWidth();
			IEnumerator enumerator = null;
			try
			{
				enumerator = dgvPartsList.Columns.GetEnumerator();
				while (enumerator.MoveNext())
				{
					DataGridViewColumn dataGridViewColumn = (DataGridViewColumn)enumerator.Current;
					// Programmatic mode stops the grid from sorting on its own;
					// dgvPartsList_ColumnHeaderMouseClick does the sort and sets the glyph.
					dataGridViewColumn.SortMode = DataGridViewColumnSortMode.Programmatic;
				}
			}
			finally
			{
				if (enumerator is IDisposable)
				{
					(enumerator as IDisposable).Dispose();
				}
			}

			// Removing before adding keeps a repeated Load from attaching the same handler twice.
			dgvPartsList.ColumnHeaderMouseClick -= dgvPartsList_ColumnHeaderMouseClick;
			dgvPartsList.ColumnHeaderMouseClick += dgvPartsList_ColumnHeaderMouseClick;
			dgvPartsList.CellClick -= dgvPartsList_CellClick;
			dgvPartsList.CellClick += dgvPartsList_CellClick;
			SetupHeaderCheckBox();
			// The header checkbox is a child control at fixed pixel coordinates, not part of the
			// header cell, so it must be moved whenever scrolling or sizing shifts column 0.
			dgvPartsList.Scroll += dgvPartsList_ScrollOrResize;
			dgvPartsList.ColumnWidthChanged += dgvPartsList_ScrollOrResize;
			dgvPartsList.SizeChanged += dgvPartsList_ScrollOrResize;
			dgvPartsList.DataBindingComplete += dgvPartsList_DataBindingComplete;
			// When the text matches an item, the combo selects it, which raises
			// SelectedIndexChanged and rebinds the grid to that material.
			cboMaterial.Text = key;
			Text = key;
		}
	}

	private void SetupHeaderCheckBox()
	{
		chkAll.Size = new Size(15, 15);
		chkAll.BackColor = Color.Transparent;
		chkAll.Checked = false;
		// The Contains check keeps a repeated setup from adding the checkbox twice.
		if (!dgvPartsList.Controls.Contains(chkAll))
		{
			dgvPartsList.Controls.Add(chkAll);
		}

		PositionHeaderCheckBox();
		UpdateHeaderCheckBoxState();
	}

	private void PositionHeaderCheckBox()
	{
		checked
		{
			if (dgvPartsList.Columns.Count == 0)
			{
			}
			else
			{
				int index = 0;
				// Row -1 gives column 0's header cell, clipped to its visible part. For example, a
				// header at X 41 and 100 wide puts the 15-pixel box at 41 + 85/2 = 83 by integer
				// division. An empty rectangle, such as when the column is scrolled away, gives (0
				// - 15)/2 = -7.
				Rectangle cellDisplayRectangle = dgvPartsList.GetCellDisplayRectangle(index, -1, true);
				int x = cellDisplayRectangle.X + (cellDisplayRectangle.Width - chkAll.Width) / 2;
				int y = cellDisplayRectangle.Y + (cellDisplayRectangle.Height - chkAll.Height) / 2;
				chkAll.Location = new Point(x, y);
				chkAll.BringToFront();
			}
		}
	}

	private void dgvPartsList_ScrollOrResize(object sender, EventArgs e)
	{
		PositionHeaderCheckBox();
	}

	private void dgvPartsList_DataBindingComplete(object sender, DataGridViewBindingCompleteEventArgs e)
	{
		UpdateHeaderCheckBoxState();
		PositionHeaderCheckBox();
	}

	private void chkAll_CheckedChanged(object sender, EventArgs e)
	{
		if (isBulkUpdating)
		{
			return;
		}

		// A tick still being edited is committed first, so it is not left pending while every
		// row's value is overwritten.
		if (dgvPartsList.IsCurrentCellDirty)
		{
			dgvPartsList.CommitEdit(DataGridViewDataErrorContexts.Commit);
		}

		// With the flag set, each row's CellValueChanged returns early instead of refreshing the
		// header and warning once per row. The finally block clears the flag even if an assignment
		// throws.
		isBulkUpdating = true;
		try
		{
			foreach (DataGridViewRow row in dgvPartsList.Rows)
			{
				if (!row.IsNewRow)
				{
					row.Cells[0].Value = chkAll.Checked;
				}
			}
		}
		finally
		{
			isBulkUpdating = false;
		}

		// Warns once after the loop. Because AllItemsUnchecked returns true for an empty grid,
		// clearing the box on an empty grid also warns.
		if (!chkAll.Checked && AllItemsUnchecked())
		{
			MessageBox.Show("Warning: All items are unchecked. Please ensure at least one item is selected.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
		}
	}

	private void UpdateHeaderCheckBoxState()
	{
		checked
		{
			List<DataGridViewRow> dataRows = (from r in dgvPartsList.Rows.Cast<DataGridViewRow>()
										  where !r.IsNewRow
										  select r).ToList();
			// An empty grid shows the box cleared, because All over no rows would give true.
			if (dataRows.Count == 0)
			{
				isBulkUpdating = true;
				chkAll.Checked = false;
				isBulkUpdating = false;
			}
			else
			{
				// A null cell counts as unticked, so the header is checked only when every row
				// converts to true. The flag around the assignment keeps CheckedChanged from
				// rewriting the rows.
				bool isChecked = dataRows.All(delegate (DataGridViewRow r)
				{
					object value = r.Cells[0].Value;
					if (value == null)
					{
						value = false;
					}

					return Convert.ToBoolean(RuntimeHelpers.GetObjectValue(value));
				});
				isBulkUpdating = true;
				chkAll.Checked = isChecked;
				isBulkUpdating = false;
			}
		}
	}

	private void AdjustDataGridViewWidth()
	{
		checked
		{
			int totalColumnWidth = 0;
			IEnumerator enumerator = null;
			try
			{
				enumerator = dgvPartsList.Columns.GetEnumerator();
				while (enumerator.MoveNext())
				{
					DataGridViewColumn dataGridViewColumn = (DataGridViewColumn)enumerator.Current;
					totalColumnWidth += dataGridViewColumn.Width;
				}
			}
			finally
			{
				if (enumerator is IDisposable)
				{
					(enumerator as IDisposable).Dispose();
				}
			}

			// The 2 adds room for the grid's border. With six columns at the default width of 100
			// and 82-pixel row headers, the grid is 684 wide, the group box 704 and the form 744.
			dgvPartsList.Width = totalColumnWidth + dgvPartsList.RowHeadersWidth + 2;
			dgvPartsList.Height = GroupBox1.Height - 20;
			GroupBox1.Width = dgvPartsList.Width + 20;
			Width = GroupBox1.Width + 40;
		}
	}

	private void Button1_Click()
	{
		base.DialogResult = DialogResult.Yes;
	}

	private void dgvPartsList_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
	{
		DataGridViewColumn column = dgvPartsList.Columns[e.ColumnIndex];
		// If the column is currently sorted descending, the click sorts ascending; otherwise it
		// sorts descending.
		ListSortDirection direction = ((column.HeaderCell.SortGlyphDirection == SortOrder.Descending) ? ListSortDirection.Ascending : ListSortDirection.Descending);
		// If the grid is not bound to a List<clsParts>, the sort falls back to all of the main
		// form's parts, unfiltered by material.
		List<clsParts> sourceParts = dgvPartsList.DataSource as List<clsParts>;
		if (sourceParts == null)
		{
			sourceParts = PartNester4.My.MyProject.Forms.frmMain.Parts.ToList();
		}

		// A nonzero direction means Descending, since Ascending is 0. Each part's key is read by
		// reflection from the clicked column's DataPropertyName.
		List<clsParts> userSource = ((direction != 0) ? sourceParts.OrderByDescending((clsParts p) => GetPropertyValue(p, column.DataPropertyName)).ToList() : sourceParts.OrderBy((clsParts p) => GetPropertyValue(p, column.DataPropertyName)).ToList());
		dgvPartsList.DataSource = userSource;
		column.HeaderCell.SortGlyphDirection = ((direction == ListSortDirection.Ascending) ? SortOrder.Ascending : SortOrder.Descending);
		UpdateHeaderCheckBoxState();
		PositionHeaderCheckBox();
	}

	private object GetPropertyValue(clsParts part, string propertyName)
	{
		// With no property name, every key is null, so OrderBy keeps the current order.
		if (part == null || string.IsNullOrWhiteSpace(propertyName))
		{
			return null;
		}

		// GetProperty looks up a public instance property by exact name, and a name with no such
		// property also yields null.
		PropertyInfo property = part.GetType().GetProperty(propertyName);
		return property?.GetValue(part, null);
	}

	private void dgvPartsList_CellClick(object sender, DataGridViewCellEventArgs e)
	{
		checked
		{
			// Header clicks have RowIndex -1 and are left to the sort handler.
			if (e.RowIndex < 0)
			{
				return;
			}

			int rowIndex = e.RowIndex;
			int columnIndex = e.ColumnIndex;
			// Rows match when name, width and length all have the same ordinal text, and
			// Convert.ToString turns a null cell into an empty string. Clicks on the tick or sheet
			// column leave the current highlights as they are.
			if (columnIndex >= 1 && columnIndex <= 3)
			{
				// Highlights are cleared first, so only the latest set of matches stays yellow.
				ClearRowHighlights();
				string clickedName = Convert.ToString(RuntimeHelpers.GetObjectValue(dgvPartsList.Rows[rowIndex].Cells[1].Value));
				string clickedWidth = Convert.ToString(RuntimeHelpers.GetObjectValue(dgvPartsList.Rows[rowIndex].Cells[2].Value));
				string clickedLength = Convert.ToString(RuntimeHelpers.GetObjectValue(dgvPartsList.Rows[rowIndex].Cells[3].Value));
				IEnumerator enumerator = null;
				try
				{
					enumerator = ((IEnumerable)dgvPartsList.Rows).GetEnumerator();
					while (enumerator.MoveNext())
					{
						DataGridViewRow row = (DataGridViewRow)enumerator.Current;
						if (row.IsNewRow)
						{
							continue;
						}

						string rowName = Convert.ToString(RuntimeHelpers.GetObjectValue(row.Cells[1].Value));
						string rowWidth = Convert.ToString(RuntimeHelpers.GetObjectValue(row.Cells[2].Value));
						string rowLength = Convert.ToString(RuntimeHelpers.GetObjectValue(row.Cells[3].Value));
						if (string.Equals(clickedName, rowName, StringComparison.Ordinal) && string.Equals(clickedWidth, rowWidth, StringComparison.Ordinal) && string.Equals(clickedLength, rowLength, StringComparison.Ordinal))
						{
							row.DefaultCellStyle.BackColor = Color.LightYellow;
						}
					}
				}
				finally
				{
					if (enumerator is IDisposable)
					{
						(enumerator as IDisposable).Dispose();
					}
				}
			}
			else if (columnIndex == 4)
			{
				// Clicking column 4 highlights every row with the same unit number, compared as
				// ordinal text.
				ClearRowHighlights();
				string clickedUnitNumber = Convert.ToString(RuntimeHelpers.GetObjectValue(dgvPartsList.Rows[rowIndex].Cells[4].Value));
				IEnumerator enumerator = null;
				try
				{
					enumerator = ((IEnumerable)dgvPartsList.Rows).GetEnumerator();
					while (enumerator.MoveNext())
					{
						DataGridViewRow row = (DataGridViewRow)enumerator.Current;
						if (!row.IsNewRow)
						{
							string rowUnitNumber = Convert.ToString(RuntimeHelpers.GetObjectValue(row.Cells[4].Value));
							if (string.Equals(clickedUnitNumber, rowUnitNumber, StringComparison.Ordinal))
							{
								row.DefaultCellStyle.BackColor = Color.LightYellow;
							}
						}
					}
				}
				finally
				{
					if (enumerator is IDisposable)
					{
						(enumerator as IDisposable).Dispose();
					}
				}
			}
		}
	}

	private void dgvPartsList_CellValueChanged(object sender, DataGridViewCellEventArgs e)
	{
		if (isBulkUpdating)
		{
			return;
		}

		// Only the tick column matters here. Each user tick refreshes the header box, and removing
		// the last tick raises the warning.
		if (e.ColumnIndex == dgvPartsList.Columns[0].Index)
		{
			UpdateHeaderCheckBoxState();
			if (AllItemsUnchecked())
			{
				MessageBox.Show("Warning: All items are unchecked. Please ensure at least one item is selected.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			}
		}
	}

	private void dgvPartsList_CurrentCellDirtyStateChanged(object sender, EventArgs e)
	{
		// A checkbox cell normally commits only when it loses focus, so committing on dirty makes
		// CellValueChanged fire on the click itself.
		if (dgvPartsList.IsCurrentCellDirty)
		{
			dgvPartsList.CommitEdit(DataGridViewDataErrorContexts.Commit);
		}
	}

	/// <summary>
	/// Stops at the first ticked row and returns false. Null cells count as unticked, and an empty
	/// grid returns true.
	/// </summary>
	private bool AllItemsUnchecked()
	{
		checked
		{
			IEnumerator enumerator = null;
			try
			{
				enumerator = ((IEnumerable)dgvPartsList.Rows).GetEnumerator();
				while (enumerator.MoveNext())
				{
					DataGridViewRow dataGridViewRow = (DataGridViewRow)enumerator.Current;
					if (dataGridViewRow.IsNewRow)
					{
						continue;
					}

					object value = dataGridViewRow.Cells[0].Value;
					if (value == null)
					{
						value = false;
					}

					if (Convert.ToBoolean(RuntimeHelpers.GetObjectValue(value)))
					{
						return false;
					}
				}
			}
			finally
			{
				if (enumerator is IDisposable)
				{
					(enumerator as IDisposable).Dispose();
				}
			}

			return true;
		}
	}

	private void ClearRowHighlights()
	{
		IEnumerator enumerator = null;
		try
		{
			enumerator = ((IEnumerable)dgvPartsList.Rows).GetEnumerator();
			while (enumerator.MoveNext())
			{
				DataGridViewRow dataGridViewRow = (DataGridViewRow)enumerator.Current;
				// Each row gets the grid's default back color, which removes any yellow highlight.
				dataGridViewRow.DefaultCellStyle.BackColor = dgvPartsList.DefaultCellStyle.BackColor;
			}
		}
		finally
		{
			if (enumerator is IDisposable)
			{
				(enumerator as IDisposable).Dispose();
			}
		}
	}

	private void cboMaterial_SelectedIndexChanged_1(object sender, EventArgs e)
	{
		string materialType = cboMaterial.Text;
		// The new rows bring their own ticks, so the header box state and position are refreshed
		// after the rebind.
		dgvPartsList.DataSource = PartNester4.My.MyProject.Forms.frmMain.Parts.Where(p => Operators.CompareString(p.Material_Type, materialType, false) == 0).ToList();
		UpdateHeaderCheckBoxState();
		PositionHeaderCheckBox();
	}

	private void frmPartsList_Closed(object sender, EventArgs e)
	{
		// The current cell's edit ends first, so its tick reaches the part; the form disposes itself on close,
		// so it cannot be shown again after closing.
		dgvPartsList.EndEdit();
		Dispose();
	}

	private void frmPartsList_Resize(object sender, EventArgs e)
	{
		checked
		{
			// Keeps the group box 50 pixels short of the form's bottom and the grid 30 pixels
			// short of the box. For example, a form 1000 high with the box at top 73 gives a box
			// 877 high and a grid 847 high.
			GroupBox1.Height = Height - GroupBox1.Top - 50;
			dgvPartsList.Height = GroupBox1.Height - 30;
			PositionHeaderCheckBox();
		}
	}
}
