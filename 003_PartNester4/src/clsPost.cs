/*
 * Keeps one machine post definition in memory: text command templates plus the metric, rounding
 * and line-numbering options. SavePostData writes them to a .pos file named after the post in the
 * post subfolder of modMyini.PostFolder, and LoadPostData reads them back. Each value is stored
 * between an opening and a closing copy of the same bracketed tag, and LoadPostData finds each
 * block with its own regex, so the order of blocks in the file does not matter. The home, safe-Z,
 * table and plunge properties are not part of the file; they are read from the ToolPath group of
 * the XML settings on every access. Reading the Metric indexer reloads the named post first, so it
 * replaces every field that the file supplies.
 */
using System;
using System.IO;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;

namespace PartNester4
{
	/// <summary>
	/// Twenty-three fields map one-to-one to file sections. _name, _FileName, _DirectoryName,
	/// _DirectoryFolder and _FirstNoolNumber live only in memory and are neither saved nor loaded.
	/// </summary>
	public class clsPost
	{
		/// <summary>
		/// Held for callers only; the post file name comes from the PostFile parameter of
		/// SavePostData and LoadPostData, not from this field.
		/// </summary>
		string _name;

		/// <summary>
		/// Stored in the file under the [fileExtension] tag.
		/// </summary>
		string _FileExtinsion;

		/// <summary>
		/// Stored under [BeginComment].
		/// </summary>
		string _BeginningCommet;

		/// <summary>
		/// Stored under [EndComment].
		/// </summary>
		string _EndingComment;

		string _BeginningCommands;

		/// <summary>
		/// Stored under [BeginningLayer].
		/// </summary>
		string _BeginningNewLayer;

		/// <summary>
		/// Stored under [cutting].
		/// </summary>
		string _CuttingCommad;

		string _RapidCommand;

		/// <summary>
		/// Stored under [cutcircle].
		/// </summary>
		string _CircleCommand;

		/// <summary>
		/// Stored under [cutcloclkcircle]; that exact tag text must match in SavePostData and
		/// LoadPostData.
		/// </summary>
		string _CircleCommandCW;

		string _EndingCommands;

		/// <summary>
		/// Stored under [EndingLayer].
		/// </summary>
		string _EndingNewLayer;

		string _MoveBeforePlunge;

		string _MoveAfterCut;

		/// <summary>
		/// Stored under [MoveBlock] and exposed through the AfterMoveBlock property, not through a
		/// property of its own name.
		/// </summary>
		string _MoveafterMoveBlock;

		string _BeginMoveBlock;

		string _ToolChange;

		/// <summary>
		/// Whether the post itself is in metric units. The IsMetric property, the Metric indexer
		/// setter and LoadPostData all write it, and the indexer getter compares it with the global
		/// Metric setting.
		/// </summary>
		bool _isMetric;

		/// <summary>
		/// Default of 3 is what an unloaded post saves under [roundto]; a successful load always
		/// replaces it.
		/// </summary>
		int _RoundTo;

		/// <summary>
		/// Stored under [DrillBank].
		/// </summary>
		string _DrillFile;

		/// <summary>
		/// Stored under [Changed] as plain text; nothing here parses it.
		/// </summary>
		string _ChangeDate;

		/// <summary>
		/// Stored under [Script].
		/// </summary>
		string _Script;

		/// <summary>
		/// Shared by the FileName and FileNameOnly setters; both write this field.
		/// </summary>
		string _FileName;

		string _DirectoryName;

		string _DirectoryFolder;

		string _labelTemplate;

		/// <summary>
		/// Integer behind the text-typed FirstNoolNumber property; 0 until something sets it.
		/// </summary>
		private int _FirstNoolNumber;

		/// <summary>
		/// Stored under [NumberLines]. It starts at 1, and a load only replaces it when the section
		/// has text.
		/// </summary>
		private int _lineCount;

		/// <summary>
		/// Sets the two numeric defaults that a never-loaded post saves. Every string field starts
		/// null, and SavePostData writes a null as an empty line because string concatenation
		/// treats null as "".
		/// </summary>
		public clsPost()
		{
			_RoundTo = 3;
			_lineCount = 1;
		}

		public void AddLineCount(int count = 0)
		{
		}

		/// <summary>
		/// Each read calls modMyini.XMLReadSetting for key homeX in the ToolPath group, with "0.0"
		/// as the default. Nothing is cached, so a changed setting shows on the next read, and the
		/// value comes back as raw text for the caller to parse.
		/// </summary>
		public string homeX
		{
			get
			{
				string settingValue = modMyini.XMLReadSetting("ToolPath", "homeX", "0.0", "");
				string returnValue = settingValue;
				return returnValue;
			}
		}

