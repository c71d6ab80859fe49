/*
 * Runs the start-up splash, a borderless form that shows a random tagline, launches the main
 * window and applies command-line options. Load moves the splash to the main form's saved top-left
 * position and picks a tagline. Shown picks another and lets it paint, then shows frmMain fully
 * transparent. It parses the arguments into a clsLineOptions and passes them to CommandLine, which
 * loads a file by extension and then writes parts info and tool paths when asked. In silent mode
 * the application then exits; otherwise frmMain turns opaque and the splash hides.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PartNester4.My;

namespace PartNester4
{
	[DesignerGenerated()]
	public class frmSplash : Form
	{
		private IContainer components;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[AccessedThroughProperty("Label1")]
		private Label _Label1;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[AccessedThroughProperty("lblInfo")]
		private Label _lblInfo;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[AccessedThroughProperty("lblMaterial")]
		private Label _lblMaterial;

		public frmSplash()
		{
			Load += frmSplash_Load;
			Shown += frmSplash_Shown;
			// This call is required by the designer.
			InitializeComponent();

			// Add any initialization after the InitializeComponent() call.
		}

		// Form overrides dispose to clean up the component list.
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		// Required by the Windows Form Designer
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.Label1 = new System.Windows.Forms.Label();
			this.lblInfo = new System.Windows.Forms.Label();
			this.lblMaterial = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// Label1
			// 
			this.Label1.Font = new Font("Microsoft Sans Serif", 25.875f, FontStyle.Bold, GraphicsUnit.Point, Conversions.ToByte(0));
			this.Label1.Location = new Point(73, 49);
			this.Label1.Name = "Label1";
			this.Label1.Size = new Size(637, 281);
			this.Label1.TabIndex = 0;
			this.Label1.Text = "Doing Math and a Few Other Things. FASTER!!!!";
			// 
			// lblInfo
			// 
			this.lblInfo.AutoSize = true;
			this.lblInfo.Location = new Point(46, 438);
			this.lblInfo.Name = "lblInfo";
			this.lblInfo.Size = new Size(53, 25);
			this.lblInfo.TabIndex = 1;
			this.lblInfo.Text = "Info:";
			// 
			// lblMaterial
			// 
			this.lblMaterial.AutoSize = true;
			this.lblMaterial.Location = new Point(59, 314);
			this.lblMaterial.Name = "lblMaterial";
			this.lblMaterial.Size = new Size(0, 25);
			this.lblMaterial.TabIndex = 2;
			// 
			// frmSplash
			// 
			this.AutoScaleDimensions = new SizeF(12.0f, 25.0f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new Size(961, 556);
			this.Controls.Add(this.lblMaterial);
			this.Controls.Add(this.lblInfo);
			this.Controls.Add(this.Label1);
			this.FormBorderStyle = FormBorderStyle.None;
			this.Name = "frmSplash";
			this.StartPosition = FormStartPosition.CenterParent;
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		internal virtual Label Label1
		{
			get
			{
				Label Label1Ret = default;
				Label1Ret = _Label1;
				return Label1Ret;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Label1 = value;
			}
		}
		internal virtual Label lblInfo
		{
			get
			{
				Label lblInfoRet = default;
				lblInfoRet = _lblInfo;
				return lblInfoRet;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_lblInfo = value;
			}
		}
		internal virtual Label lblMaterial
		{
			get
			{
				Label lblMaterialRet = default;
				lblMaterialRet = _lblMaterial;
				return lblMaterialRet;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_lblMaterial = value;
			}
		}
		private void frmSplash_Load(object sender, EventArgs e)
		{
			LoadPlacements();
			changeSplash();
		}

		/// <summary>
		/// Next excludes its upper bound, so with the 22 texts the index runs from 0 to 21; Load
		/// and Shown both call this, so the tagline can change between them.
		/// </summary>
		public void changeSplash()
		{
			var texts = new string[]
			{
				"Cutting through the calculations!",
				"Crafting your masterpiece...",
				"Chiseling the numbers...",
				"Sanding down the details...",
				"Hammering out the code...",
				"Reducing lifts and regrets...",
				"Building your design...",
				"Shaping your vision...",
				"Joining the pieces together...",
				"Nailing down the details...",
				"Doing Math and a few other things...",
				"Convincing rectangles to behave...",
                "Playing Tetris with plywood...",
				"Making the most of every sheet...",
                "Outsmarting scrap wood...",
                "Nested so tight it squeaks...",
				"Arranging parts with purpose...",
				"Saving wood one sheet at a time...",
				"Turning chaos into cut lists...",
				"Because eyeballing it never works...",
                "Less waste. More cabinets.",
				"Thinking harder so you don’t have to..."
			};

			var rnd = new Random();
			int index = rnd.Next(0, texts.Length);
			Label1.Text = texts[index];
		}


		private void LoadPlacements()
		{
			// Reads the main form's saved position from the Placments section; Val yields 0 for a
			// missing or non-numeric entry, so an unsaved position puts the splash at 0, 0.
			int t = (int)Math.Round(Conversion.Val(modMyini.XMLReadSetting("Placments", My.MyProject.Forms.frmMain.Name + "_Top", "0", "")));
			int l = (int)Math.Round(Conversion.Val(modMyini.XMLReadSetting("Placments", My.MyProject.Forms.frmMain.Name + "_Left", "0", "")));

			this.Top = t;
			this.Left = l;
		}
		/// <summary>
		/// After the await this async handler resumes on the UI thread, so the later form calls run
		/// there.
		/// </summary>
		private async void frmSplash_Shown(object sender, EventArgs e)
		{
			// 1) Update splash text
			changeSplash();

			// 2) Give WinForms a chance to paint the label NOW
			Application.DoEvents();

			// 3) Wait for the splash to be visible (non‑blocking)
			await Task.Delay(50);

			// 4) Safe to show the first form now
			My.MyProject.Forms.frmMain.Opacity = 0;
			// frmMain is shown before CommandLine calls its load methods, but at opacity 0, so it
			// stays invisible in silent mode.
			My.MyProject.Forms.frmMain.Show();

			// 5) Handle command‑line options
			clsLineOptions opts = ParseCommandLine(My.MyProject.Application.CommandLineArgs);

			if (!opts.Silent)
			{
				string x = modFractionNormalizer.EvaluateMathText(Conversions.ToString(1));
			}

			CommandLine(opts);

			// 6) Exit if silent
			if (!opts.Silent)
				My.MyProject.Forms.frmMain.Opacity = 1;
			else
			{
				// Silent runs return here without hiding the splash while the application shuts
				// down.
				Application.Exit();
				return;
			}

			// 7) Hide splash
			this.Hide();
		}

		/// <summary>
		/// Steps run in a fixed order: load the input file, then write parts info, then compute
		/// tool paths. File.Exists is false for a null or empty name, so with no file only the save
		/// steps run.
		/// </summary>
		public void CommandLine(clsLineOptions opts)
		{
			// Load the file if it exists
			if (File.Exists(opts.FileName))
			{
				// Lower-casing makes the match ignore case, so JOB.PAD still loads as a project.
				string ext = Path.GetExtension(opts.FileName).ToLowerInvariant();

				switch (ext)
				{
					case ".pad":
						// Internal project format
						My.MyProject.Forms.frmMain.LoadProjectData(opts.FileName);
						break;

					case ".txt":
					case ".csv":
						My.MyProject.Forms.frmMain.LoadCSVDXF(opts.FileName);
						break;

					case ".xml":
						// ClosetPro
						My.MyProject.Forms.frmMain.OpenClosetPro(opts.FileName);
						break;

					default:
						if (!opts.Silent)
							MessageBox.Show("Unsupported file type: " + ext);
						break;
				}
			}

			// Save parts info if requested
			if (Operators.CompareString(opts.partsList, "", false) > 0)
			{
				// CompareString above treats null as empty, so this runs only for a non-empty
				// path; dots are removed from the base name, so out.v2.xml becomes
				// outv2_PartsInfo.XML.
				string baseName = Path.GetFileNameWithoutExtension(opts.partsList);
				baseName = baseName.Replace(".", "");
				string folder = Path.GetDirectoryName(opts.partsList);

				// A bare file name gives an empty folder, so the output path is relative to the
				// current working folder.
				string outPath = Path.Combine(folder ?? "", baseName + "_PartsInfo.XML");

				My.MyProject.Forms.frmToolPath.LegacySave(outPath);
			}

			// Save toolpath
			if (Operators.CompareString(opts.SaveTo, "", false) > 0)
			{
				My.MyProject.Forms.frmToolPath.calculateToolPaths(opts.SaveTo, false);
			}
		}

		/// <summary>
		/// Order of the checks matters: an argument ending in =Silent is taken before the prefix
		/// checks. Only the first argument that matches nothing becomes the file name, and later
		/// unmatched ones are dropped.
		/// </summary>
		public clsLineOptions ParseCommandLine(IEnumerable<string> args)
		{
			var opts = new clsLineOptions();

			foreach (string rawArg in args)
			{
				string arg = rawArg.Trim();

				// 1. Handle switches that may contain values (=)
				if (arg.EndsWith("=Silent", StringComparison.OrdinalIgnoreCase))
				{
					// Remove the switch part
					string[] parts = arg.Split(new[] { '=' }, 2);
					// For job.pad=Silent the split at the first '=' gives job.pad as the file
					// name; this overwrites any file name set earlier.
					opts.FileName = parts[0].Trim('"');     // first part is the filename
					opts.Silent = true;                      // assign Silent
				}
				else if (arg.StartsWith("Save=", StringComparison.OrdinalIgnoreCase))
				{
					opts.SaveTo = arg.Substring(5).Trim('"');
				}
				else if (arg.StartsWith("XMLPart=", StringComparison.OrdinalIgnoreCase))
				{
					// 8 is the length of XMLPart=, just as 5 is for Save= and 8 for /saveTo=.
					string val = arg.Substring(8).Trim('"');
					opts.partsList = val;
				}

				// 2. Handle switches that can be just / (like /silent)
				else if (arg.StartsWith("/silent", StringComparison.OrdinalIgnoreCase))
				{
					// This is a prefix test, so an argument such as /silentmode also turns silent
					// mode on.
					opts.Silent = true;
				}
				else if (arg.StartsWith("/saveTo=", StringComparison.OrdinalIgnoreCase))
				{
					opts.SaveTo = arg.Substring(8).Trim('"');
				}

				// 3. Otherwise, assume it's the filename
				else if (string.IsNullOrEmpty(opts.FileName))
				{
					opts.FileName = arg.Trim('"');
				}
			}

			return opts;
		}
	}
}
