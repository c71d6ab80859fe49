using System;
using System.IO;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;

namespace PartNester4
{
	/// <summary>
	/// Holds one post-processor definition: the command templates, units, rounding and line count,
	/// plus the label template. It is saved and loaded as a tagged .pos text file. The home and
	/// safe heights are not stored in the post; they are read from the global ToolPath settings on
	/// every access.
	/// </summary>
	public class clsPost
	{
		string _name;

		string _FileExtinsion;

		string _BeginningCommet;

		string _EndingComment;

		string _BeginningCommands;

		string _BeginningNewLayer;

		string _CuttingCommad;

		string _RapidCommand;

		string _CircleCommand;

		string _CircleCommandCW;

		string _EndingCommands;

		string _EndingNewLayer;

		string _MoveBeforePlunge;

		string _MoveAfterCut;

		string _MoveafterMoveBlock;

		string _BeginMoveBlock;

		string _ToolChange;

		bool _isMetric;

		int _RoundTo;

		string _DrillFile;

		string _ChangeDate;

		string _Script;

		string _FileName;

		string _DirectoryName;

		string _DirectoryFolder;

		string _labelTemplate;

		private int _FirstNoolNumber;

		private int _lineCount;

		/// <summary>
		/// Defaults used until a post is loaded: 3 for rounding and 1 for line count. A file with
		/// an empty NumberLines section keeps this 1.
		/// </summary>
		public clsPost()
		{
			_RoundTo = 3;
			_lineCount = 1;
		}

		public void AddLineCount(int count = 0)
		{
		}

		public string homeX
		{
			get
			{
				// Read fresh from the ToolPath settings on every access, so changes made elsewhere
				// show up at once. It falls back to "0.0" when the setting is absent.
				string argDefaultVal = modMyini.XMLReadSetting("ToolPath", "homeX", "0.0", "");
				string returnValue = argDefaultVal;
				return returnValue;
			}
		}

		public string homeY
		{
			get
			{
				string argDefaultVal = modMyini.XMLReadSetting("ToolPath", "homeY", "0.0", "");
				string returnValue = argDefaultVal;
				return returnValue;
			}
		}

		public string homeZ
		{
			get
			{
				// The default home Z is "1.5", returned as text in whatever units the settings
				// use.
				string argDefaultVal = modMyini.XMLReadSetting("ToolPath", "homeZ", "1.5", "");
				string returnValue = argDefaultVal;
				return returnValue;
			}
		}

		public string SafeZ
		{
			get
			{
				// The default safe Z is ".26". It is returned as text, so callers must parse it
				// themselves.
				string argDefaultVal = modMyini.XMLReadSetting("ToolPath", "safeZ", ".26", "");
				string returnValue = argDefaultVal;
				return returnValue;
			}
		}

		public string ZTable
		{
			get
			{
				// The default is the text of true, which is "True".
				string argDefaultVal = modMyini.XMLReadSetting("ToolPath", "Zero_Z", true.ToString(), "");
				string returnValue = argDefaultVal;
				return returnValue;
			}
		}

		public string ZisPositve
		{
			get
			{
				// The default is Conversions.ToString(0), which is "0".
				string argDefaultVal = modMyini.XMLReadSetting("ToolPath", "PositivePlunge", Conversions.ToString(0), "");
				string returnValue = argDefaultVal;
				return returnValue;
			}
		}

		public string FileNameOnly
		{
			get
			{
				// Returns the file name without folder and extension, with every "_ToolPaths"
				// removed. Example: "C:\\jobs\\Panel_ToolPaths.nc" gives "Panel". _FileName must
				// be set first, because a null name is not handled here.
				string returnValue = Path.GetFileNameWithoutExtension(_FileName).Replace("_ToolPaths", "");
				return returnValue;
			}
			// This sets the full file name, the same field that FileName sets. The value given is
			// stored as it is, with nothing stripped.
			set
			{
				_FileName = value;
			}
		}

		public string FileName
		{
			get
			{
				string returnValue = _FileName;
				return returnValue;
			}
			set
			{
				_FileName = value;
			}
		}

		public string DirectoryName
		{
			get
			{
				string returnValue = _DirectoryName;
				return returnValue;
			}
			set
			{
				_DirectoryName = value;
			}
		}

		public string DirectoryFolder
		{
			get
			{
				string returnValue = _DirectoryFolder;
				return returnValue;
			}
			set
			{
				_DirectoryFolder = value;
			}
		}

		/// <summary>
		/// Stored as an int but exposed as text. The setter throws if the text is not a whole
		/// number.
		/// </summary>
		public string FirstNoolNumber
		{
			get
			{
				string returnValue = Conversions.ToString(_FirstNoolNumber);
				return returnValue;
			}
			set
			{
				_FirstNoolNumber = Conversions.ToInteger(value);
			}
		}

