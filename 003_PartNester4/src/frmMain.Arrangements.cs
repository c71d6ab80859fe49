/*
 * Builds the form's Parts list from either an XML project file or a CSV cut list and runs a part
 * script for each generated part. It then calls nest() and reloads the tool-path form's layers.
 * Project_Bump_XML deserializes a Root tree and expands each subassembly into one part per unit of
 * quantity, choosing length and width from the subassembly name. When the grain direction is 1, it
 * then rotates every part 90 degrees. LoadArrangements_CSV reads column positions from a JSON map
 * and, for each row, loads a DXF if one sits beside the CSV or creates a scripted part otherwise.
 * Both methods clear Parts before building and wrap the work in a splash screen.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Text.Json;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.Xml.Serialization;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PartNester4.My.Resources;

namespace PartNester4;

public partial class frmMain : Form
{
	/// <summary>
	/// If deserialization fails the method shows the message and returns before Parts.Clear, so the
	/// previous parts stay loaded.
	/// </summary>
	private async Task Project_Bump_XML(string fileName)
	{
		Root rootInfo = new Root();
		int iSel = 1;
		string projectNamne = "Test";
		string directoryName = Path.GetDirectoryName(fileName);
		bool ImportCsvSettings = false;
		clsPartScript objScript = new clsPartScript();
		// Grain direction comes from the XML settings here; a value of 1 triggers the rotation
		// pass after all parts exist.
		int gDir = Conversions.ToInteger(modMyini.XMLReadSetting("Nesting", "Grain_Direction", "0"));
		int unit_num = 1;
		string fileWithoutExtension = Path.GetFileNameWithoutExtension(fileName);
		try
		{
			XmlSerializer xmlSerializer = new XmlSerializer(typeof(Root));
			using StreamReader textReader = new StreamReader(fileName);
			rootInfo = (Root)xmlSerializer.Deserialize(textReader);
		}
		catch (Exception objException)
		{
			Exception ex = objException;
			MessageBox.Show("Error loading XML: " + ((ex != null) ? ex.Message : null));
			ProjectData.ClearProjectError();
			return;
		}
		Parts.Clear();
		// Collects distinct, trimmed, non-empty material names over all subassemblies, with each
		// level guarded against null.
		List<string> importing_material_list = (rootInfo?.Project?.Products ?? Array.Empty<RootProjectProduct>())
			.SelectMany((RootProjectProduct p) => p?.Subassemblies ?? Array.Empty<RootProjectProductSubassembly>())
			.Select((RootProjectProductSubassembly s) => (s?.Material ?? "").Trim())
			.Where((string m) => Operators.CompareString(m, "", TextCompare: false) != 0)
			.Distinct()
			.ToList();
		modMisc.ShowSplashOnce();
		modMisc.UpdateSplashText("Cleaning the drafting table to draw new parts");
		// An empty Products array gives -1 here, so the loop body never runs.
		int lastProduct = checked(rootInfo.Project.Products.Count() - 1);
		for (int iPrNum = 0; iPrNum <= lastProduct; iPrNum++)
		{
			// Products without subassemblies are skipped.
			if (rootInfo.Project.Products[iPrNum].Subassemblies != null)
			{
				for (int iSubAs = 0; iSubAs <= checked(rootInfo.Project.Products[iPrNum].Subassemblies.Count() - 1); iSubAs++)
				{
					string sName = rootInfo.Project.Products[iPrNum].Subassemblies[iSubAs].Name;
					string fName = fileWithoutExtension;
					string pName = rootInfo.Project.Products[iPrNum].Subassemblies[iSubAs].Name;
					double pWidth = rootInfo.Project.Products[iPrNum].Subassemblies[iSubAs].Width;
					double pHeight = rootInfo.Project.Products[iPrNum].Subassemblies[iSubAs].Height;
					double pDepth = rootInfo.Project.Products[iPrNum].Subassemblies[iSubAs].Depth;
					string type = objScript.GetPromptValue_instr("Material");
					int bayPosition = rootInfo.Project.Products[iPrNum].Subassemblies[iSubAs].BayPosition;
					int pQty = rootInfo.Project.Products[iPrNum].Subassemblies[iSubAs].Quantity;
					pQty = GetPartQty(rootInfo.Project.Products[iPrNum].Subassemblies[iSubAs]);
					// The count from GetPartQty is multiplied by the subassembly Quantity; for
					// example 2 and 3 give six parts. The checked multiplication throws
					// OverflowException if the product does not fit in an int.
					int pQty2 = checked(pQty * rootInfo.Project.Products[iPrNum].Subassemblies[iSubAs].Quantity);
					for (int i = 0; i <= checked(pQty2 - 1); i++)
					{
						clsParts partClass = new clsParts();
						// A fresh script object per part keeps PartIndex and SubAsm pointing at
						// this part only, and PNumber is the index of the part just appended.
						objScript = new clsPartScript();
						Parts.Add(partClass);
						int PNumber = checked(Parts.Count - 1);
						objScript.PartIndex = PNumber;
						objScript.SubAsm = rootInfo.Project.Products[iPrNum].Subassemblies[iSubAs];
						type = objScript.GetPromptValue_instr("Material");
						double pHeight2 = rootInfo.Project.Products[iPrNum].Subassemblies[iSubAs].Height;
						double pWidth2 = rootInfo.Project.Products[iPrNum].Subassemblies[iSubAs].Width;
						double pDepth2 = rootInfo.Project.Products[iPrNum].Subassemblies[iSubAs].Depth;
						double faceA = 0.0;
						double faceB = 0.0;
						double thickness = 0.0;
						// GetFaceAndThickness fills the two face sizes and the thickness. A is the
						// larger face and B the smaller, so the default branch gives Length 300
						// and Width 600 for faces of 600 and 300.
						GetFaceAndThickness(pHeight2, pWidth2, pDepth2, ref faceA, ref faceB, ref thickness);
						double A = Math.Max(faceA, faceB);
						double B = Math.Min(faceA, faceB);
						// These names are exact, case-sensitive matches and bypass the face
						// ordering: doors use width by height, partitions depth by height, and
						// fixed shelves depth by width.
						if (Operators.CompareString(pName, "Upper 2 Door", TextCompare: false) == 0 || Operators.CompareString(pName, "Base 2 Door", TextCompare: false) == 0)
						{
							Parts[PNumber].Length = pWidth2;
							Parts[PNumber].Width = pHeight2;
						}
						else if (Operators.CompareString(pName, "Base Single Door", TextCompare: false) == 0)
						{
							Parts[PNumber].Length = pWidth2;
							Parts[PNumber].Width = pHeight2;
						}
						else if (Operators.CompareString(pName, "Closet Partition", TextCompare: false) == 0)
						{
							Parts[PNumber].Length = pDepth2;
							Parts[PNumber].Width = pHeight2;
						}
						else if (Operators.CompareString(pName, "Closet Fixed Shelf", TextCompare: false) == 0)
						{
							Parts[PNumber].Length = pDepth2;
							Parts[PNumber].Width = pWidth2;
						}
						else if (Operators.CompareString(pName, "Closet Pie Corner Fixed Shelf", TextCompare: false) == 0)
						{
							Parts[PNumber].Length = pDepth2;
							Parts[PNumber].Width = pWidth2;
						}
						else
						{
							Parts[PNumber].Length = B;
							Parts[PNumber].Width = A;
						}
						// Every part gets one Job Name entry with a fixed value.
						PartJobInfo piJobInfo = new PartJobInfo();
						piJobInfo.key = "Job Name";
						piJobInfo.kValue = "Test";
						Parts[PNumber].JobInfo.Add(piJobInfo);
						Parts[PNumber].Depth = thickness;
						Parts[PNumber].File_Name = fName;
						Parts[PNumber].Part_Name = pName;
						if (Operators.CompareString(pName, "1 Drawer", TextCompare: false) == 0)
						{
							Console.WriteLine(PNumber);
						}
						// An empty Material prompt from the script marks the part as Needed.
						if (Operators.CompareString(type, "", TextCompare: false) == 0)
						{
							Parts[PNumber].Material_Type = "Needed";
						}
						else
						{
							Parts[PNumber].Material_Type = type;
						}
						Parts[PNumber].Nest_Group = 0;
						// Quantity is 1 because the copies are already expanded into separate
						// parts; Unit_Number takes the bay position.
						Parts[PNumber].Quantity = 1;
						Parts[PNumber].Unit_Number = bayPosition;
						modMisc.UpdateSplashText("Building " + Parts[PNumber].Part_Name);
						Console.WriteLine(rootInfo.Project.Products[iPrNum].Subassemblies[iSubAs].Name + " Depth:" + Conversions.ToString(pDepth));
						// The Main script is awaited, so parts are scripted one at a time in
						// order, and it receives the full name and the bay position.
						await modScriptingVBnet.RunMainScriptAsync("Part_Scripts\\Main", "Main", new List<object>
						{
							Parts[PNumber].Part_Name,
							bayPosition
						}, Parts[PNumber].Part_Name, objScript);
						// The Closet prefix is stripped only after the script has run, so the
						// script sees the full name; Replace removes every occurrence.
						Parts[PNumber].Part_Name = Parts[PNumber].Part_Name.Replace("Closet ", "");
					}
				}
			}
		}
		// Swaps Length and Width, rotates the shapes 90 degrees about the origin, and shifts them
		// along x. The shift is the bounding-box height of the first shape whose minimum corner
		// gives a zero point distance. If no shape matches, the shift is the last shape's
		// BoundingMinY, and it is 0 when the part has no shapes.
		if (gDir == 1)
		{
			int lastPart = checked(Parts.Count - 1);
			for (int iPart = 0; iPart <= lastPart; iPart = checked(iPart + 1))
			{
				double xMin = 0.0;
				double yMin = 0.0;
				double length = Parts[iPart].Length;
				Parts[iPart].Length = Parts[iPart].Width;
				Parts[iPart].Width = length;
				int lastShape = checked(Parts[iPart].Shapes.Count - 1);
				for (int iShape = 0; iShape <= lastShape; iShape = checked(iShape + 1))
				{
					Parts[iPart].Shapes[iShape].setBounding_box();
					xMin = Parts[iPart].Shapes[iShape].BoundingMinX;
					yMin = Parts[iPart].Shapes[iShape].BoundingMinY;
					double pointDistance = Conversions.ToDouble(trig.GetPointDistance(0, xMin, 0, yMin));
					if (pointDistance == 0.0)
					{
						xMin = Parts[iPart].Shapes[iShape].BoundingBoxWidth;
						yMin = Parts[iPart].Shapes[iShape].BoundingBoxHeight;
						break;
					}
				}
				Parts[iPart].Shapes = RotateGeometry.RotatePart(Parts[iPart].Shapes, 90.0, 0.0, 0.0);
				Parts[iPart].Shapes = trig.movePart(Parts[iPart].Shapes, yMin, 0.0);
			}
		}
		nest();
		My.MyProject.Forms.frmToolPath.LoadLayers();
		modMisc.HideSplash();
		// Auto-save compares the setting to the exact string True and writes tool paths under the
		// auto-save folder, named after the XML file without its extension.
		if (Operators.CompareString(modMisc.mySettings.ToolPath.AutoSave, "True", TextCompare: false) == 0)
		{
			string autoSaveFolder = modMisc.mySettings.ToolPath.AutoSaveFolder;
			string path = Path.Combine(autoSaveFolder, fileWithoutExtension);
			My.MyProject.Forms.frmToolPath.calculateToolPaths(path);
		}
	}

	private async Task LoadArrangements_CSV(string fileName)
	{
		// Grain direction comes from mySettings here; 0 keeps the CSV length and width, and any
		// other value swaps them.
		int gDir = modMisc.mySettings.Nesting.Grain_Direction;
		string csvPath = modMyini.SettingsFolder + "\\CSVImport\\" + modMisc.mySettings.ToolPath.CSVmap;
		// The JSON maps column names to zero-based indexes. A missing required key throws
		// KeyNotFoundException, while Unit_Number is optional and defaults to -1.
		Dictionary<string, int> config = JsonSerializer.Deserialize<Dictionary<string, int>>(File.ReadAllText(csvPath));
		// Despite its name this holds the CSV's directory, and DXF names are resolved relative to
		// it.
		string fileWithoutExtension = Path.GetDirectoryName(fileName);
		// Every line, including the first, is split on plain commas as a data row.
		string[] csvLines = File.ReadAllLines(fileName);
		int columnDXFname = config["DXFname"];
		int columnPartName = config["PartName"];
		int columnLength = config["Length"];
		int columnWidth = config["Width"];
		int columnThickness = config["Thickness"];
		int columnMaterial = config["Material"];
		int columnNestgroup = config["NestGroup"];
		int Column_Quantity = config["Quantity"];
		int columnCanrotate = config["CanRotate"];
		int columnDXIname = config["DXFname"];
		int columnFlip = config["Flip"];
		int columnEdgeBand = config["EdgeBand"];
		int columnMachine = config["Machine"];
		int columnUnitNumber = (config.TryGetValue("Unit_Number", out var value) ? value : (-1));
		string partFileName = "";
		int sheetNumber = 1;
		clsPartScript objScript = new clsPartScript();
		NestProgress = 0;
		modMisc.ShowSplashOnce();
		modMisc.UpdateSplashText("Started Nesting ");
		Parts.Clear();
		Waste.Clear();
		int lastLine = checked(csvLines.Length - 1);
		for (int iPart = 0; iPart <= lastLine; iPart = checked(iPart + 1))
		{
			string[] split_line = csvLines[iPart].Split(',');
			// The import mode is stored back into the config dictionary per row: 1 when the DXF
			// exists, 2 otherwise.
			if (!File.Exists(fileWithoutExtension + "\\" + split_line[columnDXFname]))
			{
				config["ImportType"] = 2;
			}
			else
			{
				config["ImportType"] = 1;
			}
			// Quantity is parsed as a double and rounded; for example, 3 gives lastCopy 2 and
			// three copies, while 0 gives -1 and no copies.
			int lastCopy = checked((int)Math.Round(Conversions.ToDouble(split_line[Column_Quantity]) - 1.0));
			for (int i = 0; i <= lastCopy; i = checked(i + 1))
			{
				int importType = config["ImportType"];
				switch (importType)
				{
				case 1:
					partFileName = fileWithoutExtension + "\\" + split_line[columnDXFname];
					LaodPartDXF(partFileName);
					break;
				case 2:
				{
					clsParts partClass = new clsParts();
					objScript = new clsPartScript();
					partFileName = "Script";
					Parts.Add(partClass);
					break;
				}
				}
				// For DXF rows this takes the last entry in Parts as the part LaodPartDXF
				// produced.
				int partIndex = checked(Parts.Count - 1);
				Parts[partIndex].File_Name = partFileName;
				Parts[partIndex].Part_Name = split_line[columnPartName];
				if (gDir == 0)
				{
					Parts[partIndex].Length = Conversions.ToDouble(split_line[columnLength]);
					Parts[partIndex].Width = Conversions.ToDouble(split_line[columnWidth]);
				}
				else
				{
					Parts[partIndex].Length = Conversions.ToDouble(split_line[columnWidth]);
					Parts[partIndex].Width = Conversions.ToDouble(split_line[columnLength]);
				}
				Parts[partIndex].Depth = Conversions.ToDouble(split_line[columnThickness]);
				Parts[partIndex].Material_Type = split_line[columnMaterial].TrimEnd(new char[0]);
				Parts[partIndex].Nest_Group = Conversions.ToInteger(split_line[columnNestgroup]);
				// Each copy keeps the row's full quantity, unlike the XML path, which sets 1.
				Parts[partIndex].Quantity = Conversions.ToInteger(split_line[Column_Quantity]);
				if (columnUnitNumber > -1)
				{
					Parts[partIndex].Unit_Number = Conversions.ToInteger(split_line[columnUnitNumber]);
				}
				modMisc.UpdateSplashText("Drawing " + Parts[partIndex].Part_Name);
				// DXF shapes whose bounding box exactly equals the part size are marked as the
				// perimeter. The comparison is swapped under a nonzero grain direction because
				// Length and Width were swapped above, and floating values must match exactly.
				switch (config["ImportType"])
				{
				case 1:
				{
					int lastShape = checked(Parts[partIndex].Shapes.Count - 1);
					for (int iShape = 0; iShape <= lastShape; iShape = checked(iShape + 1))
					{
						if (gDir == 0)
						{
							if (Parts[partIndex].Shapes[iShape].BoundingBoxHeight == Parts[partIndex].Length && Parts[partIndex].Shapes[iShape].BoundingBoxWidth == Parts[partIndex].Width)
							{
								Parts[partIndex].Shapes[iShape].IsPerimeter = true;
							}
						}
						else if (Parts[partIndex].Shapes[iShape].BoundingBoxHeight == Parts[partIndex].Width && Parts[partIndex].Shapes[iShape].BoundingBoxWidth == Parts[partIndex].Length)
						{
							Parts[partIndex].Shapes[iShape].IsPerimeter = true;
						}
					}
					break;
				}
				case 2:
					// The script object is the one created for this copy in the first switch, and
					// the script receives only the part name.
					objScript.PartIndex = partIndex;
					await modScriptingVBnet.RunMainScriptAsync("Part_Scripts\\Main", "Main", new List<object>
					{
						Parts[partIndex].Part_Name
					}, Parts[partIndex].Part_Name, objScript);
					break;
				}
				sheetNumber = checked(sheetNumber + 1);
			}
		}
		// Unlike the XML path, this path applies no geometry rotation and no auto-save after
		// nesting.
		nest();
		My.MyProject.Forms.frmToolPath.LoadLayers();
		modMisc.HideSplash();
	}
}
