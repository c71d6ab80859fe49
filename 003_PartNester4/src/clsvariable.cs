/*
 * Plain data holder: a named string value with label, file name, index and sub-name.
 */
namespace PartNester4
{
	public class clsvariable
	{
		public string Name;
		public string value;
		public string label;
		public string FileName;
		public int txtIndex;
		public string SubName;
	}
}