		/// <summary>
		/// Same pattern as homeX for key homeY, default "0.0".
		/// </summary>
		public string homeY
		{
			get
			{
				string settingValue = modMyini.XMLReadSetting("ToolPath", "homeY", "0.0", "");
				string returnValue = settingValue;
				return returnValue;
			}
		}

		/// <summary>
		/// Same pattern for key homeZ, default "1.5".
		/// </summary>
		public string homeZ
		{
			get
			{
				string settingValue = modMyini.XMLReadSetting("ToolPath", "homeZ", "1.5", "");
				string returnValue = settingValue;
				return returnValue;
			}
		}

		/// <summary>
		/// Reads key safeZ (lower-case s) with default ".26", returned unparsed.
		/// </summary>
		public string SafeZ
		{
			get
			{
				string settingValue = modMyini.XMLReadSetting("ToolPath", "safeZ", ".26", "");
				string returnValue = settingValue;
				return returnValue;
			}
		}

		/// <summary>
		/// Reads key Zero_Z; the default true.ToString() is the text "True".
		/// </summary>
		public string ZTable
		{
			get
			{
				string settingValue = modMyini.XMLReadSetting("ToolPath", "Zero_Z", true.ToString(), "");
				string returnValue = settingValue;
				return returnValue;
			}
		}

		/// <summary>
		/// Reads key PositivePlunge; the default Conversions.ToString(0) is the text "0".
		/// </summary>
		public string ZisPositve
		{
			get
			{
				string settingValue = modMyini.XMLReadSetting("ToolPath", "PositivePlunge", Conversions.ToString(0), "");
				string returnValue = settingValue;
				return returnValue;
			}
		}

