/*
 * Builds machine-control text from post-processor templates by replacing bracketed placeholders
 * with coordinates, layer settings and sheet data. Profile2 walks each shape's segments and emits
 * rapid, straight-cut and arc commands, using SnapEndToCircle to correct arc end points in place.
 * Header, BeginLayer, EndLayer, Footer and ToolChange fill their own templates and also call the
 * matching entry of the post script. ReplacePostData fills the tokens shared by all of them from
 * the current layer (wrkLayerName), material key and sheet number. LoadLayersTemps,
 * UpdateLayerToolsPost and SaveTemplate keep the LayerTemps collection and the machine's .dat file
 * matched, one CSV line per layer.
 */
using PartNester4.My;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
    public partial class frmToolPath : System.Windows.Forms.Form
    {
        /// <summary>
        /// Returns the profile toolpath for every shape on the current layer: a rapid move to the
        /// first point, one command per segment, then a rapid retract at the last end point.
        /// Returns null when the list is null or empty, or when the first shape has no points.
        /// </summary>
        private string Profile2(List<lstShape> shapes)
        {
            string returnvalue = null;
            string Output = "";
            string parttoolpath = "";

            int i, lastSegment;
            List<clsXYZ> shape = new List<clsXYZ>();

            // Decimal places for coordinates come from the form's post. ReplacePostData takes its
            // rounding from the layer's own post instead.
            int rPL = post.RoundTo;
            clsLayerTemp.Direction CutDir;
            clsLayerTemp.ToolOffsets ToolOff;
            double deltaI, deltaj;
            List<object> args = new List<object>();
            double zHeight = (double)Conversions.ToDouble(_safeZ);
            if (shapes == null || shapes.Count == 0)
            {
                return null;
            }

            // get CutDirection
            args.Add(wrkSheetno);
            args.Add(wrkLayerName);
            args.Add(shapes);
            // The post script's Profile entry runs once, before any text is built, with the sheet
            // number, layer name and the same shape list that is walked below.
            RunScript("post\\" + post.Script, "Profile", args);
            CutDir = LayerTemps[wrkLayerName].CutDirection;
            ToolOff = LayerTemps[wrkLayerName].ToolOffset;
            Output += post.RapidCommand;
            // Only an empty first shape aborts the whole call. Empty shapes later in the list are
            // skipped by the loop.
            if (shapes[0].Shape == null || shapes[0].Shape.Count == 0) // start point
            {
                return null;
            }
            for (int xd = 0, lastShape = shapes.Count - 1; xd <= lastShape; xd++)
            {
                shape = shapes[xd].Shape;
                if (shape is null || shape.Count == 0) continue;
                //ZZero flag
                double baseZ = 0.0;
                // zHeight is reset for each shape so the sheet thickness is added once. Without
                // the reset, a safe Z of 0.5 with SheetZ 0.75 would give 1.25 for the first shape
                // and 2.0 for the second.
                zHeight = (double)Conversions.ToDouble(_safeZ);
                if (_ZZero)
                {
                    // add the sheet thickness so the rapid height is measured from the table
                    baseZ = (double)MyProject.Forms.frmMain.usedMaterials.Sheets[wrkMaterialKey].cv[wrkSheetno].SheetZ;
                    zHeight += baseZ;
                }

                // rapid to start
                parttoolpath += post.RapidCommand;
                // Each Replace scans the whole accumulated text, so it fills the template just
                // appended and any same-named token left unfilled in earlier lines. Commas are
                // stripped to drop group separators: 1234.5 with rPL 3 formats as "1,234.500" and
                // becomes "1234.500".
                parttoolpath = parttoolpath.Replace("[newX]", Strings.FormatNumber(shape[0].X1, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                parttoolpath = parttoolpath.Replace("[newY]", Strings.FormatNumber(shape[0].Y1, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                parttoolpath = parttoolpath.Replace("[newZ]", Strings.FormatNumber(zHeight, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", "")) + "\r\n";
                for (i = 0, lastSegment = shape.Count - 1; i <= lastSegment; i++)
                {
                    // if not arc
                    if (shape[i].isArc == 0)
                    {
                        // cut to next point
                        parttoolpath += post.CuttingCommad;
                        parttoolpath = parttoolpath.Replace("[newX]", Strings.FormatNumber(shape[i].X2, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                        parttoolpath = parttoolpath.Replace("[newY]", Strings.FormatNumber(shape[i].Y2, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                        parttoolpath = parttoolpath.Replace("[newZ]", Strings.FormatNumber(shape[i].Z2, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", "")) + "\r\n";
                    }
                    else
                    {
                        // full circle
                        bool full = Math.Abs(shape[i].X1 - shape[i].X2) < 0.0100000d && Math.Abs(shape[i].Y1 - shape[i].Y2) < 0.0100000d;
                        if (full)
                        {
                            parttoolpath += ProfileCircle(shape[i]);
                        }
                        else
                        {
                            // arc command
                            deltaI = shape[i].CX - shape[i].X1;
                            deltaj = shape[i].CY - shape[i].Y1;

                            // force the end point onto the true circle
                            SnapEndToCircle(shape[i].CX, shape[i].CY, shape[i].Radius, shape[i].X2, shape[i].Y2, out double snappedX2, out double snappedY2);

                            // write back the corrected end point so it is used everywhere
                            shape[i].X2 = snappedX2;
                            // clsXYZ must be a class for these field assignments through the list
                            // indexer to compile. The snapped point therefore stays in the
                            // caller's shape list, and a later call starts from the corrected
                            // values.
                            shape[i].Y2 = snappedY2;

                            // ensure the next segment (if any) starts from that same snapped point
                            if (i < shape.Count - 1)
                            {
                                shape[i + 1].X1 = snappedX2;
                                shape[i + 1].Y1 = snappedY2;
                                // Z is carried over as well, so the next segment starts at the
                                // depth where this arc ended.
                                shape[i + 1].Z1 = shape[i].Z2;
                            }

                            // Only ArcDir -1 selects the clockwise template. Every other value,
                            // including 0, takes the counterclockwise branch.
                            if (shape[i].ArcDir == -1)
                            {
                                parttoolpath += post.CircleCommandCW;
                                parttoolpath = parttoolpath.Replace("[newX]", Strings.FormatNumber(snappedX2, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                                parttoolpath = parttoolpath.Replace("[newY]", Strings.FormatNumber(snappedY2, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                                parttoolpath = parttoolpath.Replace("[newI]", Strings.FormatNumber(deltaI, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                                parttoolpath = parttoolpath.Replace("[newJ]", Strings.FormatNumber(deltaj, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                                parttoolpath = parttoolpath.Replace("[NewR]", Strings.FormatNumber(shape[i].Radius, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                                // The center and [AnewI]/[AnewJ] values go through
                                // Conversions.ToString. They are not rounded to rPL and have no
                                // separators stripped. [AnewI]/[AnewJ] carry the absolute end
                                // point, which by now is the snapped one.
                                parttoolpath = parttoolpath.Replace("[cenX]", Conversions.ToString(shape[i].CX));
                                parttoolpath = parttoolpath.Replace("[cenY]", Conversions.ToString(shape[i].CY));
                                parttoolpath = parttoolpath.Replace("[AnewI]", Conversions.ToString(shape[i].X2));
                                parttoolpath = parttoolpath.Replace("[AnewJ]", Conversions.ToString(shape[i].Y2)) + "\r\n";
                            }
                            else
                            {
                                // counterClockwise
                                parttoolpath += post.CircleCommand;
                                parttoolpath = parttoolpath.Replace("[newX]", Strings.FormatNumber(snappedX2, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                                parttoolpath = parttoolpath.Replace("[newY]", Strings.FormatNumber(snappedY2, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                                parttoolpath = parttoolpath.Replace("[newI]", Strings.FormatNumber(deltaI, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                                parttoolpath = parttoolpath.Replace("[newJ]", Strings.FormatNumber(deltaj, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                                parttoolpath = parttoolpath.Replace("[NewR]", Strings.FormatNumber(shape[i].Radius, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                                parttoolpath = parttoolpath.Replace("[cenX]", Conversions.ToString(shape[i].CX));
                                parttoolpath = parttoolpath.Replace("[cenY]", Conversions.ToString(shape[i].CY));
                                parttoolpath = parttoolpath.Replace("[AnewI]", Conversions.ToString(shape[i].X2));
                                parttoolpath = parttoolpath.Replace("[AnewJ]", Conversions.ToString(shape[i].Y2)) + "\r\n";
                            }
                        }
                    }
                }

                // rapid to top
                parttoolpath += post.RapidCommand;
                // The retract uses the last segment's X2/Y2. After an arc this is the snapped end
                // point.
                parttoolpath = parttoolpath.Replace("[newX]", Strings.FormatNumber(shape[shape.Count - 1].X2, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                parttoolpath = parttoolpath.Replace("[newY]", Strings.FormatNumber(shape[shape.Count - 1].Y2, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
                parttoolpath = parttoolpath.Replace("[newZ]", Strings.FormatNumber(zHeight, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", "")) + "\r\n";
            }
            // Layer, home, safe-Z and material tokens left in any line are filled once over the
            // whole text, and a final CRLF is appended.
            parttoolpath = (string)Conversions.ToString(Operators.ConcatenateObject(ReplacePostData(parttoolpath), "\r\n"));
            returnvalue = parttoolpath;
            return returnvalue;
        }

        /// <summary>
        /// Moves an arc end point radially onto the circle of radius r around (cx, cy). Center (10,
        /// 10), r = 5 and end (10, 16) give dx = 0, dy = 6, len = 6, scale = 5/6, so the output is
        /// (10, 15).
        /// </summary>
        private void SnapEndToCircle(double cx, double cy, double r, double x2In, double y2In, out double x2Out, out double y2Out)
        {
            // project the end point onto the circle radius
            double dx = x2In - cx;
            double dy = y2In - cy;
            double len = Math.Sqrt((dx * dx) + (dy * dy));
            // An end point exactly on the center has no direction to project along, so it is
            // returned unchanged.
            if (len == 0.0d)
            {
                x2Out = x2In;
                y2Out = y2In;
            }
            else
            {
                double scale = r / len;
                x2Out = cx + (dx * scale);
                y2Out = cy + (dy * scale);
            }
        }

        /// <summary>
        /// Returns the tool-change text when the layer's tool differs from PreTool, and an empty
        /// string otherwise. The post script's ToolChange entry runs in both cases.
        /// </summary>
        private string ToolChange()
        {
            string returnvalue = null;
            string ToolC = "";
            double toolN = LayerTemps[wrkLayerName].ToolNumber;
            // toolN is a double and PreTool an int, so a fractional tool number never equals
            // PreTool and triggers a change on every call.
            if (toolN != PreTool)
            {
                ToolC = post.ToolChange;
                ToolC = (string)Conversions.ToString(ReplacePostData(ToolC));
                // The body built so far for the previous tool is saved into NCfileTC before
                // PreTool moves to the new tool.
                NCfileTC.Add(NCfile);
                PreTool = (int)Math.Round(toolN);
                // This is a case-sensitive string match on "False". When it matches, NCfile is
                // cleared so the next tool's body starts empty. ToolC is set back to the raw
                // template, so the returned text has its placeholders unfilled.
                if (Operators.CompareString(NoToolChanger, "False", false) == 0)
                {
                    NCfile = "";
                    ToolC = post.ToolChange;
                }
            }

            // The script receives the tool number even when no change text is produced.
            var scriptArgs = new List<object> { toolN };
            RunScript("post\\" + post.Script, "ToolChange", scriptArgs);

            // add tool change before shapes
            returnvalue = ToolC;
            return returnvalue;
        }

        /// <summary>
        /// Returns the beginning commands followed by the accumulated NCfile body, with
        /// placeholders filled by the current layer's and sheet's values.
        /// </summary>
        private string Header()
        {
            string returnvalue = null;
            string OutPut = "";
            double homeXv = 0.0d;
            double homeYv = 0.0d;
            double homeZv = 0.0d;
            string OutPut2 = post.BeginningCommands;
            OutPut = post.BeginningCommands;

            OutPut = (string)Conversions.ToString(ReplacePostData(OutPut));

            List<object> scriptArgs = new List<object>();
            scriptArgs.Add(wrkLayerName);
            scriptArgs.Add(wrkMaterialKey);
            scriptArgs.Add(wrkSheetno);
            scriptArgs.Add(MyProject.Forms.frmMain.usedMaterials);
            // The Header script runs before the final fill below, so the returned text is filled
            // after the script has run.
            RunScript("post\\" + post.Script, "Header", scriptArgs);

            // add NC file
            OutPut2 += NCfile;

            // Header and body are filled in one pass, so any token still left in NCfile is filled
            // with the current layer's values here.
            OutPut = (string)Conversions.ToString(ReplacePostData(OutPut2));
            returnvalue = OutPut;
            return returnvalue;
        }

        /// <summary>
        /// Fills the new-layer template before calling the script's BeginLayer entry. Anything the
        /// script changes therefore does not affect the returned text.
        /// </summary>
        private string BeginLayer()
        {
            string returnvalue = null;
            string OutPut = "";
            OutPut = post.BeginningNewLayer;

            OutPut = (string)Conversions.ToString(ReplacePostData(OutPut));

            List<object> scriptArgs = new List<object>();
            scriptArgs.Add(wrkLayerName);
            RunScript("post\\" + post.Script, "BeginLayer", scriptArgs);
            returnvalue = OutPut;
            return returnvalue;
        }

        /// <summary>
        /// Same order as BeginLayer: the end-of-layer template is filled first, then the script's
        /// EndLayer entry runs with the layer name.
        /// </summary>
        private string EndLayer()
        {
            string returnvalue = null;
            string OutPut = "";
            OutPut = post.EndingNewLayer;

            OutPut = (string)Conversions.ToString(ReplacePostData(OutPut));

            List<object> scriptArgs = new List<object>();
            scriptArgs.Add(wrkLayerName);
            RunScript("post\\" + post.Script, "EndLayer", scriptArgs);
            returnvalue = OutPut;
            return returnvalue;
        }

        /// <summary>
        /// Fills the ending commands, then runs the script's Footer entry with the layer, material
        /// key, sheet number and the material collection.
        /// </summary>
        private string Footer()
        {
            string returnvalue = null;
            string OutPut = "";
            OutPut = post.EndingCommands;

            OutPut = (string)Conversions.ToString(ReplacePostData(OutPut));

            List<object> scriptArgs = new List<object>();
            scriptArgs.Add(wrkLayerName);
            scriptArgs.Add(wrkMaterialKey);
            scriptArgs.Add(wrkSheetno);
            scriptArgs.Add(MyProject.Forms.frmMain.usedMaterials);
            RunScript("post\\" + post.Script, "Footer", scriptArgs);
            returnvalue = OutPut;
            return returnvalue;
        }

        /// <summary>
        /// Sets the seventh pipe-separated field of every layer line in the machine's .dat file to
        /// newValue, saves the file and reloads LayerTemps. Throws FileNotFoundException when the
        /// file does not exist.
        /// </summary>
        public void UpdateLayerToolsPost(string newValue)
        {
            string filePath = modMyini.SettingsFolder + @"\Machine\" + modMisc.MachineName + ".dat";
            if (!File.Exists(filePath))
            {
                throw new FileNotFoundException("LayerTools.dat not found", filePath);
            }

            // Read all lines
            var lines = File.ReadAllLines(filePath);
            for (int i = 0, lastLine = lines.Length - 1; i <= lastLine; i++)
            {
                // Blank lines are kept as they are and written back unchanged.
                if (string.IsNullOrWhiteSpace(lines[i]))
                    continue;
                var tokens = lines[i].Split('|');
                // Only lines with at least seven fields change. In "a|b|c|d|e|f|g|h", "g" is
                // replaced; a six-field line is left alone.
                if (tokens.Length > 6)
                {
                    // 7th element
                    tokens[6] = newValue;
                    lines[i] = string.Join("|", tokens);
                }
            }

            // Write back to file
            File.WriteAllLines(filePath, lines);

            // Reload in memory
            LoadLayersTemps();
        }

        /// <summary>
        /// Rebuilds LayerTemps from the machine's .dat file, one clsLayerTemp per line, keyed by
        /// the LayerName parsed from that line.
        /// </summary>
        public void LoadLayersTemps()
        {
            modMyini.ErrorSub = "LoadLayers";
            int i;
            string path = modMyini.SettingsFolder + @"\Machine\" + modMisc.MachineName + ".dat";

            // The collection is cleared first. If the file is missing, LayerTemps stays empty.
            LayerTemps.Clear();
            if (File.Exists(path))
            {
                string[] strFile = File.ReadAllLines(path);
                // UBound of dimension 1 is Length - 1, so the loop visits every line.
                int lastLine = Information.UBound(strFile, 1);
                for (i = 0; i <= lastLine; i++)
                {
                    var temp = new clsLayerTemp();
                    // Every line, including a blank one, is passed to FromCSV, and the result is
                    // added under its LayerName.
                    temp.FromCSV(strFile[i]);
                    LayerTemps.Add(temp.LayerName, temp);
                }
                foreach (var item in LayerTemps.Keys)
                    Console.WriteLine(LayerTemps[(string)item].LayerName);
            }
        }

        /// <summary>
        /// Fills the shared placeholders in a template. Layer tokens need a non-empty wrkLayerName.
        /// Home, safe Z and material tokens always use the material key and sheet number, so those
        /// must exist in usedMaterials even when no layer is set.
        /// </summary>
        private object ReplacePostData(string repl)
        {
            modMyini.ErrorSub = "ReplacePostData";
            object returnvalue = default;
            var Lay = wrkLayerName;
            var mat = wrkMaterialKey;
            var sht = wrkSheetno;
            double sheetZ = 0.0d;
            string homeZOut = "Material Surface";
            int rPL = default;
            clsPost wpost = new clsPost();
            string OutPut = repl;
            // A binary compare greater than zero means the name is non-empty. With no layer, rPL
            // stays 0, so home and safe Z are written as whole numbers.
            if (Operators.CompareString(Lay, "", false) > 0)
            {
                wpost.LoadPostData(LayerTemps[Lay].PostProcessor);
                rPL = wpost.RoundTo;
                // Feed and plunge rates are multiplied by Scale2 and written unrounded.
                OutPut = OutPut.Replace("[FeedR]", Conversions.ToString((LayerTemps[Lay].FeedRate) * Scale2));
                OutPut = OutPut.Replace("[FeedP]", Conversions.ToString(LayerTemps[Lay].Plungerate * Scale2));
                OutPut = OutPut.Replace("[ToolName]", LayerTemps[Lay].ToolName);
                // When the template carries a tool number that differs from PreTool, PreTool is
                // updated, so a later ToolChange call sees this tool as already current.
                if (OutPut.Contains("[newT]") && PreTool != LayerTemps[Lay].ToolNumber)
                {
                    PreTool = (int)Math.Round(LayerTemps[Lay].ToolNumber);
                }

                OutPut = OutPut.Replace("[newT]", Conversions.ToString(LayerTemps[Lay].ToolNumber));
                OutPut = OutPut.Replace("[RPM]", Conversions.ToString(LayerTemps[Lay].RPM));
                OutPut = OutPut.Replace("[TDia]", Conversions.ToString(LayerTemps[Lay].ToolDiameter));
                // The offset and cut direction are written as their integer enum values, not as
                // names.
                OutPut = OutPut.Replace("[Toffset]", Conversions.ToString((int)LayerTemps[Lay].ToolOffset));
                OutPut = OutPut.Replace("[CutDir]", Conversions.ToString((int)LayerTemps[Lay].CutDirection));
                OutPut = OutPut.Replace("[LayerName]", Lay);
            }

            // zzero=0 use table
            if (_ZZero)
            {
                // When _ZZero is set, the sheet thickness is added to safe Z and [Zero_Z] reads
                // "Table". Otherwise sheetZ stays 0 and [Zero_Z] reads "Material Surface".
                sheetZ = (double)MyProject.Forms.frmMain.usedMaterials.Sheets[mat].cv[sht].SheetZ;
                homeZOut = "Table";
            }

            OutPut = OutPut.Replace("[homeX]", Strings.FormatNumber(Conversions.ToDouble(_homeX) * Scale2, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
            OutPut = OutPut.Replace("[homeY]", Strings.FormatNumber(Conversions.ToDouble(_homeY) * Scale2, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
            OutPut = OutPut.Replace("[homeZ]", Strings.FormatNumber(Conversions.ToDouble(_homeZ) * Scale2, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
            // Safe Z is offset by the sheet thickness before scaling. Safe Z 0.5, SheetZ 0.75,
            // Scale2 1 and rPL 3 give "1.250".
            OutPut = OutPut.Replace("[safeZ]", Strings.FormatNumber((sheetZ + Conversions.ToDouble(_safeZ)) * Scale2, rPL, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).Replace(",", ""));
            OutPut = OutPut.Replace("[Zero_Z]", homeZOut);
            OutPut = OutPut.Replace("[MaterialName]", mat);
            // Sheet dimensions are scaled but not rounded.
            OutPut = OutPut.Replace("[Material_X]", Conversions.ToString(MyProject.Forms.frmMain.usedMaterials.Sheets[mat].cv[sht].SheetX * Scale2));
            OutPut = OutPut.Replace("[Material_Y]", Conversions.ToString(MyProject.Forms.frmMain.usedMaterials.Sheets[mat].cv[sht].SheetY * Scale2));
            OutPut = OutPut.Replace("[Material_Z]", Conversions.ToString(MyProject.Forms.frmMain.usedMaterials.Sheets[mat].cv[sht].SheetZ * Scale2));
            // Date and time come from the local clock when the text is filled, in the current
            // culture's default format.
            OutPut = OutPut.Replace("[Date]", DateAndTime.Now.Date.ToString());
            OutPut = OutPut.Replace("[Time]", DateAndTime.Now.TimeOfDay.ToString());
            returnvalue = OutPut;
            return returnvalue;
        }

        // save all
        private void SaveTemplate()
        {
            // Validates the form fields, builds a clsLayerTemp from them, adds it to LayerTemps or
            // replaces the entry under the same layer name, and rewrites the .dat file with every
            // layer. Most failed checks show a message and return before anything is changed.
            modMyini.ErrorSub = "SaveTemplate";
            clsLayerTemp TEMP = new clsLayerTemp();
            int i;
            bool found = false;
            string strout = "";
            string path = modMyini.SettingsFolder + @"\Machine\" + modMisc.MachineName + ".dat";

            // check values
            if (Operators.ConditionalCompareObjectEqual(Check_values(), false, false))
            {
                return;
            }

            // check layer name
            if (Operators.CompareString(cboLayers.Text, "", false) == 0)
            {
                MessageBox.Show("A layer name must be selected");
                return;
            }

            // check post
            if (Operators.CompareString(cboPost.Text, "", false) == 0)
            {
                MessageBox.Show("A post must be selected");
                return;
            }

            // add to depth
            if (!Versioned.IsNumeric(txtAddToDepth.Text))
            {
                MessageBox.Show("Add to Depth needs to be a number");
                return;
            }

            // check depth per pass
            if (!Versioned.IsNumeric(txtDepthPerPass.Text))
            {
                MessageBox.Show("Depth per pass has to be a number");
                return;
            }
            // depth per pass shouldn't be below zero
            if (Conversions.ToDouble(txtDepthPerPass.Text) <= 0.0d)
            {
                MessageBox.Show("Depth Per pass can not be 0 or less");
            }

            // check ramp distance
            if (!Versioned.IsNumeric(txtRampDist.Text))
            {
                MessageBox.Show("Ramp Distances has to be has to be a number");
                return;
            }

            // check stepover
            if (!Versioned.IsNumeric(txtStepOver.Text))
            {
                MessageBox.Show("Stepover has to be has to be a number");
                return;
            }

            // stepover shouldn't be bigger than the tool diameter
            if (Versioned.IsNumeric(txtToolDiameter.Text) && Conversions.ToDouble(txtStepOver.Text) > Conversions.ToDouble(txtToolDiameter.Text))
            {
                // The stepover test runs only when the diameter is numeric, because the diameter
                // is validated after this point and converting non-numeric text would throw.
                MessageBox.Show("The step over should be less than the tool diameter");
                return;
            }

            // check tool diameter
            if (!Versioned.IsNumeric(txtToolDiameter.Text))
            {
                MessageBox.Show("Tool Diameter has to be has to be a number");
                return;
            }
            // diameter shouldn't be negative nor 0
            if (Conversions.ToDouble(txtToolDiameter.Text) <= 0.0d)
            {
                MessageBox.Show("Tool diameter can not be 0 or less");
            }

            // check Vbit
            if (!Versioned.IsNumeric(txtVbit.Text))
            {
                MessageBox.Show("Vbit has to be has to be a number");
                return;
            }

            // check allowance
            if (!Versioned.IsNumeric(txtAllowance.Text))
            {
                MessageBox.Show("Allowance has to be a number");
                return;
            }

            // check tool number
            CheckToolNumbers(true);

            // add data to class
            TEMP.LayerName = (string)Conversions.ToString(cboLayers.SelectedItem);
            TEMP.AddToDepth = Conversions.ToDouble(txtAddToDepth.Text);
            TEMP.DepthPerPass = Conversions.ToDouble(txtDepthPerPass.Text);
            TEMP.Plungerate = Conversions.ToDouble(txtFeedPlunge.Text);
            TEMP.FeedRate = Conversions.ToDouble(txtFeedXY.Text);
            TEMP.RampDistance = Conversions.ToDouble(txtRampDist.Text);
            TEMP.RPM = Conversions.ToDouble(txtRPM.Text);
            TEMP.StepOver = Conversions.ToDouble(txtStepOver.Text);
            TEMP.ToolDiameter = Conversions.ToDouble(txtToolDiameter.Text);
            TEMP.ToolName = txtToolName.Text;
            TEMP.ToolNumber = Conversions.ToDouble(txtToolNumber.Text);
            TEMP.VBit = Conversions.ToDouble(txtVbit.Text);
            TEMP.LeadIn = Conversions.ToDouble(txtLeadIn.Text);
            // The checkbox is stored as -1 when checked and 0 when not. CutLayer below uses the
            // same encoding.
            TEMP.OinonSkin = -(chkOnionSkin.Checked ? 1 : 0);
            TEMP.CutOrder = txtCutOrder.Text;
            TEMP.Allowance = Conversions.ToDouble(txtAllowance.Text);
            if (chkPocket.Checked)
            {
                TEMP.Pocket = 1;
            }
            if (!chkPocket.Checked)
            {
                TEMP.Pocket = 0;
            }
            // When several options are checked, the later checks win. When none is checked, the
            // value TEMP was created with stays.
            if (optOutSide.Checked)
            {
                TEMP.ToolOffset = clsLayerTemp.ToolOffsets.outside;
            }
            if (optInside.Checked)
            {
                TEMP.ToolOffset = clsLayerTemp.ToolOffsets.inside;
            }
            if (optOnLine.Checked)
            {
                TEMP.ToolOffset = clsLayerTemp.ToolOffsets.online;
            }
            if (optDrill.Checked)
            {
                TEMP.ToolOffset = clsLayerTemp.ToolOffsets.drill;
            }
            if (optDrillBank.Checked)
            {
                TEMP.ToolOffset = clsLayerTemp.ToolOffsets.drillbank;
            }
            if (optConventional.Checked)
            {
                TEMP.CutDirection = clsLayerTemp.Direction.Conventional;
            }
            if (optClimb.Checked)
            {
                TEMP.CutDirection = clsLayerTemp.Direction.Climb;
            }

            // save cutting layers info
            TEMP.CutLayer = -(cboLayers.GetItemChecked(cboLayers.SelectedIndex) ? 1 : 0);

            // save the post processor
            TEMP.PostProcessor = (string)Conversions.ToString(cboPost.SelectedItem);

            // check if layer already exist if it do replace if not add
            int layerCount = LayerTemps.Keys.Count;
            for (i = 0; i <= layerCount; i++)
            {
                if (Operators.CompareString(LayerTemps.Keys.ElementAtOrDefault(i), TEMP.LayerName, false) == 0)
                {
                    // layer data already exist so replace it
                    found = true;
                    break;
                }
            }
            // Adding only when the name is absent avoids a duplicate key. An existing entry is
            // overwritten instead.
            if (!found)
            {
                LayerTemps.Add(TEMP.LayerName, TEMP);
            }
            else
            {
                LayerTemps[TEMP.LayerName] = TEMP;
            }
            foreach (var Key in LayerTemps.Keys)
            {
                Console.WriteLine(LayerTemps[(string)Key].LayerName);
                // Each layer is written as its CSV line with CRLF, in key order, so the file holds
                // the same set LayerTemps holds.
                strout += LayerTemps[(string)Key].CSV() + "\r\n";
            }
            // WriteAllText replaces the whole file, so layers not in LayerTemps are dropped from
            // it.
            File.WriteAllText(path, strout);
            ToolsUsed();
            CheckToolNumbers(true);
        }
    }
}
