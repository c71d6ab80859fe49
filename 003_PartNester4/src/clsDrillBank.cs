using System.Collections.Generic;

namespace PartNester4
{
    /// <summary>
    /// Holds the drill positions of one drill bank. Spacing and count fields sit beside the lists
    /// and are not derived from them.
    /// </summary>
    public class clsDrillBank
    {
        public double DrillSpacingX;
        public double DrillSpacingY;
        public int NumDrillsX;
        public int NumDrillsY;
        public List<Drill_Bank> Drills_X; //Drill Bank is a simple stuctor that hold 1 Drill bit X,Y location and Drill bit size. 
        public List<Drill_Bank> drills_Y; //Drill Bank is a simple stuctor that hold 1 Drill bit X,Y location and Drill bit size.

        public clsDrillBank()
        {
            Drills_X = new List<Drill_Bank>();
            drills_Y = new List<Drill_Bank>();
        }
    }

    /// <summary>
    /// Per-bit record: X, Y, diameter, a numeric Binary value and a name.
    /// </summary>
    public class Drill_Bank
    {
        public double X;
        public double Y;
        public double Diameter;
        public int Binary;
        public string DrillName;

        public Drill_Bank()
        {
        }
    }
}
