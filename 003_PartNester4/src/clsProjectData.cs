/*
 * Holds a project's parts list, sheet materials and waste parts as three settable properties over
 * private fields. The class is serializable, so the whole object graph can be written out, and the
 * fields are hidden from the debugger so only the properties appear.
 */
using System;
using System.Collections.Generic;

namespace PartNester4
{
	[Serializable]
	public class clsProjectData
	{
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private List<clsParts> _Parts;

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private clsSheets _Materials;

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private List<clsParts> _Waste;

		public List<clsParts> Parts
		{
			get
			{
				return _Parts;
			}
			set
			{
				_Parts = value;
			}
		}

		public clsSheets Materials
		{
			get
			{
				return _Materials;
			}
			set
			{
				_Materials = value;
			}
		}

		/// <summary>
		/// No constructor creates these lists, so Parts, Materials and Waste stay null until
		/// assigned.
		/// </summary>
		public List<clsParts> Waste
		{
			get
			{
				return _Waste;
			}
			set
			{
				_Waste = value;
			}
		}
	}

}
