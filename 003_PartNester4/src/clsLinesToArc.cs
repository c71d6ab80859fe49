/*
 * Finds runs of short straight segments in a tool path that together trace a circular arc, and
 * replaces each run with a single arc entry. ReplaceArcs drives the work. DetectArcWindows scans
 * the list three segments at a time for a steady turn in one direction with near-equal lengths and
 * unchanged Z. FitCircleKasa then fits a least-squares circle through the midpoints of each
 * window's segments, using Solve3x3. The arc's direction, start and end angles and midpoint are
 * filled in before the window's segments are spliced out of the list, which is changed in place
 * and also returned.
 */
using System;
using System.Collections.Generic;
using System.Linq;


namespace PartNester4
{
    public class clsLinesToArc
    {
        private class CircleInfo
        {
            public double CenterX;
            public double CenterY;
            public double Radius;
        }

        private struct PointD
        {
            public double X, Y;
            public PointD(double xx, double yy) { X = xx; Y = yy; }
        };

        public double MinArcSweepDeg = 0.005;
        clsTrig trig;

        public clsLinesToArc()
        {

            trig = new clsTrig();
        }

        /// <summary>
        /// Looser form of the window scan. It allows turns that differ by up to 20 degrees and
        /// length differences up to 0.1, and it ignores Z. A window closed partway through the list
        /// is kept when it spans more than 3 segments, but one that reaches the end only when it
        /// spans more than 5.
        /// </summary>
        public List<(int Start, int End)> DetectArcWindows1(List<clsXYZ> lines)
        {


            List<(int Start, int End)> windows = new List<(int, int)>();

            bool inArc = false;
            int start = -1;


            for (int i = 0; i <= lines.Count - 3; i++)
            {
                //// Triple window continuity test
                var seg1 = lines[i];
                var seg2 = lines[i + 1];
                var seg3 = lines[i + 2];

                double v1x = seg1.X2 - seg1.X1;
                double v1y = seg1.Y2 - seg1.Y1;

                double v2x = seg2.X2 - seg2.X1;
                double v2y = seg2.Y2 - seg2.Y1;

                double v3x = seg3.X2 - seg3.X1;
                double v3y = seg3.Y2 - seg3.Y1;



                double turn1 = SignedAngle(v1x, v1y, v2x, v2y);
                double turn2 = SignedAngle(v2x, v2y, v3x, v3y);
                double length = lines[i].Length - lines[i + 1].Length;




                bool lineContinues =
                     Math.Abs(turn1) > 0.01 &&
                     Math.Abs(turn2) > 0.01 &&
                     Math.Sign(turn1) == Math.Sign(turn2) &&
                     Math.Abs(turn1 - turn2) < 20 &&
                     Math.Abs(length)<0.1;






                if (lineContinues && !inArc)
                {
                    inArc = true;
                    start = i;
                }

                if (inArc && !lineContinues)
                {
                    int end = i + 1;
                    int wLen = end - start;

                    if (wLen > 3)
                        windows.Add((start, end));

                    inArc = false;
                }


            }
            //// Handle arcs that end at file end
            if (inArc)
            {
                int end = lines.Count - 1;
                int wLen = end - start;

                if (wLen > 5)
                    windows.Add((start, end));
            }



            return windows;
        }
        /// <summary>
        /// Returns pairs where Start is the first segment of a run and End is one past its last, so
        /// a window covers segments Start to End-1. A window is kept only when it spans more than 5
        /// segments. Because a run closes on the step whose test fails, the next run starts no
        /// earlier than the previous End. Windows therefore never overlap and come in ascending
        /// order.
        /// </summary>
        public List<(int Start, int End)> DetectArcWindows(List<clsXYZ> lines)
        {



            List<(int Start, int End)> windows = new List<(int, int)>();

            bool inArc = false;
            int start = -1;
            double z11=0;
            double z21=0;

            // Each step reads segments i, i+1 and i+2, so a list of fewer than three segments
            // yields no windows.
            for (int i = 0; i <= lines.Count - 3; i++)
            {
                //// Triple window continuity test
                var seg1 = lines[i];
                var seg2 = lines[i + 1];
                var seg3 = lines[i + 2];

                double v1x = seg1.X2 - seg1.X1;
                double v1y = seg1.Y2 - seg1.Y1;

                double v2x = seg2.X2 - seg2.X1;
                double v2y = seg2.Y2 - seg2.Y1;

                double v3x = seg3.X2 - seg3.X1;
                double v3y = seg3.Y2 - seg3.Y1;



                // Turn angles in degrees between consecutive direction vectors, positive when the
                // turn is counterclockwise.
                double turn1 = SignedAngle(v1x, v1y, v2x, v2y);
                double turn2 = SignedAngle(v2x, v2y, v3x, v3y);
                double length = lines[i].Length - lines[i + 1].Length;


                
                // The Z test applies only inside a run. The middle segment must have exactly the
                // Z1 and Z2 taken from the run's first triple, so any depth change ends the arc.
                bool changediff = true;

                if (inArc)
                    changediff = (seg2.Z1 == z11 && seg2.Z2 == z21);




                // Every condition must hold. Both turns must exceed 0.01 degrees, which excludes
                // straight runs, and they must have the same sign and lie within 1 degree of each
                // other. The first two lengths must also agree within 0.01. For example, turns of
                // 5.0 and 5.4 with lengths 0.200 and 0.205 pass, while turns of 5.0 and 6.2 fail.
                bool lineContinues =
                     Math.Abs(turn1) > 0.01 &&
                     Math.Abs(turn2) > 0.01 &&
                     Math.Sign(turn1) == Math.Sign(turn2) &&
                     Math.Abs(turn1 - turn2) < 1 &&
                     Math.Abs(length) < 0.01 &&
                     changediff;


                 Console.WriteLine(Math.Sign(turn1) == Math.Sign(turn2));

                if (lineContinues && !inArc)
                {
                    inArc = true;
                    start = i;
                    z11 = seg2.Z1;
                    z21 = seg2.Z2;
                    
                }


                // End is i+1 because the failing triple starts at i. A run that starts at 4 and
                // fails at i=10 gives window (4,11), covering segments 4 to 10.
                if (inArc && !lineContinues)
                {
                    int end = i+1;
                    int wLen = end - start;

                    if (wLen > 5)
                        windows.Add((start, end));

                    inArc = false;
                }

            }


            //// Handle arcs that end at file end
            if (inArc)
            {
                // A run still open at the end stops at Count-1. With 20 segments, a run starting
                // at 12 gives (12,19), covering segments 12 to 18.
                int end = lines.Count - 1;
                int wLen = end - start;

                if (wLen > 5)
                    windows.Add((start, end));
            }



            return windows;
        }


