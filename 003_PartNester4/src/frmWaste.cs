/*
 * Loads and saves the waste, cut-off line and sheet-trim options kept under the "Nesting" section
 * through modMyini's XML setting helpers. Load fills each control from its key, and Save writes
 * the same ten keys back and closes the form.
 */
using Microsoft.VisualBasic;
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
public partial class frmWaste
{
private void frmWaste_Load(object sender, EventArgs e)
{
// Conversions.ToBoolean throws on stored text that is neither a boolean nor a number, so an edited
// value here stops Load.
chkDrawScrap.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("Nesting", "Draw_Scrap", "False", ""));
txtScrpsqin.Text = modMyini.XMLReadSetting("Nesting", "Scrap_SqIn", "600", "");
txtWasteLayer.Text = modMyini.XMLReadSetting("Nesting", "Waste_Layer", "zWaste", "");
chkCutOff.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("Nesting", "Draw_CutOff", "False", ""));
txtCutOffWider.Text = modMyini.XMLReadSetting("Nesting", "Scrap_CutOffWider", "10", "");
txtLineSpacing.Text = modMyini.XMLReadSetting("Nesting", "Scrap_LineSpacing", "8", "");
txtlinesLayer.Text = modMyini.XMLReadSetting("Nesting", "CutOff_Layer", "0CutOfflines", "");
chkTrim.Checked = Conversions.ToBoolean(modMyini.XMLReadSetting("Nesting", "TrimSheet", "False", ""));
txtTrimAllowance.Text = modMyini.XMLReadSetting("Nesting", "TrimAllowance", ".06", "");
txtTrimLayer.Text = modMyini.XMLReadSetting("Nesting", "Trim_Layer", "0Waste", "");
// Fits the form to the group box, e.g. 615 + 40 = 655; checked makes an overflow throw instead of
// wrapping.
Height = checked(GroupBox1.Height + 40);
}

private void btnSave_Click(object sender, EventArgs e)
{
// Conversions.ToString writes "True" or "False", which the ToBoolean calls in Load read back.
modMyini.XMLWriteSettings("Nesting", "Draw_Scrap", Conversions.ToString(chkDrawScrap.Checked), "");
modMyini.XMLWriteSettings("Nesting", "Scrap_SqIn", txtScrpsqin.Text, "");
modMyini.XMLWriteSettings("Nesting", "Waste_Layer", txtWasteLayer.Text, "");
modMyini.XMLWriteSettings("Nesting", "Draw_CutOff", Conversions.ToString(chkCutOff.Checked), "");
modMyini.XMLWriteSettings("Nesting", "Scrap_CutOffWider", txtCutOffWider.Text, "");
modMyini.XMLWriteSettings("Nesting", "Scrap_LineSpacing", txtLineSpacing.Text, "");
modMyini.XMLWriteSettings("Nesting", "CutOff_Layer", txtlinesLayer.Text, "");
modMyini.XMLWriteSettings("Nesting", "TrimSheet", Conversions.ToString(chkTrim.Checked), "");
modMyini.XMLWriteSettings("Nesting", "TrimAllowance", txtTrimAllowance.Text, "");
modMyini.XMLWriteSettings("Nesting", "Trim_Layer", txtTrimLayer.Text, "");
// Closes only after all ten keys are written.
Close();
}

private void GroupBox1_Enter(object sender, EventArgs e)
{
}
}
}
