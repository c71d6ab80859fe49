using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace PartNester4
{
    /// <summary>
    /// The fixed GUID and AutoDual interface form the COM contract. Changing either, or the order
    /// of the public members, breaks registered clients.
    /// </summary>
    [ComVisible(true)]
    [Guid("C5797106-873A-4232-BCFA-10A2875CA03D")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class Holes_XYZ
    {
        public double X;
        public double Y;
        public double Z;
        public double HoleDia;
        public int Drill_Bits;
        public string DrillName;
        public string LayerName;
        public double Offset_X;
        public double Offset_Y;
        public double Offset_lX;
        public double Offset_lY;

        public string XorY;
        /// <summary>
        /// Starts as an empty list, never null, so COM and .NET callers can add to it directly.
        /// </summary>
        public List<clsDrill_Bank> Holes;

        public Holes_XYZ()
        {
            Drill_Bits = 0;
            Holes = new List<clsDrill_Bank>(); //generic list of holes
        }
    }

    /// <summary>
    /// COM clients cannot use List&lt;T&gt; directly, so this exposes Count and indexed access
    /// only.
    /// </summary>
    [ComVisible(true)]
    [Guid("E7C660CD-0187-44D3-B1C2-91B60237A119")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class HolesListWrapper
    {
        // Hold the real list internally (as it's OK for internal code)
        private List<Holes_XYZ> _list;

        // Constructor
        public HolesListWrapper(List<Holes_XYZ> list)
        {
            // Create an empty list by default.
            _list = new List<Holes_XYZ>();

            // Store the list inside this wrapper.
            _list = list;
        }

        // Expose only what's COM-safe. For example, the list’s count:
        public int Count
        {
            get
            {
                // The wrapper keeps the caller's list by reference, so later changes to that list
                // show here. A null list makes this throw.
                return _list.Count;
            }
        }

        // Item at the given index
        public Holes_XYZ Item(int index)
        {
            // An index outside 0..Count-1 throws ArgumentOutOfRangeException.
            return _list[index];
        }
    }
}