        /// <summary>
        /// Builds every replacement first and splices afterwards, so all window indices refer to
        /// the unchanged list while the arcs are computed.
        /// </summary>
        public List<clsXYZ> ReplaceArcs(List<clsXYZ> lines)
        {
            List<(int Start, int End)> windows = DetectArcWindows(lines);





            List<clsXYZ> replacements = new List<clsXYZ>();

            

            for (int w = 0; w <= windows.Count-1; w++)
            {
                clsXYZ newpath = new clsXYZ();

                var win = windows[w];
                int start = win.Start;
                int end = win.End;
                int len = end - start;

                // Grab all vertices in this tool path window
              
                var segWin = lines.GetRange(start, len);

                
                // Fit circle
               var circle = FitCircleKasa(segWin);


                // The arc's end points come from the start of the window's first segment and the
                // end of its last.
                newpath.X1 = lines[windows[w].Start].X1;
                newpath.Y1 = lines[windows[w].Start].Y1;
                newpath.Z1 = lines[windows[w].Start].Z1;
                newpath.X2 = lines[windows[w].End-1].X2;
                newpath.Y2 = lines[windows[w].End-1].Y2;
                newpath.Z2 = lines[windows[w].End-1].Z2;
                newpath.isArc = -1;
                newpath.CX = circle.CenterX;
                newpath.CY = circle.CenterY;
                newpath.Radius = circle.Radius;

                Console.WriteLine("R=" + circle.Radius + "Center X " + circle.CenterX + " Y" + circle.CenterY);
                var dir = trig.GetArcDirection(newpath.CX, newpath.CY,
        newpath.X1, newpath.Y1, newpath.X2, newpath.Y2);





                // Arc geometry
               var stdir = lines[windows[w].Start];
               var mid = lines[windows[w].Start + 1];
               var end1 = lines[windows[w].End - 1];

                // Crosses the vector from the first segment's start to the second's start with the
                // vector from there to the window's final point. This gives the turn sense from
                // the path's own points, and a cross product of zero counts as clockwise.
                double u1x = mid.X1 - stdir.X1;
                double u1y = mid.Y1 - stdir.Y1;

                double u2x = end1.X2 - mid.X1;
                double u2y = end1.Y2 - mid.Y1;

                double cross = u1x * u2y - u1y * u2x;
                int diri = cross > 0 ? +1 : -1;   // +1 CCW, -1 CW

               
                // When GetArcDirection disagrees with this sign, its result is negated. For a
                // result of +1 or -1, that makes ArcDir match the path's own turn.
                if (diri != dir) { 
                  dir = dir*-1;
                }
                newpath.ArcDir = dir;


                // Angles are in degrees about the fitted center, measured counterclockwise from
                // the positive X axis.
                newpath.StartAngle = CadAngle(newpath.CX, newpath.CY, newpath.X1, newpath.Y1);
                newpath.EndAngle = CadAngle(newpath.CX, newpath.CY, newpath.X2, newpath.Y2);

                // // Midpoint geometry (for tip_x/tip_y/radius_mid)
                double mid1 = GetMidAngle(newpath.StartAngle, newpath.EndAngle, dir);

                // GetMidAngle returns radians, which Math.Cos and Math.Sin take directly. V is the
                // point on the fitted circle halfway along the arc, at the start Z.
                newpath.Vx = newpath.CX + Math.Cos(mid1) * newpath.Radius;
                newpath.Vy = newpath.CY + Math.Sin(mid1) * newpath.Radius;
                newpath.Vz = newpath.Z1;



                // Store the replacement entry
                replacements.Add(newpath);
            }

            // Replace backwards to keep indexing valid
            for (int i = windows.Count - 1; i >= 0; i--)
            {
                // Going from the last window back keeps earlier indices valid, because removing
                // items shifts only later ones. For window (4,11), this removes the 6 segments at
                // indices 5 to 10 and inserts the arc at index 5.
                int start = windows[i].Start + 1;
                int end = windows[i].End;
                int count = end - start;

                lines.RemoveRange(start, count);
                lines.Insert(start, replacements[i]);
            }

            return lines;
        }









