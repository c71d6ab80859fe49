/*
 * Groups saw cut points per sheet: a saw holds cut sets, each tagged with its sheet number and
 * material name.
 */
using PartNester4;
using System.Collections.Generic;

namespace PartNester4
{
	public class clsSaw
	{
		public List<clsSawCuts> SawCuts;

		public clsSaw()
		{
			SawCuts = new List<clsSawCuts>();
		}
	}

	public class clsSawCuts
	{
		public List<clsXYZ> Cuts;
		public int SheetNo;
		public string MaterialName;

		public clsSawCuts()
		{
			Cuts = new List<clsXYZ>();
		}
	}

}
