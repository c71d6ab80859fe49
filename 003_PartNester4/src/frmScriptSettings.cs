/*
 * Reads a main C# script and the files it loads, pulls the assignments out of the marked settings
 * blocks in each file, and shows them as label and text-box rows in a scrolling panel. Saving
 * writes the edited values back into the same script lines. Load runs three steps in a fixed
 * order: ParseIncludedScripts fills lstScripts, ReadVariables turns each listed file into one
 * entry of allvariableFiles, and PopulatePanel builds the rows and gives each labelled variable
 * its txtIndex into txtVariable. SaveScriptFile walks allvariableFiles again and finds each
 * variable's text box through that index. The remaining Parse, Read and Save methods handle
 * VBScript-style scripts with line-based regexes.
 */
#pragma warning disable IDE1006 // Naming Styles
using global::System;
using global::System.Collections.Generic;
using global::System.Drawing;
using global::System.IO;
using global::System.Linq;
using global::System.Reflection;
using global::System.Text;
using global::System.Threading.Tasks;
using global::System.Text.RegularExpressions;
using global::System.Windows.Forms;
using global::System.ComponentModel;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using static System.Windows.Forms.ListViewItem;


namespace PartNester4
{
    public partial class frmScriptSettings : Form
    {
        /// <summary>
        /// Holds one List&lt;clsvariable&gt; per entry of lstScripts, in the same order. Entries
        /// are stored as object, so every use casts back. An entry is empty when its file is
        /// missing or has no settings block.
        /// </summary>
        List<object> allvariableFiles = new List<object>();
        /// <summary>
        /// Full paths of the scripts to read: the main script first, then each loaded file.
        /// </summary>
        List<string> lstScripts = new List<string>();
        /// <summary>
        /// Every row PopulatePanel draws adds one label here and one text box to txtVariable, so
        /// the two lists always have the same count.
        /// </summary>
        public List<Label> lblVariable = new List<Label>();
        /// <summary>
        /// Indexed by clsvariable.txtIndex; header rows hold hidden boxes at the positions between
        /// the variables' boxes.
        /// </summary>
        public List<TextBox> txtVariable = new List<TextBox>();

        public frmScriptSettings()
        {
            // Load runs only when the form is first shown, after InitializeComponent has created
            // Panel1 and btnSave.
            Load += Form1_Load;
            Resize += Form1_Resize;
            InitializeComponent();
        }

        // ---------------------
        // Form Load
        // ---------------------
        private void Form1_Load(object sender, EventArgs e)
        {
            // Emptying all four lists first means the lists are rebuilt from the files each time
            // Load runs.
            allvariableFiles.Clear();
            lstScripts.Clear();
            lblVariable.Clear();
            txtVariable.Clear();

            // This order is required: ReadVariables reads lstScripts, and PopulatePanel reads
            // allvariableFiles.
            ParseIncludedScripts();
            ReadVariables();

            PopulatePanel();
            // The panel is 20 pixels narrower than the client area. Its height is the outer form
            // height less the button and 100 pixels. The button sits 20 pixels below the panel and
            // 60 pixels in from the right edge. With a Height of 900 and a 62-pixel button, the
            // panel is 738 high and the button top is 758.
            Panel1.Width = ClientSize.Width - 20;
            Panel1.Height = Height - btnSave.Height - 100;

            btnSave.Top = Panel1.Height + 20;
            btnSave.Left = Width - btnSave.Width - 60;
        }

        // ---------------------
        // Form Resize
        // ---------------------
        private void Form1_Resize(object sender, EventArgs e)
        {
            // Repeats the Load layout so the panel and button follow the form size.
            Panel1.Width = ClientSize.Width - 20;
            Panel1.Height = Height - btnSave.Height - 100;

            btnSave.Top = Panel1.Height + 20;
            btnSave.Left = Width - btnSave.Width - 60;
        }

        // ---------------------
        // Save Button
        // ---------------------
        private void btnSave_Click(object sender, EventArgs e)
        {
            // SaveScriptFile also closes the form when it finishes.
            SaveScriptFile();
        }