		/// <summary>
		/// The "Metric" indexer returns the factor that converts this post's stored units into the
		/// units set in the global "Metric" setting. The argument is the post file name. Cases:
		/// setting inch with a metric post gives 25.4. Setting metric with an inch post gives
		/// 1/25.4, about 0.03937. Matching units give 1.
		/// </summary>
		[IndexerName("Metric")]
		public double this[object post]
		{
			get
			{
				double returnValue = default(double);
				// Both-inch and both-metric leave this at 1, because only the two mixed cases
				// change it.
				var iRtn = 1.0;
				bool metric = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "Metric", "0", ""));
				// Side effect: this reloads every field of this object from the named post file
				// before comparing units. Any unsaved edits on this instance are replaced. If the
				// file is missing, the fields keep their old values, a message is shown, and the
				// factor is still computed from them.
				LoadPostData(Conversions.ToString(post));
				{
					var withBlock = this;
					if (metric && withBlock._isMetric)
					{
						iRtn = 1;
					}

					if (!metric && withBlock._isMetric)
					{
						iRtn = 25.4;
					}

					if (metric && !withBlock._isMetric)
					{
						iRtn = 1 / 25.4;
					}

				}

				returnValue = iRtn;
				return returnValue;
			}

			// The setter ignores the index argument. Any nonzero value marks the post as metric,
			// and 0 marks it as inches.
			set
			{
				_isMetric = value != 0d;
			}
		}

		/// <summary>
		/// Writes every post field to PostFolder\post\&lt;PostFile&gt;.pos, overwriting any
		/// existing file. Each value sits between a matching open and close tag followed by a blank
		/// line, and LoadPostData depends on this layout.
		/// </summary>
		public void SavePostData(string PostFile)
		{
			// The whole text is built before any write, so a failure cannot leave a half-written
			// section list from this method.
			var outST = "";
			outST = outST + "[fileExtension]" + Constants.vbCrLf;
			outST = outST + _FileExtinsion + Constants.vbCrLf;
			outST = outST + "[fileExtension]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[BeginComment]" + Constants.vbCrLf;
			outST = outST + _BeginningCommet + Constants.vbCrLf;
			outST = outST + "[BeginComment]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[EndComment]" + Constants.vbCrLf;
			outST = outST + _EndingComment + Constants.vbCrLf;
			outST = outST + "[EndComment]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[cutting]" + Constants.vbCrLf;
			outST = outST + _CuttingCommad + Constants.vbCrLf;
			outST = outST + "[cutting]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[rapid]" + Constants.vbCrLf;
			outST = outST + _RapidCommand + Constants.vbCrLf;
			outST = outST + "[rapid]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[cutcircle]" + Constants.vbCrLf;
			outST = outST + _CircleCommand + Constants.vbCrLf;
			outST = outST + "[cutcircle]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[cutcloclkcircle]" + Constants.vbCrLf;
			outST = outST + _CircleCommandCW + Constants.vbCrLf;
			outST = outST + "[cutcloclkcircle]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[ToolChange]" + Constants.vbCrLf;
			outST = outST + _ToolChange + Constants.vbCrLf;
			outST = outST + "[ToolChange]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[BeginningCommands]" + Constants.vbCrLf;
			outST = outST + _BeginningCommands + Constants.vbCrLf;
			outST = outST + "[BeginningCommands]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[EndingCommands]" + Constants.vbCrLf;
			outST = outST + _EndingCommands + Constants.vbCrLf;
			outST = outST + "[EndingCommands]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[BeginningLayer]" + Constants.vbCrLf;
			outST = outST + _BeginningNewLayer + Constants.vbCrLf;
			outST = outST + "[BeginningLayer]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[EndingLayer]" + Constants.vbCrLf;
			outST = outST + _EndingNewLayer + Constants.vbCrLf;
			outST = outST + "[EndingLayer]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[MoveBeforePlunge]" + Constants.vbCrLf;
			outST = outST + _MoveBeforePlunge + Constants.vbCrLf;
			outST = outST + "[MoveBeforePlunge]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[MoveAfterCut]" + Constants.vbCrLf;
			outST = outST + _MoveAfterCut + Constants.vbCrLf;
			outST = outST + "[MoveAfterCut]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[IsMetric]" + Constants.vbCrLf;
			// Stored as "True" or "False" so that Conversions.ToBoolean in LoadPostData can parse
			// it back.
			outST = outST + Conversions.ToString(_isMetric) + Constants.vbCrLf;
			outST = outST + "[IsMetric]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[roundto]" + Constants.vbCrLf;
			outST = outST + Conversions.ToString(_RoundTo) + Constants.vbCrLf;
			outST = outST + "[roundto]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[DrillBank]" + Constants.vbCrLf;
			outST = outST + _DrillFile + Constants.vbCrLf;
			outST = outST + "[DrillBank]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[Script]" + Constants.vbCrLf;
			outST = outST + _Script + Constants.vbCrLf;
			outST = outST + "[Script]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[Changed]" + Constants.vbCrLf;
			outST = outST + _ChangeDate + Constants.vbCrLf;
			outST = outST + "[Changed]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[MoveBlock]" + Constants.vbCrLf;
			outST = outST + _MoveafterMoveBlock + Constants.vbCrLf;
			outST = outST + "[MoveBlock]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[BeginMoveBlock]" + Constants.vbCrLf;
			outST = outST + _BeginMoveBlock + Constants.vbCrLf;
			outST = outST + "[BeginMoveBlock]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[labelTemplate]" + Constants.vbCrLf;
			outST = outST + _labelTemplate + Constants.vbCrLf;
			outST = outST + "[labelTemplate]" + Constants.vbCrLf + Constants.vbCrLf;

			outST = outST + "[NumberLines]" + Constants.vbCrLf;
			outST = outST + Conversions.ToString(_lineCount) + Constants.vbCrLf;
			outST = outST + "[NumberLines]" + Constants.vbCrLf + Constants.vbCrLf;

			// Only the name is taken from the caller. The folder and the ".pos" extension are
			// always added here, so PostFile must not include them.
			var fileL = Conversions.ToString(modMyini.PostFolder + @"\post\" + PostFile + ".pos");

			try
			{
				File.WriteAllText(fileL, outST);
			}
			catch (Exception ex)
			{
				var ex1 = ex;
				MessageBox.Show(ex1.Message);
			}
		}

		/// <summary>
		/// Fills the fields from PostFolder\post\&lt;PostFile&gt;.pos. The name is given without
		/// folder or extension, matching SavePostData.
		/// </summary>
		public void LoadPostData(string PostFile)
		{
			object obj;
			string Convert;
			string Convert2;
			string MetricSetting;
			string PostData;
			// If the file is missing, a message is shown and no field is changed.
			if (!File.Exists(Conversions.ToString(modMyini.PostFolder + @"\post\" + PostFile + ".pos")))
			{
				MessageBox.Show("The " + PostFile + " post was not found in the post folder.  Please cancle the save and correct the post.");
			}
			else
			{
				Convert = File.ReadAllText(Conversions.ToString(modMyini.PostFolder + @"\post\" + PostFile + ".pos"));

				Convert2 = "roundto";
				// Each section is written by SavePostData as its tag, a CRLF, the value, a CRLF
				// and the same tag again. The lazy ".*?" stops at the first closing tag, and
				// Singleline lets "." cross line breaks, so a value may span several lines. A
				// value that itself contains its own tag text, such as "[roundto]", would end the
				// match early.
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj = obj;
				// The late-bound Match call may write its argument back. CopyBack asks for that,
				// and the next lines copy any returned value into Convert so every later section
				// still searches the same full file text.
				bool[] CopyBack = { true };
				object[] argArgs = { Convert };
				// Each section is looked up in the whole file text, so the order of sections in
				// the file does not need to match the order they are read here.
				var MatchTemp = NewLateBinding.LateGet(argobj, null, "Match", argArgs, null, null, CopyBack);
				if (CopyBack[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs[0])), typeof(string));
				}

				var argobj1 = MatchTemp;
				var temp = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(argobj1, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";
				// The CRLF forms must be removed before the bare LF forms. Removing "[roundto]\n"
				// first would leave a stray "\r" behind. Example: "[roundto]\r\n3\r\n[roundto]"
				// becomes "3".
				temp = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(temp, null, "Replace", new object[] { Convert2 + "\r\n", "" }, null, null, null));
				temp = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(temp, null, "Replace", new object[] { "\r\n" + Convert2, "" }, null, null, null));
				temp = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(temp, null, "Replace", new object[] { Convert2 + "\n", "" }, null, null, null));
				temp = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(temp, null, "Replace", new object[] { "\n" + Convert2, "" }, null, null, null));
				// Unlike NumberLines below, this conversion has no empty check. The roundto
				// section must hold an integer, or Conversions.ToInteger throws.
				_RoundTo = Conversions.ToInteger(temp);

				Convert2 = "NumberLines";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj2 = obj;
				bool[] CopyBack1 = { true };
				object[] argArgs1 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj2, null, "Match", argArgs1, null, null, CopyBack1);
				if (CopyBack1[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs1[0])), typeof(string));
				}

				var argobj3 = MatchTemp;
				temp = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(argobj3, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";
				temp = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(temp, null, "Replace", new object[] { Convert2 + "\r\n", "" }, null, null, null));
				temp = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(temp, null, "Replace", new object[] { "\r\n" + Convert2, "" }, null, null, null));
				temp = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(temp, null, "Replace", new object[] { Convert2 + "\n", "" }, null, null, null));
				temp = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(temp, null, "Replace", new object[] { "\n" + Convert2, "" }, null, null, null));
				// Only a non-empty value replaces _lineCount. If the section is empty or missing,
				// the earlier value stays, which is 1 from the constructor on a fresh object.
				if (Operators.ConditionalCompareObjectGreater(temp, "", false))
				{
					_lineCount = Conversions.ToInteger(temp);
				}

				Convert2 = "fileExtension";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj4 = obj;
				bool[] CopyBack2 = { true };
				object[] argArgs2 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj4, null, "Match", argArgs2, null, null, CopyBack2);
				if (CopyBack2[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs2[0])), typeof(string));
				}

				var argobj5 = MatchTemp;
				// These sections carry the same tag handling as roundto, but they are kept as
				// text. An empty or missing section leaves an empty string, with no exception.
				_FileExtinsion = Conversions.ToString(NewLateBinding.LateGet(argobj5, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_FileExtinsion = _FileExtinsion.Replace(Convert2 + "\r\n", "");
				_FileExtinsion = _FileExtinsion.Replace("\r\n" + Convert2, "");
				_FileExtinsion = _FileExtinsion.Replace(Convert2 + "\n", "");
				_FileExtinsion = _FileExtinsion.Replace("\n" + Convert2, "");

				Convert2 = "BeginComment";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj6 = obj;
				bool[] CopyBack3 = { true };
				object[] argArgs3 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj6, null, "Match", argArgs3, null, null, CopyBack3);
				if (CopyBack3[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs3[0])), typeof(string));
				}

				var argobj7 = MatchTemp;
				_BeginningCommet = Conversions.ToString(NewLateBinding.LateGet(argobj7, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_BeginningCommet = _BeginningCommet.Replace(Convert2 + "\r\n", "");
				_BeginningCommet = _BeginningCommet.Replace("\r\n" + Convert2, "");
				_BeginningCommet = _BeginningCommet.Replace(Convert2 + "\n", "");
				_BeginningCommet = _BeginningCommet.Replace("\n" + Convert2, "");

				Convert2 = "EndComment";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj8 = obj;
				bool[] CopyBack4 = { true };
				object[] argArgs4 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj8, null, "Match", argArgs4, null, null, CopyBack4);
				if (CopyBack4[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs4[0])), typeof(string));
				}

				var argobj9 = MatchTemp;
				_EndingComment = Conversions.ToString(NewLateBinding.LateGet(argobj9, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_EndingComment = _EndingComment.Replace(Convert2 + "\r\n", "");
				_EndingComment = _EndingComment.Replace("\r\n" + Convert2, "");
				_EndingComment = _EndingComment.Replace(Convert2 + "\n", "");
				_EndingComment = _EndingComment.Replace("\n" + Convert2, "");

				Convert2 = "cutting";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj10 = obj;
				bool[] CopyBack5 = { true };
				object[] argArgs5 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj10, null, "Match", argArgs5, null, null, CopyBack5);
				if (CopyBack5[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs5[0])), typeof(string));
				}

				var argobj11 = MatchTemp;
				_CuttingCommad = Conversions.ToString(NewLateBinding.LateGet(argobj11, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_CuttingCommad = _CuttingCommad.Replace(Convert2 + "\r\n", "");
				_CuttingCommad = _CuttingCommad.Replace("\r\n" + Convert2, "");
				_CuttingCommad = _CuttingCommad.Replace(Convert2 + "\n", "");
				_CuttingCommad = _CuttingCommad.Replace("\n" + Convert2, "");

				Convert2 = "rapid";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj12 = obj;
				bool[] CopyBack6 = { true };
				object[] argArgs6 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj12, null, "Match", argArgs6, null, null, CopyBack6);
				if (CopyBack6[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs6[0])), typeof(string));
				}

				var argobj13 = MatchTemp;
				_RapidCommand = Conversions.ToString(NewLateBinding.LateGet(argobj13, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_RapidCommand = _RapidCommand.Replace(Convert2 + "\r\n", "");
				_RapidCommand = _RapidCommand.Replace("\r\n" + Convert2, "");
				_RapidCommand = _RapidCommand.Replace(Convert2 + "\n", "");
				_RapidCommand = _RapidCommand.Replace("\n" + Convert2, "");

				Convert2 = "cutcircle";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj14 = obj;
				bool[] CopyBack7 = { true };
				object[] argArgs7 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj14, null, "Match", argArgs7, null, null, CopyBack7);
				if (CopyBack7[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs7[0])), typeof(string));
				}

				var argobj15 = MatchTemp;
				_CircleCommand = Conversions.ToString(NewLateBinding.LateGet(argobj15, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_CircleCommand = _CircleCommand.Replace(Convert2 + "\r\n", "");
				_CircleCommand = _CircleCommand.Replace("\r\n" + Convert2, "");
				_CircleCommand = _CircleCommand.Replace(Convert2 + "\n", "");
				_CircleCommand = _CircleCommand.Replace("\n" + Convert2, "");

				Convert2 = "cutcloclkcircle";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj16 = obj;
				bool[] CopyBack8 = { true };
				object[] argArgs8 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj16, null, "Match", argArgs8, null, null, CopyBack8);
				if (CopyBack8[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs8[0])), typeof(string));
				}

				var argobj17 = MatchTemp;
				_CircleCommandCW = Conversions.ToString(NewLateBinding.LateGet(argobj17, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_CircleCommandCW = _CircleCommandCW.Replace(Convert2 + "\r\n", "");
				_CircleCommandCW = _CircleCommandCW.Replace("\r\n" + Convert2, "");
				_CircleCommandCW = _CircleCommandCW.Replace(Convert2 + "\n", "");
				_CircleCommandCW = _CircleCommandCW.Replace("\n" + Convert2, "");

				Convert2 = "ToolChange";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj18 = obj;
				bool[] CopyBack9 = { true };
				object[] argArgs9 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj18, null, "Match", argArgs9, null, null, CopyBack9);
				if (CopyBack9[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs9[0])), typeof(string));
				}

				var argobj19 = MatchTemp;
				_ToolChange = Conversions.ToString(NewLateBinding.LateGet(argobj19, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_ToolChange = _ToolChange.Replace(Convert2 + "\r\n", "");
				_ToolChange = _ToolChange.Replace("\r\n" + Convert2, "");
				_ToolChange = _ToolChange.Replace(Convert2 + "\n", "");
				_ToolChange = _ToolChange.Replace("\n" + Convert2, "");

				Convert2 = "BeginningCommands";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj20 = obj;
				bool[] CopyBack10 = { true };
				object[] argArgs10 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj20, null, "Match", argArgs10, null, null, CopyBack10);
				if (CopyBack10[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs10[0])), typeof(string));
				}

				var argobj21 = MatchTemp;
				_BeginningCommands = Conversions.ToString(NewLateBinding.LateGet(argobj21, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_BeginningCommands = _BeginningCommands.Replace(Convert2 + "\r\n", "");
				_BeginningCommands = _BeginningCommands.Replace("\r\n" + Convert2, "");
				_BeginningCommands = _BeginningCommands.Replace(Convert2 + "\n", "");
				_BeginningCommands = _BeginningCommands.Replace("\n" + Convert2, "");

				Convert2 = "EndingCommands";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj22 = obj;
				bool[] CopyBack11 = { true };
				object[] argArgs11 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj22, null, "Match", argArgs11, null, null, CopyBack11);
				if (CopyBack11[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs11[0])), typeof(string));
				}

				var argobj23 = MatchTemp;
				_EndingCommands = Conversions.ToString(NewLateBinding.LateGet(argobj23, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_EndingCommands = _EndingCommands.Replace(Convert2 + "\r\n", "");
				_EndingCommands = _EndingCommands.Replace("\r\n" + Convert2, "");
				_EndingCommands = _EndingCommands.Replace(Convert2 + "\n", "");
				_EndingCommands = _EndingCommands.Replace("\n" + Convert2, "");

				Convert2 = "BeginningLayer";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj24 = obj;
				bool[] CopyBack12 = { true };
				object[] argArgs12 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj24, null, "Match", argArgs12, null, null, CopyBack12);
				if (CopyBack12[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs12[0])), typeof(string));
				}

				var argobj25 = MatchTemp;
				_BeginningNewLayer = Conversions.ToString(NewLateBinding.LateGet(argobj25, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_BeginningNewLayer = _BeginningNewLayer.Replace(Convert2 + "\r\n", "");
				_BeginningNewLayer = _BeginningNewLayer.Replace("\r\n" + Convert2, "");
				_BeginningNewLayer = _BeginningNewLayer.Replace(Convert2 + "\n", "");
				_BeginningNewLayer = _BeginningNewLayer.Replace("\n" + Convert2, "");

				Convert2 = "EndingLayer";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj26 = obj;
				bool[] CopyBack13 = { true };
				object[] argArgs13 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj26, null, "Match", argArgs13, null, null, CopyBack13);
				if (CopyBack13[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs13[0])), typeof(string));
				}

				var argobj27 = MatchTemp;
				_EndingNewLayer = Conversions.ToString(NewLateBinding.LateGet(argobj27, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_EndingNewLayer = _EndingNewLayer.Replace(Convert2 + "\r\n", "");
				_EndingNewLayer = _EndingNewLayer.Replace("\r\n" + Convert2, "");
				_EndingNewLayer = _EndingNewLayer.Replace(Convert2 + "\n", "");
				_EndingNewLayer = _EndingNewLayer.Replace("\n" + Convert2, "");

				Convert2 = "MoveBeforePlunge";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj28 = obj;
				bool[] CopyBack14 = { true };
				object[] argArgs14 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj28, null, "Match", argArgs14, null, null, CopyBack14);
				if (CopyBack14[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs14[0])), typeof(string));
				}

				var argobj29 = MatchTemp;
				_MoveBeforePlunge = Conversions.ToString(NewLateBinding.LateGet(argobj29, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_MoveBeforePlunge = _MoveBeforePlunge.Replace(Convert2 + "\r\n", "");
				_MoveBeforePlunge = _MoveBeforePlunge.Replace("\r\n" + Convert2, "");
				_MoveBeforePlunge = _MoveBeforePlunge.Replace(Convert2 + "\n", "");
				_MoveBeforePlunge = _MoveBeforePlunge.Replace("\n" + Convert2, "");

				Convert2 = "MoveAfterCut";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj30 = obj;
				bool[] CopyBack15 = { true };
				object[] argArgs15 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj30, null, "Match", argArgs15, null, null, CopyBack15);
				if (CopyBack15[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs15[0])), typeof(string));
				}

				var argobj31 = MatchTemp;
				_MoveAfterCut = Conversions.ToString(NewLateBinding.LateGet(argobj31, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_MoveAfterCut = _MoveAfterCut.Replace(Convert2 + "\r\n", "");
				_MoveAfterCut = _MoveAfterCut.Replace("\r\n" + Convert2, "");
				_MoveAfterCut = _MoveAfterCut.Replace(Convert2 + "\n", "");
				_MoveAfterCut = _MoveAfterCut.Replace("\n" + Convert2, "");

				// The value is read back as a string and trimmed of its tags like the others.
				Convert2 = "IsMetric";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj32 = obj;
				bool[] CopyBack16 = { true };
				object[] argArgs16 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj32, null, "Match", argArgs16, null, null, CopyBack16);
				if (CopyBack16[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs16[0])), typeof(string));
				}

				var argobj33 = MatchTemp;
				MetricSetting = Conversions.ToString(NewLateBinding.LateGet(argobj33, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				MetricSetting = MetricSetting.Replace(Convert2 + "\r\n", "");
				MetricSetting = MetricSetting.Replace("\r\n" + Convert2, "");
				MetricSetting = MetricSetting.Replace(Convert2 + "\n", "");
				MetricSetting = MetricSetting.Replace("\n" + Convert2, "");
				// SavePostData writes this as Conversions.ToString of a bool ("True" or "False").
				// Conversions.ToBoolean reads that back, and it also accepts numeric text such as
				// "0".
				_isMetric = Conversions.ToBoolean(MetricSetting);

				Convert2 = "DrillBank";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj34 = obj;
				bool[] CopyBack17 = { true };
				object[] argArgs17 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj34, null, "Match", argArgs17, null, null, CopyBack17);
				if (CopyBack17[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs17[0])), typeof(string));
				}

				var argobj35 = MatchTemp;
				_DrillFile = Conversions.ToString(NewLateBinding.LateGet(argobj35, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_DrillFile = _DrillFile.Replace(Convert2 + "\r\n", "");
				_DrillFile = _DrillFile.Replace("\r\n" + Convert2, "");
				_DrillFile = _DrillFile.Replace(Convert2 + "\n", "");
				_DrillFile = _DrillFile.Replace("\n" + Convert2, "");

				Convert2 = "Script";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj36 = obj;
				bool[] CopyBack18 = { true };
				object[] argArgs18 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj36, null, "Match", argArgs18, null, null, CopyBack18);
				if (CopyBack18[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs18[0])), typeof(string));
				}

				var argobj37 = MatchTemp;
				_Script = Conversions.ToString(NewLateBinding.LateGet(argobj37, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_Script = _Script.Replace(Convert2 + "\r\n", "");
				_Script = _Script.Replace("\r\n" + Convert2, "");
				_Script = _Script.Replace(Convert2 + "\n", "");
				_Script = _Script.Replace("\n" + Convert2, "");

				Convert2 = "Changed";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj38 = obj;
				bool[] CopyBack19 = { true };
				object[] argArgs19 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj38, null, "Match", argArgs19, null, null, CopyBack19);
				if (CopyBack19[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs19[0])), typeof(string));
				}

				var argobj39 = MatchTemp;
				_ChangeDate = Conversions.ToString(NewLateBinding.LateGet(argobj39, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_ChangeDate = _ChangeDate.Replace(Convert2 + "\r\n", "");
				_ChangeDate = _ChangeDate.Replace("\r\n" + Convert2, "");
				_ChangeDate = _ChangeDate.Replace(Convert2 + "\n", "");
				_ChangeDate = _ChangeDate.Replace("\n" + Convert2, "");

				// The MoveBlock section stores the AfterMoveBlock value (_MoveafterMoveBlock), not
				// BeginMoveBlock.
				Convert2 = "MoveBlock";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj40 = obj;
				bool[] CopyBack20 = { true };
				object[] argArgs20 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj40, null, "Match", argArgs20, null, null, CopyBack20);
				if (CopyBack20[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs20[0])), typeof(string));
				}

				var argobj41 = MatchTemp;
				_MoveafterMoveBlock = Conversions.ToString(NewLateBinding.LateGet(argobj41, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_MoveafterMoveBlock = _MoveafterMoveBlock.Replace(Convert2 + "\r\n", "");
				_MoveafterMoveBlock = _MoveafterMoveBlock.Replace("\r\n" + Convert2, "");
				_MoveafterMoveBlock = _MoveafterMoveBlock.Replace(Convert2 + "\n", "");
				_MoveafterMoveBlock = _MoveafterMoveBlock.Replace("\n" + Convert2, "");

				Convert2 = "BeginMoveBlock";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj42 = obj;
				bool[] CopyBack21 = { true };
				object[] argArgs21 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj42, null, "Match", argArgs21, null, null, CopyBack21);
				if (CopyBack21[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs21[0])), typeof(string));
				}

				var argobj43 = MatchTemp;
				_BeginMoveBlock = Conversions.ToString(NewLateBinding.LateGet(argobj43, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_BeginMoveBlock = _BeginMoveBlock.Replace(Convert2 + "\r\n", "");
				_BeginMoveBlock = _BeginMoveBlock.Replace("\r\n" + Convert2, "");
				_BeginMoveBlock = _BeginMoveBlock.Replace(Convert2 + "\n", "");
				_BeginMoveBlock = _BeginMoveBlock.Replace("\n" + Convert2, "");

				Convert2 = "labelTemplate";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj44 = obj;
				bool[] CopyBack22 = { true };
				object[] argArgs22 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj44, null, "Match", argArgs22, null, null, CopyBack22);
				if (CopyBack22[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs22[0])), typeof(string));
				}

				var argobj45 = MatchTemp;
				_labelTemplate = Conversions.ToString(NewLateBinding.LateGet(argobj45, null, "value", new object[] { }, null, null, null));
				Convert2 = "[" + Convert2 + "]";

				_labelTemplate = _labelTemplate.Replace(Convert2 + "\r\n", "");
				_labelTemplate = _labelTemplate.Replace("\r\n" + Convert2, "");
				_labelTemplate = _labelTemplate.Replace(Convert2 + "\n", "");
				_labelTemplate = _labelTemplate.Replace("\n" + Convert2, "");

				// The Test section is read into a local only. It never changes any field of this
				// post.
				Convert2 = "Test";
				obj = new System.Text.RegularExpressions.Regex("\\[" + Convert2 + "\\].*?\\[" + Convert2 + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var argobj46 = obj;
				bool[] CopyBack23 = { true };
				object[] argArgs23 = { Convert };
				MatchTemp = NewLateBinding.LateGet(argobj46, null, "Match", argArgs23, null, null, CopyBack23);
				if (CopyBack23[0])
				{
					Convert = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(argArgs23[0])), typeof(string));
				}

				var argobj47 = MatchTemp;
				PostData = Conversions.ToString(NewLateBinding.LateGet(argobj47, null, "value", new object[] { }, null, null, null));
				PostData = PostData.Replace("[Test]\r\n", "");
				PostData = PostData.Replace("\r\n[Test]", "");
			}
		}

		public string labelTemplate
		{
			get
			{
				string returnValue = _labelTemplate;
				return returnValue;
			}
			set
			{
				_labelTemplate = value;
			}
		}

		/// <summary>
		/// This is saved and loaded under the "cutcloclkcircle" tag.
		/// </summary>
		public string CircleCommandCW
		{
			get
			{
				string returnValue = _CircleCommandCW;
				return returnValue;
			}
			set
			{
				_CircleCommandCW = value;
			}
		}

		/// <summary>
		/// This is saved and loaded under the "Changed" tag. It is stored as text with no date
		/// parsing.
		/// </summary>
		public string ChangeDate
		{
			get
			{
				string returnValue = _ChangeDate;
				return returnValue;
			}
			set
			{
				_ChangeDate = value;
			}
		}

		public string Script
		{
			get
			{
				string returnValue = _Script;
				return returnValue;
			}
			set
			{
				_Script = value;
			}
		}

		/// <summary>
		/// This is saved and loaded under the "DrillBank" tag.
		/// </summary>
		public string DrillFile
		{
			get
			{
				string returnValue = _DrillFile;
				return returnValue;
			}
			set
			{
				_DrillFile = value;
			}
		}

		/// <summary>
		/// This holds the post's own units. The indexer compares it with the global Metric setting
		/// to pick the conversion factor.
		/// </summary>
		public bool IsMetric
		{
			get
			{
				bool returnValue = _isMetric;
				return returnValue;
			}
			set
			{
				_isMetric = value;
			}
		}

		/// <summary>
		/// This is the value saved under NumberLines. LoadPostData replaces it only when that
		/// section holds text.
		/// </summary>
		public int LineCount
		{
			get
			{
				int returnValue = _lineCount;
				return returnValue;
			}
			set
			{
				_lineCount = value;
			}
		}

		/// <summary>
		/// This is the value saved under roundto. The constructor default is 3.
		/// </summary>
		public int RoundTo
		{
			get
			{
				int returnValue = _RoundTo;
				return returnValue;
			}
			set
			{
				_RoundTo = value;
			}
		}

		public string ToolChange
		{
			get
			{
				string returnValue = _ToolChange;
				return returnValue;
			}
			set
			{
				_ToolChange = value;
			}
		}

		public string MoveAfterCut
		{
			get
			{
				string returnValue = _MoveAfterCut;
				return returnValue;
			}
			set
			{
				_MoveAfterCut = value;
			}
		}

		public string BeginMoveBlock
		{
			get
			{
				string returnValue = _BeginMoveBlock;
				return returnValue;
			}
			set
			{
				_BeginMoveBlock = value;
			}
		}

		public string MoveBeforePlunge
		{
			get
			{
				string returnValue = _MoveBeforePlunge;
				return returnValue;
			}
			set
			{
				_MoveBeforePlunge = value;
			}
		}

		public string EndingNewLayer
		{
			get
			{
				string returnValue = _EndingNewLayer;
				return returnValue;
			}
			set
			{
				_EndingNewLayer = value;
			}
		}

		public string EndingCommands
		{
			get
			{
				string returnValue = _EndingCommands;
				return returnValue;
			}
			set
			{
				_EndingCommands = value;
			}
		}

		/// <summary>
		/// This is saved and loaded under the "cutcircle" tag.
		/// </summary>
		public string CircleCommand
		{
			get
			{
				string returnValue = _CircleCommand;
				return returnValue;
			}
			set
			{
				_CircleCommand = value;
			}
		}

		public string RapidCommand
		{
			get
			{
				string returnValue = _RapidCommand;
				return returnValue;
			}
			set
			{
				_RapidCommand = value;
			}
		}

		public string CuttingCommad
		{
			get
			{
				string returnValue = _CuttingCommad;
				return returnValue;
			}
			set
			{
				_CuttingCommad = value;
			}
		}

		public string BeginningNewLayer
		{
			get
			{
				string returnValue = _BeginningNewLayer;
				return returnValue;
			}
			set
			{
				_BeginningNewLayer = value;
			}
		}

		public string BeginningCommands
		{
			get
			{
				string returnValue = _BeginningCommands;
				return returnValue;
			}
			set
			{
				_BeginningCommands = value;
			}
		}

		public string EndingComment
		{
			get
			{
				string returnValue = _EndingComment;
				return returnValue;
			}
			set
			{
				_EndingComment = value;
			}
		}

		/// <summary>
		/// This is saved and loaded under the "BeginComment" tag.
		/// </summary>
		public string BeginningCommet
		{
			get
			{
				string returnValue = _BeginningCommet;
				return returnValue;
			}
			set
			{
				_BeginningCommet = value;
			}
		}

		/// <summary>
		/// This is saved and loaded under the "fileExtension" tag.
		/// </summary>
		public string FileExtinsion
		{
			get
			{
				string returnValue = _FileExtinsion;
				return returnValue;
			}
			set
			{
				_FileExtinsion = value;
			}
		}

		/// <summary>
		/// The name is not written to or read from the .pos file. Callers pass the file name to
		/// SavePostData and LoadPostData separately.
		/// </summary>
		public string Name
		{
			get
			{
				string returnValue = _name;
				return returnValue;
			}
			set
			{
				_name = value;
			}
		}

		/// <summary>
		/// This is saved and loaded under the "MoveBlock" tag, not "AfterMoveBlock".
		/// </summary>
		public string AfterMoveBlock
		{
			get
			{
				string returnValue = _MoveafterMoveBlock;
				return returnValue;
			}
			set
			{
				_MoveafterMoveBlock = value;
			}
		}
	}
}
