/*
 * Compiles and runs C# script (.csx) files with Roslyn, splicing #load directives into one
 * combined source text and caching the compiled script per main file path. ExpandLoadsWithMap
 * inlines loaded files recursively and records line spans that map combined lines back to source
 * files. ComputeSignature fingerprints every involved file by write time, and GetOrCompileMain
 * reuses the cached script while that fingerprint is unchanged. The public entry points build a
 * PartScriptGlobals object, run the script so its members are defined, then continue the script
 * state with a call to an entry method. Compile errors are rewritten through the line map into
 * file(line,col) form, while other exceptions are reported as they are.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.CSharp.RuntimeBinder;
using Microsoft.CodeAnalysis;
using Microsoft.CodeAnalysis.Scripting;
using Microsoft.CodeAnalysis.CSharp.Scripting;

namespace PartNester4
{
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    internal static class modScriptingVBnet
    {
        /// <summary>
        /// One compiled main script, together with the signature it was compiled against, the files
        /// pulled in via #load, and the line map used to translate diagnostic positions.
        /// </summary>
        private class CacheEntry
        {
            public string Signature { get; set; }
            public Script<object> Script { get; set; }
            public List<string> LoadedFiles { get; set; }
            public List<LineSpan> LineMap { get; set; }
        }

        private class LineSpan
        {
            public int CombinedStartLine { get; set; }
            public int CombinedEndLine { get; set; }
            public string SourcePath { get; set; }
            public int SourceStartLine { get; set; }
        }

        /// <summary>
        /// Built once by EnsureScriptOptions and reused both for compiling the main script and for
        /// every ContinueWithAsync snippet.
        /// </summary>
        private static ScriptOptions _scriptOptions;
        /// <summary>
        /// Keyed by the full path of the main script, case-insensitively, so different casings of
        /// one Windows path share a single entry.
        /// </summary>
        private static readonly Dictionary<string, CacheEntry> _cache = new Dictionary<string, CacheEntry>(StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// References the assemblies holding the host types that scripts use, plus the core
        /// library, WinForms and the dynamic binder (so scripts can use dynamic), and adds default
        /// imports. Later calls return at once.
        /// </summary>
        private static void EnsureScriptOptions()
        {
            if (_scriptOptions != null)
                return;

            _scriptOptions = ScriptOptions.Default
                .AddReferences(
                    typeof(clsXYZ).Assembly,
                    typeof(clsPartScript).Assembly,
                    typeof(clsParts).Assembly,
                    typeof(lstShape).Assembly,
                    typeof(object).Assembly,
                    typeof(MessageBox).Assembly,
                    typeof(RuntimeBinderException).Assembly
                )
                .AddImports(
                    "System",
                    "System.IO",
                    "System.Linq",
                    "System.Collections.Generic",
                    "System.Windows.Forms"
                );
        }

        /// <summary>
        /// Relative #load paths, including those inside nested files, are resolved against the main
        /// file's directory. combinedLine starts at 1 to match the 1-based lines that
        /// RemapDiagnostics computes.
        /// </summary>
        private static (string Combined, List<string> Loaded, List<LineSpan> LineMap) ExpandLoadsWithMap(string mainPath)
        {
            string baseDir = Path.GetDirectoryName(Path.GetFullPath(mainPath));
            var visited = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            var loaded = new List<string>();
            var lineMap = new List<LineSpan>();
            int combinedLine = 1;

            string combined = ExpandFileInternalWithMap(Path.GetFullPath(mainPath), baseDir, visited, loaded, lineMap, ref combinedLine);
            return (combined, loaded, lineMap);
        }

        private static string ExpandFileInternalWithMap(string path, string baseDir,
            HashSet<string> visited, List<string> loaded, List<LineSpan> lineMap, ref int combinedLine)
        {
            var full = Path.GetFullPath(path);
            // Each file is inlined at most once: a repeated #load or a cycle yields an empty
            // string, which also stops infinite recursion.
            if (visited.Contains(full))
                return ""; // already injected
            visited.Add(full);

            var lines = File.ReadAllLines(full);
            var nl = new List<string>();
            // Matches only a line that holds nothing but #load and a quoted path, with double or
            // single quotes and an optional @, capturing the quoted text in group q. A line with
            // anything after the path is kept as ordinary code.
            var rx = new Regex(@"^\s*#load\s+(?<q>@?""[^""]+""|@?'[^']+')\s*$", RegexOptions.IgnoreCase);

            LineSpan currentSpan = null;

            for (int i = 0; i < lines.Length; i++)
            {
                var line = lines[i];
                int sourceLineNumber = i + 1;
                var m = rx.Match(line);

                if (m.Success)
                {
                    // This is a #load directive, start a new span (if any)
                    currentSpan = null;
                    // Strips the quotes, e.g. @"lib\a.csx" becomes lib\a.csx via Substring(2,
                    // Length - 3).
                    var raw = m.Groups["q"].Value.Trim();
                    string p;

                    if (raw.StartsWith("@\"") && raw.EndsWith("\""))
                        p = raw.Substring(2, raw.Length - 3);
                    else if (raw.StartsWith("\"") && raw.EndsWith("\""))
                        p = raw.Substring(1, raw.Length - 2);
                    else if (raw.StartsWith("'") && raw.EndsWith("'"))
                        p = raw.Substring(1, raw.Length - 2);
                    else
                        p = raw.Trim('"');

                    if (!Path.IsPathRooted(p))
                        p = Path.Combine(baseDir, p);
                    p = Path.GetFullPath(p);

                    // Records every resolved path, including repeats that the visited set turns
                    // into empty text; ComputeSignature removes the duplicates.
                    loaded.Add(p);
                    int lineBeforeLoad = combinedLine;
                    // The nested text, possibly many lines, becomes a single element of nl. The
                    // recursive call has already advanced combinedLine by the number of lines it
                    // contributes, which keeps the numbering in step with the joined output.
                    nl.Add(ExpandFileInternalWithMap(p, baseDir, visited, loaded, lineMap, ref combinedLine));
                    // An empty expansion still occupies one line in the joined text.
                    if (combinedLine == lineBeforeLoad)
                        combinedLine++;
                }
                else
                {
                    // Normal line
                    nl.Add(line);
                    // A span starts at the first ordinary line of a file and again after each
                    // #load, because the load resets currentSpan.
                    if (currentSpan == null || !string.Equals(currentSpan.SourcePath, full, StringComparison.OrdinalIgnoreCase))
                    {
                        // Start new span for this file/region
                        currentSpan = new LineSpan
                        {
                            CombinedStartLine = combinedLine,
                            CombinedEndLine = combinedLine,
                            SourcePath = full,
                            SourceStartLine = sourceLineNumber
                        };
                        lineMap.Add(currentSpan);
                    }
                    else
                    {
                        // Extend current span
                        currentSpan.CombinedEndLine = combinedLine;
                    }

                    // Advanced once per ordinary line emitted, so the combined numbering matches
                    // the lines of the joined text.
                    combinedLine++;
                }
            }

            return string.Join("\r\n", nl);
        }

        /// <summary>
        /// Pairs each file path with its last-write UTC ticks, or with MISSING when a loaded file
        /// no longer exists, then sorts the pairs so the order in which files were discovered does
        /// not affect the result. Editing the main file or any loaded file changes the signature
        /// and forces a recompile.
        /// </summary>
        private static string ComputeSignature(string mainPath, List<string> loadedFiles)
        {
            var parts = new List<string>();

            string mainFull = Path.GetFullPath(mainPath);
            parts.Add(mainFull + "|" + File.GetLastWriteTimeUtc(mainFull).Ticks.ToString());

            foreach (var f in loadedFiles.Distinct(StringComparer.OrdinalIgnoreCase))
            {
                if (File.Exists(f))
                    parts.Add(f + "|" + File.GetLastWriteTimeUtc(f).Ticks.ToString());
                else
                    parts.Add(f + "|MISSING");
            }

            parts.Sort(StringComparer.OrdinalIgnoreCase);
            return string.Join(";", parts);
        }

        /// <summary>
        /// Re-reads and re-expands all files on every call, since that is how the current #load set
        /// and timestamps are found, but compiles only when the signature differs from the cached
        /// one. If the main file is missing, reading it throws.
        /// </summary>
        private static CacheEntry GetOrCompileMain(string mainPath)
        {
            EnsureScriptOptions();

            string fullMain = Path.GetFullPath(mainPath);
            var expansion = ExpandLoadsWithMap(fullMain);
            string sig = ComputeSignature(fullMain, expansion.Loaded);

            CacheEntry entry = null;
            if (_cache.TryGetValue(fullMain, out entry))
            {
                if (entry.Signature == sig && entry.Script != null)
                    return entry;
            }

            var script = CSharpScript.Create(expansion.Combined, _scriptOptions, typeof(PartScriptGlobals), null);
            // Compile() returns diagnostics rather than throwing, so a script with errors is still
            // cached. The errors surface as a CompilationErrorException from RunAsync.
            script.Compile();

            entry = new CacheEntry
            {
                Signature = sig,
                Script = script,
                LoadedFiles = expansion.Loaded,
                LineMap = expansion.LineMap
            };
            _cache[fullMain] = entry;
            return entry;
        }

        /// <summary>
        /// For each diagnostic with a source location, converts Roslyn's 0-based line and column to
        /// 1-based values and finds the span holding that combined line. The column is kept because
        /// inlining leaves lines intact. Diagnostics without a location, or on a combined line
        /// covered by no span, are printed unchanged.
        /// </summary>
        private static string RemapDiagnostics(IEnumerable<Diagnostic> diags, CacheEntry entry, string scriptsRoot)
        {
            var sb = new StringBuilder();
            foreach (var d in diags)
            {
                string raw = d.ToString();
                var loc = d.Location;
                if (loc != null && loc.IsInSource)
                {
                    var ls = loc.GetLineSpan();
                    int combinedLine0 = ls.StartLinePosition.Line + 1; // 1-based
                    int col0 = ls.StartLinePosition.Character + 1;

                    var hit = entry.LineMap.FirstOrDefault(m => combinedLine0 >= m.CombinedStartLine && combinedLine0 <= m.CombinedEndLine);
                    if (hit != null)
                    {
                        int srcLine = hit.SourceStartLine + (combinedLine0 - hit.CombinedStartLine);
                        string srcPath = hit.SourcePath;

                        // Try to display a path relative to scriptsRoot to help find/open the file in VS
                        string rel = srcPath;
                        try
                        {
                            // Adding a trailing separator to the root keeps a folder such as C:\S
                            // from matching C:\Scripts2; if any path call fails, the absolute path
                            // is shown.
                            var root = Path.GetFullPath(scriptsRoot).TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
                            var abs = Path.GetFullPath(srcPath);
                            if (abs.StartsWith(root, StringComparison.OrdinalIgnoreCase))
                                rel = abs.Substring(root.Length);
                        }
                        catch { }

                        // Rewrite as if the error is in the CSX source file, e.g.:
                        // C:\...\cut_a_hole.csx(7,35): error CS1002: ; expected
                        sb.AppendLine(string.Format("{0}({1},{2}): {3} {4}: {5}",
                            rel,
                            srcLine,
                            col0,
                            d.Severity.ToString().ToLower(),
                            d.Id,
                            d.GetMessage()
                        ));
                        continue;
                    }
                }

                // If not mapped, just output raw
                sb.AppendLine(raw);
            }
            return sb.ToString();
        }

        // ====== PUBLIC ENTRY (full API) ======

        public static async Task RunMainScriptAsync(
            string scriptRef,
            string entryMethod,
            List<object> args,
            string partName = null,
            clsPartScript partScript = null)
        {
            // A scriptRef is used as given when it ends in .csx, contains a drive ":\" or starts
            // with a UNC "\\"; otherwise it is a bare name, so "nest" becomes
            // SettingsFolder\nest.csx.
            EnsureScriptOptions();

            // dir for csx files
            string scriptsRoot = Path.Combine(modMyini.SettingsFolder);

            if (string.IsNullOrWhiteSpace(scriptRef))
                throw new ArgumentException("scriptRef is blank.");

            // Resolve script path
            string csxPath;
            if (scriptRef.EndsWith(".csx", StringComparison.OrdinalIgnoreCase) ||
                scriptRef.Contains(":\\") ||
                scriptRef.StartsWith("\\\\"))
                csxPath = scriptRef;
            else
                csxPath = Path.Combine(scriptsRoot, scriptRef + ".csx");

            // Check if the script file exists
            if (!File.Exists(csxPath))
            {
                // A missing file is reported in a message box, and the method then returns
                // normally without running anything.
                MessageBox.Show("Script file not found: " + csxPath);
                return;
            }

            // Default entry method if blank
            if (string.IsNullOrWhiteSpace(entryMethod))
                entryMethod = "Main";

            // Set up globals for entry-script
            var globals = new PartScriptGlobals
            {
                XYZ = new clsXYZ(),
                Part = partScript,
                PartName = partName,
                NcFile = modMisc.CNCScript,
                Shape = new lstShape(),
                Args = args != null ? args.ToArray() : Array.Empty<object>()
            };

            // Try to compile/run "main" .csx with Roslyn, with deep mapping on errors.
            try
            {
                // Reuses the cached compilation when no involved file has changed; running the
                // script defines its methods in the state that the entry snippets continue.
                var entry = GetOrCompileMain(csxPath);

                // Run CSX globals, which injects helper funcs
                var state = await entry.Script.RunAsync(globals).ConfigureAwait(false);

                // Now, try running the entry method, with/without async, with/without partName.
                bool invoked = false;
                // Tried in order: asynchronous with the part name, asynchronous without it, then
                // the synchronous forms. Awaiting a void method does not compile, so a synchronous
                // entry falls through to the last two snippets.
                string[] attempts = new string[]
                {
                    $"await {entryMethod}(PartName, Args);",
                    $"await {entryMethod}(Args);",
                    $"{entryMethod}(PartName, Args);",
                    $"{entryMethod}(Args);"
                };

                foreach (var snippet in attempts)
                {
                    try
                    {
                        // Only a compile failure of a snippet moves on to the next attempt.
                        // Exceptions thrown while the entry method runs propagate to the outer
                        // runtime-error handler.
                        state = await state.ContinueWithAsync(snippet, _scriptOptions).ConfigureAwait(false);
                        invoked = true;
                        break;
                    }
                    catch (Microsoft.CodeAnalysis.Scripting.CompilationErrorException)
                    {
                        continue;
                    }
                }

                // If no form matches, this is only written to the console; no message box appears.
                if (!invoked)
                {
                    Console.WriteLine($"Could not invoke entry '{entryMethod}'. " + $"Tried: {string.Join(" | ", attempts)}");
                }
            }
            catch (Microsoft.CodeAnalysis.Scripting.CompilationErrorException ex)
            {
                // This handler sees errors from the main script only, because snippet compile
                // errors are caught inside the loop. Fetching the entry again normally returns the
                // cached one, since the files are unchanged, and provides its line map.
                var entry = GetOrCompileMain(csxPath);
                string remapped = RemapDiagnostics(ex.Diagnostics, entry, scriptsRoot);
                string deepMsg = "ROSLYN COMPILE ERROR:\r\n" + remapped;
                MessageBox.Show(deepMsg);
                Console.WriteLine(deepMsg);
            }
            catch (Exception ex)
            {
                string deepMsg = "ROSLYN RUNTIME ERROR:\r\n" + ex.ToString();
                MessageBox.Show(deepMsg);
                Console.WriteLine(deepMsg);
            }
        }

        public static async Task RunMainScriptAsync2(
            string partName,
            string scriptName,
            clsPartScript partScript)
        {
            // Looks for the script under SettingsFolder\Part_Scripts and always calls await
            // Main(PartName). There is no existence check, so a missing file makes the read inside
            // GetOrCompileMain throw, and that lands in the runtime-error handler.
            EnsureScriptOptions();

            string scriptDir = Path.Combine(modMyini.SettingsFolder, "Part_Scripts");
            string mainPath = Path.Combine(scriptDir, scriptName + ".csx");

            // Set up globals for entry-script
            var globals = new PartScriptGlobals
            {
                XYZ = new clsXYZ(),
                Part = partScript,
                PartName = partName,
                NcFile = new clsScriptCNC()
            };

            // Try to compile/run "main" .csx with Roslyn, with deep mapping on errors.
            try
            {
                var entry = GetOrCompileMain(mainPath);
                var state = await entry.Script.RunAsync(globals).ConfigureAwait(false);

                // Actually call the Main method in partSetup (without using a lambda)
                state = await state.ContinueWithAsync(
                    "await Main(PartName);", _scriptOptions
                ).ConfigureAwait(false);
            }
            catch (Microsoft.CodeAnalysis.Scripting.CompilationErrorException ex)
            {
                // Paths in the remapped messages are shown relative to the Part_Scripts folder.
                var entry = GetOrCompileMain(mainPath);
                string remapped = RemapDiagnostics(ex.Diagnostics, entry, scriptDir);
                string deepMsg = "ROSLYN COMPILE ERROR:\r\n" + remapped;
                MessageBox.Show(deepMsg);
                Console.WriteLine(deepMsg);
            }
            catch (Exception ex)
            {
                string deepMsg = "ROSLYN RUNTIME ERROR:\r\n" + ex.ToString();
                // In this entry point, runtime errors appear only in the message box and are not
                // written to the console.
                MessageBox.Show(deepMsg);
            }
        }
    }
}
