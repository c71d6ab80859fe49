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
		FontFamily[] array = families;
		foreach (FontFamily fontFamily in array)
		{
			cboFont.Items.Add(fontFamily.Name);
		}
		MyReSize();
		loadLabels();
		// Matches the label chosen on frmPost. Changing the index loads that template through
		// cboLabels_SelectedIndexChanged.
		cboLabels.SelectedIndex = global::PartNester4.My.MyProject.Forms.frmPost.cboLabel.SelectedIndex;
	}

	public void loadLabels()
	{
		string path;
		string[] array;
		string text2;
		// If the folder is missing, the list is left as it was.
		if (Directory.Exists(Conversions.ToString(modMyini.PostFolder + "\\LabelTemplates")))
		{
			array = Directory.GetFiles(Conversions.ToString(modMyini.PostFolder + "\\LabelTemplates"));
			cboLabels.Items.Clear();
			string[] array2 = array;
			foreach (string text in array2)
			{
				text2 = Path.GetExtension(text);
				// A binary compare, so files ending in ".XML" are not listed.
				if (Operators.CompareString(text2, ".xml", TextCompare: false) == 0)
				{
					path = Path.GetFileNameWithoutExtension(text);
					cboLabels.Items.Add(path);
				}
			}
		}
	}

	private void frmDesigner_Resize(object sender, EventArgs e)
	{
		MyReSize();
	}

	private void MyReSize()
	{
		// Keeps the panel filling the form, leaving 30 pixels on the right and 60 at the bottom.
		Panel1.Width = checked(Width - Panel1.Left - 30);
		Panel1.Height = checked(Height - Panel1.Top - 60);
	}

	private void AddButton()
	{
		clsLabelInfoButton clsLabelInfoButton2 = new clsLabelInfoButton();
		clsLabelInfoButton2.Width = 200;
		clsLabelInfoButton2.Height = 100;
		clsLabelInfoButton2.Top = 10;
		clsLabelInfoButton2.Left = 10;
		clsLabelInfoButton2.Visible = true;
		((Label)clsLabelInfoButton2).Text = "Test";
		lstbtn.Add(clsLabelInfoButton2);
		lstbtn[checked(lstbtn.Count - 1)].MouseMove += btnMove;
		lstbtn[checked(lstbtn.Count - 1)].MouseDown += btnMouseDown;
		Panel1.Controls.Add(lstbtn[checked(lstbtn.Count - 1)]);
	}

	private void btnMouseDown(object sender, MouseEventArgs e)
	{
		int num2 = default(int);
		clsLabelInfoButton clsLabelInfoButton2 = new clsLabelInfoButton();
		clsLabelInfoButton2 = (clsLabelInfoButton)sender;
		int count = lstbtn.Count;
		checked
		{
			int num;
			for (num = 0; num <= count - 1; num++)
			{
				lstbtn[num].BorderStyle = BorderStyle.FixedSingle;
				lstbtn[num].BackColor = Color.Gray;
			}
			clsLabelInfoButton2.BorderStyle = BorderStyle.Fixed3D;
			clsLabelInfoButton2.BackColor = Color.Green;
			int count2 = lstbtn.Count;
			for (num2 = 0; num2 <= count2 - 1; num2++)
			{
				// The selected field is marked only by its Fixed3D border. The loop above makes
				// this field the only one with that border.
				if (lstbtn[num2].BorderStyle == BorderStyle.Fixed3D)
				{
					cboInfo.Text = lstbtn[num2].lbl_Info;
					cboFont.Text = lstbtn[num2].lbl_FontName;
					txtFontSize.Text = Conversions.ToString(lstbtn[num2].lbl_FontSize);
					txtXpos.Text = Conversions.ToString(lstbtn[num2].Left);
					txtYpos.Text = Conversions.ToString(lstbtn[num2].Top);
					txtDiscription.Text = lstbtn[num2].lbl_Discription;
					txtXL.Text = Conversions.ToString(lstbtn[num2].lbl_XL);
					txtYL.Text = Conversions.ToString(lstbtn[num2].LBL_YL);
					// Both dragging and the Delete menu act on this index.
					lblIndex = num2;
					break;
				}
			}
			// Stores the gap between the cursor on screen and the field's Left and Top. During a
			// drag, Left is the cursor minus this gap, so the point that was grabbed stays under
			// the cursor. For example, cursor 900 and Left 40 give 860; moving the cursor to 925
			// gives 65, which snaps to 70.
			mousepoint.X = Conversions.ToInteger(Operators.SubtractObject(Cursor.Position.X, NewLateBinding.LateGet(sender, null, "Left", new object[0], null, null, null)));
			mousepoint.Y = Conversions.ToInteger(Operators.SubtractObject(Cursor.Position.Y, NewLateBinding.LateGet(sender, null, "Top", new object[0], null, null, null)));
			if (e.Button == MouseButtons.Right)
			{
				ContextMenuStrip1.Show(Cursor.Position);
			}
		}
	}

	private void btnMove(object sender, MouseEventArgs e)
	{
		checked
		{
			int num2;
			int num = (num2 = Cursor.Position.X - mousepoint.X);
			// Snaps the new left edge up to the next multiple of 10, so fields sit on a 10-pixel
			// grid. For example, 123 becomes 130, and -7 becomes 0.
			num = (int)Math.Round(Math.Ceiling((double)num / 10.0) * 10.0);
			num2 = Cursor.Position.Y - mousepoint.Y;
			int num3 = (int)Math.Round(Math.Ceiling((double)num2 / 10.0) * 10.0);
			Console.WriteLine(Operators.ConcatenateObject("X:" + Conversions.ToString(e.X) + " L:", NewLateBinding.LateGet(sender, null, "width", new object[0], null, null, null)));
			Cursor = Cursors.SizeAll;
			if (e.Button == MouseButtons.Left)
			{
				lstbtn[lblIndex].Left = num;
				lstbtn[lblIndex].Top = num3;
				lstbtn[lblIndex].lbl_FontName = lstbtn[lblIndex].lbl_FontName;
				// Save reads lbl_X_Pos and lbl_Y_Pos, not Left and Top, so the dragged position
				// must be copied into them here.
				lstbtn[lblIndex].lbl_X_Pos = lstbtn[lblIndex].Left;
				lstbtn[lblIndex].lbl_Y_Pos = lstbtn[lblIndex].Top;
				// A drag also writes the item width and height boxes into the dragged field.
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

	private void AddlblControl()
	{
		checked
		{
			clsLabelInfoButton clsLabelInfoButton2 = new clsLabelInfoButton();
			int num;
			// Only names from the info list are accepted. Any other text returns without adding a
			// field. This includes names read from a template file.
			if (!cboInfo.Items.Contains(cboInfo.Text))
			{
				return;
			}
			((Label)clsLabelInfoButton2).AutoSize = true;
			clsLabelInfoButton2.lbl_Info = cboInfo.Text;
			clsLabelInfoButton2.lbl_FontName = cboFont.Text;
			// Non-numeric text in any size or position box makes this conversion throw.
			clsLabelInfoButton2.lbl_FontSize = Conversions.ToInteger(txtFontSize.Text);
			clsLabelInfoButton2.lbl_X_Pos = Conversions.ToInteger(txtXpos.Text);
			clsLabelInfoButton2.lbl_Y_Pos = Conversions.ToInteger(txtYpos.Text);
			clsLabelInfoButton2.lbl_Discription = txtDiscription.Text;
			clsLabelInfoButton2.lbl_XL = Conversions.ToInteger(txtXL.Text);
			clsLabelInfoButton2.LBL_YL = txtYL.Text;
			((Label)clsLabelInfoButton2).Text = LabelType(cboInfo.Text);
			clsLabelInfoButton2.Font = new Font(clsLabelInfoButton2.lbl_FontName, clsLabelInfoButton2.lbl_FontSize, FontStyle.Regular);
			// The four drawing areas keep the size set by XL and YL. The other fields autosize to
			// their preview text.
			if (Operators.CompareString(cboInfo.Text, "AddPart", TextCompare: false) == 0 | (Operators.CompareString(cboInfo.Text, "AddSheet", TextCompare: false) == 0) | (Operators.CompareString(cboInfo.Text, "AddLogo", TextCompare: false) == 0) | (Operators.CompareString(cboInfo.Text, "AddBarCode", TextCompare: false) == 0))
			{
				((Label)clsLabelInfoButton2).AutoSize = false;
			}
			clsLabelInfoButton2.Width = clsLabelInfoButton2.lbl_XL;
			clsLabelInfoButton2.Height = Conversions.ToInteger(clsLabelInfoButton2.LBL_YL);
			clsLabelInfoButton2.Top = Conversions.ToInteger(txtYpos.Text);
			clsLabelInfoButton2.Left = Conversions.ToInteger(txtXpos.Text);
			clsLabelInfoButton2.Visible = true;
			clsLabelInfoButton2.BorderStyle = BorderStyle.Fixed3D;
			clsLabelInfoButton2.BackColor = Color.Green;
			lstbtn.Add(clsLabelInfoButton2);
			lstbtn[lstbtn.Count - 1].MouseMove += btnMove;
			lstbtn[lstbtn.Count - 1].MouseDown += btnMouseDown;
			Panel1.Controls.Add(lstbtn[lstbtn.Count - 1]);
			lstbtn[lstbtn.Count - 1].BringToFront();
			// Turns every earlier field gray so the new one is the only one selected. With a
			// single field, the bound is -1 and the loop is skipped.
			var num5 = lstbtn.Count - 2;
			num = 0;
			while (num <= num5)
			{
				lstbtn[num].BorderStyle = BorderStyle.FixedSingle;
				lstbtn[num].BackColor = Color.Gray;
				num++;
			}
		}
	}

	private void btnUpdate_Click(object sender, EventArgs e)
	{
		int num3 = -1;
		if (Operators.CompareString(cboInfo.Text, "", TextCompare: false) == 0)
		{
			return;
		}
		int count = lstbtn.Count;
		checked
		{
			// Stops at the first selected field, graying the unselected ones before it.
			for (int i = 0; i <= count - 1; i++)
			{
				if (lstbtn[i].BorderStyle == BorderStyle.Fixed3D)
				{
					num3 = i;
					break;
				}
				lstbtn[i].BackColor = Color.Gray;
			}
			if (num3 < 0)
			{
				return;
			}
			lstbtn[num3].lbl_Info = cboInfo.Text;
			lstbtn[num3].lbl_FontName = cboFont.Text;
			lstbtn[num3].lbl_FontSize = Conversions.ToInteger(txtFontSize.Text);
			lstbtn[num3].lbl_X_Pos = Conversions.ToInteger(txtXpos.Text);
			lstbtn[num3].lbl_Y_Pos = Conversions.ToInteger(txtYpos.Text);
			lstbtn[num3].lbl_Discription = txtDiscription.Text;
			lstbtn[num3].lbl_XL = Conversions.ToInteger(txtXL.Text);
			lstbtn[num3].LBL_YL = txtYL.Text;
			lstbtn[num3].BackColor = Color.Green;
			lstbtn[num3].Text = LabelType(cboInfo.Text);
			lstbtn[num3].Font = new Font(lstbtn[num3].lbl_FontName, lstbtn[num3].lbl_FontSize, FontStyle.Regular);
			lstbtn[num3].Width = Conversions.ToInteger(txtXL.Text);
			lstbtn[num3].Height = Conversions.ToInteger(txtYL.Text);
			lstbtn[num3].Top = Conversions.ToInteger(txtYpos.Text);
			lstbtn[num3].Left = Conversions.ToInteger(txtXpos.Text);
			lstbtn[num3].Visible = true;
			lstbtn[num3].BringToFront();
		}
	}

	private string LabelType(object fun)
	{
		string text = default(string);
		// Returns sample text for the on-screen preview. A name not listed returns null.
		switch (Conversions.ToString(fun))
		{
			case "Job_Number":
				text = "101";
				break;
			case "Part_Name":
				text = "Left Side";
				break;
			case "SheetNumber":
				text = "12";
				break;
			case "PartRefEdge":
				text = "10";
				break;
			case "PartID":
				text = "01";
				break;
			case "Start_X":
				text = "24.36";
				break;
			case "Start_Y":
				text = "12.06";
				break;
			case "Quantity":
				text = "2";
				break;
			case "Unit_Number":
				text = "10";
				break;
			case "Material_Type":
				text = "Plywood";
				break;
			case "Depth":
				text = "0.75";
				break;
			case "Length":
				text = "36.25";
				break;
			case "Width":
				text = "12.5";
				break;
			case "File_Name":
				text = "File_Name";
				break;
			case "UserData":
				text = txtDiscription.Text;
				break;
			case "UserData_XML_Value":
				text = txtDiscription.Text;
				break;
			case "UserData_XML_Caption":
				text = txtDiscription.Text;
				break;
			case "AddPart":
				text = "Drawing of Part";
				break;
			case "AddSheet":
				text = "Drawing of Sheet";
				break;
			case "AddLogo":
				text = txtDiscription.Text;
				break;
			case "AddBarCode":
				text = "Bar Code";
				break;
			case "Cut_Order":
				text = "Cut Order";
				break;
		}
		return text;
	}

	private void Panel1_Paint(object sender, PaintEventArgs e)
	{
		Pen pen = new Pen(Color.Black, 2f);
		try
		{
			// Draws the label outline from the width and height boxes. Lost focus on either box
			// repaints it.
			if (!Information.IsNumeric(txtlblWidth.Text) || !Information.IsNumeric(txtlblHeight.Text))
			{
				return;
			}
			Rectangle rect = new Rectangle(0, 0, Conversions.ToInteger(txtlblWidth.Text), Conversions.ToInteger(txtlblHeight.Text));
			e.Graphics.DrawRectangle(pen, rect);
		}
		finally
		{
			if (pen != null)
			{
				((IDisposable)pen).Dispose();
			}
		}
	}

	private void Panel1_MouseMove(object sender, MouseEventArgs e)
	{
		int num = e.X;
		int num2 = e.Y;
		// The designer wires this handler to MouseDown. A click on the panel fills the position
		// boxes, so the next new field is placed there.
		txtXpos.Text = Conversions.ToString(num);
		txtYpos.Text = Conversions.ToString(num2);
	}

	private void MakeLabel(object labelName)
	{
		// Fields are cleared before the file is read. If reading fails, the panel stays empty.
		Panel1.Controls.Clear();
		lstbtn.Clear();
		XmlSerializer xmlSerializer = new XmlSerializer(typeof(clsLabelSet));
		// labelName already ends in ".xml".
		string path = Conversions.ToString(modMyini.PostFolder + "\\LabelTemplates" + "\\" + labelName);
		clsLabelSet clsLabelSet2;
		try
		{
			using FileStream stream = new FileStream(path, FileMode.Open);
			clsLabelSet2 = (clsLabelSet)xmlSerializer.Deserialize(stream);
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			Exception ex2 = ex;
			MessageBox.Show("The Label file appears to be incorrect.  \r\n" + ex2.Message);
			ProjectData.ClearProjectError();
			return;
		}
		int width = clsLabelSet2.labeSize.X;
		int height = clsLabelSet2.labeSize.Y;
		txtlblWidth.Text = Conversions.ToString(width);
		txtlblHeight.Text = Conversions.ToString(height);
		int num2 = checked(clsLabelSet2.lstLabelPos.Count - 1);
		for (int i = 0; i <= num2; i = checked(i + 1))
		{
			// Each stored field goes through the input boxes and the same add path as a manual
			// add. The last field loaded ends up selected.
			cboInfo.Text = clsLabelSet2.lstLabelPos[i]._info;
			cboFont.Text = clsLabelSet2.lstLabelPos[i]._fontName;
			txtFontSize.Text = Conversions.ToString(clsLabelSet2.lstLabelPos[i]._fontSize);
			txtXpos.Text = Conversions.ToString(clsLabelSet2.lstLabelPos[i]._X_pos);
			txtYpos.Text = Conversions.ToString(clsLabelSet2.lstLabelPos[i]._Y_pos);
			txtDiscription.Text = clsLabelSet2.lstLabelPos[i]._Discription;
			txtXL.Text = Conversions.ToString(clsLabelSet2.lstLabelPos[i]._XL);
			txtYL.Text = Conversions.ToString(clsLabelSet2.lstLabelPos[i]._YL);
			AddlblControl();
		}
		Panel1.Invalidate();
		// Resets the info choice to the first entry once loading is done.
		cboInfo.SelectedIndex = 0;
	}

	private void btnSave_Click(object sender, EventArgs e)
	{
		clsLabelSet clsLabelSet2 = new clsLabelSet();
		clsLabelPos clsLabelPos2 = new clsLabelPos();
		if (!Information.IsNumeric(txtlblWidth.Text) || !Information.IsNumeric(txtlblHeight.Text))
		{
			MessageBox.Show("Label size must be a number.");
			return;
		}
		clsLabelSet2.labeSize.X = Conversions.ToInteger(txtlblWidth.Text);
		clsLabelSet2.labeSize.Y = Conversions.ToInteger(txtlblHeight.Text);
		// Every saved template gets the same LabelType and BandingFH.
		clsLabelSet2.LabelType = "Bmp";
		clsLabelSet2.BandingFH = Conversions.ToString(10);
		int count = lstbtn.Count;
		checked
		{
			for (int i = 0; i <= count - 1; i++)
			{
				clsLabelPos2 = new clsLabelPos();
				clsLabelPos2._info = lstbtn[i].lbl_Info;
				clsLabelPos2._fontName = lstbtn[i].lbl_FontName;
				clsLabelPos2._fontSize = lstbtn[i].lbl_FontSize;
				clsLabelPos2._X_pos = lstbtn[i].lbl_X_Pos;
				clsLabelPos2._Y_pos = lstbtn[i].lbl_Y_Pos;
				clsLabelPos2._Discription = lstbtn[i].lbl_Discription;
				clsLabelPos2._XL = lstbtn[i].lbl_XL;
				// The item height is kept on the control as text and stored as a number.
				clsLabelPos2._YL = Conversions.ToSingle(lstbtn[i].LBL_YL);
				clsLabelSet2.lstLabelPos.Add(clsLabelPos2);
			}
			XmlSerializer xmlSerializer = new XmlSerializer(typeof(clsLabelSet));
			StringWriter stringWriter = new StringWriter();
			string text = "";
			// The file name is the current text of the template box. A new name creates a new
			// file, and an existing name is overwritten. The list of templates is not updated.
			string arg = cboLabels.Text + ".xml";
			string arg2 = Conversions.ToString(modMyini.PostFolder + "\\LabelTemplates" + "\\" + arg);
			xmlSerializer.Serialize(stringWriter, clsLabelSet2);
			text = stringWriter.ToString();
			// StringWriter writes a utf-16 declaration, while WriteAllText writes UTF-8. The
			// declaration is changed to match the bytes in the file.
			text = text.Replace("utf-16", "utf-8");
			global::PartNester4.My.MyProject.Computer.FileSystem.WriteAllText(arg2, text, append: false);
			stringWriter.Close();
		}
	}

	private void ContextMenuStrip1_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
	{
		IEnumerator enumerator2 = default(IEnumerator);
		Console.WriteLine(RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(sender, null, "text", new object[0], null, null, null)));
		if (Operators.CompareString(e.ClickedItem.Text, "Delete", TextCompare: false) == 0)
		{
			try
			{
				enumerator2 = Panel1.Controls.GetEnumerator();
				while (enumerator2.MoveNext())
				{
					object objectValue = RuntimeHelpers.GetObjectValue(enumerator2.Current);
					// Finds the selected field by its Fixed3D border.
					if (Operators.ConditionalCompareObjectEqual(NewLateBinding.LateGet(objectValue, null, "BorderStyle", new object[0], null, null, null), BorderStyle.Fixed3D, TextCompare: false))
					{
						Panel1.Controls.Remove((Control)objectValue);
						// The break below is needed because the control collection was just
						// changed during enumeration.
						lstbtn.RemoveAt(lblIndex);
						break;
					}
				}
			}
			finally
			{
				if (enumerator2 is IDisposable)
				{
					(enumerator2 as IDisposable).Dispose();
				}
			}
		}
	}

	private void cboLabels_SelectedIndexChanged(object sender, EventArgs e)
	{
		MakeLabel(cboLabels.Text + ".xml");
	}

	private void txtlblWidth_LostFocus(object sender, EventArgs e)
	{
		Panel1.Invalidate();
	}

	private void txtlblHeight_LostFocus(object sender, EventArgs e)
	{
		Panel1.Invalidate();
	}

	private void btnDelete_Click(object sender, EventArgs e)
	{
		// The path and name are taken before the template box is cleared, because both are built
		// from its text.
		string path = Conversions.ToString(modMyini.PostFolder + "\\LabelTemplates" + "\\" + cboLabels.Text + ".xml");
		string text = cboLabels.Text;
		cboLabels.Text = "";
		Panel1.Controls.Clear();
		lstbtn.Clear();
		if (cboLabels.Items.Contains(text))
		{
			cboLabels.Items.Remove(text);
		}
		if (File.Exists(path))
		{
			File.Delete(path);
		}
	}
}