        /// <summary>
        /// Each file is read whole, and its settings blocks are found as pairs of marker lines.
        /// Only lines strictly between a pair are matched against each variable's name and
        /// rewritten. The file is then written back once.
        /// </summary>
        private void SaveScriptFile()
        {
            for (int i = 0; i <= allvariableFiles.Count - 1; i++)
            {
                // Each entry is a List<clsvariable> built by ReadVariables.
                var vars = (List<clsvariable>)allvariableFiles[i];
                if (vars == null || vars.Count == 0)
                    continue;

                // All variables in one list come from the same file, so the first one's FileName
                // names it.
                string path = vars[0].FileName;
                if (string.IsNullOrWhiteSpace(path))
                    continue;

                if (!File.Exists(path))
                {
                    MessageBox.Show("Script file not found: " + path);
                    continue;
                }

                // All edits are made to this in-memory list. Nothing reaches the disk until
                // WriteAllLines at the end of this file's pass.
                var lines = File.ReadAllLines(path).ToList();
                Func<string, bool> isSettingsHeader = raw =>
                {
                    if (raw is null)
                        return false;
                    string s = raw.Trim();
                    if (s.StartsWith("//"))
                        s = s.Substring(2).Trim();
                    if (s.StartsWith("'"))
                        s = s.Substring(1).Trim();
                    if (s.Length < 10)
                        return false;
                    foreach (char c in s)
                    {
                        if (c != '*')
                            return false;
                    }
                    return true;
                };

                // Markers pair in order: the first with the second, the third with the fourth, and
                // so on.
                var blocks = new List<(int startLine, int endLine)>();
                for (int i2 = 0; i2 < lines.Count; i2++)
                {
                    if (isSettingsHeader(lines[i2]))
                    {
                        // Once a pair is found, i2 jumps to the closing marker and the loop's
                        // increment resumes after it, so a closing marker never opens a new block.
                        int startLine = i2;
                        int endLine = -1;
                        for (int j = i2 + 1; j < lines.Count; j++)
                        {
                            if (isSettingsHeader(lines[j]))
                            {
                                endLine = j;
                                break;
                            }
                        }
                        if (endLine > startLine)
                        {
                            blocks.Add((startLine, endLine));
                            i2 = endLine;
                        }
                        else
                        {
                            // A marker with no later partner ends the scan. Blocks already found
                            // are kept, and lines after that marker belong to no block.
                            break;
                        }
                    }
                }

                // Without a block, this file is left unwritten and the loop moves on to the next
                // file.
                if (blocks.Count == 0)
                {
                    MessageBox.Show("Settings block markers not found in: " + path + "\r\nExpected marker lines like //**************************** (or '****************************)");
                    continue;
                }

                // Each line is rewritten for one variable only, so a name set in two blocks fills
                // each block from its own field, in file order.
                var taken = new HashSet<int>();
                foreach (var v in vars)
                {
                    string varName = v.Name;
                    // txtIndex was assigned by PopulatePanel when it created this variable's text
                    // box.
                    string newVal = txtVariable[v.txtIndex].Text.Trim();
                    // A value that is a string in the script stays a quoted string, with backslashes
                    // and quotes escaped: C:\Jobs is written as "C:\\Jobs". Any other value is written
                    // bare, a number in the script's own form (2,5 typed in a comma culture is 2.5) and
                    // a bool in lower case.
                    bool isNumeric = double.TryParse(newVal, out double number);
                    // The number test comes first, then the bool test, and any other text stays as
                    // typed. "8" gives 8, "1e3" gives 1000, "True" gives true, and "abc" gives abc
                    // without quotes.
                    string newRhs = isNumeric ? number.ToString(System.Globalization.CultureInfo.InvariantCulture) : bool.TryParse(newVal, out bool flag) ? (flag ? "true" : "false") : newVal;
                    string newString = "\"" + newVal.Replace("\\", "\\\\").Replace("\"", "\\\"") + "\"";

                    // Match assignment statements (with or without a type declaration) such as:
                    //   double marginX = 8;
                    //   public double marginX = 8;
                    //   marginX = 8;
                    // We capture the indentation, optional type/modifier prefix ("lhs"), rhs and trailing comment/whitespace (tail).
                    var rx = new Regex(@"^(?<indent>\s*)(?<lhs>(?:[A-Za-z_][A-Za-z0-9_<>]*\s+)?" + Regex.Escape(varName) + @"\s*=\s*)(?<rhs>.*?)(?<tail>\s*;?\s*(?://.*)?)$", RegexOptions.IgnoreCase);

                    // Matching ignores case, so marginX and MARGINX are the same variable. The
                    // first matching line across all blocks that no earlier variable took is replaced.
                    bool replaced = false;
                    // Blocks are searched in file order, and only the lines between each pair of
                    // markers.
                    foreach (var b in blocks)
                    {
                        int start = b.startLine + 1;
                        int end = b.endLine - 1;
                        for (int k = start; k <= end; k++)
                        {
                            string ln = lines[k];
                            var m = rx.Match(ln);
                            // The line is claimed before the label check. An unlabelled variable
                            // still reserves its line, so a later variable of the same name moves
                            // on to the next matching line.
                            if (!m.Success || !taken.Add(k))
                                continue;
                            // A variable without a label has no field, so its line keeps its value.
                            if (v.label == "")
                            {
                                replaced = true;
                                break;
                            }

                            // The indent and lhs are written back unchanged, so a type prefix such
                            // as "double " survives.
                            string indent = m.Groups["indent"].Value;
                            string lhs = m.Groups["lhs"].Value;
                            string tail = m.Groups["tail"].Value;

                            string comment = "";
                            // Everything in the tail before "//" is dropped and rebuilt as one
                            // ";". For example, "marginX = 8;   // gap" saved with 12 becomes
                            // "marginX = 12; // gap".
                            int commentIndex = tail.IndexOf("//");
                            if (commentIndex >= 0)
                            {
                                comment = " " + tail.Substring(commentIndex).Trim();
                            }

                            // Preserve any type prefix in the lhs by keeping it as the original (the regex didn't touch it except capturing it).
                            bool isString = m.Groups["rhs"].Value.StartsWith("\"") || m.Groups["rhs"].Value.StartsWith("@\"");
                            lines[k] = indent + lhs + (isString ? newString : newRhs) + ";" + comment;
                            replaced = true;
                            break;
                        }
                        if (replaced)
                            break;
                    }

                    // If not found, skip.
                }

                // The whole file is rewritten even when no line changed, with WriteAllLines'
                // default line endings.
                File.WriteAllLines(path, lines);

            }

            // Closes the form once every file has been processed, which gives the main window back when it
            // was shown as a dialog. A missing file or a file without markers only shows a message and does not
            // stop the other files being saved.
            Close();
        }

