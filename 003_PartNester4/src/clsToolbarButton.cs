/*
 * Declares four enums: boolean shape operations, anchor corners or center, which end an anchor
 * keeps, and snap axes.
 */
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace PartNester4
{
    public enum BooleanCombineOp { Union, Intersect, Difference }
    public enum AnchorPoint { BottomLeft, BottomRight, TopRight, TopLeft, Center }
    public enum AnchorMode { KeepStart, KeepEnd }
    public enum SnapAxis { Horizontal, Vertical }
}
