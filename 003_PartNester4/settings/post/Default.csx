// Post script of the Default post ([Script] Default in post\Default.pos).
// The tool-path output calls each routine by name with Args[0] = the parts list, then:
//   Header/Footer: layer, material, sheet index, used materials   BeginLayer/EndLayer: layer
//   ToolChange: tool number   Profile: sheet index, layer, tool-path shapes
//   DrillBank: sheet index, layer, grouped holes (HolesListWrapper)   All_File: used materials, saw cuts
// Text given to NcFile.AddToFile goes into the G-code file being built.
using PartNester4;

//****************************
double RetractZ = 1.0;    // drill-bank retract height (R plane), from the same Z zero as the G-code
//****************************

void Header(string PartName, object[] Args)
{
    NcFile.AddToFile("\r\n(Sheet " + ((int)Args[3] + 1) + " of " + Args[2] + ")");
}

void Footer(string PartName, object[] Args) { }

void BeginLayer(string PartName, object[] Args) { }

void EndLayer(string PartName, object[] Args) { }

void ToolChange(string PartName, object[] Args) { }

void Profile(string PartName, object[] Args) { }

// One canned drill cycle per head position: the head is placed so that its first chosen drill is over
// the first hole, and Drill_Bits names every drill of the bank lowered for that stroke.
void DrillBank(string PartName, object[] Args)
{
    string layer = (string)Args[2];
    var holes = (HolesListWrapper)Args[3];
    double feed = Convert.ToDouble(NcFile.GetToolPlungerate(layer));
    for (int i = 0; i < holes.Count; i++)
    {
        Holes_XYZ h = holes.Item(i);
        NcFile.AddToFile("(Drill bank " + h.XorY + " bits " + h.Drill_Bits + " " + h.DrillName + " holes " + (h.Holes.Count + 1) + ")\r\n");
        NcFile.AddToFile("G0 X" + (h.X - h.Offset_X).ToString("0.0###") + " Y" + (h.Y - h.Offset_Y).ToString("0.0###") + "\r\n");
        NcFile.AddToFile("G81 Z" + h.Z.ToString("0.0###") + " R" + RetractZ.ToString("0.0###") + " F" + feed + "\r\n");
        NcFile.AddToFile("G80\r\n");
    }
}

// After every file is written: one work-list line per written sheet program, saved as mine.ws.
void All_File(string PartName, object[] Args)
{
    var used = (clsSheets)Args[1];
    foreach (var mat in used.Sheets)
        foreach (var sheet in mat.Value.cv)
            if (!string.IsNullOrEmpty(sheet.GcodeFile))
                NcFile.AndersonWLline(sheet.GcodeFile, sheet.SheetX, sheet.SheetY, sheet.SheetZ, mat.Key);
    NcFile.AndersonCreateWL();
    // When the post names a label template ([labelTemplate]), each non-waste part gets its label
    // image (saved as Labels\<part index>.bmp beside the programs); Job.pnl, written next, carries it.
    if (!string.IsNullOrWhiteSpace(NcFile.lblTemp))
        Part.CreateLabels(NcFile.dirName + @"\Labels", NcFile.lblTemp.Trim());
}