        /// <summary>
        /// Signed angle in degrees from the first vector to the second, taken as atan2 of their
        /// cross and dot products and lying between -180 and 180. For (1,0) to (0,1), the cross is
        /// 1 and the dot is 0, giving 90.
        /// </summary>
        private double SignedAngle(double v1x, double v1y, double v2x, double v2y)
        {
            return Math.Atan2(v1x * v2y - v1y * v2x,
                              v1x * v2x + v1y * v2y) * 180.0 / Math.PI;
        }

        /// <summary>
        /// Takes start and end in degrees and returns the middle angle in radians. It first moves
        /// the end by whole turns so it lies ahead of the start in the arc's direction, and any Dir
        /// other than +1 counts as clockwise. For start 170, end -170 and Dir +1, the end becomes
        /// 190 degrees and the result is 180 degrees, about 3.1416.
        /// </summary>
        private double GetMidAngle(double startA, double endA, int Dir)
        {
            double s = startA * Math.PI / 180.0;
            double e = endA * Math.PI / 180.0;

            if (Dir == +1)
                while (e < s) e += 2*Math.PI;
            else
                while (e > s) e -= 2 * Math.PI;

            double mid = (s + e) * 0.5;

            return mid;    // CAD angle


        }

        /// <summary>
        /// Angle of a point about a center in degrees, between -180 and 180. A point directly below
        /// the center gives -90.
        /// </summary>
        private double CadAngle(double cx, double cy, double x, double y)
        {




            double angle = Math.Atan2(y - cy, x - cx) * 180.0 / Math.PI;

            if (angle > 180) { angle -= 360; }
            if (angle < -180) { angle += 360; }


            return angle;
        }
        /// <summary>
        /// Kasa least-squares circle fit
        /// Returns center X, center Y, and radius.
        /// </summary>
        private CircleInfo FitCircleKasa(List<clsXYZ> segWin)
        {




            // Convert vertex pairs into points
            List<(double px, double py)> P = new List<(double, double)>();

            // Uses each segment's midpoint, not its end points, as a sample on the circle, so a
            // window of n segments gives n points.
            foreach (var pt in segWin)
            {
                double px = (pt.X1 + pt.X2) * 0.5;
                double py = (pt.Y1 + pt.Y2) * 0.5;
                P.Add((px, py));

            }

            // These sums build the normal equations of a least-squares fit of x²+y² = Dx + Ey + F
            // over all the points.
            double sumX = 0, sumY = 0;
            double sumX2 = 0, sumY2 = 0;
            double sumXY = 0;
            double sumXZ = 0, sumYZ = 0;

            foreach (var p in P)
            {
                double x = p.px;
                double y = p.py;
                double Z = x * x + y * y;

                sumX += x;
                sumY += y;
                sumX2 += x * x;
                sumY2 += y * y;
                sumXY += x * y;

                sumXZ += x * Z;
                sumYZ += y * Z;
            }

            int m = P.Count;

            double[,] A = new double[3, 3];
            double[] B = new double[3];

            A[0, 0] = sumX2; A[0, 1] = sumXY; A[0, 2] = sumX;
            A[1, 0] = sumXY; A[1, 1] = sumY2; A[1, 2] = sumY;
            A[2, 0] = sumX; A[2, 1] = sumY; A[2, 2] = m;

            B[0] = sumXZ;
            B[1] = sumYZ;
            B[2] = sumX2 + sumY2;

            // Solve 3×3 system (Gaussian elimination)

            var sol = Solve3x3(A, B);

            // Null comes back when Solve3x3 finds no usable pivot.
            if (sol == null) return null;

            double D = sol[0];
            double E = sol[1];
            double F = sol[2];

            // Circle equation from Kasa:
            // x² + y² = Dx + Ey + F
            // center = (D/2, E/2)

            double cx = D / 2.0;
            double cy = E / 2.0;

            // For points on the circle with center (1,2) and radius 3, the fit gives D=2, E=4 and
            // F=4. The center is then (1,2) and the radius is sqrt(1+4+4), which is 3.
            double rad = Math.Sqrt((cx * cx + cy * cy) + F);


            var ci = new CircleInfo();
            ci.CenterX = cx;
            ci.CenterY = cy;
            ci.Radius = rad;

            return ci;
        }
        /// <summary>
        /// Solve 3×3 system using Gaussian elimination.
        /// </summary>
        private double[] Solve3x3(double[,] matA, double[] vecB)
        {
            // Works on a copy in a 3 by 4 augmented matrix, so the caller's arrays stay unchanged.
            double[,] mat = new double[3, 4];

            // Build augmented matrix
            for (int i = 0; i < 3; i++)
            {
                for (int j = 0; j < 3; j++) mat[i, j] = matA[i, j];
                mat[i, 3] = vecB[i];
            }

            // Gaussian elimination
            for (int col = 0; col < 3; col++)
            {
                // Pivot
                int pivot_row = col;
                // Partial pivoting picks the row with the largest absolute value in this column.
                // An absolute pivot below 1e-12 is treated as singular.
                double mx = Math.Abs(mat[col, col]);

                for (int r = col + 1; r < 3; r++)
                {
                    if (Math.Abs(mat[r, col]) > mx)
                    {
                        mx = Math.Abs(mat[r, col]);
                        pivot_row = r;
                    }
                }

                // Singular?
                if (mx < 1e-12)
                    return null;

                // Swap rows
                if (pivot_row != col)
                {
                    for (int c = 0; c < 4; c++)
                    {
                        double tmp = mat[col, c];
                        mat[col, c] = mat[pivot_row, c];
                        mat[pivot_row, c] = tmp;
                    }
                }

                // Normalize pivot row
                double pivot = mat[col, col];
                // Scaling the pivot row sets its diagonal entry to 1, so the later division by
                // mat[i,i] divides by 1.
                for (int c = col; c < 4; c++) mat[col, c] /= pivot;

                // Eliminate below
                for (int r = col + 1; r < 3; r++)
                {
                    double factor = mat[r, col];
                    for (int c = col; c < 4; c++)
                        mat[r, c] -= factor * mat[col, c];
                }
            }

            // Back substitution
            double[] sol = new double[3];
            for (int i = 2; i >= 0; i--)
            {
                double sum = mat[i, 3];
                for (int j = i + 1; j < 3; j++)
                    sum -= mat[i, j] * sol[j];

                sol[i] = sum / mat[i, i];
            }

            return sol;
        }


    }
}