		/// <summary>
		/// The getter strips the folder and extension with Path.GetFileNameWithoutExtension, then
		/// removes every "_ToolPaths". For example, C:\jobs\panel_ToolPaths.nc becomes panel.
		/// Because the setter writes the same _FileName as FileName, assigning a full path here and
		/// reading it back gives the trimmed name. FileName must be set first: with a null name,
		/// GetFileNameWithoutExtension returns null and the Replace call throws.
		/// </summary>
		public string FileNameOnly
		{
			get
			{
				string returnValue = Path.GetFileNameWithoutExtension(_FileName).Replace("_ToolPaths", "");
				return returnValue;
			}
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
		/// Exposes the integer as text. The setter runs Conversions.ToInteger, so "12" stores 12
		/// and text that cannot convert throws InvalidCastException; the getter returns "0" before
		/// any set.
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
		/// IndexerName makes this indexer visible as a parameterized property named Metric, so
		/// callers write Metric(postName) instead of using the default name Item.
		/// </summary>
		[IndexerName("Metric")]
		public double this[object post]
		{
			// Returns a factor that relates the global Metric setting to the units of the post
			// named by the argument. Setting and post both metric gives 1. Setting inch with post
			// metric gives 25.4, and setting metric with post inch gives 1/25.4, about 0.03937.
			// Neither metric leaves the starting 1.0.
			get
			{
				double returnValue = default(double);
				var iRtn = 1.0;
				// The setting defaults to "0", which converts to false; "True" or a non-zero
				// number converts to true.
				bool metric = Conversions.ToBoolean(modMyini.XMLReadSetting("ToolPath", "Metric", "0", ""));
				// Loading here overwrites every file-backed field, including unsaved edits. If the
				// file is missing, a message box appears, _isMetric keeps its current value, and
				// the factor is worked out from that value.
				LoadPostData(Conversions.ToString(post));
				{
					var withBlock = this;
					if (metric && withBlock._isMetric)
					{
						iRtn = 1;
					}

					// For example, with the setting inch and the post metric, multiplying 2 by the
					// factor 25.4 gives 50.8.
					if (!metric && withBlock._isMetric)
					{
						iRtn = 25.4;
					}

					// Reverse case: 50.8 times 1/25.4 gives 2.
					if (metric && !withBlock._isMetric)
					{
						iRtn = 1 / 25.4;
					}

				}

				returnValue = iRtn;
				return returnValue;
			}

			// The post argument is not used here: any non-zero value sets _isMetric true, 0 sets
			// it false, and no file is touched.
			set
			{
				_isMetric = value != 0d;
			}
		}

		/// <summary>
		/// Builds the whole file text in memory, then writes it with one call. Each section is the
		/// tag line, the value, the tag line again and a blank line, so a RoundTo of 3 becomes
		/// "[roundto]\r\n3\r\n[roundto]\r\n\r\n". A null or empty value becomes
		/// "[tag]\r\n\r\n[tag]", which LoadPostData reads back as "".
		/// </summary>
		public void SavePostData(string PostFile)
		{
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

			// Conversions.ToString of a bool writes "True" or "False", which Conversions.ToBoolean
			// in LoadPostData converts back.
			outST = outST + "[IsMetric]" + Constants.vbCrLf;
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

			// Saved even though LoadPostData treats this section as optional, so files written
			// here always carry it.
			outST = outST + "[NumberLines]" + Constants.vbCrLf;
			outST = outST + Conversions.ToString(_lineCount) + Constants.vbCrLf;
			outST = outST + "[NumberLines]" + Constants.vbCrLf + Constants.vbCrLf;

			// Must stay identical to the path LoadPostData builds; the post name comes from
			// PostFile, not from _name. An existing file of that name is replaced.
			var fileL = Conversions.ToString(modMyini.PostFolder + @"\post\" + PostFile + ".pos");

			// A failed write, such as a missing post folder or a denied file, only shows the
			// exception message in a dialog; the exception is caught here, so the caller gets no
			// error back.
			try
			{
				File.WriteAllText(fileL, outST);
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message);
			}
		}

		/// <summary>
		/// Fills the file-backed fields from a saved post. Each section is found by regex, cut out
		/// of the matched text by removing the tag lines, and then assigned or converted. [roundto]
		/// is read first, so a conversion error there throws before any other field changes.
		/// </summary>
		public void LoadPostData(string PostFile)
		{
			// sectionRegex is typed object, so each Match call and each Value read below is
			// late-bound through NewLateBinding.
			object sectionRegex;
			string postText;
			string sectionTag;
			string MetricSetting;
			string PostData;
			// When the file is missing, the user sees a message and the method returns with every
			// field unchanged.
			if (!File.Exists(Conversions.ToString(modMyini.PostFolder + @"\post\" + PostFile + ".pos")))
			{
				MessageBox.Show("The " + PostFile + " post was not found in the post folder.  Please cancle the save and correct the post.");
			}
			else
			{
				// The file is read once, and every section search below starts from the beginning
				// of this same text.
				postText = File.ReadAllText(Conversions.ToString(modMyini.PostFolder + @"\post\" + PostFile + ".pos"));

				sectionTag = "roundto";
				// The literal brackets and the lazy .*? stop the match at the nearest matching
				// closing tag, and Singleline lets the dot cross line breaks, so a value that
				// spans several lines is captured whole. For example, the pattern matches
				// "[roundto]\r\n3\r\n[roundto]".
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var roundToRegex = sectionRegex;
				// The late-bound Match call may write its argument back. roundToCopyBack asks for that,
				// and the next lines copy any returned value into postText so every later section
				// still searches the same full file text.
				bool[] roundToCopyBack = { true };
				object[] roundToMatchArgs = { postText };
				var MatchTemp = NewLateBinding.LateGet(roundToRegex, null, "Match", roundToMatchArgs, null, null, roundToCopyBack);
				if (roundToCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(roundToMatchArgs[0])), typeof(string));
				}

				var roundToMatch = MatchTemp;
				// Late binding ignores case, so "value" resolves to Match.Value. When the section
				// is absent, Regex.Match returns an unsuccessful match whose Value is "".
				var sectionValue = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(roundToMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";
				// Both CRLF and bare LF forms are removed, so a file edited with Unix line endings
				// still loads. For example, "[roundto]\r\n3\r\n[roundto]" becomes "3".
				sectionValue = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(sectionValue, null, "Replace", new object[] { sectionTag + "\r\n", "" }, null, null, null));
				sectionValue = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(sectionValue, null, "Replace", new object[] { "\r\n" + sectionTag, "" }, null, null, null));
				sectionValue = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(sectionValue, null, "Replace", new object[] { sectionTag + "\n", "" }, null, null, null));
				sectionValue = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(sectionValue, null, "Replace", new object[] { "\n" + sectionTag, "" }, null, null, null));
				// An empty value from a missing section, or non-numeric text, makes
				// Conversions.ToInteger throw InvalidCastException. Nothing in this method catches
				// it, and the remaining sections are not read.
				_RoundTo = Conversions.ToInteger(sectionValue);

				// Unlike roundto, this section may be absent.
				sectionTag = "NumberLines";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var numberLinesRegex = sectionRegex;
				bool[] numberLinesCopyBack = { true };
				object[] numberLinesMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(numberLinesRegex, null, "Match", numberLinesMatchArgs, null, null, numberLinesCopyBack);
				if (numberLinesCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(numberLinesMatchArgs[0])), typeof(string));
				}

				var numberLinesMatch = MatchTemp;
				sectionValue = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(numberLinesMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";
				sectionValue = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(sectionValue, null, "Replace", new object[] { sectionTag + "\r\n", "" }, null, null, null));
				sectionValue = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(sectionValue, null, "Replace", new object[] { "\r\n" + sectionTag, "" }, null, null, null));
				sectionValue = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(sectionValue, null, "Replace", new object[] { sectionTag + "\n", "" }, null, null, null));
				sectionValue = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(sectionValue, null, "Replace", new object[] { "\n" + sectionTag, "" }, null, null, null));
				// Late-bound compare against "" is true for any non-empty text, so a missing
				// section leaves _lineCount at its previous value, which is 1 straight after
				// construction.
				if (Operators.ConditionalCompareObjectGreater(sectionValue, "", false))
				{
					_lineCount = Conversions.ToInteger(sectionValue);
				}

				// String sections from here on follow one pattern: match, take Value, remove the
				// four tag forms, assign. A missing section sets its field to "".
				sectionTag = "fileExtension";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var fileExtensionRegex = sectionRegex;
				bool[] fileExtensionCopyBack = { true };
				object[] fileExtensionMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(fileExtensionRegex, null, "Match", fileExtensionMatchArgs, null, null, fileExtensionCopyBack);
				if (fileExtensionCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(fileExtensionMatchArgs[0])), typeof(string));
				}

				var fileExtensionMatch = MatchTemp;
				// Conversions.ToString turns the late-bound Value into a string, so a missing
				// section yields "" rather than null.
				_FileExtinsion = Conversions.ToString(NewLateBinding.LateGet(fileExtensionMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				// Replace removes every occurrence, so the tag text inside the value itself is
				// also removed wherever it sits next to a line break.
				_FileExtinsion = _FileExtinsion.Replace(sectionTag + "\r\n", "");
				_FileExtinsion = _FileExtinsion.Replace("\r\n" + sectionTag, "");
				_FileExtinsion = _FileExtinsion.Replace(sectionTag + "\n", "");
				_FileExtinsion = _FileExtinsion.Replace("\n" + sectionTag, "");

				// Reads [BeginComment] into _BeginningCommet.
				sectionTag = "BeginComment";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var beginCommentRegex = sectionRegex;
				bool[] beginCommentCopyBack = { true };
				object[] beginCommentMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(beginCommentRegex, null, "Match", beginCommentMatchArgs, null, null, beginCommentCopyBack);
				if (beginCommentCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(beginCommentMatchArgs[0])), typeof(string));
				}

				var beginCommentMatch = MatchTemp;
				_BeginningCommet = Conversions.ToString(NewLateBinding.LateGet(beginCommentMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_BeginningCommet = _BeginningCommet.Replace(sectionTag + "\r\n", "");
				_BeginningCommet = _BeginningCommet.Replace("\r\n" + sectionTag, "");
				_BeginningCommet = _BeginningCommet.Replace(sectionTag + "\n", "");
				_BeginningCommet = _BeginningCommet.Replace("\n" + sectionTag, "");

				// Reads [EndComment] into _EndingComment.
				sectionTag = "EndComment";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var endCommentRegex = sectionRegex;
				bool[] endCommentCopyBack = { true };
				object[] endCommentMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(endCommentRegex, null, "Match", endCommentMatchArgs, null, null, endCommentCopyBack);
				if (endCommentCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(endCommentMatchArgs[0])), typeof(string));
				}

				var endCommentMatch = MatchTemp;
				_EndingComment = Conversions.ToString(NewLateBinding.LateGet(endCommentMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_EndingComment = _EndingComment.Replace(sectionTag + "\r\n", "");
				_EndingComment = _EndingComment.Replace("\r\n" + sectionTag, "");
				_EndingComment = _EndingComment.Replace(sectionTag + "\n", "");
				_EndingComment = _EndingComment.Replace("\n" + sectionTag, "");

				// Reads [cutting] into _CuttingCommad.
				sectionTag = "cutting";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var cuttingRegex = sectionRegex;
				bool[] cuttingCopyBack = { true };
				object[] cuttingMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(cuttingRegex, null, "Match", cuttingMatchArgs, null, null, cuttingCopyBack);
				if (cuttingCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(cuttingMatchArgs[0])), typeof(string));
				}

				var cuttingMatch = MatchTemp;
				_CuttingCommad = Conversions.ToString(NewLateBinding.LateGet(cuttingMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_CuttingCommad = _CuttingCommad.Replace(sectionTag + "\r\n", "");
				_CuttingCommad = _CuttingCommad.Replace("\r\n" + sectionTag, "");
				_CuttingCommad = _CuttingCommad.Replace(sectionTag + "\n", "");
				_CuttingCommad = _CuttingCommad.Replace("\n" + sectionTag, "");

				// Reads [rapid] into _RapidCommand.
				sectionTag = "rapid";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var rapidRegex = sectionRegex;
				bool[] rapidCopyBack = { true };
				object[] rapidMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(rapidRegex, null, "Match", rapidMatchArgs, null, null, rapidCopyBack);
				if (rapidCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(rapidMatchArgs[0])), typeof(string));
				}

				var rapidMatch = MatchTemp;
				_RapidCommand = Conversions.ToString(NewLateBinding.LateGet(rapidMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_RapidCommand = _RapidCommand.Replace(sectionTag + "\r\n", "");
				_RapidCommand = _RapidCommand.Replace("\r\n" + sectionTag, "");
				_RapidCommand = _RapidCommand.Replace(sectionTag + "\n", "");
				_RapidCommand = _RapidCommand.Replace("\n" + sectionTag, "");

				// The brackets in the pattern keep [cutcircle] distinct from the [cutcloclkcircle]
				// block read next.
				sectionTag = "cutcircle";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var cutCircleRegex = sectionRegex;
				bool[] cutCircleCopyBack = { true };
				object[] cutCircleMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(cutCircleRegex, null, "Match", cutCircleMatchArgs, null, null, cutCircleCopyBack);
				if (cutCircleCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(cutCircleMatchArgs[0])), typeof(string));
				}

				var cutCircleMatch = MatchTemp;
				_CircleCommand = Conversions.ToString(NewLateBinding.LateGet(cutCircleMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_CircleCommand = _CircleCommand.Replace(sectionTag + "\r\n", "");
				_CircleCommand = _CircleCommand.Replace("\r\n" + sectionTag, "");
				_CircleCommand = _CircleCommand.Replace(sectionTag + "\n", "");
				_CircleCommand = _CircleCommand.Replace("\n" + sectionTag, "");

				// Tag text must match SavePostData character for character, or this field loads as
				// "".
				sectionTag = "cutcloclkcircle";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var cutClockCircleRegex = sectionRegex;
				bool[] cutClockCircleCopyBack = { true };
				object[] cutClockCircleMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(cutClockCircleRegex, null, "Match", cutClockCircleMatchArgs, null, null, cutClockCircleCopyBack);
				if (cutClockCircleCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(cutClockCircleMatchArgs[0])), typeof(string));
				}

				var cutClockCircleMatch = MatchTemp;
				_CircleCommandCW = Conversions.ToString(NewLateBinding.LateGet(cutClockCircleMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_CircleCommandCW = _CircleCommandCW.Replace(sectionTag + "\r\n", "");
				_CircleCommandCW = _CircleCommandCW.Replace("\r\n" + sectionTag, "");
				_CircleCommandCW = _CircleCommandCW.Replace(sectionTag + "\n", "");
				_CircleCommandCW = _CircleCommandCW.Replace("\n" + sectionTag, "");

				// Reads [ToolChange] into _ToolChange.
				sectionTag = "ToolChange";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var toolChangeRegex = sectionRegex;
				bool[] toolChangeCopyBack = { true };
				object[] toolChangeMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(toolChangeRegex, null, "Match", toolChangeMatchArgs, null, null, toolChangeCopyBack);
				if (toolChangeCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(toolChangeMatchArgs[0])), typeof(string));
				}

				var toolChangeMatch = MatchTemp;
				_ToolChange = Conversions.ToString(NewLateBinding.LateGet(toolChangeMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_ToolChange = _ToolChange.Replace(sectionTag + "\r\n", "");
				_ToolChange = _ToolChange.Replace("\r\n" + sectionTag, "");
				_ToolChange = _ToolChange.Replace(sectionTag + "\n", "");
				_ToolChange = _ToolChange.Replace("\n" + sectionTag, "");

				// Reads [BeginningCommands] into _BeginningCommands.
				sectionTag = "BeginningCommands";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var beginningCommandsRegex = sectionRegex;
				bool[] beginningCommandsCopyBack = { true };
				object[] beginningCommandsMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(beginningCommandsRegex, null, "Match", beginningCommandsMatchArgs, null, null, beginningCommandsCopyBack);
				if (beginningCommandsCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(beginningCommandsMatchArgs[0])), typeof(string));
				}

				var beginningCommandsMatch = MatchTemp;
				_BeginningCommands = Conversions.ToString(NewLateBinding.LateGet(beginningCommandsMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_BeginningCommands = _BeginningCommands.Replace(sectionTag + "\r\n", "");
				_BeginningCommands = _BeginningCommands.Replace("\r\n" + sectionTag, "");
				_BeginningCommands = _BeginningCommands.Replace(sectionTag + "\n", "");
				_BeginningCommands = _BeginningCommands.Replace("\n" + sectionTag, "");

				// Reads [EndingCommands] into _EndingCommands.
				sectionTag = "EndingCommands";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var endingCommandsRegex = sectionRegex;
				bool[] endingCommandsCopyBack = { true };
				object[] endingCommandsMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(endingCommandsRegex, null, "Match", endingCommandsMatchArgs, null, null, endingCommandsCopyBack);
				if (endingCommandsCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(endingCommandsMatchArgs[0])), typeof(string));
				}

				var endingCommandsMatch = MatchTemp;
				_EndingCommands = Conversions.ToString(NewLateBinding.LateGet(endingCommandsMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_EndingCommands = _EndingCommands.Replace(sectionTag + "\r\n", "");
				_EndingCommands = _EndingCommands.Replace("\r\n" + sectionTag, "");
				_EndingCommands = _EndingCommands.Replace(sectionTag + "\n", "");
				_EndingCommands = _EndingCommands.Replace("\n" + sectionTag, "");

				// The file tag BeginningLayer feeds the _BeginningNewLayer field.
				sectionTag = "BeginningLayer";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var beginningLayerRegex = sectionRegex;
				bool[] beginningLayerCopyBack = { true };
				object[] beginningLayerMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(beginningLayerRegex, null, "Match", beginningLayerMatchArgs, null, null, beginningLayerCopyBack);
				if (beginningLayerCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(beginningLayerMatchArgs[0])), typeof(string));
				}

				var beginningLayerMatch = MatchTemp;
				_BeginningNewLayer = Conversions.ToString(NewLateBinding.LateGet(beginningLayerMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_BeginningNewLayer = _BeginningNewLayer.Replace(sectionTag + "\r\n", "");
				_BeginningNewLayer = _BeginningNewLayer.Replace("\r\n" + sectionTag, "");
				_BeginningNewLayer = _BeginningNewLayer.Replace(sectionTag + "\n", "");
				_BeginningNewLayer = _BeginningNewLayer.Replace("\n" + sectionTag, "");

				// The file tag EndingLayer feeds the _EndingNewLayer field.
				sectionTag = "EndingLayer";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var endingLayerRegex = sectionRegex;
				bool[] endingLayerCopyBack = { true };
				object[] endingLayerMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(endingLayerRegex, null, "Match", endingLayerMatchArgs, null, null, endingLayerCopyBack);
				if (endingLayerCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(endingLayerMatchArgs[0])), typeof(string));
				}

				var endingLayerMatch = MatchTemp;
				_EndingNewLayer = Conversions.ToString(NewLateBinding.LateGet(endingLayerMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_EndingNewLayer = _EndingNewLayer.Replace(sectionTag + "\r\n", "");
				_EndingNewLayer = _EndingNewLayer.Replace("\r\n" + sectionTag, "");
				_EndingNewLayer = _EndingNewLayer.Replace(sectionTag + "\n", "");
				_EndingNewLayer = _EndingNewLayer.Replace("\n" + sectionTag, "");

				// Reads [MoveBeforePlunge] into _MoveBeforePlunge.
				sectionTag = "MoveBeforePlunge";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var moveBeforePlungeRegex = sectionRegex;
				bool[] moveBeforePlungeCopyBack = { true };
				object[] moveBeforePlungeMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(moveBeforePlungeRegex, null, "Match", moveBeforePlungeMatchArgs, null, null, moveBeforePlungeCopyBack);
				if (moveBeforePlungeCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(moveBeforePlungeMatchArgs[0])), typeof(string));
				}

				var moveBeforePlungeMatch = MatchTemp;
				_MoveBeforePlunge = Conversions.ToString(NewLateBinding.LateGet(moveBeforePlungeMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_MoveBeforePlunge = _MoveBeforePlunge.Replace(sectionTag + "\r\n", "");
				_MoveBeforePlunge = _MoveBeforePlunge.Replace("\r\n" + sectionTag, "");
				_MoveBeforePlunge = _MoveBeforePlunge.Replace(sectionTag + "\n", "");
				_MoveBeforePlunge = _MoveBeforePlunge.Replace("\n" + sectionTag, "");

				// Reads [MoveAfterCut] into _MoveAfterCut.
				sectionTag = "MoveAfterCut";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var moveAfterCutRegex = sectionRegex;
				bool[] moveAfterCutCopyBack = { true };
				object[] moveAfterCutMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(moveAfterCutRegex, null, "Match", moveAfterCutMatchArgs, null, null, moveAfterCutCopyBack);
				if (moveAfterCutCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(moveAfterCutMatchArgs[0])), typeof(string));
				}

				var moveAfterCutMatch = MatchTemp;
				_MoveAfterCut = Conversions.ToString(NewLateBinding.LateGet(moveAfterCutMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_MoveAfterCut = _MoveAfterCut.Replace(sectionTag + "\r\n", "");
				_MoveAfterCut = _MoveAfterCut.Replace("\r\n" + sectionTag, "");
				_MoveAfterCut = _MoveAfterCut.Replace(sectionTag + "\n", "");
				_MoveAfterCut = _MoveAfterCut.Replace("\n" + sectionTag, "");

				// The unit flag goes through the local MetricSetting first, because it has to be
				// converted before it reaches the bool field.
				sectionTag = "IsMetric";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var isMetricRegex = sectionRegex;
				bool[] isMetricCopyBack = { true };
				object[] isMetricMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(isMetricRegex, null, "Match", isMetricMatchArgs, null, null, isMetricCopyBack);
				if (isMetricCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(isMetricMatchArgs[0])), typeof(string));
				}

				var isMetricMatch = MatchTemp;
				MetricSetting = Conversions.ToString(NewLateBinding.LateGet(isMetricMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				MetricSetting = MetricSetting.Replace(sectionTag + "\r\n", "");
				MetricSetting = MetricSetting.Replace("\r\n" + sectionTag, "");
				MetricSetting = MetricSetting.Replace(sectionTag + "\n", "");
				MetricSetting = MetricSetting.Replace("\n" + sectionTag, "");
				// "True" and "False" as written by SavePostData convert directly. An empty value
				// from a missing section throws InvalidCastException here, after the string
				// sections above have already been replaced and before the ones below are read.
				_isMetric = Conversions.ToBoolean(MetricSetting);

				// The file tag DrillBank feeds _DrillFile.
				sectionTag = "DrillBank";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var drillBankRegex = sectionRegex;
				bool[] drillBankCopyBack = { true };
				object[] drillBankMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(drillBankRegex, null, "Match", drillBankMatchArgs, null, null, drillBankCopyBack);
				if (drillBankCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(drillBankMatchArgs[0])), typeof(string));
				}

				var drillBankMatch = MatchTemp;
				_DrillFile = Conversions.ToString(NewLateBinding.LateGet(drillBankMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_DrillFile = _DrillFile.Replace(sectionTag + "\r\n", "");
				_DrillFile = _DrillFile.Replace("\r\n" + sectionTag, "");
				_DrillFile = _DrillFile.Replace(sectionTag + "\n", "");
				_DrillFile = _DrillFile.Replace("\n" + sectionTag, "");

				// Multi-line script text survives the round trip because the pattern runs in
				// Singleline mode.
				sectionTag = "Script";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var scriptRegex = sectionRegex;
				bool[] scriptCopyBack = { true };
				object[] scriptMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(scriptRegex, null, "Match", scriptMatchArgs, null, null, scriptCopyBack);
				if (scriptCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(scriptMatchArgs[0])), typeof(string));
				}

				var scriptMatch = MatchTemp;
				_Script = Conversions.ToString(NewLateBinding.LateGet(scriptMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_Script = _Script.Replace(sectionTag + "\r\n", "");
				_Script = _Script.Replace("\r\n" + sectionTag, "");
				_Script = _Script.Replace(sectionTag + "\n", "");
				_Script = _Script.Replace("\n" + sectionTag, "");

				// The file tag Changed feeds _ChangeDate as text.
				sectionTag = "Changed";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var changedRegex = sectionRegex;
				bool[] changedCopyBack = { true };
				object[] changedMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(changedRegex, null, "Match", changedMatchArgs, null, null, changedCopyBack);
				if (changedCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(changedMatchArgs[0])), typeof(string));
				}

				var changedMatch = MatchTemp;
				_ChangeDate = Conversions.ToString(NewLateBinding.LateGet(changedMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_ChangeDate = _ChangeDate.Replace(sectionTag + "\r\n", "");
				_ChangeDate = _ChangeDate.Replace("\r\n" + sectionTag, "");
				_ChangeDate = _ChangeDate.Replace(sectionTag + "\n", "");
				_ChangeDate = _ChangeDate.Replace("\n" + sectionTag, "");

				// "[MoveBlock]" cannot match inside "[BeginMoveBlock]" because the pattern
				// requires the opening bracket directly before MoveBlock.
				sectionTag = "MoveBlock";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var moveBlockRegex = sectionRegex;
				bool[] moveBlockCopyBack = { true };
				object[] moveBlockMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(moveBlockRegex, null, "Match", moveBlockMatchArgs, null, null, moveBlockCopyBack);
				if (moveBlockCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(moveBlockMatchArgs[0])), typeof(string));
				}

				var moveBlockMatch = MatchTemp;
				_MoveafterMoveBlock = Conversions.ToString(NewLateBinding.LateGet(moveBlockMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_MoveafterMoveBlock = _MoveafterMoveBlock.Replace(sectionTag + "\r\n", "");
				_MoveafterMoveBlock = _MoveafterMoveBlock.Replace("\r\n" + sectionTag, "");
				_MoveafterMoveBlock = _MoveafterMoveBlock.Replace(sectionTag + "\n", "");
				_MoveafterMoveBlock = _MoveafterMoveBlock.Replace("\n" + sectionTag, "");

				// Reads [BeginMoveBlock] into _BeginMoveBlock.
				sectionTag = "BeginMoveBlock";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var beginMoveBlockRegex = sectionRegex;
				bool[] beginMoveBlockCopyBack = { true };
				object[] beginMoveBlockMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(beginMoveBlockRegex, null, "Match", beginMoveBlockMatchArgs, null, null, beginMoveBlockCopyBack);
				if (beginMoveBlockCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(beginMoveBlockMatchArgs[0])), typeof(string));
				}

				var beginMoveBlockMatch = MatchTemp;
				_BeginMoveBlock = Conversions.ToString(NewLateBinding.LateGet(beginMoveBlockMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_BeginMoveBlock = _BeginMoveBlock.Replace(sectionTag + "\r\n", "");
				_BeginMoveBlock = _BeginMoveBlock.Replace("\r\n" + sectionTag, "");
				_BeginMoveBlock = _BeginMoveBlock.Replace(sectionTag + "\n", "");
				_BeginMoveBlock = _BeginMoveBlock.Replace("\n" + sectionTag, "");

				// Reads [labelTemplate] into _labelTemplate.
				sectionTag = "labelTemplate";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var labelTemplateRegex = sectionRegex;
				bool[] labelTemplateCopyBack = { true };
				object[] labelTemplateMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(labelTemplateRegex, null, "Match", labelTemplateMatchArgs, null, null, labelTemplateCopyBack);
				if (labelTemplateCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(labelTemplateMatchArgs[0])), typeof(string));
				}

				var labelTemplateMatch = MatchTemp;
				_labelTemplate = Conversions.ToString(NewLateBinding.LateGet(labelTemplateMatch, null, "value", new object[] { }, null, null, null));
				sectionTag = "[" + sectionTag + "]";

				_labelTemplate = _labelTemplate.Replace(sectionTag + "\r\n", "");
				_labelTemplate = _labelTemplate.Replace("\r\n" + sectionTag, "");
				_labelTemplate = _labelTemplate.Replace(sectionTag + "\n", "");
				_labelTemplate = _labelTemplate.Replace("\n" + sectionTag, "");

				// Reads an optional [Test] block into the local PostData. Only the CRLF forms of
				// the tag are removed, and a missing block gives "".
				sectionTag = "Test";
				sectionRegex = new System.Text.RegularExpressions.Regex("\\[" + sectionTag + "\\].*?\\[" + sectionTag + "\\]", System.Text.RegularExpressions.RegexOptions.Singleline);

				var testRegex = sectionRegex;
				bool[] testCopyBack = { true };
				object[] testMatchArgs = { postText };
				MatchTemp = NewLateBinding.LateGet(testRegex, null, "Match", testMatchArgs, null, null, testCopyBack);
				if (testCopyBack[0])
				{
					postText = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(RuntimeHelpers.GetObjectValue(testMatchArgs[0])), typeof(string));
				}

				var testMatch = MatchTemp;
				PostData = Conversions.ToString(NewLateBinding.LateGet(testMatch, null, "value", new object[] { }, null, null, null));
				PostData = PostData.Replace("[Test]\r\n", "");
				PostData = PostData.Replace("\r\n[Test]", "");
			}
		}

		/// <summary>
		/// Saved under [labelTemplate]; the value is only written to disk when SavePostData runs.
		/// </summary>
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
		/// Text for the [cutcloclkcircle] section.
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
		/// Free text saved under [Changed]; nothing here stamps or validates it.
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
		/// Saved under [DrillBank].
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
		/// Same field the Metric indexer setter writes; changing it affects the indexer only until
		/// the next load, because the indexer getter reloads the file.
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
		/// Saved under [NumberLines]; a load that finds the section empty keeps whatever is set
		/// here.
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
		/// Saved under [roundto]; every successful load overwrites it.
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

		/// <summary>
		/// Saved under [MoveBeforePlunge].
		/// </summary>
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

		/// <summary>
		/// Backed by _EndingNewLayer and saved under [EndingLayer].
		/// </summary>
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

		/// <summary>
		/// Saved under [cutting].
		/// </summary>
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

		/// <summary>
		/// Backed by _BeginningNewLayer and saved under [BeginningLayer].
		/// </summary>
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
		/// Saved under [fileExtension].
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
		/// Not part of the .pos contents; saving and loading are keyed by the PostFile argument
		/// instead.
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
		/// Backed by _MoveafterMoveBlock and saved under the [MoveBlock] tag.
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