        /// <summary>
        /// Saves VBScript-style "name = value" lines. The first line anywhere in the file that
        /// starts with the name is edited, with no block limits. Matching is case-sensitive.
        /// </summary>
        private void SaveScriptFileVB()
        {
            // This starting value is replaced by each list's FileName before any use.
            string path = $@"{modMyini.SettingsFolder}\Part_Scripts\Main.vbs";
            for (int i = 0; i <= allvariableFiles.Count - 1; i++)
            {
                var vars = (List<clsvariable>)allvariableFiles[i];
                // The pattern covers the name, the "=" and either a quoted string or the first run
                // of non-space characters. Replace swaps only that span, so text after it stays:
                // "Margin = 5 ' mm" saved with 7 becomes "Margin = 7 ' mm".
                if (vars.Count > 0)
                {
                    path = vars[0].FileName;
                    if (!File.Exists(path))
                    {
                        MessageBox.Show("Script file not found: " + path);
                        continue;
                    }
                    var lines = File.ReadAllLines(path).ToList();

                    foreach (var v in vars)
                    {
                        string varName = v.Name;
                        string newVal = txtVariable[v.txtIndex].Text.Trim(); // whatever user typed

                        string pattern = @"^\s*" + Regex.Escape(varName) + @"\s*=\s*(?:""[^""]*""|\S+)";

                        string newLine;
                        // Numbers and booleans are written bare and anything else in double
                        // quotes, with the typed text inserted as is.
                        if (double.TryParse(newVal, out _) || bool.TryParse(newVal, out _))
                        {
                            // numeric or boolean
                            newLine = $"{varName} = {newVal}";
                        }
                        else
                        {
                            // string: wrap in quotes
                            newLine = $"{varName} = \"{newVal}\"";
                        }

                        // Replace the first matching line, if found
                        for (int j = 0; j < lines.Count; j++)
                        {
                            // Only the first line matching each variable is changed.
                            if (Regex.IsMatch(lines[j], pattern))
                            {
                                lines[j] = Regex.Replace(lines[j], pattern, newLine);
                                break; // only first occurrence
                            }
                        }
                    }

                    File.WriteAllLines(path, lines);
                }
            }
        }

        /// <summary>
        /// Rewrites only lines whose value is already a double-quoted string. The new value is
        /// always written inside quotes.
        /// </summary>
        private void SaveScriptFile2()
        {
            string path = @"C:\ProgramData\PartNester4\PartNester4\1.0.0.0\Part_Scripts\Main.vbs";

            // One pass per file list: the path comes from the list's first variable, and the file
            // is read once and written once.
            for (int i = 0; i <= allvariableFiles.Count - 1; i++)
            {
                var vars = new List<clsvariable>();
                vars = (List<clsvariable>)allvariableFiles[i];
                if (vars.Count > 0)
                {
                    path = vars[0].FileName;
                    if (!File.Exists(path))
                    {
                        MessageBox.Show("Script file not found: " + path);
                        continue;
                    }
                    var lines = File.ReadAllLines(path).ToList();
                    for (int a = 0; a <= vars.Count - 1; a++)
                    {
                        string varName = vars[a].Name;
                        // The text box is found through the txtIndex set by PopulatePanel.
                        string newVal = txtVariable[vars[a].txtIndex].Text.Trim();

                        // The quoted part ".*" is greedy, so on `Name = "a" & "b"` the whole span
                        // up to the last quote is replaced.
                        string pattern = @"^\s*" + Regex.Escape(varName) + @"\s*=\s*"".*""";
                        string newLine = $@"{varName} = ""{newVal}""";

                        // The search stops at the first matching line, so a repeated name keeps
                        // its later values.
                        for (int i2 = 0; i2 <= lines.Count - 1; i2++)
                        {
                            if (Regex.IsMatch(lines[i2], pattern))
                            {
                                lines[i2] = Regex.Replace(lines[i2], pattern, newLine);
                                break;
                            }
                        }
                        // This will find any line starting with varName = "value" and replace it.
                    }
                    File.WriteAllLines(path, lines);
                }


            }
        }

