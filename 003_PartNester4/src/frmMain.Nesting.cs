/*
 * Loads parts and projects from files, saves projects, and nests parts onto stock sheets with a 2D
 * cutting optimizer. Nesting groups parts by material and gives each material a fresh optimizer.
 * Each optimizer gets that material's stock sheets plus default-size fill sheets as repository
 * pieces and one demand piece per part, then runs the algorithm chosen by the nest style. Sizes go
 * to the optimizer as integers scaled by 1000 and are read back divided by 1000. Part positions
 * are shifted with AdjustXYZStart(i, -1) before optimizing and AdjustXYZStart(i, 1) afterwards.
 * Manual arranging loads one sheet's parts and waste and moves one part; the after-arrange handler
 * then writes positions back and rebuilds waste for the sheet recorded in manualSheetNumber.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text.Json;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using optimal2dx_Lib;

namespace PartNester4
{
	public partial class frmMain : System.Windows.Forms.Form
	{
		// licence identification of the optimization component (placeholder)
		private const int OptimizerIdentification = 0;

		// sheet number of the sheet being manually arranged
		private int manualSheetNumber;

		/// <summary>
		/// Blanks the viewer and shifts every part with AdjustXYZStart(i, -1). nest() applies the
		/// matching +1 shift on its normal finish and on its invalid-size exit; afterwards the view
		/// is refit with a margin of 20.
		/// </summary>
		private void tsbtnNest_Click(object sender, System.EventArgs e)
		{
			SheetViewerControl1.CleanSheet = true;
			SheetViewerControl1.InvalidateQueued();
			int lastPart = Parts.Count - 1;
			for (int i = 0; i <= lastPart; i++)
				AdjustXYZStart(i, -1);

			nest();
			SheetViewerControl1.CleanSheet = false;
			SheetViewerControl1.FitToScreen(20);
			SheetViewerControl1.InvalidateQueued();
		}

		/// <summary>
		/// The handler is chosen by the extension of the first selected file. The switch compares
		/// extensions exactly, so the case must match. Every selected file is loaded for .dxf, but
		/// only the first file for .pad, .csv and .xml.
		/// </summary>
		private void Open()
		{
			var dlg = new OpenFileDialog();
			dlg.Filter = "Part CAD  (*.pad)|*.pad|drawing exchange file (*.dxf)|*.dxf|Comma (*.csv)|*.csv|ClosetPro (*.xml)|*.xml";
			dlg.Multiselect = true;
			dlg.ShowDialog();
			string path;
			// Strings.Len returns 0 for an empty FileName, which is what a cancelled dialog
			// leaves, so nothing is loaded in that case.
			if (Strings.Len(dlg.FileName) == 0)
			{
				path = "";
			}
			else
			{
				path = dlg.FileName;
				var fname = dlg.FileNames;
				dlg = null;
				string filePath = path;
				string ext = System.IO.Path.GetExtension(filePath);
				switch (ext)
				{
					case ".dxf":
						{
							// UBound gives the last index of FileNames, so the loop visits every
							// selected file in selection order.
							int lastFile = Information.UBound(fname, 1);
							for (int idx = 0; idx <= lastFile; idx++)
								OpenDXFpart((string)fname[idx]);

							break;
						}

					case ".pad":
						LoadProjectData(filePath);
						// Only a .pad load sets Loaded_File. Save writes back to that path without
						// prompting as long as the file still exists.
						modMisc.Loaded_File = (string)filePath;
						Text = "PartNester (" + modMisc.Loaded_File + ")";
						break;

					case ".csv":
						LoadCSVDXF(filePath);
						break;

					case ".xml":
						OpenClosetPro(filePath);
						break;
				}
			}

		}

		/// <summary>
		/// Imports every selected DXF file through OpenDXFpart; a cancelled dialog imports nothing.
		/// </summary>
		private void DXFToolStripMenuItem_Click(object sender, System.EventArgs e)
		{
			var dlg = new OpenFileDialog();
			dlg.Filter = "drawing exchange file (*.dxf)|*.dxf";
			dlg.Multiselect = true;
			dlg.ShowDialog();
			string path;
			if (Strings.Len(dlg.FileName) == 0)
			{
				path = "";
			}
			else
			{
				path = dlg.FileName;
				var fname = dlg.FileNames;
				dlg = null;
				string filePath = path;
				int lastFile = Information.UBound(fname, 1);
				for (int idx = 0; idx <= lastFile; idx++)
					OpenDXFpart((string)fname[idx]);
			}
		}

		private void ToolStripMenuItem2_Click(object sender, System.EventArgs e)
		{
			var dlg = new OpenFileDialog();
			dlg.Filter = "ClosetPro (*.xml)|*.xml";
			// One project is one job: the import clears the parts, so one file is chosen.
			dlg.Multiselect = false;
			dlg.ShowDialog();
			string path;
			if (Strings.Len(dlg.FileName) == 0)
			{
				path = "";
			}
			else
			{
				path = dlg.FileName;
				var fname = dlg.FileNames;
				dlg = null;
				string filePath = path;
				OpenClosetPro(filePath);
			}
		}

		/// <summary>
		/// The thickness is the smallest of the three dimensions, and the face is the two that
		/// remain in their original order. Example: h=0.75, w=24, d=30 gives thick 0.75, faceA 24,
		/// faceB 30.
		/// </summary>
		private void GetFaceAndThickness(double h, double w, double d, ref double faceA, ref double faceB, ref double thick, double eps = 0.0001)
		{
			thick = Math.Min(h, Math.Min(w, d));

			var dims = new List<double>
			{
				h,
				w,
				d
			};
			var lastDim = dims.Count - 1;
			for (int i = 0; i <= lastDim; i++)
			{
				// Only the first dimension within eps of the minimum is removed, so two equal
				// small sides (0.75, 0.75, 30) give faceA 0.75 and faceB 30. Since thick is itself
				// one of the values, a match always exists and two entries remain.
				if (Math.Abs(dims[i] - thick) <= eps)
				{
					dims.RemoveAt(i);
					break;
				}
			}

			faceA = dims[0];
			faceB = dims[1];
		}

		/// <summary>
		/// The first prompt whose name contains "qty" (in any case) and whose value parses to a
		/// positive integer wins. Otherwise 1 (the caller multiplies by the subassembly Quantity).
		/// </summary>
		private int GetPartQty(RootProjectProductSubassembly sa)
		{
			int result;
			int fallback = 1;

			if (sa != null && sa.Prompts != null)
			{
				foreach (var pr in sa.Prompts)
				{
					if (pr != null && pr.Name != null && pr.Value != null && pr.Name.IndexOf("qty", StringComparison.OrdinalIgnoreCase) >= 0)
					{
						int t;
						// Surrounding spaces are trimmed. Zero, negative or non-numeric values
						// fall through to the next matching prompt.
						if (int.TryParse(pr.Value.Trim(), out t) && t > 0)
						{
							result = t;
							return result;
						}
					}
				}
			}

			result = fallback;
			return result;
		}

		private void Save()
		{
			var dlg = new SaveFileDialog();
			string path = "";
			// Prompts for a path only when Loaded_File does not exist on disk; otherwise the
			// loaded project is overwritten in place.
			if (!System.IO.File.Exists(modMisc.Loaded_File))
			{
				dlg.Filter = "Part CAD  (*.pad)|*.pad";
				dlg.ShowDialog();
				if (Strings.Len(dlg.FileName) == 0)
				{
					path = "";
					// A cancelled dialog returns before saving, leaving Loaded_File and the window
					// title unchanged.
					return;
				}
				else
				{
					path = dlg.FileName;
					dlg = null;
				}
			}
			else
			{
				path = modMisc.Loaded_File;
			}

			string Ext = System.IO.Path.GetExtension(path);
			SaveProjectData((string)path);

			modMisc.Loaded_File = (string)path;
			Text = "PartNester (" + modMisc.Loaded_File + ")";
		}

		private void BuildMaterial()
		{
			var opts = new JsonSerializerOptions()
			{
				WriteIndented = true,
				IncludeFields = true
			};
			// When Material.json is absent, Materials keeps whatever it held before. IncludeFields
			// makes public fields take part in deserialization as well as properties.
			if (System.IO.File.Exists(modMyini.SettingsFolder + "\\Material.json"))
			{
				string json = System.IO.File.ReadAllText(modMyini.SettingsFolder + "\\Material.json");
				Materials = new clsSheets();
				Materials = JsonSerializer.Deserialize<clsSheets>(json, opts);
			}
		}


		private void nest()
		{
			// nestin ONLY is what's in Material-Thickness 

			// first get rid of any parts that shouldn't be nested 
			Parts.RemoveAll(a => a.IncludeNest == false);

			BladWidth = modMisc.mySettings.Nesting.Part_Spacing;
			string key;
			int Canrotate = 0;   // 1 - allow 90 rotation | 0 - no rotation allowed
			long opt_level = Conversions.ToLong(modMisc.mySettings.Nesting.OptimizationLevel);
			long seed = Conversions.ToLong("1000");
			int allow_rotate = 0;
			int nest_style = modMisc.mySettings.Nesting.Nest_Option;
			bool priority = Conversions.ToBoolean(0);  // when true nests by Group (i.e. cabinet and suite id) 
													   // get list of material and thickness
			var queryMat = Parts.GroupBy(r => (r.Material_Type)).ToDictionary(grp => grp.Key, grp => grp.Count());
			double mEdgeTrim = modMisc.mySettings.Nesting.Edge_Spacing;
			// Then nest each material 
			modMisc.ShowSplashOnce();
			modMisc.UpdateSplashText("Nesting started", "");
			Waste.Clear();
			SawCut.SawCuts.Clear();
			// Checked after the RemoveAll above, so a project whose parts are all excluded also
			// stops here.
			if (Parts.Count == 0)
			{
				System.Windows.Forms.MessageBox.Show("There are not Parts loaded to nest");
				modMisc.HideSplash();
				return;
			}

			if (Conversions.ToBoolean(modMyini.XMLReadSetting("Nesting", "Allow_Rotaion", "0", "")))
				allow_rotate = 1;

			// Set each parts quantity to 1
			int lastPart = checked(Parts.Count - 1);
			// Each part becomes exactly one demand piece, so quantities are flattened to 1.
			for (int p = 0; p <= lastPart; p++)
				Parts[p].Quantity = 1;

			cboMaterial.Items.Clear();

			// Then Iterate over Materials
			usedMaterials = new clsSheets();

			int i;
			int lastMaterial = checked(queryMat.Count - 1);
			for (int qm = 0; qm <= lastMaterial; qm++)
			{
				key = queryMat.ElementAtOrDefault(qm).Key;

				NestingMaterialKey = key;


				cboMaterial.Items.Add(key);
				var mat_count = queryMat[key];
				// A new optimizer per material keeps repository and demand pieces from one
				// material out of the next.
				Optimization2DX1 = new Cut2DX();
				Optimization2DX1.Identification = OptimizerIdentification;
				Optimization2DX1.OptimizationLevel = (int)opt_level;
				Optimization2DX1.RandomSeed = (int)seed;
				Optimization2DX1.NumberOfRepositoryPieces = 502; // First repository is the sheet rest is to add charges to the sheet

				mat_count = 0;
				int lastPartToCount = checked(Parts.Count - 1);
				for (int p = 0; p <= lastPartToCount; p++)
				{
					if (Parts[p].IncludeNest && Operators.CompareString(Parts[p].Material_Type, key, false) == 0)
					{
						mat_count = checked(mat_count + 1);
					}
				}

				// The demand count equals the parts of this material, which is the number of
				// SetDemandPiece calls made below.
				Optimization2DX1.NumberOfDemandPieces = mat_count;
				i = 1;
				// Each stock entry is registered Quantity times (rounded), in consecutive slots
				// starting at 1. Example: entries with quantities 3 and 2 fill slots 1–5 and leave
				// i at 6. Sheet size and edge trim on all four sides are scaled by 1000, so 48.0
				// becomes 48000.
				if (Materials.Sheets.ContainsKey(key))
				{
					int sheet_count = Materials.Sheets[key].cv.Count;
					mEdgeTrim = Materials.Sheets[key].EdgeTrm;
					int lastStockSheet = checked(sheet_count - 1);
					for (int sc = 0; sc <= lastStockSheet; sc++)
					{
						int sheetqty = checked((int)Math.Round(Materials.Sheets[key].cv[sc].Quantity));
						if ((Materials.Sheets[key].CanRotate == true) | (allow_rotate == 1))
						{
							Canrotate = 1;
						}
						else
						{
							Canrotate = 0;
						}

						int lastSheetCopy = checked(sheetqty - 1);
						for (int s = 0; s <= lastSheetCopy; s++)
						{
							var priority_on = Materials.Sheets[key].cv[sc].priority;
							var SheetX = Materials.Sheets[key].cv[sc].SheetX;
							var SheetY = Materials.Sheets[key].cv[sc].SheetY;
							// Reassigned for every copy, so the blade width set below uses this
							// material's PartSpacing when the material has stock sheets, and the
							// global Part_Spacing otherwise.
							BladWidth = Materials.Sheets[key].PartSpacing;
							Optimization2DX1.SetRepositoryPiece(i, (int)Math.Round(SheetX * 1000), (int)Math.Round(SheetY * 1000), (int)Math.Round(mEdgeTrim * 1000), (int)Math.Round(mEdgeTrim * 1000), (int)Math.Round(mEdgeTrim * 1000), (int)Math.Round(mEdgeTrim * 1000), sc, priority_on, 0);
							i = checked(i + 1);
						}
					}

					// Set common values
					nest_style = Materials.Sheets[key].NestStyle;
					mEdgeTrim = Materials.Sheets[key].EdgeTrm;
				}
				else
				{
					// A material without stock entries gets only the global rotation setting.
					Canrotate = allow_rotate;
				}

				// buildmaterial to set offsetx and offsetY
				Optimization2DX1.BladeWidth = (int)Math.Round(Conversion.Val(BladWidth * 1000));
				int mat_rotate = Canrotate;
				var SheetXx = modMisc.mySettings.Nesting.SheetX;
				var SheetYy = modMisc.mySettings.Nesting.SheetY;
				// The fill slots below use the global sheet size and edge spacing, not the
				// material's EdgeTrm.
				mEdgeTrim = modMisc.mySettings.Nesting.Edge_Spacing;
				var priorityOn = i;
				// When left blank it is used as a wildcard to use that sheet
				var j = Optimization2DX1.NumberOfRepositoryPieces;
				// Fills the slots from i through NumberOfRepositoryPieces with the default sheet.
				// For example, with i = 6 and N pieces, slots 6 through N are filled.
				var remainingSlots = j - i + 1;
				for (j = 1; j <= remainingSlots; j++)
					Optimization2DX1.SetRepositoryPiece(j + i - 1, (int)Math.Round(SheetXx * 1000), (int)Math.Round(SheetYy * 1000), (int)Math.Round(mEdgeTrim * 1000), (int)Math.Round(mEdgeTrim * 1000), (int)Math.Round(mEdgeTrim * 1000), (int)Math.Round(mEdgeTrim * 1000), 1000, priorityOn, 0);

				// Add each part demand
				j = 0;

				int lastDemandPart = checked(Parts.Count - 1);
				// j numbers the demand pieces from 0. The part's index p is passed as the piece
				// identifier so results can be matched back to Parts.
				for (int p = 0; p <= lastDemandPart; p++)
				{

					// New optmization v7.10.5 =================================================
					if (!Parts[p].IncludeNest)
					{
						Parts[p].SheetNumber = 0;
						continue;
					}
					// ======================================================================================

					if (Parts[p].IncludeNest && Operators.CompareString(Parts[p].Material_Type, key, false) == 0)
					{
						// Before stopping, every part's offset is restored and the splash is
						// hidden. Materials nested earlier in this loop keep their results.
						if (Parts[p].Width <= 0 || Parts[p].Length <= 0)
						{

							MessageBox.Show($"Nesting stopped. Part \"{Parts[p].Part_Name}\" has an invalid size." +
									"\r\nWidth and Length must be greater than zero.",
									"Nesting Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
							for (int k = 0; k <= Parts.Count - 1; k++)
								AdjustXYZStart(k, 1);
							modMisc.HideSplash();
							return;
						}

						// A part that allows rotation overrides the material setting for itself
						// only; Canrotate is reset to mat_rotate after each demand piece.
						if (Parts[p].CanRotate == 1)
							Canrotate = 1;
						if (!priority)
						{
							// Width is rounded to two decimals before scaling but length is not.
							// Example: a width of 23.456 becomes 23.46 and is sent as 23460.
							Optimization2DX1.SetDemandPiece(j, (int)Math.Round(Math.Round(Parts[p].Width, 2) * 1000), (int)Math.Round(Parts[p].Length * 1000), Canrotate, p, 0);
						}

						else
						{
							Optimization2DX1.SetDemandPiece(j, (int)Math.Round(Math.Round(Parts[p].Width, 2) * 1000), (int)Math.Round(Parts[p].Length * 1000), Canrotate, p, Parts[p].Nest_Group);
						}

						j = checked(j + 1);
						Canrotate = mat_rotate;
					}
				}

				// Optmization 
				Optimization2DX1.Identification = OptimizerIdentification;
				try
				{
					// Styles 0–3 select nested, guillotine, or multi-stage in either first
					// direction. Any other value starts no optimization for this material.
					if (nest_style == 0)
					{
						Optimization2DX1.StartNested();
					}
					else if (nest_style == 1)
					{
						Optimization2DX1.StartGuillotine();
					}
					else if (nest_style == 2)
					{
						Optimization2DX1.FirstDirectionMultiStages = 0;
						Optimization2DX1.StartMultiStages();
					}
					else if (nest_style == 3)
					{
						Optimization2DX1.FirstDirectionMultiStages = 1;
						Optimization2DX1.StartMultiStages();
					}
				}
				catch (Exception ex)
				{
					// The error is reported and the loop moves on to the next material rather than
					// aborting.
					ProjectData.SetProjectError(ex);
					MessageBox.Show("Please verify that each part contains a perimeter shape and that all part dimensions are valid.", "There was an issue during nesting.");
					ProjectData.ClearProjectError();
				}
			}

			modMisc.UpdateSplashText("Nesting complete", "");
			// At least one material was added to the list above because Parts is non-empty at this
			// point.
			cboMaterial.SelectedIndex = 0;


			// Restore positions back to where they started on the sheet
			Optimization2DX1 = null;
			int j2;
			int lastPartToRestore = checked(Parts.Count - 1);
			// Undoes the -1 shift applied before nesting, and it must happen before SetCutOrder
			// runs on the final positions.
			for (j2 = 0; j2 <= lastPartToRestore; j2 = checked(j2 + 1))
				AdjustXYZStart(j2, 1);
			SetCutOrder();
			// The list is rebuilt from usedMaterials keys, so only materials recorded there remain
			// selectable.
			cboMaterial.Items.Clear();

			foreach (var materialKey in usedMaterials.Sheets.Keys)
				cboMaterial.Items.Add(materialKey);
			modMisc.HideSplash();
		}
		/// <summary>
		/// Sets up a manual arrangement for the sheet holding mPart, using the material currently
		/// shown in cboMaterial. SheetNumber is 1-based: sheet n reads cv[n - 1].
		/// </summary>
		private void NestManual(clsParts mPart)
		{
			string key;
			int j = 0;
			long opt_level;
			long seed = 1000;
			int Sheetnumber;
			double j_PartSpacing;
			double j_EdgeTrim;
			double SheetX = 0.0;
			double SheetY = 48 * 12;
			double x1 = 0;
			double y1 = 0;
			double x2 = 9600; // send in big numbers if you don't want it to move
			double y2 = 9600; // send in big numbers if you don't want it to move
			int DemandNumber;
			int AllowRotate;
			List<clsParts> projectedPart;


			if (mPart == null) return;

			Optimization2DX1 = new Cut2DX();
			int PartNumber = 0;
			key = cboMaterial.Text;
			AllowRotate = 0;
			bool IsSheetArranging = false;
			int ct = usedMaterials.Sheets[key].cv.Count;
			Sheetnumber = mPart.SheetNumber;
			// Recorded for Optimization2DX1_OnAfterManualArrange, which updates this sheet when
			// the arrangement finishes.
			manualSheetNumber = Sheetnumber;
			j_PartSpacing = modMisc.mySettings.Nesting.Part_Spacing;
			opt_level = Conversions.ToLong(modMisc.mySettings.Nesting.OptimizationLevel);
			seed = 1000;
			j_EdgeTrim = modMisc.mySettings.Nesting.Edge_Spacing;
			x1 = 0;
			y1 = 0;
			x2 = 9600; // send in big numbers if you don't want it to move
			y2 = 9600; // send in big numbers if you don't want it to move

			DemandNumber = 0;
			// The order of this list fixes the demand indices. The after-arrange handler rebuilds
			// it with the same sheet and material filter in Parts order.
			projectedPart = Parts.Where(a => a.SheetNumber == Sheetnumber && Operators.CompareString(a.Material_Type, key, false) == 0)
	.ToList();

			PartNumber = 0;
			Optimization2DX1.ManualArrangeOptimizationType = 0;
			SheetX = usedMaterials.Sheets[key].cv[checked(Sheetnumber - 1)].SheetX;
			SheetY = usedMaterials.Sheets[key].cv[checked(Sheetnumber - 1)].SheetY;
			Optimization2DX1.BladeWidth = (int)Math.Round(Conversion.Val(j_PartSpacing * 1000));
			Optimization2DX1.ManualArrangeSetRepositoryPiece((int)Math.Round(SheetX * 1000), (int)Math.Round(SheetY * 1000), (int)Math.Round(j_EdgeTrim * 1000), (int)Math.Round(j_EdgeTrim * 1000), (int)Math.Round(j_EdgeTrim * 1000), (int)Math.Round(j_EdgeTrim * 1000), 0);
			Optimization2DX1.ManualArrangeNumberOfDemandPieces = projectedPart.Count;
			int lastProjected = checked(projectedPart.Count - 1);
			for (j = 0; j <= lastProjected; j++)
			{
				if (Operators.CompareString(projectedPart[j].Material_Type, key, false) == 0)
				{
					if (projectedPart[j].CanRotate == 1)
					{
						AllowRotate = 1;
					}

					x1 = projectedPart[j].Start_X;
					y1 = projectedPart[j].Start_Y;
					x2 = projectedPart[j].Start_X + projectedPart[j].Width;
					y2 = projectedPart[j].Start_Y + projectedPart[j].Length + j_PartSpacing;
					// The last argument is the index into projectedPart. The handler uses the
					// returned value to index its own list, so the filters and cboMaterial.Text
					// must not change between the two.
					Optimization2DX1.ManualArrangeSetDemandPiece(DemandNumber, (int)Math.Round(x1 * 1000), (int)Math.Round(y1 * 1000), (int)Math.Round(x2 * 1000), (int)Math.Round(y2 * 1000), (int)Math.Round(projectedPart[j].wasrotated), j);
					if (mPart.PartID == projectedPart[j].PartID)
					{
						// If mPart is not on this sheet, PartNumber stays 0 and the first part is
						// the one moved.
						PartNumber = j;
					}

					DemandNumber = checked(DemandNumber + 1);
				}
			}

			// Find waste to nest onto
			var sheetWaste = Waste.Where(w => w.SheetNumber == Sheetnumber && Operators.CompareString(w.Material_Type, key, false) == 0).ToList();
			Optimization2DX1.ManualArrangeNumberOfWastes = sheetWaste.Count;
			int lastWaste = checked(sheetWaste.Count - 1);
			for (j = 0; j <= lastWaste; j++)
			{
				x1 = sheetWaste[j].Shapes[0].BoundingMinX;
				y1 = sheetWaste[j].Shapes[0].BoundingMinY;
				x2 = sheetWaste[j].Shapes[0].BoundingMaxX;
				y2 = sheetWaste[j].Shapes[0].BoundingMaxY;
				Optimization2DX1.ManualArrangeSetWaste(j, (int)Math.Round(x1 * 1000), (int)Math.Round(y1 * 1000), (int)Math.Round(x2 * 1000), (int)Math.Round(y2 * 1000));
			}

			// New for version 7.2  Try and keep all changes in sheet arranger.  Change all 
			// These values until guillotine is changed and back
			Optimization2DX1.Identification = OptimizerIdentification;
			trig.LowerLeft(projectedPart[PartNumber]);
			x1 = projectedPart[PartNumber].Start_X;
			y1 = projectedPart[PartNumber].Start_Y;
			// The move rectangle covers the part plus part spacing in both directions.
			x2 = projectedPart[PartNumber].Start_X + projectedPart[PartNumber].Width + j_PartSpacing;
			y2 = projectedPart[PartNumber].Start_Y + projectedPart[PartNumber].Length + j_PartSpacing;
			Optimization2DX1.ManualArrangeGuillotineMovePiece(PartNumber, (int)Math.Round(x1 * 1000), (int)Math.Round(y1 * 1000), (int)Math.Round(x2 * 1000), (int)Math.Round(y2 * 1000), 0, 0, out int Status);
		}

		private void AddSheet()
		{
			var sheetitem = new clsSheet();
			var matofytype = new MaterialOfType();
			sheetitem = new clsSheet();
			matofytype = new MaterialOfType();
			sheetitem.SheetX = modMisc.mySettings.Nesting.SheetX;
			sheetitem.SheetY = modMisc.mySettings.Nesting.SheetY;
			sheetitem.SheetZ = modMisc.mySettings.Nesting.SheetZ;
			sheetitem.MaterialName = modMisc.mySettings.Nesting.MaterialName;
			if (Operators.CompareString(cboMaterial.Text, "", false) > 0)
				sheetitem.MaterialName = (string)cboMaterial.Text;
			sheetitem.SheetZ = Conversions.ToDouble(txtMaterialThickness.Text);
			sheetitem.Quantity = 1;
			sheetitem.priority = MaxUndoSteps;
			matofytype.cv.Add(sheetitem);
			matofytype.OffsetX = modMisc.mySettings.ToolPath.Offset_X;
			matofytype.offsetY = modMisc.mySettings.ToolPath.Offset_Y;
			// Origin and offsets are copied from the material catalogue when it has an entry for
			// this name.
			if (Materials.Sheets.ContainsKey(sheetitem.MaterialName))
			{
				matofytype.orign = Materials.Sheets[sheetitem.MaterialName].orign;
				matofytype.OffsetX = Materials.Sheets[sheetitem.MaterialName].OffsetX;
				matofytype.offsetY = Materials.Sheets[sheetitem.MaterialName].offsetY;
			}

			// For a material already in use only the sheet is appended, so the offsets set on
			// matofytype apply only when a new material entry is created.
			if (usedMaterials.Sheets.ContainsKey(sheetitem.MaterialName))
			{
				usedMaterials.Sheets[sheetitem.MaterialName].cv.Add(sheetitem);
			}
			else
			{
				usedMaterials.Sheets.Add(sheetitem.MaterialName, matofytype);
			}

			// A newly added material becomes the selected one.
			if (!cboMaterial.Items.Contains(sheetitem.MaterialName))
			{
				cboMaterial.Items.Add(sheetitem.MaterialName);
				cboMaterial.SelectedIndex = checked(cboMaterial.Items.Count - 1);
			}
		}

		/// <summary>
		/// Reads the manual arrangement back into the parts and waste of the sheet recorded in
		/// manualSheetNumber, for the material shown in cboMaterial.
		/// </summary>
		private void Optimization2DX1_OnAfterManualArrange()
		{
			int waste = Optimization2DX1.ManualArrangeNumberOfWastes;
			int CurrentX, CurrentY;
			int XSize, YSize;
			int Partnum, key;
			int sheetnum;
			double Scrap_SqIn = modMisc.mySettings.Nesting.Scrap_SqIn;
			var query = Parts.Where(a => a.SheetNumber == manualSheetNumber && Operators.CompareString(a.Material_Type, cboMaterial.Text, false) == 0).ToList();
			SheetViewerControl1.CleanSheet = true;
			SheetViewerControl1.InvalidateQueued();
			int lastPart = checked(Parts.Count - 1);
			// Positions are written in the optimizer's frame, so every part is shifted by -1 first
			// and restored with +1 at the end.
			for (int i = 0; i <= lastPart; i++)
				AdjustXYZStart(i, -1);

			// Update parts to how Sheet arrange changed them.
			int lastQueried = checked(query.Count - 1);
			for (int i = 0; i <= lastQueried; i++)
			{
				// Partnum indexes query, matching the identifier passed to
				// ManualArrangeSetDemandPiece.
				Optimization2DX1.ManualArrangeGetDemandPiece(i, out CurrentX, out CurrentY, out XSize, out YSize, out sheetnum, out Partnum);
				query[Partnum].Start_X = CurrentX / 1000d;
				query[Partnum].Start_Y = CurrentY / 1000d;
			}

			// Update Waste to when Sheet arrange changed them.
			Waste.RemoveAll(w => w.SheetNumber == manualSheetNumber && Operators.CompareString(w.Material_Type, cboMaterial.Text, false) == 0);
			int lastWaste = checked(waste - 1);
			for (int i = 0; i <= lastWaste; i++)
			{
				Optimization2DX1.ManualArrangeGetWaste(i, out CurrentX, out CurrentY, out XSize, out YSize);
				var wastePart = new clsParts();
				var NewShape = new lstShape();
				var Outline = new List<clsXYZ>();
				var line = new clsXYZ();

				// Each side of the rectangle is reduced by 0.5. Example: an XSize of 12000 gives
				// 12 - 0.5 = 11.5.
				Outline = Rectangle(CurrentX / 1000d, CurrentY / 1000d, XSize / 1000d - 0.5, YSize / 1000d - 0.5, 0.75, "Waste");
				NewShape.Shape = Outline;
				NewShape.setBounding_box();
				NewShape.LayerName = "Waste";
				NewShape.isclosed = true;
				wastePart.Shapes.Add(NewShape);
				wastePart.SheetNumber = manualSheetNumber;
				wastePart.Material_Type = cboMaterial.Text;
				wastePart.Part_Name = "Waste";
				wastePart.isWaste = true;
				// Waste is marked usable only when its bounding area is strictly greater than
				// Scrap_SqIn; an equal area is not usable.
				if (NewShape.BoundingArea > Scrap_SqIn)
				{
					wastePart.WasteUseable = true;
				}
				else
				{
					wastePart.WasteUseable = false;
				}

				Waste.Add(wastePart);
			}

			int lastPartToRestore = checked(Parts.Count - 1);
			for (int i = 0; i <= lastPartToRestore; i++)
				AdjustXYZStart(i, 1);
			SheetViewerControl1.CleanSheet = false;
			SheetViewerControl1.FitToScreen(20);
			SheetViewerControl1.InvalidateQueued();
		}
	}
}
