using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
	public partial class frmMain : global::System.Windows.Forms.Form
	{
		private void CopyToVectric()
		{
			string drive_path = modMyini.SettingsFolder + "\\Vectric";
			string script;
			string material_info = modMyini.SettingsFolder + "\\\\Vectric\\\\Sheet_Info.txt";
			string sheet_stuff = "Sheet_Count = " + Conversions.ToString(usedMaterials.Sheets[cboMaterial.Text].cv.Count);
			int sheets = usedMaterials.Sheets[cboMaterial.Text].cv.Count;
			if (modMisc.ProgramLevel == 0)
			{
				My.MyProject.Computer.Registry.SetValue(@"HKEY_CURRENT_USER\Software\PN", "User_Name", "Free");
				My.MyProject.Computer.Registry.SetValue(@"HKEY_CURRENT_USER\Software\PN", "User_Key", "Free");
				MessageBox.Show("Copy to vectric is only available in pro version");
				return;
			}
			// clear the folder
			if (Directory.Exists(modMyini.SettingsFolder + "\\Vectric"))
			{
				string[] files = Directory.GetFiles(drive_path);
				for (int i = 0; i < files.Length; i++)
				{
					string file = files[i];
					try
					{
						File.Delete(file);
					}
					catch (Exception ex)
					{
						ProjectData.SetProjectError(ex);
						Exception e = ex;
						ProjectData.ClearProjectError();
					}
				}
			}
			// check if folder exists
			if (!Directory.Exists(drive_path))
			{
				Directory.CreateDirectory(drive_path);
			}
			int num = sheets - 1;
			for (int i = 0; i <= num; i = checked(i + 1))
			{
				saveDXF(modMyini.SettingsFolder + "\\Vectric\\Sheet_" + Conversions.ToString(checked(i + 1)) + ".dxf", i);
			}
			try
			{
				File.WriteAllText(material_info, sheet_stuff);
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception ex2 = ex;
				MessageBox.Show(ex2.Message);
				ProjectData.ClearProjectError();
			}
			script = File.ReadAllText(modMyini.SettingsFolder + "\\Vectric.lua");
			string settingsFolder = Strings.Replace(modMyini.SettingsFolder, "\\", "\\\\");
			script = script.Replace("MyDXFdir", settingsFolder + "\\\\Vectric");
			script = script.Replace("SheetInfo", settingsFolder + "\\\\Vectric\\\\Sheet_Info.txt");
			Clipboard.SetText(script);
			MessageBox.Show("Ready to paste to Vectric");
		}

		private void CopyToVectricToolStripMenuItem_Click(object sender, EventArgs e)
		{
			if (modMisc.isLite)
			{
				MessageBox.Show("This feature is only available in the Pro version");
			}
			else
			{
				CopyToVectric();
			}
		}

		private void frmMain_Closing(object sender, CancelEventArgs e)
		{
			FormWindowState windowState = WindowState;
			if (WindowState == FormWindowState.Minimized)
			{
				windowState = FormWindowState.Normal;
			}
			Rectangle restoreBounds;
			if (WindowState != FormWindowState.Normal)
			{
				restoreBounds = RestoreBounds;
			}
			else
			{
				restoreBounds = Bounds;
			}
			var _with1 = restoreBounds;
			modMyini.XMLWriteSettings("Placments", Name + "_Top", Conversions.ToString(_with1.Top), "");
			modMyini.XMLWriteSettings("Placments", Name + "_Left", Conversions.ToString(_with1.Left), "");
			modMyini.XMLWriteSettings("Placments", Name + "_Width", Conversions.ToString(_with1.Width), "");
			modMyini.XMLWriteSettings("Placments", Name + "_Height", Conversions.ToString(_with1.Height), "");
			modMyini.XMLWriteSettings("Placments", Name + "_State", Conversions.ToString((int)windowState), "");
			modMyini.XMLWriteSettings("Placments", Name + "_chkShowToolPath", Conversions.ToString(chkShowToolPath.Checked), "");
			modMyini.XMLWriteSettings("Placments", Name + "_chkShowInfo", Conversions.ToString(chkShowInfo.Checked), "");
		}

		private void frmMain_FormClosed(object sender, FormClosedEventArgs e)
		{
			Application.Exit();
		}

		private void SheetViewerControl1_ImeModeChanged(object sender, EventArgs e)
		{
		}

		private void frmMain_MouseLeave(object sender, EventArgs e)
		{
		}

		private void tsbCopy_Click(object sender, EventArgs e)
		{
			if (modMisc.isLite | modMisc.JustDoors)
			{
				MessageBox.Show("This feature is only available in the Pro version");
			}
			else
			{
				if (SheetViewerControl1._selectedSegments.Count > 0 | SheetViewerControl1._selectedShapes.Count > 0)
				{
					SheetViewerControl1.CurrentDrawMode = SheetViewerControl.DrawMode.Copy;
					SheetViewerControl1.InvalidateQueued();
				}
				else
				{
					MessageBox.Show("First slelect the items to move");
				}
			}
		}

		private void RotatePartToolStripMenuItem_Click(object sender, EventArgs e)
		{
			double bounding_y = 0.0d;
			double rot_x = 0.0d;
			double rot_y = 0.0d;
			double sheetRadius;

			if (modMisc.isLite | modMisc.JustDoors)
			{
				MessageBox.Show("This feature is only available in the Pro version");
				return;
			}

			var part = Parts.FirstOrDefault(p => p.selected);
			if (part == null) return;

			double oldWidth = part.Width;
			double oldLength = part.Length;

			SaveUndoSnapshot();

			part.Width = oldLength;
			part.Length = oldWidth;

			for (int iShp = 0; iShp <= checked(part.Shapes.Count - 1); iShp++)
			{
				if (part.Shapes[iShp].IsPerimeter)
				{
					part.Shapes[iShp].setBounding_box();
					rot_x = part.Shapes[iShp].BoundingMinX;
					rot_y = part.Shapes[iShp].BoundingMinY;
					bounding_y = part.Shapes[iShp].BoundingMaxY - part.Shapes[iShp].BoundingMinY;
					sheetRadius = Conversions.ToDouble(trig.GetPointDistance(0, rot_x, 0, rot_y));
					break;
				}
			}

			part.Shapes = RotateGeometry.RotatePart(part.Shapes, 90, rot_x, rot_y);

			// Move the part back into view
			part.Shapes = trig.movePart(part.Shapes, bounding_y, 0);

			// Refresh the display
			SheetViewerControl1.InvalidateQueued();
		}

		private void SplitContainer1_DpiChangedBeforeParent(object sender, EventArgs e)
		{
		}

		private void ViewPartsListToolStripMenuItem_Click(object sender, EventArgs e)
		{
			My.MyProject.Forms.frmPartsList.ShowDialog();
		}

		private void tsbMirror_Click(object sender, EventArgs e)
		{
			if (modMisc.isLite | modMisc.JustDoors)
			{
				MessageBox.Show("This feature is only available in the Pro version");
			}
			else
			{
				if (SheetViewerControl1._selectedShapes == null || SheetViewerControl1._selectedShapes.Count == 0) return;
				
				SaveUndoSnapshot();

				modMirrorShapes.MirrorShapesInPlace(Parts, SheetViewerControl1._selectedShapes, IsKeyDown);
				SheetViewerControl1.InvalidateQueued();
			}
		}

		private void ChangeSidesToolStripMenuItem_Click(object sender, EventArgs e)
		{
			if (SheetViewerControl1._selectedShapes == null || SheetViewerControl1._selectedShapes.Count == 0) return;

			foreach(lstShape shp in SheetViewerControl1._selectedShapes){
				if (shp.Side == 1)
				{
					shp.Side = 2;
				}
				else if (shp.Side == 2)
				{
					shp.Side = 1;
				}
			}

		}
		private void tsmExportDXF_Click(object sender, EventArgs e)
		{
			SaveFileDialog saveDialog1 = new SaveFileDialog();
			string path;
			string ext = "";
			saveDialog1.Filter = "drawing exchange file (*.dxf)|*.dxf";
			saveDialog1.ShowDialog();
			if (Strings.Len(saveDialog1.FileName) == 0)
			{
				path = "";
			}
			else
			{
				path = saveDialog1.FileName;
				saveDialog1 = null;
				
				var _with2 = usedMaterials.Sheets[cboMaterial.Text];
				string extension = Path.GetExtension(path);
				int sheetCount = _with2.cv.Count;
				string baseFileName = Path.GetFileNameWithoutExtension(path);
				string directory = Path.GetDirectoryName(path);

				// Loop for each sheet
				for (int i = 0; i <= sheetCount - 1; i = checked(i + 1))
				{
					// Generate the new filename by appending _s<sheet number>
					string newFilePath = directory + "\\" + baseFileName + "_s" + Conversions.ToString(checked(i + 1)) + ".dxf";
					
					saveDXF(newFilePath, i);
				}
			}
		}

		private void tsmSaveAs_Click(object sender, EventArgs e)
		{
			modMisc.Loaded_File = "";
			Text = "PartNester ()";
			Save();
		}

		private void OpenCSVToolStripMenuItem1_Click(object sender, EventArgs e)
		{
			OpenFileDialog openFileDialog1 = new OpenFileDialog();
			string fname;
			var _with3 = openFileDialog1;
			_with3.Filter = "CSV and Text Files (*.csv;*.txt)|*.csv;*.txt";
			// One list is one job: the import clears the parts, so one file is chosen.
			_with3.Multiselect = false;
			_with3.ShowDialog();
			if (Strings.Len(openFileDialog1.FileName) == 0)
			{
				fname = "";
			}
			else
			{
				fname = openFileDialog1.FileName;
				openFileDialog1 = null;
				LoadCSVDXF(fname);
			}
		}

		/// <summary>
		/// Saves the currently selected part to an XML file.
		/// </summary>
		/// <param name="filePath">Destination file path.</param>
		/// <returns>True if successful, False otherwise.</returns>
		public bool SavePartToFile(string filePath)
		{
			try
			{
				var part = this.ClickPart;
				if (part == null) return false; // Nothing to save

				// Define serializer type explicitly
				var serializer = new System.Xml.Serialization.XmlSerializer(typeof(PartNester4.clsParts));

				using (var fs = new System.IO.FileStream(filePath, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.None))
				{
					serializer.Serialize(fs, part);
				}
				return true;
			}
			catch (Exception ex)
			{
				global::System.Windows.Forms.MessageBox.Show("Error saving part: " + ex.Message);
				return false;
			}
		}

		/// <summary>
		/// Loads a part from an XML file.
		/// </summary>
		/// <param name="filePath">Source file path.</param>
		/// <returns>The loaded clsParts object, or null if failed.</returns>
		public clsParts LoadPartFromFile(string filePath)
		{
			try
			{
				if (!System.IO.File.Exists(filePath))
					return null;

				var serializer = new System.Xml.Serialization.XmlSerializer(typeof(PartNester4.clsParts));

				using (var fs = new System.IO.FileStream(filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read))
				{
					// Deserialize returns Object, so we cast it
					return (PartNester4.clsParts)serializer.Deserialize(fs);
				}
			}
			catch (Exception ex)
			{
				global::System.Windows.Forms.MessageBox.Show("Error loading part: " + ex.Message);
				return null;
			}
		}

		[global::System.Diagnostics.DebuggerNonUserCode()]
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
	}
}
