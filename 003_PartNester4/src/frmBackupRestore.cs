/*
 * Lets the user write the settings folder out to a .pal archive or read one back into it, and
 * stores two checkbox choices under the UserInfo XML section. Both buttons pass a chosen file path
 * and modMyini.SettingsFolder to the single clsRestore instance made in the constructor, and that
 * class does the archive work. On load the two settings are read into the checkboxes.
 * MaterialStatus holds the material box's starting state, so closing writes RemoveUsedMaterial
 * only when that box changed, while DeleteToolPathFolder is written on every close.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO.Compression;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PartNester4;

namespace PartNester4;

/// <summary>
/// Dialog that backs up the program's settings folder to a .pal archive, restores from one, and
/// keeps the tool-path folder cleanup choice in the XML settings.
/// </summary>
[DesignerGenerated]
public class frmBackupRestore : Form
{
	private IContainer components;

	[AccessedThroughProperty("btnRestorFromZip")]
	private Button _btnRestorFromZip;

	[AccessedThroughProperty("Button1")]
	private Button _Button1;

	[AccessedThroughProperty("chkDeleteGcodefolder")]
	private CheckBox _chkDeleteGcodefolder;

	[AccessedThroughProperty("chkDeletUserMaterial")]
	private CheckBox _chkDeletUserMaterial;

	/// <summary>
	/// Created once in the constructor and shared by both button handlers, so a backup and a later
	/// restore in the same dialog use the same object.
	/// </summary>
	private clsRestore myRestore;

	/// <summary>
	/// Checked state of chkDeletUserMaterial as set by the load handler, compared against the live
	/// state when the form closes.
	/// </summary>
	private bool MaterialStatus;

	public frmBackupRestore()
	{
		base.Load += frmBackupRestore_Load;
		base.FormClosing += frmBackupRestore_FormClosing;
		// myRestore is assigned before InitializeComponent, so it already exists once the buttons
		// are created and their Click handlers are attached.
		myRestore = new clsRestore();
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
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmBackupRestore));
		this.btnRestorFromZip = new System.Windows.Forms.Button();
		this.Button1 = new System.Windows.Forms.Button();
		this.chkDeleteGcodefolder = new System.Windows.Forms.CheckBox();
		this.chkDeletUserMaterial = new System.Windows.Forms.CheckBox();
		this.SuspendLayout();
		// 
		// btnRestorFromZip
		// 
		this.btnRestorFromZip.Location = new System.Drawing.Point(38, 18);
		this.btnRestorFromZip.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
		this.btnRestorFromZip.Name = "btnRestorFromZip";
		this.btnRestorFromZip.Size = new System.Drawing.Size(214, 77);
		this.btnRestorFromZip.TabIndex = 0;
		this.btnRestorFromZip.Text = "Restore from PAL file";
		this.btnRestorFromZip.UseVisualStyleBackColor = true;
		// 
		// Button1
		// 
		this.Button1.Location = new System.Drawing.Point(38, 105);
		this.Button1.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
		this.Button1.Name = "Button1";
		this.Button1.Size = new System.Drawing.Size(214, 77);
		this.Button1.TabIndex = 1;
		this.Button1.Text = "Backup to PAL file";
		this.Button1.UseVisualStyleBackColor = true;
		// 
		// chkDeleteGcodefolder
		// 
		this.chkDeleteGcodefolder.AutoSize = true;
		this.chkDeleteGcodefolder.Location = new System.Drawing.Point(38, 199);
		this.chkDeleteGcodefolder.Name = "chkDeleteGcodefolder";
		this.chkDeleteGcodefolder.Size = new System.Drawing.Size(183, 24);
		this.chkDeleteGcodefolder.TabIndex = 2;
		this.chkDeleteGcodefolder.Text = "Delete existing folder";
		this.chkDeleteGcodefolder.UseVisualStyleBackColor = true;
		// 
		// chkDeletUserMaterial
		// 
		this.chkDeletUserMaterial.AutoSize = true;
		this.chkDeletUserMaterial.Location = new System.Drawing.Point(38, 229);
		this.chkDeletUserMaterial.Name = "chkDeletUserMaterial";
		this.chkDeletUserMaterial.Size = new System.Drawing.Size(235, 24);
		this.chkDeletUserMaterial.TabIndex = 3;
		this.chkDeletUserMaterial.Text = "How to handle User Material";
		this.chkDeletUserMaterial.UseVisualStyleBackColor = true;
		// 
		// frmBackupRestore
		// 
		this.AutoScaleDimensions = new System.Drawing.SizeF(9F, 20F);
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		this.ClientSize = new System.Drawing.Size(282, 334);
		this.Controls.Add(this.chkDeletUserMaterial);
		this.Controls.Add(this.chkDeleteGcodefolder);
		this.Controls.Add(this.Button1);
		this.Controls.Add(this.btnRestorFromZip);
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
		this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
		this.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = "frmBackupRestore";
		this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
		this.Text = "Backup and Restore";
		this.ResumeLayout(false);
		this.PerformLayout();

	}

	/// <summary>
	/// Assigning this property in InitializeComponent is what attaches btnRestorFromZip_Click. The
	/// setter unhooks the handler from any previous button before hooking it to the new one, so
	/// replacing the control never leaves two subscriptions. The other control properties follow
	/// the same pattern.
	/// </summary>
	internal virtual Button btnRestorFromZip
	{
		get
		{
			return _btnRestorFromZip;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler handler = btnRestorFromZip_Click;
			Button btnRestorFromZip = _btnRestorFromZip;
			if (btnRestorFromZip != null)
			{
				btnRestorFromZip.Click -= handler;
			}
			_btnRestorFromZip = value;
			btnRestorFromZip = _btnRestorFromZip;
			if (btnRestorFromZip != null)
			{
				btnRestorFromZip.Click += handler;
			}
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
			EventHandler handler = Button1_Click;
			Button button = _Button1;
			if (button != null)
			{
				button.Click -= handler;
			}
			_Button1 = value;
			button = _Button1;
			if (button != null)
			{
				button.Click += handler;
			}
		}
	}

	internal virtual CheckBox chkDeleteGcodefolder
	{
		get
		{
			return _chkDeleteGcodefolder;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler handler = chkDeleteGcodefolder_CheckedChanged;
			CheckBox chkDeleteGcodefolder = _chkDeleteGcodefolder;
			if (chkDeleteGcodefolder != null)
			{
				chkDeleteGcodefolder.CheckedChanged -= handler;
			}
			_chkDeleteGcodefolder = value;
			chkDeleteGcodefolder = _chkDeleteGcodefolder;
			if (chkDeleteGcodefolder != null)
			{
				chkDeleteGcodefolder.CheckedChanged += handler;
			}
		}
	}

	internal virtual CheckBox chkDeletUserMaterial
	{
		get
		{
			return _chkDeletUserMaterial;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler handler = chkDeletUserMaterial_CheckedChanged;
			CheckBox chkDeletUserMaterial = _chkDeletUserMaterial;
			if (chkDeletUserMaterial != null)
			{
				chkDeletUserMaterial.CheckedChanged -= handler;
			}
			_chkDeletUserMaterial = value;
			chkDeletUserMaterial = _chkDeletUserMaterial;
			if (chkDeletUserMaterial != null)
			{
				chkDeletUserMaterial.CheckedChanged += handler;
			}
		}
	}

	private void btnRestorFromZip_Click(object sender, EventArgs e)
	{
		string initialDirectory = modMisc.GetDownloadFolderPath();
		OpenFileDialog saveFileDialog = new OpenFileDialog();
		saveFileDialog.Title = "Open File";
		saveFileDialog.Filter = "PAL files (*.pal)|*.pal";
		// On Cancel nothing is restored and only a console line is written.
		if (saveFileDialog.ShowDialog() == DialogResult.OK)
		{
			Console.WriteLine("User clicked Yes.");
			string startPath = modMyini.SettingsFolder;
			string zipPath = saveFileDialog.FileName;
			// Restore takes the archive path first and the target folder second, the reverse of
			// the argument order BackUp uses.
			myRestore.Restore(zipPath, startPath);
		}
		else
		{
			Console.WriteLine("User clicked No.");
		}
	}

	private void Button1_Click(object sender, EventArgs e)
	{
		FolderBrowserDialog folderDialog = new FolderBrowserDialog();
		SaveFileDialog saveFileDialog = new SaveFileDialog();
		saveFileDialog.Title = "Save File As";
		saveFileDialog.Filter = "PAL files (*.pal)|*.pal";
		// Only the save dialog is shown, so the chosen .pal path alone decides where the backup
		// goes.
		if (saveFileDialog.ShowDialog() == DialogResult.OK)
		{
			string selectedPath = saveFileDialog.FileName;
			string SelectedPath = folderDialog.SelectedPath;
			string sourceFolderPath = modMyini.SettingsFolder;
			string destinationZipPath = selectedPath;
			// BackUp takes the source folder first and the archive path second.
			myRestore.BackUp(sourceFolderPath, destinationZipPath);
			Console.WriteLine("Selected Folder: " + SelectedPath);
			Console.WriteLine("Selected File Path: " + selectedPath);
		}
		else
		{
			Console.WriteLine("User canceled the operation.");
		}
	}

	private void frmBackupRestore_Load(object sender, EventArgs e)
	{
		// A missing key reads as 0, so both boxes start unchecked. Any nonzero
		// DeleteToolPathFolder checks the first box, but only a positive RemoveUsedMaterial checks
		// the second, so a stored -1 leaves it unchecked. A non-numeric stored value makes
		// Conversions.ToInteger throw.
		int deleteToolPathFolder = Conversions.ToInteger(modMyini.XMLReadSetting("UserInfo", "DeleteToolPathFolder", Conversions.ToString(0)));
		int removeUsedMaterial = Conversions.ToInteger(modMyini.XMLReadSetting("UserInfo", "RemoveUsedMaterial", "0"));
		chkDeleteGcodefolder.Checked = deleteToolPathFolder != 0;
		if (removeUsedMaterial > 0)
		{
			chkDeletUserMaterial.Checked = true;
			MaterialStatus = chkDeletUserMaterial.Checked;
		}
		else
		{
			chkDeletUserMaterial.Checked = false;
			MaterialStatus = chkDeletUserMaterial.Checked;
		}
	}

	private void frmBackupRestore_FormClosing(object sender, FormClosingEventArgs e)
	{
		int removeUsedMaterial = Conversions.ToInteger(modMyini.XMLReadSetting("UserInfo", "RemoveUsedMaterial", "0"));
		// Casting CheckState to int writes 1 for checked and 0 for unchecked. This round-trips
		// through the != 0 test on load.
		modMyini.XMLWriteSettings("UserInfo", "DeleteToolPathFolder", Conversions.ToString((int)chkDeleteGcodefolder.CheckState));
		// The value is written only if the user toggled the box. An untouched setting therefore
		// keeps its stored value, so a stored 5 stays 5 rather than being rewritten as 1.
		if (chkDeletUserMaterial.Checked != MaterialStatus)
		{
			modMyini.XMLWriteSettings("UserInfo", "RemoveUsedMaterial", Conversions.ToString((int)chkDeletUserMaterial.CheckState));
		}
	}

	/// <summary>
	/// Attached through the property setter but empty; the checkbox states are read only when the
	/// form closes.
	/// </summary>
	private void chkDeleteGcodefolder_CheckedChanged(object sender, EventArgs e)
	{
	}

	private void chkDeletUserMaterial_CheckedChanged(object sender, EventArgs e)
	{
	}
}
