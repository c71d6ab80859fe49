/*
 * Shows a fixed-size tool window listing the program's keyboard shortcuts in a three-column grid.
 * The Load handler sets the designer's ListView to details view and fills it with hard-coded
 * category, key and description rows. It then bolds every row and sizes everything in a set order:
 * columns first, then the list height from the row count, then the client area from the list. All
 * of this sits between BeginUpdate and EndUpdate, so the list repaints once.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace PartNester4
{
	[DesignerGenerated()]
	public class frmShortcuts : Form
	{
		private IContainer components;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[AccessedThroughProperty("lvShortcuts")]
		private ListView _lvShortcuts;

		public frmShortcuts()
		{
			Load += frmShortcuts_Load;

			// This call is required by the designer.
			InitializeComponent();

			// Add any initialization after the InitializeComponent() call.
		}

		// Form overrides dispose to clean up the component list.
		[DebuggerNonUserCode()]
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

		// Required by the Windows Form Designer
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.lvShortcuts = new System.Windows.Forms.ListView();
			this.SuspendLayout();
			// 
			// lvShortcuts
			// 
			this.lvShortcuts.HideSelection = false;
			this.lvShortcuts.Location = new Point(34, 41);
			this.lvShortcuts.Name = "lvShortcuts";
			this.lvShortcuts.Size = new Size(987, 359);
			this.lvShortcuts.TabIndex = 0;
			this.lvShortcuts.UseCompatibleStateImageBehavior = false;
			// 
			// frmShortcuts
			// 
			this.AutoScaleDimensions = new SizeF(12.0f, 25.0f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new Size(1033, 450);
			this.Controls.Add(this.lvShortcuts);
			this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
			this.Name = "frmShortcuts";
			this.Text = "Shortcuts";
			this.ResumeLayout(false);
		}

		internal virtual ListView lvShortcuts
		{
			get
			{
				ListView lvShortcutsRet = default;
				lvShortcutsRet = _lvShortcuts;
				return lvShortcutsRet;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_lvShortcuts = value;
			}
		}
		private void frmShortcuts_Load(object sender, EventArgs e)
		{
			this.Text = "Keyboard Shortcuts";

			this.StartPosition = FormStartPosition.CenterParent;

			lvShortcuts.BeginUpdate();
			lvShortcuts.View = View.Details;
			lvShortcuts.FullRowSelect = true;
			lvShortcuts.GridLines = true;
			lvShortcuts.HideSelection = false;
			lvShortcuts.MultiSelect = false;
			lvShortcuts.Dock = DockStyle.None;
			lvShortcuts.Anchor = AnchorStyles.Top | AnchorStyles.Left;

			// Clearing both collections keeps columns and rows from doubling if the handler runs
			// more than once.
			lvShortcuts.Columns.Clear();
			lvShortcuts.Items.Clear();
			lvShortcuts.Columns.Add("Category        ", 200);
			lvShortcuts.Columns.Add("Shortcut    ", 200);
			lvShortcuts.Columns.Add("Description", 450);
			lvShortcuts.Columns[1].TextAlign = HorizontalAlignment.Center;

			// Populate with hard-coded shortcuts
			AddShortcut("View", "F8", "Toggle Ortho Mode");
			AddShortcut("View", "C", "Toggle Cut Order display");
			AddShortcut("View", "A", "Change plunge point");
			AddShortcut("View", "F", "Fit sheet to screen");
			AddShortcut("Selection", "P", "Select part under cursor");
			AddShortcut("Selection", "S", "Select Sement under cursor");
			AddShortcut("Selection", "M", "Enter Move Part mode");
			AddShortcut("Selection", "Esc", "Exit current draw mode");
			AddShortcut("Editing", "G", "Move selected shapes to another part");
			AddShortcut("Editing", "Delete", "Delete selected shape");
			AddShortcut("Editing", "Distance", "Measure distance between two points");
			AddShortcut("Alignment", "H", "Snap segment Horizontal");
			AddShortcut("Alignment", "V", "Snap segment Vertical");
			AddShortcut("Coordinate", "E", "Open Change XY dialog");
			AddShortcut("Undo", "Ctrl + Z", "Undo last action");
			AddShortcut("Mirror", "X", "Mirror about X");
			AddShortcut("Mirror", "Y", "Mirror about Y");

			// Bold all rows
			foreach (ListViewItem item in lvShortcuts.Items)
				item.Font = new Font(lvShortcuts.Font, FontStyle.Bold);

			// Resize ListView and Form
			ResizeColumnsToFit();
			ResizeFormToListView();

			lvShortcuts.EndUpdate();
		}

		/// <summary>
		/// Builds one row: the category is the item text for column 0, and key and description
		/// become sub-items for columns 1 and 2, so the argument order must match the column order.
		/// </summary>
		private void AddShortcut(string category, string key, string description)
		{
			var lvi = new ListViewItem(category);
			lvi.SubItems.Add(key);
			lvi.SubItems.Add(description);
			lvShortcuts.Items.Add(lvi);
		}

		private void ResizeColumnsToFit()
		{
			// The second call replaces the content-based widths with header-based ones, so the
			// trailing spaces in the first two header titles widen those columns.
			lvShortcuts.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent);
			lvShortcuts.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize);

			int totalWidth = 0;
			foreach (ColumnHeader col in lvShortcuts.Columns)
				totalWidth += col.Width;

			// For example, columns of 120, 90 and 300 pixels give a list width of 518.
			totalWidth += 8; // extra padding for scrollbars/frame
			lvShortcuts.Width = totalWidth;
		}

		private void ResizeFormToListView()
		{
			int headerOffset = 26; // approximate header height
			int itemHeight = 18;

			// The real row height is read from the first item; if GetItemRect throws, or there are
			// no rows, the 18-pixel guess is used.
			if (lvShortcuts.Items.Count > 0)
			{
				Rectangle rect;
				try
				{
					rect = lvShortcuts.GetItemRect(0);
					itemHeight = rect.Height;
				}
				catch
				{
					itemHeight = 18;
				}
			}

			// With the 17 rows added in Load at 18 pixels each: 26 + 306 + 8 = 340, under the 600
			// cap; past 600 the list stops growing.
			int height = headerOffset + lvShortcuts.Items.Count * itemHeight + 8;
			int maxHeight = 600;
			if (height > maxHeight)
				height = maxHeight;

			lvShortcuts.Height = height;

			// set form size: include form borders (approx)
			int formBorderSide = 16;
			int formBorderBottom = 16;
			// Must run after ResizeColumnsToFit because it reads the list width set there; the 16
			// extra pixels on each axis hold the 8-pixel margin set below, so a 518 by 340 list
			// gives a 534 by 356 client area.
			this.ClientSize = new Size(lvShortcuts.Width + formBorderSide, lvShortcuts.Height + formBorderBottom);

			// reposition ListView inside form
			lvShortcuts.Left = 8;
			lvShortcuts.Top = 8;
		}
	}
}
