/*
 * Runs a WinForms label-template designer in which each field of a label is a draggable
 * clsLabelInfoButton on Panel1, with its properties held both on the control and in the editor
 * boxes. Every field created is added to lstbtn, and lstbtn order is the order saved to the XML
 * template. The selected field is the one with a Fixed3D border and green back colour, and
 * lblIndex holds its position in lstbtn for dragging and deleting. Templates are XML files of
 * clsLabelSet under PostFolder\LabelTemplates; they are listed at load, rebuilt through
 * AddlblControl when chosen in cboLabels, and written back or deleted by the buttons.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Text;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Xml.Serialization;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PartNester4.My;

namespace PartNester4;

public partial class frmlblDesiner
{
	/// <summary>
	/// Fills the field-name and installed-font lists before anything is loaded, because
	/// AddlblControl rejects any field name not in cboInfo.Items.
	/// </summary>
	private void frmDesigner_Load(object sender, EventArgs e)
	{
		cboInfo.Items.Clear();
		cboInfo.Items.Add("Job_Number");
		cboInfo.Items.Add("Part_Name");
		cboInfo.Items.Add("SheetNumber");
		cboInfo.Items.Add("PartRefEdge");
		cboInfo.Items.Add("PartID");
		cboInfo.Items.Add("Start_X");
		cboInfo.Items.Add("Start_Y");
		cboInfo.Items.Add("Unit_Number");
		cboInfo.Items.Add("Material_Type");
		cboInfo.Items.Add("Depth");
		cboInfo.Items.Add("Length");
		cboInfo.Items.Add("Width");
		cboInfo.Items.Add("File_Name");
		cboInfo.Items.Add("UserData");
		cboInfo.Items.Add("UserData_XML_Caption");
		cboInfo.Items.Add("UserData_XML_Value");
		cboInfo.Items.Add("AddPart");
		cboInfo.Items.Add("AddSheet");
		cboInfo.Items.Add("AddLogo");
		cboInfo.Items.Add("AddBarCode");
		cboInfo.Items.Add("Cut_Order");
		cboFont.Items.Clear();
		InstalledFontCollection installedFontCollection = new InstalledFontCollection();
		FontFamily[] families = installedFontCollection.Families;
		foreach (FontFamily fontFamily in families)
		{
			cboFont.Items.Add(fontFamily.Name);
		}
		MyReSize();
		loadLabels();
		// loadLabels must run first, since setting this index raises
		// cboLabels_SelectedIndexChanged, which builds the chosen template through MakeLabel.
		cboLabels.SelectedIndex = global::PartNester4.My.MyProject.Forms.frmPost.cboLabel.SelectedIndex;
	}

	/// <summary>
	/// Lists template names without their extension. If the folder is missing, the combo is left
	/// unchanged rather than cleared.
	/// </summary>
	public void loadLabels()
	{
		string templateName;
		string[] templateFiles;
		string extension;
		if (Directory.Exists(Conversions.ToString(modMyini.PostFolder + "\\LabelTemplates")))
		{
			templateFiles = Directory.GetFiles(Conversions.ToString(modMyini.PostFolder + "\\LabelTemplates"));
			cboLabels.Items.Clear();
			foreach (string templateFile in templateFiles)
			{
				extension = Path.GetExtension(templateFile);
				// Binary comparison, so the extension must be exactly lower-case ".xml".
				if (Operators.CompareString(extension, ".xml", TextCompare: false) == 0)
				{
					templateName = Path.GetFileNameWithoutExtension(templateFile);
					cboLabels.Items.Add(templateName);
				}
			}
		}
	}

	private void frmDesigner_Resize(object sender, EventArgs e)
	{
		MyReSize();
	}

	/// <summary>
	/// Stretches the design panel to the form, leaving 30 pixels on the right and 60 at the bottom.
	/// </summary>
	private void MyReSize()
	{
		Panel1.Width = checked(Width - Panel1.Left - 30);
		Panel1.Height = checked(Height - Panel1.Top - 60);
	}

	/// <summary>
	/// Creates a fixed 200×100 "Test" item at (10,10) with the same drag and select handlers as
	/// AddlblControl, but sets none of its field values.
	/// </summary>
	private void AddButton()
	{
		clsLabelInfoButton newButton = new clsLabelInfoButton();
		newButton.Width = 200;
		newButton.Height = 100;
		newButton.Top = 10;
		newButton.Left = 10;
		newButton.Visible = true;
		((Label)newButton).Text = "Test";
		lstbtn.Add(newButton);
		lstbtn[checked(lstbtn.Count - 1)].MouseMove += btnMove;
		lstbtn[checked(lstbtn.Count - 1)].MouseDown += btnMouseDown;
		Panel1.Controls.Add(lstbtn[checked(lstbtn.Count - 1)]);
	}

	/// <summary>
	/// Selects the pressed field by greying every item and marking the sender Fixed3D and green. It
	/// then finds that item's index for lblIndex and records the grab offset used by btnMove.
	/// </summary>
	private void btnMouseDown(object sender, MouseEventArgs e)
	{
		int fieldIndex = default(int);
		clsLabelInfoButton clickedButton = new clsLabelInfoButton();
		clickedButton = (clsLabelInfoButton)sender;
		int count = lstbtn.Count;
		checked
		{
			int i;
			for (i = 0; i <= count - 1; i++)
			{
				lstbtn[i].BorderStyle = BorderStyle.FixedSingle;
				lstbtn[i].BackColor = Color.Gray;
			}
			clickedButton.BorderStyle = BorderStyle.Fixed3D;
			clickedButton.BackColor = Color.Green;
			int count2 = lstbtn.Count;
			// After the loop above, the sender is the only Fixed3D item, so the first match is the
			// clicked one, and its values are copied into the editors.
			for (fieldIndex = 0; fieldIndex <= count2 - 1; fieldIndex++)
			{
				if (lstbtn[fieldIndex].BorderStyle == BorderStyle.Fixed3D)
				{
					cboInfo.Text = lstbtn[fieldIndex].lbl_Info;
					cboFont.Text = lstbtn[fieldIndex].lbl_FontName;
					txtFontSize.Text = Conversions.ToString(lstbtn[fieldIndex].lbl_FontSize);
					txtXpos.Text = Conversions.ToString(lstbtn[fieldIndex].Left);
					txtYpos.Text = Conversions.ToString(lstbtn[fieldIndex].Top);
					txtDiscription.Text = lstbtn[fieldIndex].lbl_Discription;
					txtXL.Text = Conversions.ToString(lstbtn[fieldIndex].lbl_XL);
					txtYL.Text = Conversions.ToString(lstbtn[fieldIndex].LBL_YL);
					lblIndex = fieldIndex;
					break;
				}
			}
			// Cursor.Position is in screen coordinates and Left/Top in panel coordinates, so this
			// offset keeps the grab point fixed under the cursor while dragging.
			mousepoint.X = Conversions.ToInteger(Operators.SubtractObject(Cursor.Position.X, NewLateBinding.LateGet(sender, null, "Left", new object[0], null, null, null)));
			mousepoint.Y = Conversions.ToInteger(Operators.SubtractObject(Cursor.Position.Y, NewLateBinding.LateGet(sender, null, "Top", new object[0], null, null, null)));
			if (e.Button == MouseButtons.Right)
			{
				ContextMenuStrip1.Show(Cursor.Position);
			}
		}
	}

	/// <summary>
	/// Moves the item at lblIndex while the left button is held, snapping both coordinates up to
	/// the next multiple of 10. For example, cursor X 357 with offset 100 gives 257, then
	/// Ceiling(25.7)=26, so Left becomes 260.
	/// </summary>
	private void btnMove(object sender, MouseEventArgs e)
	{
		checked
		{
			int unsnapped;
			int newLeft = (unsnapped = Cursor.Position.X - mousepoint.X);
			newLeft = (int)Math.Round(Math.Ceiling((double)newLeft / 10.0) * 10.0);
			unsnapped = Cursor.Position.Y - mousepoint.Y;
			int newTop = (int)Math.Round(Math.Ceiling((double)unsnapped / 10.0) * 10.0);
			Console.WriteLine(Operators.ConcatenateObject("X:" + Conversions.ToString(e.X) + " L:", NewLateBinding.LateGet(sender, null, "width", new object[0], null, null, null)));
			Cursor = Cursors.SizeAll;
			// Only a left-button drag moves the item. lblIndex was set by btnMouseDown on the same
			// press, so it names the item being dragged.
			if (e.Button == MouseButtons.Left)
			{
				lstbtn[lblIndex].Left = newLeft;
				lstbtn[lblIndex].Top = newTop;
				lstbtn[lblIndex].lbl_FontName = lstbtn[lblIndex].lbl_FontName;
				// The stored positions follow the snapped Left/Top so that a save writes where the
				// item now sits.
				lstbtn[lblIndex].lbl_X_Pos = lstbtn[lblIndex].Left;
				lstbtn[lblIndex].lbl_Y_Pos = lstbtn[lblIndex].Top;
				// Conversions.ToInteger throws InvalidCastException if txtXL holds non-numeric
				// text, so the box must stay numeric while dragging.
				lstbtn[lblIndex].lbl_XL = Conversions.ToInteger(txtXL.Text);
				lstbtn[lblIndex].LBL_YL = txtYL.Text;
				cboInfo.Text = lstbtn[lblIndex].lbl_Info;
				cboFont.Text = lstbtn[lblIndex].lbl_FontName;
				txtFontSize.Text = Conversions.ToString(lstbtn[lblIndex].lbl_FontSize);
				txtXpos.Text = Conversions.ToString(lstbtn[lblIndex].Left);
				txtYpos.Text = Conversions.ToString(lstbtn[lblIndex].Top);
				txtDiscription.Text = lstbtn[lblIndex].lbl_Discription;
				txtXL.Text = Conversions.ToString(lstbtn[lblIndex].lbl_XL);
				txtYL.Text = Conversions.ToString(lstbtn[lblIndex].LBL_YL);
			}
		}
	}

	private void Button1_Click(object sender, EventArgs e)
	{
		AddlblControl();
	}

	/// <summary>
	/// Builds a field item from the current editor values. MakeLabel also uses it for each saved
	/// field, so the check below silently drops any saved field whose name is not in cboInfo.Items.
	/// </summary>
	private void AddlblControl()
	{
		checked
		{
			clsLabelInfoButton newButton = new clsLabelInfoButton();
			int i;
			if (!cboInfo.Items.Contains(cboInfo.Text))
			{
				return;
			}
			((Label)newButton).AutoSize = true;
			newButton.lbl_Info = cboInfo.Text;
			newButton.lbl_FontName = cboFont.Text;
			newButton.lbl_FontSize = Conversions.ToInteger(txtFontSize.Text);
			newButton.lbl_X_Pos = Conversions.ToInteger(txtXpos.Text);
			newButton.lbl_Y_Pos = Conversions.ToInteger(txtYpos.Text);
			newButton.lbl_Discription = txtDiscription.Text;
			newButton.lbl_XL = Conversions.ToInteger(txtXL.Text);
			newButton.LBL_YL = txtYL.Text;
			((Label)newButton).Text = LabelType(cboInfo.Text);
			newButton.Font = new Font(newButton.lbl_FontName, newButton.lbl_FontSize, FontStyle.Regular);
			if (Operators.CompareString(cboInfo.Text, "AddPart", TextCompare: false) == 0 | (Operators.CompareString(cboInfo.Text, "AddSheet", TextCompare: false) == 0) | (Operators.CompareString(cboInfo.Text, "AddLogo", TextCompare: false) == 0) | (Operators.CompareString(cboInfo.Text, "AddBarCode", TextCompare: false) == 0))
			{
				((Label)newButton).AutoSize = false;
			}
			newButton.Width = newButton.lbl_XL;
			newButton.Height = Conversions.ToInteger(newButton.LBL_YL);
			newButton.Top = Conversions.ToInteger(txtYpos.Text);
			newButton.Left = Conversions.ToInteger(txtXpos.Text);
			newButton.Visible = true;
			newButton.BorderStyle = BorderStyle.Fixed3D;
			newButton.BackColor = Color.Green;
			// The new item becomes the last entry in lstbtn, is drawn on top, and is the selected
			// one. The loop after it greys every earlier item so only one stays Fixed3D.
			lstbtn.Add(newButton);
			lstbtn[lstbtn.Count - 1].MouseMove += btnMove;
			lstbtn[lstbtn.Count - 1].MouseDown += btnMouseDown;
			Panel1.Controls.Add(lstbtn[lstbtn.Count - 1]);
			lstbtn[lstbtn.Count - 1].BringToFront();
			var lastEarlierIndex = lstbtn.Count - 2;
			i = 0;
			while (i <= lastEarlierIndex)
			{
				lstbtn[i].BorderStyle = BorderStyle.FixedSingle;
				lstbtn[i].BackColor = Color.Gray;
				i++;
			}
		}
	}

	/// <summary>
	/// Writes the editor values back into the selected (Fixed3D) item and resizes and moves it.
	/// Nothing happens if the field name is empty or no item is selected.
	/// </summary>
	private void btnUpdate_Click(object sender, EventArgs e)
	{
		int selectedIndex = -1;
		if (Operators.CompareString(cboInfo.Text, "", TextCompare: false) == 0)
		{
			return;
		}
		int count = lstbtn.Count;
		checked
		{
			for (int i = 0; i <= count - 1; i++)
			{
				// Items before the selected one are greyed as the loop passes them; the loop stops
				// at the first Fixed3D item.
				if (lstbtn[i].BorderStyle == BorderStyle.Fixed3D)
				{
					selectedIndex = i;
					break;
				}
				lstbtn[i].BackColor = Color.Gray;
			}
			if (selectedIndex < 0)
			{
				return;
			}
			lstbtn[selectedIndex].lbl_Info = cboInfo.Text;
			lstbtn[selectedIndex].lbl_FontName = cboFont.Text;
			lstbtn[selectedIndex].lbl_FontSize = Conversions.ToInteger(txtFontSize.Text);
			lstbtn[selectedIndex].lbl_X_Pos = Conversions.ToInteger(txtXpos.Text);
			lstbtn[selectedIndex].lbl_Y_Pos = Conversions.ToInteger(txtYpos.Text);
			lstbtn[selectedIndex].lbl_Discription = txtDiscription.Text;
			lstbtn[selectedIndex].lbl_XL = Conversions.ToInteger(txtXL.Text);
			lstbtn[selectedIndex].LBL_YL = txtYL.Text;
			lstbtn[selectedIndex].BackColor = Color.Green;
			lstbtn[selectedIndex].Text = LabelType(cboInfo.Text);
			lstbtn[selectedIndex].Font = new Font(lstbtn[selectedIndex].lbl_FontName, lstbtn[selectedIndex].lbl_FontSize, FontStyle.Regular);
			lstbtn[selectedIndex].Width = Conversions.ToInteger(txtXL.Text);
			lstbtn[selectedIndex].Height = Conversions.ToInteger(txtYL.Text);
			lstbtn[selectedIndex].Top = Conversions.ToInteger(txtYpos.Text);
			lstbtn[selectedIndex].Left = Conversions.ToInteger(txtXpos.Text);
			lstbtn[selectedIndex].Visible = true;
			lstbtn[selectedIndex].BringToFront();
		}
	}

	/// <summary>
	/// Maps a field name to the sample text shown in the designer. User-data and logo fields show
	/// txtDiscription, and a name not listed returns null.
	/// </summary>
	private string LabelType(object fun)
	{
		string previewText = default(string);
		switch (Conversions.ToString(fun))
		{
			case "Job_Number":
				previewText = "101";
				break;
			case "Part_Name":
				previewText = "Left Side";
				break;
			case "SheetNumber":
				previewText = "12";
				break;
			case "PartRefEdge":
				previewText = "10";
				break;
			case "PartID":
				previewText = "01";
				break;
			case "Start_X":
				previewText = "24.36";
				break;
			case "Start_Y":
				previewText = "12.06";
				break;
			case "Quantity":
				previewText = "2";
				break;
			case "Unit_Number":
				previewText = "10";
				break;
			case "Material_Type":
				previewText = "Plywood";
				break;
			case "Depth":
				previewText = "0.75";
				break;
			case "Length":
				previewText = "36.25";
				break;
			case "Width":
				previewText = "12.5";
				break;
			case "File_Name":
				previewText = "File_Name";
				break;
			case "UserData":
				previewText = txtDiscription.Text;
				break;
			case "UserData_XML_Value":
				previewText = txtDiscription.Text;
				break;
			case "UserData_XML_Caption":
				previewText = txtDiscription.Text;
				break;
			case "AddPart":
				previewText = "Drawing of Part";
				break;
			case "AddSheet":
				previewText = "Drawing of Sheet";
				break;
			case "AddLogo":
				previewText = txtDiscription.Text;
				break;
			case "AddBarCode":
				previewText = "Bar Code";
				break;
			case "Cut_Order":
				previewText = "Cut Order";
				break;
		}
		return previewText;
	}

	/// <summary>
	/// Outlines the label area from (0,0) with the typed width and height, and draws nothing while
	/// either box is non-numeric. IsNumeric accepts decimals, and ToInteger then rounds, so "320.5"
	/// draws 320 high.
	/// </summary>
	private void Panel1_Paint(object sender, PaintEventArgs e)
	{
		Pen pen = new Pen(Color.Black, 2f);
		try
		{
			if (!Information.IsNumeric(txtlblWidth.Text) || !Information.IsNumeric(txtlblHeight.Text))
			{
				return;
			}
			Rectangle rect = new Rectangle(0, 0, Conversions.ToInteger(txtlblWidth.Text), Conversions.ToInteger(txtlblHeight.Text));
			e.Graphics.DrawRectangle(pen, rect);
		}
		finally
		{
			// The pen is disposed even when the early return leaves the try block.
			if (pen != null)
			{
				((IDisposable)pen).Dispose();
			}
		}
	}

	/// <summary>
	/// Wired to Panel1.MouseDown, so a press on the empty panel copies its panel coordinates into
	/// the position boxes for the next added field.
	/// </summary>
	private void Panel1_MouseMove(object sender, MouseEventArgs e)
	{
		int clickX = e.X;
		int clickY = e.Y;
		txtXpos.Text = Conversions.ToString(clickX);
		txtYpos.Text = Conversions.ToString(clickY);
	}

	/// <summary>
	/// Clears the panel and lstbtn first, so a failed read leaves an empty canvas. labelName is a
	/// file name, including its extension, relative to the template folder.
	/// </summary>
	private void MakeLabel(object labelName)
	{
		Panel1.Controls.Clear();
		lstbtn.Clear();
		XmlSerializer xmlSerializer = new XmlSerializer(typeof(clsLabelSet));
		string path = Conversions.ToString(modMyini.PostFolder + "\\LabelTemplates" + "\\" + labelName);
		clsLabelSet labelSet;
		try
		{
			using FileStream stream = new FileStream(path, FileMode.Open);
			labelSet = (clsLabelSet)xmlSerializer.Deserialize(stream);
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			Exception ex2 = ex;
			MessageBox.Show("The Label file appears to be incorrect.  \r\n" + ex2.Message);
			ProjectData.ClearProjectError();
			return;
		}
		// labeSize holds the label width in X and the height in Y.
		int width = labelSet.labeSize.X;
		int height = labelSet.labeSize.Y;
		txtlblWidth.Text = Conversions.ToString(width);
		txtlblHeight.Text = Conversions.ToString(height);
		int lastField = checked(labelSet.lstLabelPos.Count - 1);
		// Each saved field is pushed through the editor boxes and AddlblControl, so loading
		// follows the same path and checks as adding by hand. The last field loaded ends up
		// selected.
		for (int i = 0; i <= lastField; i = checked(i + 1))
		{
			cboInfo.Text = labelSet.lstLabelPos[i]._info;
			cboFont.Text = labelSet.lstLabelPos[i]._fontName;
			txtFontSize.Text = Conversions.ToString(labelSet.lstLabelPos[i]._fontSize);
			txtXpos.Text = Conversions.ToString(labelSet.lstLabelPos[i]._X_pos);
			txtYpos.Text = Conversions.ToString(labelSet.lstLabelPos[i]._Y_pos);
			txtDiscription.Text = labelSet.lstLabelPos[i]._Discription;
			txtXL.Text = Conversions.ToString(labelSet.lstLabelPos[i]._XL);
			txtYL.Text = Conversions.ToString(labelSet.lstLabelPos[i]._YL);
			AddlblControl();
		}
		Panel1.Invalidate();
		// Resets the field picker to its first entry, replacing the last loaded field's name left
		// in the box.
		cboInfo.SelectedIndex = 0;
	}

	/// <summary>
	/// Rebuilds a clsLabelSet from lstbtn in list order and writes it to the file named by
	/// cboLabels.Text, replacing any existing file. Non-numeric label sizes stop the save with a
	/// message.
	/// </summary>
	private void btnSave_Click(object sender, EventArgs e)
	{
		clsLabelSet labelSet = new clsLabelSet();
		clsLabelPos labelPos = new clsLabelPos();
		if (!Information.IsNumeric(txtlblWidth.Text) || !Information.IsNumeric(txtlblHeight.Text))
		{
			MessageBox.Show("Label size must be a number.");
			return;
		}
		labelSet.labeSize.X = Conversions.ToInteger(txtlblWidth.Text);
		labelSet.labeSize.Y = Conversions.ToInteger(txtlblHeight.Text);
		labelSet.LabelType = "Bmp";
		labelSet.BandingFH = Conversions.ToString(10);
		int count = lstbtn.Count;
		checked
		{
			for (int i = 0; i <= count - 1; i++)
			{
				labelPos = new clsLabelPos();
				labelPos._info = lstbtn[i].lbl_Info;
				labelPos._fontName = lstbtn[i].lbl_FontName;
				labelPos._fontSize = lstbtn[i].lbl_FontSize;
				labelPos._X_pos = lstbtn[i].lbl_X_Pos;
				labelPos._Y_pos = lstbtn[i].lbl_Y_Pos;
				labelPos._Discription = lstbtn[i].lbl_Discription;
				labelPos._XL = lstbtn[i].lbl_XL;
				// LBL_YL is held as text on the item, and ToSingle throws if it is not numeric.
				labelPos._YL = Conversions.ToSingle(lstbtn[i].LBL_YL);
				labelSet.lstLabelPos.Add(labelPos);
			}
			XmlSerializer xmlSerializer = new XmlSerializer(typeof(clsLabelSet));
			StringWriter stringWriter = new StringWriter();
			string xml = "";
			string fileName = cboLabels.Text + ".xml";
			string templatePath = Conversions.ToString(modMyini.PostFolder + "\\LabelTemplates" + "\\" + fileName);
			xmlSerializer.Serialize(stringWriter, labelSet);
			xml = stringWriter.ToString();
			// A StringWriter reports UTF-16, so the serializer's XML declaration names utf-16. It
			// is renamed utf-8 to match the encoding WriteAllText uses for the text.
			xml = xml.Replace("utf-16", "utf-8");
			global::PartNester4.My.MyProject.Computer.FileSystem.WriteAllText(templatePath, xml, append: false);
			stringWriter.Close();
		}
	}

	/// <summary>
	/// On "Delete", removes the first Fixed3D control from the panel and the entry at lblIndex from
	/// lstbtn. The two must refer to the same item, which holds when lblIndex came from the last
	/// selection click.
	/// </summary>
	private void ContextMenuStrip1_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
	{
		IEnumerator enumerator = default(IEnumerator);
		Console.WriteLine(RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(sender, null, "text", new object[0], null, null, null)));
		if (Operators.CompareString(e.ClickedItem.Text, "Delete", TextCompare: false) == 0)
		{
			try
			{
				enumerator = Panel1.Controls.GetEnumerator();
				while (enumerator.MoveNext())
				{
					object control = RuntimeHelpers.GetObjectValue(enumerator.Current);
					if (Operators.ConditionalCompareObjectEqual(NewLateBinding.LateGet(control, null, "BorderStyle", new object[0], null, null, null), BorderStyle.Fixed3D, TextCompare: false))
					{
						Panel1.Controls.Remove((Control)control);
						lstbtn.RemoveAt(lblIndex);
						// The break is required because removing from Panel1.Controls while its
						// enumerator is live would break further MoveNext calls.
						break;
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

	/// <summary>
	/// The combo holds names without extension, so ".xml" is added back before loading.
	/// </summary>
	private void cboLabels_SelectedIndexChanged(object sender, EventArgs e)
	{
		MakeLabel(cboLabels.Text + ".xml");
	}

	/// <summary>
	/// Repaints so the outline follows the edited width; the height handler below does the same.
	/// </summary>
	private void txtlblWidth_LostFocus(object sender, EventArgs e)
	{
		Panel1.Invalidate();
	}

	private void txtlblHeight_LostFocus(object sender, EventArgs e)
	{
		Panel1.Invalidate();
	}

	/// <summary>
	/// Builds the file path before the combo text is cleared, because the clear would otherwise
	/// leave the path without a name. Then it empties the canvas, drops the name from the list and
	/// deletes the file if present.
	/// </summary>
	private void btnDelete_Click(object sender, EventArgs e)
	{
		string path = Conversions.ToString(modMyini.PostFolder + "\\LabelTemplates" + "\\" + cboLabels.Text + ".xml");
		string labelName = cboLabels.Text;
		cboLabels.Text = "";
		Panel1.Controls.Clear();
		lstbtn.Clear();
		if (cboLabels.Items.Contains(labelName))
		{
			cboLabels.Items.Remove(labelName);
		}
		if (File.Exists(path))
		{
			File.Delete(path);
		}
	}
}
