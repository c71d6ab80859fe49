/*
 * Plain data holders for label printing with no behaviour of their own. clsLabelDems describes a
 * label sheet: its margins, pitches, label size, grid counts, fonts and barcode type. clsLabelInfo
 * holds the title, info text, fonts and barcode for one label.
 */
using System.Drawing;
using System.Windows.Forms;

namespace PartNester4
{
    public class clsLabelDems
    {
        public string Name;
        public double TopMargin;
        public double SideMargin;
        public double HorzPitch;
        public double VertPitch;
        public double width;
        public double Height;
        public double NoAcross;
        public double NoDown;
        public string TFontName;
        public int TFontHeight;
        public int TFontStyle;
        public string IfontNmae;
        public int IFontHeight;
        public int IFontStyle;
        public int BarCodeType;
    }

    public class clsLabelInfo
    {
        public string _Title;
        public string _Info;
        public string _barCode;
        public Font _TitleFont;
        public Font _InfoFont;
        public int _BcodeJustify;
        public string _LabelName;

    }
}