        /// <summary>
        /// The main script Main.csx sits in Part_Scripts under modMyini.SettingsFolder. If it is
        /// missing, lstScripts stays empty, so ReadVariables finds nothing and the panel shows no
        /// rows. Only the main script's own #load lines are read; the loaded files are not searched
        /// for further loads.
        /// </summary>
        public void ParseIncludedScripts()
        {
            lstScripts.Clear();
            string scriptFile = Path.Combine(modMyini.SettingsFolder, "Part_Scripts", "Main.csx");
            if (!File.Exists(scriptFile))
            {
                Console.WriteLine("File not found: " + scriptFile);
            }
            else
            {
                // The main script is listed first, so its variables come first in the panel.
                lstScripts.Add(scriptFile);
                var lines = File.ReadAllLines(scriptFile);

                // Regex for: #load "file.csx"  OR  #load @"file.csx"  OR  #load @'file.csx'
                string pattern = @"^\s*#load\s+(?:@?""([^""]+)""|@?'([^']+)')\s*$";

                foreach (var line in lines)
                {
                    // The pattern allows only the #load directive and its quoted path on the line,
                    // with any letter case.
                    var match = Regex.Match(line, pattern, RegexOptions.IgnoreCase);
                    if (match.Success)
                    {
                        // Group 1 holds a double-quoted path and group 2 a single-quoted one; only
                        // one of them succeeds.
                        string rawPath = match.Groups[1].Success ? match.Groups[1].Value : match.Groups[2].Value;
                        string includedPath = rawPath.Trim();

                        // Resolve to absolute path if relative
                        if (!Path.IsPathRooted(includedPath))
                        {
                            // A relative path is resolved against the main script's folder:
                            // "lib\sizes.csx" becomes Part_Scripts\lib\sizes.csx.
                            includedPath = Path.Combine(Path.GetDirectoryName(scriptFile), includedPath);
                        }

                        // GetFullPath collapses "..\" and "." parts, so two spellings of one file
                        // compare equal in the next check.
                        includedPath = Path.GetFullPath(includedPath);

                        // Duplicates are skipped without regard to case, so a file loaded twice is
                        // listed and shown once.
                        if (!lstScripts.Contains(includedPath, StringComparer.OrdinalIgnoreCase))
                        {
                            lstScripts.Add(includedPath);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Builds lstScripts from a fixed Main.vbs plus each file named in a Call Include("...")
        /// line. Included paths are added as written: they are not resolved or de-duplicated.
        /// </summary>
        public void ParseIncludedScriptsVB()
        {
            lstScripts.Clear();
            string vbsPath = @"C:\ProgramData\PartNester4\PartNester4\1.0.0.0\Part_Scripts\Main.vbs";
            if (!File.Exists(vbsPath))
            {
                Console.WriteLine("File not found: " + vbsPath);
            }
            else
            {
                var lines = File.ReadAllLines(vbsPath);

                // Regex to match any Include call: Call Include("filename")
                string includePattern = @"Call\s+Include\s*\(\s*""([^""]+)""\s*\)";
                lstScripts.Add(vbsPath);
                foreach (var line in lines)
                {
                    // The Include call may appear anywhere on a line, and only the first call on
                    // each line is taken.
                    var match = Regex.Match(line, includePattern, RegexOptions.IgnoreCase);
                    if (match.Success)
                    {
                        string scriptFile = match.Groups[1].Value.Trim();
                        lstScripts.Add(scriptFile);
                    }
                }
            }
        }

        // ---------------------
        // Populate Panel
        // ---------------------
        private void PopulatePanel()
        {
            // Clearing the panel and both lists together keeps each txtIndex pointing at the right
            // box.
            Panel1.Controls.Clear();
            lblVariable.Clear();
            txtVariable.Clear();

            int pad = 10;
            int left = pad;
            int top = pad;
            int txtLeft = 250;

            int rowHeight = 30;

            var settingsFunctions = new List<clsvariable>();
            Label lbl = new Label();
            TextBox txt = new TextBox();
            string tempsubname = "";
            for (int i = 0; i <= allvariableFiles.Count - 1; i++)
            {
                settingsFunctions = (List<clsvariable>)allvariableFiles[i];
                // The file header shows the file name without extension in 14-point bold. Its
                // hidden text box keeps the two control lists the same length.
                if (settingsFunctions.Count > 0)
                {
                    lbl = new Label();
                    lbl.Text = Path.GetFileNameWithoutExtension(settingsFunctions[0].FileName);
                    lbl.AutoSize = true;
                    lbl.Left = left;
                    lbl.Top = top;
                    // Set font larger and bold
                    lbl.Font = new System.Drawing.Font(lbl.Font.FontFamily, 14, FontStyle.Bold);
                    Panel1.Controls.Add(lbl);
                    lblVariable.Add(lbl);
                    txt = new TextBox();
                    txt.Text = "";
                    txt.Left = txtLeft;
                    txt.Top = top - 3;
                    txt.Width = 150;
                    txt.Visible = false;
                    Panel1.Controls.Add(txt);
                    txtVariable.Add(txt);
                    top += rowHeight;
                }
                foreach (var v in settingsFunctions)
                {

                    // Only variables with a non-empty label get a row. The row position still
                    // advances for unlabelled ones, so each leaves a blank gap.
                    if (Operators.CompareString(v.label, "", false) > 0)
                    {
                        // A "--" header in 12-point bold is drawn when the function name changes
                        // from the previous row's.
                        if (Operators.CompareString(tempsubname, v.SubName, false) != 0)
                        {
                            lbl = new Label();
                            lbl.Text = "--" + v.SubName;
                            lbl.AutoSize = true;
                            lbl.Left = left;
                            lbl.Top = top;
                            // Set font larger and bold
                            lbl.Font = new System.Drawing.Font(lbl.Font.FontFamily, 12, FontStyle.Bold);
                            Panel1.Controls.Add(lbl);
                            lblVariable.Add(lbl);
                            txt = new TextBox();
                            txt.Text = "";
                            txt.Left = txtLeft;
                            txt.Top = top - 3;
                            txt.Width = 150;
                            txt.Visible = false;
                            Panel1.Controls.Add(txt);
                            txtVariable.Add(txt);
                            top += rowHeight;
                            tempsubname = v.SubName;
                        }
                        lbl = new Label();
                        lbl.Text = v.label;
                        lbl.AutoSize = true;
                        lbl.Left = left;
                        lbl.Top = top;
                        Panel1.Controls.Add(lbl);
                        lblVariable.Add(lbl);

                        txt = new TextBox();
                        txt.Text = v.value;
                        txt.Left = txtLeft;
                        txt.Top = top - 3;
                        txt.Width = 150;
                        // Count is read before Add, so txtIndex is this box's position in
                        // txtVariable.
                        v.txtIndex = txtVariable.Count;
                        Panel1.Controls.Add(txt);
                        txtVariable.Add(txt);
                    }
                    top += rowHeight;
                }
                // One blank row separates files. For a file with two labelled variables in one
                // function, the header is at 10, the sub-header at 40, the variables at 70 and
                // 100, and the next file starts at 160.
                if (settingsFunctions.Count > 0)
                {
                    top += rowHeight;
                }
            }


        }

        // ---------------------
        // Read Variables from the scripts
        // ---------------------
        private void ReadVariables()
        {
            // Each file is scanned line by line while the brace depth is tracked. A function
            // header seen outside a block becomes pending, and the brace that raises the depth one
            // above the header's level makes it the current function. Marker lines switch a block
            // on and off. Inside a block, "//" lines give the label for the next assignment, and
            // each assignment becomes a clsvariable tagged with the current function.
            allvariableFiles.Clear();
            // capture functions that look like:
            // <modifiers> [static] [async] <returnType> <name>(<params>) [{ | ;]
            // captures: 1=name
            var funcHeaderRegex = new Regex(@"^\s*(?:(?:public|private|protected|internal)\s+)?(?:static\s+)?(?:async\s+)?(?:[\w\<\>\[\],\s]+\s+)+(?<name>[A-Za-z_][A-Za-z0-9_]*)\s*\([^;]*\)\s*(?:\{|$)", RegexOptions.IgnoreCase);

            // Common keywords to avoid treating as function names (control statements, flow keywords, expression-introducers)
            Func<string, bool> isReservedCsharpKeyword = name =>
            {
                // An empty name counts as reserved and is never used. Names are lowercased first,
                // so "If" is also rejected. The header regex reads "else if (x)" as a type and the
                // name "if", and this check stops that.
                if (string.IsNullOrWhiteSpace(name))
                    return true;
                string[] reserved = new[]
                {
                    "if","for","foreach","while","switch","catch","using","lock","return","new"
                };
                string n = name.ToLowerInvariant();
                foreach (var r in reserved)
                {
                    if (string.Equals(n, r, StringComparison.Ordinal))
                        return true;
                }
                return false;
            };

            // helper: detect start/end of a commented settings block
            // A header line holds nothing but 10 or more asterisks after the comment marker, like:
            //   //**********
            //   '**********
            Func<string, bool> isCommentHeader = raw =>
            {
                if (raw is null)
                    return false;
                var t = raw.Trim();
                // strip comment markers
                if (t.StartsWith("//"))
                    t = t.Substring(2).Trim();
                if (t.StartsWith("'"))
                    t = t.Substring(1).Trim();

                if (t.Length < 10)
                    return false;

                // every character must be '*'
                foreach (char c in t)
                {
                    if (c != '*')
                        return false;
                }

                return true;
            };

            // Regex to parse an assignment like: double marginX = 8; // comment
            var assignmentRegex = new Regex(@"^\s*(?:(?:var|[\w\<\>\[\],]+)\s+)?(?<name>[A-Za-z_][A-Za-z0-9_]*)\s*=\s*(?<rhs>.*?);?\s*(?://.*)?$", RegexOptions.IgnoreCase);

            // assignmentRegex allows one optional type word or var, then the name, "=", and the
            // value lazily up to an optional ";" and an optional "//" comment. "double marginX =
            // 8; // gap" gives name marginX and value 8.
            for (int p = 0; p <= lstScripts.Count - 1; p++)
            {
                string fpath = lstScripts[p];
                var vars = new List<clsvariable>();
                // A missing file still adds an empty list, so index p in allvariableFiles matches
                // index p in lstScripts.
                if (string.IsNullOrWhiteSpace(fpath) || !File.Exists(fpath))
                {
                    allvariableFiles.Add(vars);
                    continue;
                }

                var allLines = File.ReadAllLines(fpath);

                // brace depth and the function enclosing the current line
                int braceDepth = 0;
                // Outside any function, currentFunction is empty and functionDepth is -1.
                string currentFunction = "";
                int functionDepth = -1;
                string pendingFunction = null;
                int pendingFunctionDepth = -1;

                // track whether we're currently inside a comment block (e.g. //**********)
                bool inCommentBlock = false;
                // Holds the last "//" comment line seen in the block until an assignment uses it.
                string pendingLabel = null;

                for (int i = 0; i < allLines.Length; i++)
                {
                    string raw = allLines[i];
                    string line = raw.Trim();

                    // If we are not inside a settings block, look for a function header
                    if (!inCommentBlock)
                    {
                        // Header detection runs only outside blocks, so a line inside a settings
                        // block is never taken for a function header.
                        var mf = funcHeaderRegex.Match(raw);
                        if (mf.Success)
                        {
                            string fname = mf.Groups["name"].Value;
                            if (!isReservedCsharpKeyword(fname))
                            {
                                // remember the function whose body opens next
                                pendingFunction = fname;
                                // Records the depth at the header. The body's opening brace will
                                // bring the depth to one more than this.
                                pendingFunctionDepth = braceDepth;
                            }
                        }
                    }

                    // handle start/end of comment block
                    if (isCommentHeader(raw))
                    {
                        // Marker lines alternate between opening and closing a block. The label is
                        // cleared both ways, so a comment just before a closing marker does not
                        // carry into the next block.
                        if (!inCommentBlock)
                        {
                            inCommentBlock = true;
                            pendingLabel = null;
                        }
                        else
                        {
                            inCommentBlock = false;
                            pendingLabel = null;
                        }
                    }
                    // if we're inside the settings comment block, parse comments and assignments
                    else if (inCommentBlock)
                    {
                        if (!string.IsNullOrWhiteSpace(line))
                        {
                            // If this line is a comment describing the variable (//...), store it for next const
                            if (line.StartsWith("//"))
                            {
                                // "// Sheet margin" gives the label "Sheet margin", and "//' Sheet
                                // margin" gives the same. Only the latest comment line before an
                                // assignment is kept.
                                var text = line.Substring(2).Trim();
                                // strip optional leading apostrophe
                                if (text.StartsWith("'"))
                                    text = text.Substring(1).Trim();
                                pendingLabel = text;
                            }
                            else
                            {
                                // parse assignment lines
                                var am = assignmentRegex.Match(raw);
                                // A line that is neither a comment nor an assignment is ignored,
                                // and the pending label stays for the next assignment.
                                if (am.Success)
                                {
                                    string name = am.Groups["name"].Value.Trim();
                                    string rhs = am.Groups["rhs"].Value.Trim();

                                    // remove trailing semicolon
                                    if (rhs.EndsWith(";"))
                                        rhs = rhs.Substring(0, rhs.Length - 1).Trim();

                                    // A string literal shows its value: the quotes go and its escapes
                                    // are read, so "C:\\Jobs" and @"C:\Jobs" both show C:\Jobs.
                                    var literal = Regex.Match(rhs, "^(@?)\"(.*)\"$");
                                    // Values that are not literals, such as 8 or true, are kept as
                                    // written. For a verbatim literal, doubled quotes become one:
                                    // @"say ""hi""" shows say "hi".
                                    string val = !literal.Success ? rhs : literal.Groups[1].Value == "@" ? literal.Groups[2].Value.Replace("\"\"", "\"") : Regex.Unescape(literal.Groups[2].Value);

                                    // add to collection
                                    var varToAdd = new clsvariable { Name = name, value = val, label = pendingLabel ?? "", FileName = fpath, SubName = currentFunction };
                                    // An unlabelled variable is stored with an empty label.
                                    // PopulatePanel gives it no row, but SaveScriptFile still
                                    // reserves its line.
                                    vars.Add(varToAdd);

                                    // reset pendingLabel after consuming it
                                    pendingLabel = null;
                                }
                            }
                        }
                    }

                    // track braces to know which function encloses each line
                    int openingBraces = raw.Count(c => c == '{');
                    // Every brace character on the line counts, wherever it stands. Opening braces
                    // are applied before closing ones, so "void F() { }" enters F and leaves it on
                    // the same line.
                    int closingBraces = raw.Count(c => c == '}');
                    for (int k = 1; k <= openingBraces; k++)
                    {
                        braceDepth++;
                        // Only the brace reaching one level above the header's depth starts the
                        // pending function's body.
                        if (pendingFunction != null && braceDepth == pendingFunctionDepth + 1)
                        {
                            currentFunction = pendingFunction;
                            functionDepth = braceDepth;
                            pendingFunction = null;
                            pendingFunctionDepth = -1;
                        }
                    }
                    for (int k = 1; k <= closingBraces; k++)
                    {
                        braceDepth--;
                        // Depth never drops below zero, even when a file has more closing braces
                        // than opening ones.
                        if (braceDepth < 0)
                            braceDepth = 0;
                        // Falling below the body's depth means the function's closing brace has
                        // passed.
                        if (functionDepth >= 0 && braceDepth < functionDepth)
                        {
                            currentFunction = "";
                            functionDepth = -1;
                        }
                    }
                }

                // always add the parsed var list for this script (may be empty)
                allvariableFiles.Add(vars);
            }
        }
        /// <summary>
        /// Reads blocks marked with "//" and ten or more asterisks from the whole file text. Each
        /// block is assigned to the Sub whose lines contain its start, or to "(Global)" otherwise.
        /// "//" lines inside a block become labels, and assignments become variables. The lists are
        /// appended to allvariableFiles, one per file.
        /// </summary>
        private void ReadVariables4()
        {
            foreach (var filePath in lstScripts)
            {
                var vars = new List<clsvariable>();
                string text = File.ReadAllText(filePath);

                // 1. Detect all Subs and their ranges
                var subRegex = new Regex(@"(?i)^\s*Sub\s+([A-Za-z0-9_]+)");
                var endSubRegex = new Regex(@"(?i)^\s*End\s+Sub");

                string[] lines = text.Split(new[] { "\r\n", "\n" }, StringSplitOptions.None);
                var subRanges = new List<Tuple<string, int, int>>(); // (subName, startLine, endLine)

                // A Sub line starts a range and the next End Sub line closes it. A second Sub line
                // before End Sub replaces the open start.
                int currentSubStart = -1;
                string currentSubName = "";

                for (int i = 0; i < lines.Length; i++)
                {
                    string line = lines[i].Trim();
                    if (subRegex.IsMatch(line))
                    {
                        currentSubName = subRegex.Match(line).Groups[1].Value;
                        currentSubStart = i; // store line index
                    }
                    else if (endSubRegex.IsMatch(line) && currentSubStart >= 0)
                    {
                        subRanges.Add(Tuple.Create(currentSubName, currentSubStart, i));
                        currentSubStart = -1;
                    }
                }

                // 2. Find all comment blocks
                string commentPattern = @"//\*{10,}(.*?)//\*{10,}";
                // With Singleline set, "." crosses line breaks. The lazy match pairs each marker
                // run with the next one.
                var matches = Regex.Matches(text, commentPattern, RegexOptions.Singleline);

                foreach (Match match in matches)
                {
                    string commentBlock = match.Groups[1].Value;
                    int startIndex = match.Index;

                    // Determine which Sub this comment belongs to
                    string subNameForBlock = "(Global)";
                    foreach (var range in subRanges)
                    {
                        // Line indices are turned into character offsets so they can be compared
                        // with the match's character index.
                        int rangeStart = GetCharPositionFromLine(lines, range.Item2);
                        int rangeEnd = GetCharPositionFromLine(lines, range.Item3);
                        if (startIndex >= rangeStart && startIndex <= rangeEnd)
                        {
                            subNameForBlock = range.Item1;
                            break;
                        }
                    }

                    var commentLines = commentBlock.Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries);
                    string? pendingLabel = null;

                    foreach (var commentLine in commentLines)
                    {
                        var trimmed = commentLine.Trim();
                        if (string.IsNullOrWhiteSpace(trimmed))
                            continue;

                        // Comment line for label
                        if (trimmed.StartsWith("//"))
                        {
                            var txt = trimmed.Substring(2).Trim();
                            if (txt.StartsWith("'"))
                                txt = txt.Substring(1).Trim();
                            pendingLabel = txt;
                            continue;
                        }

                        // Assignment line
                        if (trimmed.Contains("="))
                        {
                            // Splitting at the first "=" only: "a = b = c" gives the name a and
                            // the value "b = c".
                            var parts = trimmed.Split(new[] { '=' }, 2);
                            if (parts.Length == 2)
                            {
                                string name = parts[0].Trim();
                                string value = parts[1].Trim();

                                if (value.EndsWith(";"))
                                    value = value.Substring(0, value.Length - 1).Trim();

                                // Trim('"') removes every leading and trailing quote, so ""x""
                                // becomes x.
                                string val = value.Trim().Trim('"');

                                vars.Add(new clsvariable
                                {
                                    Name = name,
                                    value = val,
                                    label = pendingLabel,
                                    FileName = filePath,
                                    SubName = subNameForBlock
                                });
                                pendingLabel = null;
                            }
                        }
                    }
                }

                allvariableFiles.Add(vars);
            }
        }
        private int GetCharPositionFromLine(string[] lines, int lineIndex)
        {
            int pos = 0;
            for (int i = 0; i <= Math.Min(lineIndex, lines.Length - 1); i++)
                pos += lines[i].Length + 2; // +2 for \r\n or \n
            return pos;
        }
        /// <summary>
        /// Reads every block marked by an apostrophe and ten or more asterisks. Apostrophe lines
        /// become labels and assignments become variables with SubName "Blank". Each variable found
        /// is written to the console with its file name.
        /// </summary>
        private void ReadVariables3()
        {
            foreach (var filePath in lstScripts)
            {
                var vars = new List<clsvariable>();
                string text = File.ReadAllText(filePath);

                string pattern = @"'\*{10,}(.*?)'\*{10,}";
                var matches = System.Text.RegularExpressions.Regex.Matches(text, pattern, System.Text.RegularExpressions.RegexOptions.Singleline);

                foreach (System.Text.RegularExpressions.Match match in matches)
                {
                    string block = match.Groups[1].Value;
                    // Split by lines
                    var lines = block.Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries);

                    string? pendingLabel = null;

                    foreach (var ln in lines)
                    {
                        var trimmed = ln.Trim();
                        if (string.IsNullOrWhiteSpace(trimmed))
                            continue;

                        // Comment line
                        if (trimmed.StartsWith("'"))
                        {
                            // The label is the comment text after the apostrophe, kept until the
                            // next assignment.
                            pendingLabel = trimmed.Substring(1).Trim(); // remove leading '
                        }
                        // Assignment line
                        else if (trimmed.Contains("="))
                        {
                            // Split without a limit means a line with two "=" signs yields three
                            // parts and is skipped.
                            var parts = trimmed.Split('=');
                            if (parts.Length == 2)
                            {
                                string name = parts[0].Trim();
                                string value = parts[1].Trim().Trim('"'); // remove quotes
                                vars.Add(new clsvariable
                                {
                                    Name = name,
                                    value = value,
                                    label = pendingLabel,
                                    FileName = filePath,
                                    SubName = "Blank"
                                });
                                pendingLabel = null; // reset for next variable
                            }
                        }
                    }
                }

                // The list is appended in lstScripts order, even when it is empty.
                allvariableFiles.Add(vars);
                foreach (var v in vars)
                {
                    Console.WriteLine($"[{Path.GetFileName(filePath)}] Name: {v.Name}, Value: {v.value}, Label: {v.label}");
                }
            }
        }

        /// <summary>
        /// Parses only the first apostrophe-marked block of each file. Labels come from apostrophe
        /// lines, and SubName is not set on the variables.
        /// </summary>
        private void ReadVariables2()
        {
            for (int p = 0; p <= lstScripts.Count - 1; p++)
            {
                string scriptFile = lstScripts[p];
                var vars = new List<clsvariable>();
                string text = File.ReadAllText(scriptFile);

                // Regex to grab the '********** block
                string pattern = @"'\*{10,}(.*?)'\*{10,}";
                var m = Regex.Match(text, pattern, RegexOptions.Singleline);

                var matches = Regex.Matches(text, pattern, RegexOptions.Singleline);
                for (int i = 0; i <= matches.Count - 1; i++)
                {
                    Console.WriteLine(m.Groups[i].Value);
                }

                // With no block in the file the match fails, group 1 is empty, and the file adds
                // an empty list.
                string block = m.Groups[1].Value;

                // Split by lines
                var lines = block.Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries);

                string? pendingLabel = null;

                foreach (var ln in lines)
                {
                    var trimmed = ln.Trim();
                    if (string.IsNullOrWhiteSpace(trimmed))
                        continue;

                    // Comment line
                    if (trimmed.StartsWith("'"))
                    {
                        pendingLabel = trimmed.Substring(1).Trim(); // remove leading '
                    }
                    // Assignment line
                    else if (trimmed.Contains("="))
                    {
                        // As in ReadVariables3, only lines with exactly one "=" become variables.
                        var parts = trimmed.Split('=');
                        if (parts.Length == 2)
                        {
                            string name = parts[0].Trim();
                            string value = parts[1].Trim().Trim('"'); // remove quotes
                            vars.Add(new clsvariable
                            {
                                Name = name,
                                value = value,
                                label = pendingLabel,
                                FileName = scriptFile,
                            });
                            pendingLabel = null; // reset for next variable
                        }
                    }
                }
                // One list per script, kept in lstScripts order.
                allvariableFiles.Add(vars);
                foreach (var v in vars)
                {
                    Console.WriteLine($"Name: {v.Name}, Value: {v.value}, Label: {v.label}");
                }
            }
        }

    }
}
