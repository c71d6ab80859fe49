/*
 * Gives COM scripts helpers for producing CNC output: a name-keyed variable store, calls that
 * append text to the tool-path form's CNC output and read its per-layer tool settings, and a work
 * list. Scripts add entries with AndersonWLline, then call AndersonCreateWL to binary-serialize
 * the list to mine.ws and clear it.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Anderson.WorkListSystem.Manager;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
	/// <summary>
	/// AutoDual builds the COM interface from the public members, so renaming or reordering them
	/// changes what scripts see.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[Guid("07EBB7AE-FAF8-4E8D-9181-C18947836B4A")]
	[ComVisible(true)]
	public class clsScriptCNC
	{
		public string dirName;
		public string lblTemp;
		public List<DataBase> AndersonWL;
		public Dictionary<string, object> scriptVar;

		public clsScriptCNC()
		{
			AndersonWL = new List<DataBase>();
			scriptVar = new Dictionary<string, object>();
		}
		public void SetVariable(string varName, object value)
		{
			scriptVar[varName] = value;
		}
		/// <summary>
		/// A missing name returns defaultValue; a stored value goes through the Visual Basic
		/// runtime conversion to T.
		/// </summary>
		public T GetVariable<T>(string varName, T defaultValue = default)
		{
			if (scriptVar.ContainsKey(varName))
			{
				return Conversions.ToGenericParameter<T>(scriptVar[varName]);
			}
			else
			{
				return defaultValue;
			}
		}
		public void AddToFile(string txt)
		{
			My.MyProject.Forms.frmToolPath.AddToCNC(txt);
		}
		/// <summary>
		/// Each layer getter reads one field of that layer's LayerTemps entry, boxed as object for
		/// script callers.
		/// </summary>
		public object GetToolDiameter(string layer)
		{
			object LayerToolDiameter;

			LayerToolDiameter = My.MyProject.Forms.frmToolPath.LayerTemps[layer].ToolDiameter;
			return LayerToolDiameter;
		}

		public object GetToolFeedRate(string layer)
		{
			object LayerFeedRate;

			LayerFeedRate = My.MyProject.Forms.frmToolPath.LayerTemps[layer].FeedRate;

			return LayerFeedRate;

		}

		public object GetToolPlungerate(string layer)
		{
			object LayerPlungeRate;

			LayerPlungeRate = My.MyProject.Forms.frmToolPath.LayerTemps[layer].Plungerate;

			return LayerPlungeRate;

		}

		public object GetToolToolOffset(string layer)
		{
			object LayerToolOffset;
			LayerToolOffset = My.MyProject.Forms.frmToolPath.LayerTemps[layer].ToolOffset;

			return LayerToolOffset;

		}
		public object GetToolToolNumber(string layer)
		{
			object LayerToolNumber;

			LayerToolNumber = My.MyProject.Forms.frmToolPath.LayerTemps[layer].ToolNumber;

			return LayerToolNumber;
		}
		/// <summary>
		/// A new entry takes the NC file's directory as its folder, an empty label path, every
		/// status 0 and stack number 1.
		/// </summary>
		public void AndersonWLline(string PathNCFile, double PanelLength, double PanelWidth, double PanelThickness, string MType)
		{
			var dirname = System.IO.Path.GetDirectoryName(PathNCFile);
			DataBase d = new DataBase();
			d.PanelLength = PanelLength;
			d.PanelWidth = PanelWidth;
			d.PanelThickness = PanelThickness;
			d.PathFolderName = dirname;
			d.PathNCFile = PathNCFile;
			d.PathLabelFile = "";
			d.PathLabelPrintFile = new List<string>();
			d.LabelStatus = 0;
			d.LabelPushStatus = 0;
			d.OnloadStatus = 0;
			d.CuttingStatus = 0;
			d.OffLoadStatus = 0;
			d.MType = MType;
			d.BasePanelColor = "";
			d.StackNumber = 1;
			AndersonWL.Add(d);
		}
		public void AndersonCreateWL()
		{
			System.Runtime.Serialization.Formatters.Binary.BinaryFormatter formatter = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
			string dirname;


			// Only the first entry's folder is used, and FileMode.Create overwrites an earlier
			// mine.ws there.
			if (AndersonWL.Count > 0)
			{
				dirname = AndersonWL[0].PathFolderName;
				using (System.IO.Stream stream = new System.IO.FileStream(dirname + "\\mine.ws", System.IO.FileMode.Create, System.IO.FileAccess.Write))
				{
					formatter.Serialize(stream, AndersonWL);
				}

			}
			// The list is reset even when empty, so each call starts a fresh batch.
			AndersonWL = new List<DataBase>();
		}
	}
}
