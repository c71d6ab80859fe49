/*
 * Plain record of one drill bit: X, Y, Diameter, Binary and DrillName; Holes_XYZ lists these.
 */
namespace PartNester4
{
    public class clsDrill_Bank
    {
        public double X;
        public double Y;
        public double Diameter;
        public int Binary;
        public string DrillName;

        public clsDrill_Bank()
        {
        }
    }
}
