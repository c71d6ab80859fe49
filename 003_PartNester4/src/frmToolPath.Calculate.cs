/*
 * Calculates CNC tool paths for every nested sheet and writes one program file per sheet side, or
 * one per tool on that side. calculateToolPaths walks materials, then sheets, sides, layers, onion
 * passes, parts and shapes. It hands each matching shape to an offset routine chosen by the layer
 * template, collects drill-bank holes for a post-processor script, and builds the program text in
 * the shared NCfile field or in a per-tool dictionary. State such as wrkLayerName, wrkPart,
 * WhatSide, cntOnion and wrkIsOnion is set by that loop and read by NewFileName and BuildProfile,
 * so those helpers are only meaningful while the loop is running. ReplaceLineCount numbers block
 * tokens just before a file is written, and LegacySave writes the part list in an older XML
 * layout.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using NetTopologySuite.Geometries;

namespace PartNester4;

public partial class frmToolPath : Form
{
    /// <summary>
    /// WhatFile is the job file path: its folder and base name give the output folder
    /// "&lt;name&gt;_Toolpaths". With CalulateOnly true, no sheet program file, All_File script
    /// run, Job.pnl save or HTML export happens, though tool-path shapes are still added to the
    /// parts. Waste parts are appended to frmMain.Parts for the run and, on the normal path,
    /// removed again before returning.
    /// </summary>
    public void calculateToolPaths(string WhatFile, bool CalulateOnly = false)
    {
        modMyini.ErrorSub = "calculateToolPaths";
        wrkCalulateOnly = CalulateOnly;
        List<Holes_XYZ> drillBank = new List<Holes_XYZ>();
        string outputFile = "";
        bool layerStarted = false;
        string cornerType = modMisc.mySettings.ToolPath.RoundCorners;
        try
        {
            modMisc.ShowSplashOnce();
            modMisc.UpdateSplashText("Saving Toolspaths", "");
            LoadSettings();
            // PreTool is reset here, again for each material and sheet, and at each drill-bank
            // hole.
            PreTool = 0;
            // Every layer in the combo box must have a template before anything is changed. A
            // missing one shows a message and returns before the waste parts are appended, so no
            // cleanup is needed on that path.
            int lastLayer = checked(cboLayers.Items.Count - 1);
            for (int i = 0; i <= lastLayer; i = checked(i + 1))
            {
                if (!LayerTemps.ContainsKey(Conversions.ToString(cboLayers.Items[i])))
                {
                    MessageBox.Show(Conversions.ToString(Operators.ConcatenateObject(cboLayers.Items[i], " Does not have a toolpath template setup")));
                    return;
                }
            }
            // count is the part count before the waste parts are appended. RemoveRange(count,
            // Parts.Count - count) later strips exactly those, e.g. 10 parts plus 3 waste gives
            // RemoveRange(10, 3).
            int count = PartNester4.My.MyProject.Forms.frmMain.Parts.Count;
            PartNester4.My.MyProject.Forms.frmMain.Parts.AddRange(PartNester4.My.MyProject.Forms.frmMain.Waste);
            // The RoundCorners setting becomes a numeric corner mode passed as a double to every
            // offset routine: "False" gives 2, and any other text, including "True", gives 1.
            cornerType = ((Operators.CompareString(cornerType, "False", TextCompare: false) == 0) ? Conversions.ToString(2) : Conversions.ToString(1));
            // With no layers there is nothing to cut, so the appended waste parts are removed
            // before returning.
            if (cboLayers.Items.Count == 0)
            {
                PartNester4.My.MyProject.Forms.frmMain.Parts.RemoveRange(count, checked(PartNester4.My.MyProject.Forms.frmMain.Parts.Count - count));
                return;
            }
            // The first layer's post-processor supplies the script and label template up front.
            // Each cut layer reloads its own post data further down.
            post.LoadPostData(LayerTemps[Conversions.ToString(cboLayers.Items[0])].PostProcessor);
            ScriptToRun = post.Script;
            modMisc.CNCScript.lblTemp = post.labelTemplate;
            // Called once before any tool path is generated, ahead of the material loop.
            removeAllToolPaths();
            int lastMaterial = checked(PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets.Count - 1);
            for (int j = 0; j <= lastMaterial; j = checked(j + 1))
            {
                // The key is taken by position from the dictionary's key enumeration, so materials
                // are processed in that order.
                string key = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets.Keys.ElementAtOrDefault(j);
                wrkMaterialKey = key;
                PreTool = 0;
                // Materials marked CollectSaw produce no router program here.
                if (PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets.ContainsKey(key) && PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].CollectSaw)
                {
                    continue;
                }
                int lastSheet = checked(PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].cv.Count - 1);
                for (int k = 0; k <= lastSheet; k = checked(k + 1))
                {
                    // At program levels 0 and 4 only the first sheet (k = 0) of each material is
                    // written. The message appears once for every material that has more sheets,
                    // and the loop then moves to the next material.
                    if ((modMisc.ProgramLevel == 0 || modMisc.ProgramLevel == 4) && k > 0)
                    {
                        if (modMisc.ProgramLevel == 4)
                        {
                            MessageBox.Show("Vectric version will only safe 1 nested sheet");
                        }
                        else
                        {
                            MessageBox.Show("Free/demo version will only safe 1 nested sheet");
                        }
                        break;
                    }
                    PreTool = 0;
                    modMisc.UpdateSplashText("Saving sheet " + Conversions.ToString(k), "");
                    NCfile = "";
                    NCfileTC.Clear();
                    // codeByTool maps a rounded tool number to the program text for that tool on
                    // this sheet. It is only filled when NoToolChanger is "False"; otherwise
                    // everything stays in NCfile.
                    Dictionary<int, string> codeByTool = new Dictionary<int, string>();
                    drillBank = new List<Holes_XYZ>();
                    // wrkSheetno is the 0-based sheet index, while parts store a 1-based
                    // SheetNumber, hence the k + 1 comparisons below.
                    wrkSheetno = k;
                    // hasSide2 is true when a part of this sheet has a shape on side 2. In that
                    // case the matching waste part is moved to side 2, and drill-bank holes are
                    // shifted or mirrored per side.
                    hasSide2 = PartNester4.My.MyProject.Forms.frmMain.Parts.Any((clsParts x) => x.Material_Type == key && x.SheetNumber == k + 1 && x.Shapes.Any((lstShape s) => s.Side == 2));
                    // Side 1 is always processed first, so side-1 output is produced before any
                    // side-2 handling.
                    int[] sides = new int[2] { 1, 2 };
                    for (int l = 0; l < sides.Length; l = checked(l + 1))
                    {
                        WhatSide = sides[l];
                        // Only this sheet's parts with WasteUseable set are cut, in their cut order.
                        List<clsParts> partsOnSheet = (from x in PartNester4.My.MyProject.Forms.frmMain.Parts
                            where x.WasteUseable && x.Material_Type == key && x.SheetNumber == k + 1
                            orderby x.CutOrder
                            select x).ToList();
                        if (hasSide2)
                        {
                            // Only the first part named "Waste-<material>" with more than 5 square
                            // units of area and CutPx "True" is moved. Because this runs during
                            // the side-1 pass, the waste outline is skipped on side 1 and cut with
                            // side 2.
                            clsParts wastePart = (from x in PartNester4.My.MyProject.Forms.frmMain.Parts
                                where x.Part_Name == "Waste-" + key && x.Sqin > 5.0 && Operators.CompareString(x.CutPx, "True", TextCompare: false) == 0
                                select x).FirstOrDefault();
                            if (wastePart?.Shapes != null)
                            {
                                checked
                                {
                                    foreach (lstShape shape in wastePart.Shapes)
                                    {
                                        if (shape != null)
                                        {
                                            shape.Side = 2;
                                        }
                                    }
                                }
                            }
                        }
                        // Side 2 is skipped when no part of the sheet has a side-2 shape, so its
                        // file does not replace the side-1 program.
                        if (WhatSide == 2 && !hasSide2)
                        {
                            continue;
                        }
                        // Each side's program starts with the post header. Under a tool changer,
                        // the header ends up in the code of whichever tool is stored first.
                        NCfile = Header() + "\r\n";
                        int lastLayerToCut = checked(cboLayers.Items.Count - 1);
                        for (int m = 0; m <= lastLayerToCut; m = checked(m + 1))
                        {
                            wrkLayerName = Conversions.ToString(cboLayers.Items[m]);
                            // A template with CutLayer 0 contributes no code for its layer on any
                            // side.
                            if (LayerTemps[wrkLayerName].CutLayer == 0)
                            {
                                continue;
                            }
                            post.LoadPostData(LayerTemps[wrkLayerName].PostProcessor);
                            // An onion-skin or allowance layer runs two passes, cntOnion 0 and 1;
                            // any other layer runs only pass 0. BuildProfile reads cntOnion and
                            // wrkIsOnion to choose depths.
                            int lastOnionPass = 0;
                            wrkIsOnion = false;
                            if (LayerTemps[wrkLayerName].OinonSkin == -1.0)
                            {
                                lastOnionPass = 1;
                                wrkIsOnion = true;
                            }
                            wrkBitAllow = 0.0;
                            if (LayerTemps[wrkLayerName].Allowance > 0.0)
                            {
                                lastOnionPass = 1;
                                wrkIsOnion = true;
                                wrkBitAllow = LayerTemps[wrkLayerName].Allowance;
                            }
                            // The allowance applies only to the first pass. For example, a 6 mm
                            // tool with 0.5 allowance offsets by 3.5 on pass 0 and by 3.0 on pass
                            // 1.
                            for (cntOnion = 0; cntOnion <= lastOnionPass; cntOnion = checked(cntOnion + 1))
                            {
                                if (cntOnion > 0)
                                {
                                    wrkBitAllow = 0.0;
                                }
                                if (LayerTemps[wrkLayerName].CutLayer == 0)
                                {
                                    continue;
                                }
                                // ScriptToRun is reset to the current layer's post script for each
                                // pass, after the script used for the job header.
                                ScriptToRun = post.Script;
                                int lastPart = checked(partsOnSheet.Count - 1);
                                // wrkPart is the part whose shape is being offset. BuildProfile
                                // reads its Sqin to decide the onion handling.
                                for (int n = 0; n <= lastPart; n = checked(n + 1))
                                {
                                    wrkPart = partsOnSheet[n];
                                    // The upper bound is fixed before the loop, so tool-path
                                    // shapes added to the part during the loop are not visited in
                                    // this pass.
                                    int lastShape = checked(partsOnSheet[n].Shapes.Count - 1);
                                    for (int shapeIndex = 0; shapeIndex <= lastShape; shapeIndex = checked(shapeIndex + 1))
                                    {
                                        // Shapes on the other side are skipped. Waste shapes moved
                                        // to side 2 above are therefore only cut in the side-2
                                        // program.
                                        if (partsOnSheet[n].Shapes[shapeIndex].Side != WhatSide)
                                        {
                                            continue;
                                        }
                                        // Only source geometry on the current layer is offset.
                                        // Shapes already flagged as tool paths, including
                                        // drill-bank circles added below, are skipped on later
                                        // passes and layers.
                                        if (!partsOnSheet[n].Shapes[shapeIndex].isToolPath && Operators.CompareString(partsOnSheet[n].Shapes[shapeIndex].LayerName, wrkLayerName, TextCompare: false) == 0 && partsOnSheet[n].WasteUseable)
                                        {
                                            modMisc.UpdateSplashText("Saving sheet: " + Conversions.ToString(k) + " of  Part: " + partsOnSheet[n].Part_Name, "");
                                            clsLayerTemp.ToolOffsets toolOffset = LayerTemps[wrkLayerName].ToolOffset;
                                            // The offset distance is the tool radius plus the
                                            // current pass allowance, e.g. a 6 mm tool with 0.5
                                            // allowance gives 3.5.
                                            double offsetDistance = LayerTemps[wrkLayerName].ToolDiameter / 2.0;
                                            offsetDistance += wrkBitAllow;
                                            // layerStarted makes sure BeginLayer and the tool change are
                                            // written only once per layer pass, and EndLayer
                                            // closes the pass afterwards. Drill-bank layers get no
                                            // tool change line here.
                                            if (!layerStarted)
                                            {
                                                NCfile = NCfile + BeginLayer() + "\r\n";
                                                if (toolOffset != clsLayerTemp.ToolOffsets.drillbank)
                                                {
                                                    NCfile = NCfile + ToolChange() + "\r\n";
                                                }
                                                layerStarted = true;
                                            }
                                            // An outside layer with a V-bit value other than 0
                                            // produces no path here. An inside layer with a V-bit
                                            // is routed to totheVbit instead of toTheInside.
                                            switch (toolOffset)
                                            {
                                                case clsLayerTemp.ToolOffsets.outside:
                                                    if (LayerTemps[wrkLayerName].VBit == 0.0)
                                                    {
                                                        toTheOutside(partsOnSheet, n, shapeIndex, offsetDistance, Conversions.ToDouble(cornerType));
                                                    }
                                                    break;
                                                case clsLayerTemp.ToolOffsets.inside:
                                                    if (LayerTemps[wrkLayerName].VBit == 0.0)
                                                    {
                                                        toTheInside(partsOnSheet, n, shapeIndex, offsetDistance, Conversions.ToDouble(cornerType));
                                                    }
                                                    else
                                                    {
                                                        totheVbit(partsOnSheet, n, shapeIndex, offsetDistance, Conversions.ToDouble(cornerType));
                                                    }
                                                    break;
                                                case clsLayerTemp.ToolOffsets.online:
                                                    toTheOnline(partsOnSheet, n, shapeIndex, offsetDistance, Conversions.ToDouble(cornerType));
                                                    break;
                                                case clsLayerTemp.ToolOffsets.drill:
                                                    toTheDrill(partsOnSheet, n, shapeIndex, offsetDistance, Conversions.ToDouble(cornerType));
                                                    break;
                                                case clsLayerTemp.ToolOffsets.drillbank:
                                                    {
                                                        // A drill-bank hole is taken from the centre, Z and
                                                        // radius of the shape's first point, with a diameter
                                                        // of twice the radius. A cloned circle flagged as a
                                                        // tool path, with isDrill 2, is added to the part;
                                                        // later passes skip it.
                                                        PreTool = 0;
                                                        Holes_XYZ hole = new Holes_XYZ();
                                                        hole = new Holes_XYZ();
                                                        hole.X = partsOnSheet[n].Shapes[shapeIndex].Shape[0].CX;
                                                        hole.Y = partsOnSheet[n].Shapes[shapeIndex].Shape[0].CY;
                                                        hole.Z = partsOnSheet[n].Shapes[shapeIndex].Shape[0].CZ;
                                                        hole.HoleDia = partsOnSheet[n].Shapes[shapeIndex].Shape[0].Radius * 2.0;
                                                        hole.LayerName = partsOnSheet[n].Shapes[shapeIndex].Shape[0].LayerName;
                                                        drillBank.Add(hole);
                                                        lstShape circleToolpath = new lstShape();
                                                        circleToolpath.Shape.Add(new clsXYZ());
                                                        circleToolpath.isCircle = true;
                                                        circleToolpath.isToolPath = true;
                                                        circleToolpath.isDrill = 2;
                                                        circleToolpath.Shape[0] = partsOnSheet[n].Shapes[shapeIndex].Shape[0].Clone();
                                                        circleToolpath.Shape[0].Radius = circleToolpath.Shape[0].Radius;
                                                        partsOnSheet[n].Shapes.Add(circleToolpath);
                                                        break;
                                                    }
                                            }
                                            // When NoToolChanger is "False", the text gathered
                                            // since the last shape is post-processed and appended
                                            // to that tool's entry, and NCfile is emptied. A tool
                                            // number of 3.6 is stored under key 4 after
                                            // Math.Round.
                                            if (Operators.CompareString(NoToolChanger, "False", TextCompare: false) == 0)
                                            {
                                                double toolNumber = LayerTemps[wrkLayerName].ToolNumber;
                                                if (codeByTool.ContainsKey(checked((int)Math.Round(toolNumber))))
                                                {
                                                    NCfile = Conversions.ToString(ReplacePostData(NCfile));
                                                    checked
                                                    {
                                                        codeByTool[(int)Math.Round(toolNumber)] += NCfile;
                                                    }
                                                }
                                                else
                                                {
                                                    NCfile = Conversions.ToString(ReplacePostData(NCfile));
                                                    codeByTool.Add(checked((int)Math.Round(toolNumber)), NCfile);
                                                }
                                                NCfile = "";
                                            }
                                        }
                                    }
                                }
                                // Holes collected over the parts of this pass are sent to the post
                                // script in one batch after the parts loop.
                                if (drillBank.Count > 0)
                                {
                                    double addToDepth = LayerTemps[wrkLayerName].AddToDepth;
                                    if (hasSide2)
                                    {
                                        // On two-sided sheets, side-1 holes are shifted by half
                                        // the nesting edge spacing, e.g. edge spacing 10 gives a
                                        // shift of 5 in X and Y. Side-2 holes get no shift and are
                                        // mirrored, with mirrorY when flipOpt is 1 and mirrorX
                                        // otherwise.
                                        if (WhatSide == 1)
                                        {
                                            TrimAmount = modMisc.mySettings.Nesting.Edge_Spacing / 2.0;
                                            TransformDrillBankInPlace(drillBank, TrimAmount, TrimAmount, mirrorX: false, mirrorY: false);
                                        }
                                        else
                                        {
                                            TrimAmount = 0.0;
                                            if (flipOpt == 1)
                                            {
                                                TransformDrillBankInPlace(drillBank, 0.0 - TrimAmount, 0.0 - TrimAmount, mirrorX: false, mirrorY: true);
                                            }
                                            else
                                            {
                                                TransformDrillBankInPlace(drillBank, 0.0 - TrimAmount, 0.0 - TrimAmount, mirrorX: true, mirrorY: false);
                                            }
                                        }
                                    }
                                    // modDrillBank.drillbank takes the list by ref and returns the
                                    // holes to emit. Null means no DrillBank script call and no
                                    // clearing here.
                                    List<Holes_XYZ> bankHoles = modDrillBank.drillbank(ref drillBank);
                                    if (bankHoles != null)
                                    {
                                        checked
                                        {
                                            int lastHole = bankHoles.Count - 1;
                                            for (int holeIndex = 0; holeIndex <= lastHole; holeIndex++)
                                            {
                                                // With _ZZero set, hole depths are lifted by the
                                                // thickness of the material's first sheet before
                                                // AddToDepth is taken off. For example, Z -12 with
                                                // SheetZ 18 and AddToDepth 0.5 gives 5.5; without
                                                // _ZZero the same hole becomes -12.5.
                                                if (_ZZero)
                                                {
                                                    double sheetZ = 0.0;
                                                    double holeZ = bankHoles[holeIndex].Z;
                                                    sheetZ = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[wrkMaterialKey].cv[0].SheetZ;
                                                    holeZ += sheetZ;
                                                    bankHoles[holeIndex].Z = holeZ - addToDepth;
                                                }
                                                else
                                                {
                                                    bankHoles[holeIndex].Z -= addToDepth;
                                                }
                                            }
                                        }
                                        // The DrillBank script function receives the 0-based sheet
                                        // index, the layer name and the wrapped hole list, in that
                                        // order.
                                        HolesListWrapper wrappedHoles = new HolesListWrapper(bankHoles);
                                        List<object> arguments = new List<object>();
                                        arguments = new List<object>();
                                        arguments.Add(k);
                                        arguments.Add(wrkLayerName);
                                        arguments.Add(wrappedHoles);
                                        RunScript("post\\" + post.Script, "DrillBank", arguments);
                                        drillBank.Clear();
                                    }
                                }
                                // EndLayer is written only if BeginLayer was written in this pass.
                                // Resetting the flag lets the next pass or layer open its own
                                // block.
                                if (layerStarted)
                                {
                                    NCfile = NCfile + EndLayer() + "\r\n";
                                    layerStarted = false;
                                }
                            }
                        }
                        string footerCode = Footer();
                        NCfile += footerCode;
                        // In calculate-only mode with no job file, the side's text is built but
                        // nothing more is done with it.
                        if (CalulateOnly && Operators.CompareString(WhatFile, "", TextCompare: false) == 0)
                        {
                            continue;
                        }
                        // The output folder is derived again for each side and is created if it
                        // does not exist.
                        string toolpathFolder = Path.GetDirectoryName(Path.GetFullPath(WhatFile));
                        string fileNameWithoutExtension = Path.GetFileNameWithoutExtension(WhatFile);
                        Directory.CreateDirectory(toolpathFolder + "\\" + fileNameWithoutExtension + "_Toolpaths");
                        toolpathFolder = toolpathFolder + "\\" + fileNameWithoutExtension + "_Toolpaths";
                        modMisc.CNCScript.dirName = toolpathFolder;
                        // The ordinal comparison is greater than zero for any non-empty WhatFile,
                        // so files are written only for a real job path outside calculate-only
                        // mode.
                        if (!CalulateOnly && Operators.CompareString(WhatFile, "", TextCompare: false) > 0)
                        {
                            string path = NewFileName(Conversions.ToString(k), fileNameWithoutExtension, key);
                            outputFile = toolpathFolder + "\\" + modMisc.MakeSafeFilenameRegex(path);
                            if (Operators.CompareString(NoToolChanger, "False", TextCompare: false) == 0)
                            {
                                // Each tool gets its own file named with its tool number. Tools
                                // after the first enumerated key get the post's beginning commands
                                // prepended, because only the first stored text carries the
                                // header. Every file then gets the ending commands and its N line
                                // numbers.
                                int lastTool = checked(codeByTool.Count - 1);
                                for (int toolIndex = 0; toolIndex <= lastTool; toolIndex = checked(toolIndex + 1))
                                {
                                    path = NewFileName(Conversions.ToString(k), fileNameWithoutExtension, key, codeByTool.Keys.ElementAtOrDefault(toolIndex));
                                    outputFile = toolpathFolder + "\\" + modMisc.MakeSafeFilenameRegex(path);
                                    if (toolIndex > 0)
                                    {
                                        codeByTool[codeByTool.Keys.ElementAtOrDefault(toolIndex)] = Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject(ReplacePostData(post.BeginningCommands), codeByTool[codeByTool.Keys.ElementAtOrDefault(toolIndex)]), "\r\n"));
                                    }
                                    codeByTool[codeByTool.Keys.ElementAtOrDefault(toolIndex)] = Conversions.ToString(Operators.AddObject(codeByTool[codeByTool.Keys.ElementAtOrDefault(toolIndex)], ReplacePostData(post.EndingCommands)));
                                    codeByTool[codeByTool.Keys.ElementAtOrDefault(toolIndex)] = ReplaceLineCount(codeByTool[codeByTool.Keys.ElementAtOrDefault(toolIndex)]);
                                    File.WriteAllText(outputFile, codeByTool[codeByTool.Keys.ElementAtOrDefault(toolIndex)]);
                                }
                            }
                            else
                            {
                                // Without a tool changer, the whole side goes to one file, whose
                                // path is also recorded on the sheet as GcodeFile.
                                path = NewFileName(Conversions.ToString(k), fileNameWithoutExtension, key);
                                outputFile = toolpathFolder + "\\" + modMisc.MakeSafeFilenameRegex(path);
                                PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[key].cv[wrkSheetno].GcodeFile = outputFile;
                                Console.WriteLine(NCfileTC);
                                NCfile = ReplaceLineCount(NCfile);
                                File.WriteAllText(outputFile, NCfile);
                                NCfile = "";
                            }
                        }
                    }
                }
            }
            // After all sheets, the post script's All_File function gets the used materials and
            // saw cuts, and the project is saved as Job.pnl in the same toolpath folder.
            string outputFolder = "";
            if (!CalulateOnly)
            {
                outputFolder = Path.GetDirectoryName(Path.GetFullPath(WhatFile));
                string jobFileName = Path.GetFileNameWithoutExtension(WhatFile);
                Directory.CreateDirectory(outputFolder + "\\" + jobFileName + "_Toolpaths");
                outputFolder = outputFolder + "\\" + jobFileName + "_Toolpaths";
                modMisc.CNCScript.dirName = outputFolder;
                if (Directory.Exists(modMisc.CNCScript.dirName))
                {
                    List<object> allFileArguments = new List<object>();
                    allFileArguments.Add(PartNester4.My.MyProject.Forms.frmMain.usedMaterials);
                    allFileArguments.Add(PartNester4.My.MyProject.Forms.frmMain.SawCut);
                    RunScript("post\\" + post.Script, "All_File", allFileArguments);
                }
                PartNester4.My.MyProject.Forms.frmMain.SaveProjectToXml(outputFolder + "\\Job.pnl");
            }
            // Removes the waste parts appended at the start, leaving Parts at its original length.
            PartNester4.My.MyProject.Forms.frmMain.Parts.RemoveRange(count, checked(PartNester4.My.MyProject.Forms.frmMain.Parts.Count - count));
            // outputFolder is only set outside calculate-only mode, which is why the HTML export
            // also requires !CalulateOnly.
            if (!CalulateOnly && Operators.CompareString(modMisc.mySettings.ToolPath.SheetImages, "True", TextCompare: false) == 0)
            {
                modHTML.SaveHTML(outputFolder);
            }
            PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.InvalidateQueued();
        }
        finally
        {
            modMisc.HideSplash();
        }
    }

    /// <summary>
    /// Replaces every "N[LineCount]" token with a running block number that starts at
    /// post.LineCount and grows by post.LineCount on each line that has the token. With LineCount
    /// 10 the numbers are N10, N20, N30. All tokens on one line get the same number. Lines are
    /// rejoined with AppendLine, so the result uses the platform newline and ends with one; null or
    /// empty input is returned unchanged.
    /// </summary>
    public string ReplaceLineCount(string inputText)
    {
        if (string.IsNullOrEmpty(inputText))
        {
            return inputText;
        }
        int lastLine = post.LineCount;
        StringBuilder stringBuilder = new StringBuilder(inputText.Length);
        using StringReader stringReader = new StringReader(inputText);
        for (string line = stringReader.ReadLine(); line != null; line = stringReader.ReadLine())
        {
            if (line.Contains("N[LineCount]"))
            {
                line = line.Replace("N[LineCount]", "N" + lastLine);
                lastLine = checked(lastLine + post.LineCount);
            }
            stringBuilder.AppendLine(line);
        }
        return stringBuilder.ToString();
    }

    /// <summary>
    /// Converts the current parts and used materials to the legacy model and serializes it as
    /// indented UTF-8 XML without a byte-order mark. The lstPolyLines and lstCircles members of
    /// clsPartsXMLClsPartXMLPartInfoDXFGoe are left out through XmlIgnore overrides.
    /// FileMode.Create replaces any existing file at Saveto, and FileShare.None keeps it locked
    /// while writing.
    /// </summary>
    public void LegacySave(string Saveto)
    {
        clsPartsXML legacyParts = modLegacyPartsXmlExport.ConvertNewToLegacy(PartNester4.My.MyProject.Forms.frmMain.Parts, PartNester4.My.MyProject.Forms.frmMain.usedMaterials);
        string path = Saveto;
        XmlAttributeOverrides xmlAttributeOverrides = new XmlAttributeOverrides();
        XmlAttributes ignorePolyLines = new XmlAttributes();
        ignorePolyLines.XmlIgnore = true;
        xmlAttributeOverrides.Add(typeof(clsPartsXMLClsPartXMLPartInfoDXFGoe), "lstPolyLines", ignorePolyLines);
        XmlAttributes ignoreCircles = new XmlAttributes();
        ignoreCircles.XmlIgnore = true;
        xmlAttributeOverrides.Add(typeof(clsPartsXMLClsPartXMLPartInfoDXFGoe), "lstCircles", ignoreCircles);
        XmlSerializer serializer = new XmlSerializer(typeof(clsPartsXML), xmlAttributeOverrides);
        XmlWriterSettings settings = new XmlWriterSettings
        {
            Indent = true,
            Encoding = new UTF8Encoding(encoderShouldEmitUTF8Identifier: false),
            NewLineHandling = NewLineHandling.Entitize
        };
        using FileStream output = new FileStream(path, FileMode.Create, FileAccess.Write, FileShare.None);
        using XmlWriter writer = XmlWriter.Create(output, settings);
        serializer.Serialize(writer, legacyParts);
    }

    /// <summary>
    /// Builds an output name from fileMask by replacing [sheetNo] with the 1-based sheet number,
    /// and [Material], [FileName], [ToolNo] and [Side] with the given values. If the mask has no
    /// [sheetNo], the sheet number is prefixed instead. The post file extension is appended. For
    /// example, mask "[FileName]_[ToolNo]", sheet "0", file "job", tool 3 and extension "nc" give
    /// "1job_3.nc". A ToolNumber of 0 uses the tool number of the layer in wrkLayerName, which
    /// after the layer loop is the last layer processed.
    /// </summary>
    private string NewFileName(string SheetNo, string CNCFileN, string cncMaterial, int ToolNumber = 0)
    {
        checked
        {
            string fileName = fileMask;
            double toolNo = LayerTemps[wrkLayerName].ToolNumber;
            if (ToolNumber > 0)
            {
                toolNo = ToolNumber;
            }
            if (!fileMask.Contains("[sheetNo]"))
            {
                fileName = Conversions.ToString(Conversions.ToDouble(SheetNo) + 1.0) + fileName;
            }
            fileName = fileName.Replace("[sheetNo]", Conversions.ToString(Conversions.ToDouble(SheetNo) + 1.0));
            fileName = fileName.Replace("[Material]", cncMaterial);
            fileName = fileName.Replace("[FileName]", CNCFileN);
            fileName = fileName.Replace("[ToolNo]", Conversions.ToString(toolNo));
            fileName = fileName.Replace("[Side]", Conversions.ToString(WhatSide));
            fileName = fileName + "." + post.FileExtinsion.Trim();
            return fileName;
        }
    }

    /// <summary>
    /// Turns each shape in the list into a multi-pass ramped cut down to ZDepth, adjusted by
    /// AddToDepth and, on the first onion pass, by OnionThickness. The list is changed in place.
    /// Depths are a ZDepth -18 with AddToDepth 0.5 and OnionThickness 0.3 gives -18.2 on pass 0.
    /// That needs Ceiling(18.2 / 6) = 4 passes at 6 per pass.
    /// </summary>
    private List<lstShape> BuildProfile(List<lstShape> shapes, double ZDepth)
    {
        modMyini.ErrorSub = "BuildProfile";
        double addToDepth = LayerTemps[wrkLayerName].AddToDepth;
        double onionOffset = 0.0;
        double sqin = wrkPart.Sqin;
        if (wrkIsOnion && cntOnion == 0)
        {
            onionOffset = OnionThickness;
        }
        ZDepth += 0.0 - addToDepth + onionOffset;
        // With an allowance, the part area is treated as 0, so every part counts as smaller than
        // OnionSquare in the checks below.
        if (LayerTemps[wrkLayerName].Allowance > 0.0)
        {
            sqin = 0.0;
        }
        checked
        {
            int lastShape = shapes.Count - 1;
            for (int i = 0; i <= lastShape; i++)
            {
                double rampDistance = LayerTemps[wrkLayerName].RampDistance;
                double depthPerPass = LayerTemps[wrkLayerName].DepthPerPass;
                double leadIn = LayerTemps[wrkLayerName].LeadIn;
                int passCount = (int)Math.Ceiling(Math.Abs(ZDepth) / depthPerPass);
                double sheetZ = 0.0;
                double cutDepth = ZDepth;
                // For outside profiles the lead-in sign follows the cut direction: positive for
                // conventional, negative otherwise.
                if (LayerTemps[wrkLayerName].ToolOffset == clsLayerTemp.ToolOffsets.outside)
                {
                    if (LayerTemps[wrkLayerName].CutDirection == clsLayerTemp.Direction.Conventional)
                    {
                        leadIn = Math.Abs(leadIn);
                    }
                    else
                    {
                        leadIn = -1.0 * Math.Abs(leadIn);
                    }
                }
                // For inside profiles the lead-in ends up 0 whatever the cut direction.
                if (LayerTemps[wrkLayerName].ToolOffset == clsLayerTemp.ToolOffsets.inside)
                {
                    if (LayerTemps[wrkLayerName].CutDirection == clsLayerTemp.Direction.Conventional)
                    {
                        leadIn = -1.0 * Math.Abs(leadIn);
                    }
                    else
                    {
                        leadIn = Math.Abs(leadIn);
                    }
                    leadIn = 0.0;
                }
                // On the second onion pass, parts smaller than OnionSquare are cut in a single
                // pass at full depth.
                if (wrkIsOnion && cntOnion == 1 && sqin < OnionSquare)
                {
                    passCount = 1;
                }
                // With _ZZero, depths are measured from the first sheet's thickness. The ramp
                // starts at SheetZ and ends at SheetZ + depth, e.g. 18 + (-18.2) = -0.2. The pass
                // count was already computed from the unshifted depth.
                if (_ZZero)
                {
                    sheetZ = PartNester4.My.MyProject.Forms.frmMain.usedMaterials.Sheets[wrkMaterialKey].cv[0].SheetZ;
                    cutDepth = sheetZ + cutDepth;
                }
                // Closed shapes are replaced by their ramp profile and then passed through
                // clsLinesToArc.ReplaceArcs. Open shapes may come back as several paths: the first
                // replaces the shape and the rest are appended. The appended paths lie past the
                // fixed loop bound, so they are not ramped again.
                if (shapes[i].isclosed)
                {
                    shapes[i].Shape = modRampProfileHelper.GenerateRampProfile(shapes[i].Shape, sheetZ, cutDepth, passCount, rampDistance, leadIn);
                    clsLinesToArc clsLinesToArc = new clsLinesToArc();
                    shapes[i].Shape = clsLinesToArc.ReplaceArcs(shapes[i].Shape);
                }
                else
                {
                    List<List<clsXYZ>> openPaths = modRampProfileHelper.GenerateRampProfileOpen(shapes[i].Shape, sheetZ, cutDepth, passCount, rampDistance);
                    int lastPath = openPaths.Count - 1;
                    for (int j = 0; j <= lastPath; j++)
                    {
                        lstShape pathShape = new lstShape();
                        pathShape = shapes[i].Clone();
                        pathShape.Shape = openPaths[j];
                        if (j == 0)
                        {
                            shapes[i] = pathShape;
                        }
                        else
                        {
                            shapes.Add(pathShape);
                        }
                    }
                }
            }
            // The list is returned for non-onion layers and for the second onion pass. On the
            // first onion pass it is returned only for parts smaller than OnionSquare; for larger
            // parts the result is null, after the shapes have already been rewritten in place.
            if (wrkIsOnion && cntOnion == 0 && sqin < OnionSquare)
            {
                return shapes;
            }
            if (wrkIsOnion && cntOnion == 1)
            {
                return shapes;
            }
            if (!wrkIsOnion)
            {
                return shapes;
            }
            return null;
        }
    }
}
