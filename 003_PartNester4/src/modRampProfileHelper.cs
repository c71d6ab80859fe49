using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;


// ================================================================
// Ramp profile helper (FULL PROFILE + optional lead-in rotated beyond destination)
// - Walks ramps by distance (does NOT start at a Z transition vertex)
// - Continues with **profile** copy from the true ramp EndPoint
// - Avoids overlapping levels
// - Adds final rectangle at Zend
// ================================================================

namespace PartNester4
{
    /// <summary>
    /// Stateless helpers that turn a flat XY polyline into stepped toolpath segments. Every segment
    /// they emit is a straight line with isArc, ArcDir, Radius, angles and V components zeroed;
    /// only BuildSpiralCircleSegments fills Vx/Vy/Vz.
    /// </summary>
    internal static class modRampProfileHelper
    {
        // result from walking polyline point-by-point until a target distance is reached
        public class RampWalkResult
        {
            // carried segments for this ramp segment (copy) - includes start from given point to destination
            public List<clsXYZ> Segments { get;set; }

            // the point (destination) at the end of this ramp (where profile should continue)
            public PointF EndPoint { get; set; }
            // index of the segment where EndPoint occurs (segment index = lines index used for WalkPolyline)
            public int EndIndex { get; set; }
            // relative position (0..1) within that segment (0 if EndPoint is at segment start, 1 if at segment end)
            public double EndT { get; set; }

            /// <summary>
            /// Segments always starts as an empty list, so callers can enumerate it without a null
            /// check, even when the walk covers no distance.
            /// </summary>
            public RampWalkResult()
            {
                Segments = new List<clsXYZ>();
            }
        }



        // returns the Z levels to use for steps (z1..zn) ending at Zend
        public static List<double> ComputeZLevels(double Zstart, double Zend, int numSteps)
        {
            List<double> result = new List<double>();
            // With zero, one or a negative step count the whole depth is taken in a single level
            // at Zend. Zstart is then not returned at all.
            if (numSteps <= 1)
            {
                result.Add(Zend);
                return result;
            }

            // The levels are equal increments that exclude Zstart and end at Zend. For example,
            // Zstart 0, Zend -3 and 3 steps give -1, -2 and -3. The last value can differ from
            // Zend by floating-point rounding.
            double delta = (Zend - Zstart) / numSteps;
            for (int i = 1; i <= numSteps; i++)
            {
                double z = Zstart + delta * i;
                result.Add(z);
            }

            return result;
        }

        // return sum of segment lengths for polyline
        public static double TotalPolylineLength(List<clsXYZ> lines)
        {
            double total = 0;
            foreach (clsXYZ s in lines)
            {
                double dx = s.X2 - s.X1;
                double dy = s.Y2 - s.Y1;
                total += Math.Sqrt(dx * dx + dy * dy);
            }
            return total;
        }

        // walk along the polyline starting at startPoint (not at startIndex vertex necessarily) for given distance
        // returns new endpoint + endindex + endT, and a list of carried segments (Z = 0)
        public static RampWalkResult WalkPolyline(List<clsXYZ> lines, int startIndex, PointF startPoint, double distanceToTravel)
        {
            RampWalkResult result = new RampWalkResult();
            double remaining = distanceToTravel;
            int idx = startIndex;
            PointF pt = startPoint;

            // The first segment is measured from pt, not from its own start vertex. A walk that
            // begins partway along a segment only counts the part that is left.
            while (remaining > 0 && idx < lines.Count)
            {
                clsXYZ segStructPGP2 = lines[idx];
                PointF segEnd = new PointF((float)segStructPGP2.X2, (float)segStructPGP2.Y2);
                double segLen = Math.Sqrt(Math.Pow(segEnd.X - pt.X, 2) + Math.Pow(segEnd.Y - pt.Y, 2));

                // The strict comparison matters when the distance runs out exactly on a vertex. In
                // that case the whole segment is taken, idx moves past it, and the exit after the
                // loop reports EndT = 1.0 on the following index, or on the last index once the
                // list is used up.
                if (segLen > remaining)
                {
                    // stop inside this segment
                    double t = remaining / segLen;
                    double newX = pt.X + (segEnd.X - pt.X) * t;
                    double newY = pt.Y + (segEnd.Y - pt.Y) * t;

                    // carried geometry part from pt -> newPoint
                    clsXYZ carried = new clsXYZ();
                    // Carried segments have Z = 0 here. CreateRampSegments assigns the ramp Z
                    // afterwards.
                    carried.X1 = pt.X; carried.Y1 = pt.Y; carried.Z1 = 0.0;
                    carried.X2 = newX; carried.Y2 = newY; carried.Z2 = 0.0;
                    carried.isArc = 0;
                    carried.ArcDir = 0;
                    carried.Radius = 0;
                    carried.StartAngle = 0;
                    carried.EndAngle = 0;
                    carried.Vx = 0; carried.Vy = 0; carried.Vz = 0;
                    result.Segments.Add(carried);

                    result.EndPoint = new PointF((float)newX, (float)newY);
                    result.EndIndex = idx;
                    result.EndT = t;
                    return result;
                }
                else
                {
                    // take entire segment and continue
                    clsXYZ carried = new clsXYZ();
                    carried.X1 = pt.X; carried.Y1 = pt.Y; carried.Z1 = 0.0;
                    carried.X2 = segEnd.X; carried.Y2 = segEnd.Y; carried.Z2 = 0.0;
                    carried.isArc = 0;
                    carried.ArcDir = 0;
                    carried.Radius = 0;
                    carried.StartAngle = 0;
                    carried.EndAngle = 0;
                    carried.Vx = 0; carried.Vy = 0; carried.Vz = 0;
                    result.Segments.Add(carried);

                    remaining -= segLen;
                    idx += 1;
                    pt = segEnd;
                    // continue loop while remaining > 0
                }
            }

            // If loop exits because remaining <= 0 or idx >= lines.Count:
            // If idx >= lines.Count, clamp to last index and EndT = 1.0
            result.EndPoint = pt;
            // If we've consumed entire polyline, set to last segment
            result.EndIndex = Math.Min(idx, lines.Count - 1);
            result.EndT = 1.0;
            return result;
        }



        // Create carried segments for the ramp segment by walking from startPt for rampDist.
        // Each carried sub-segment gets Z linear in cumulative distance from Zprev -> Zcurr.
        // Returns tuple: Item1 = carried segments (Z assigned), Item2 = walk result (EndPoint, EndIndex, EndT)
        public static Tuple<List<clsXYZ>, RampWalkResult> CreateRampSegments(
            List<clsXYZ> lines,
            int startIndex,
            PointF startPt,
            double rampDist,
            double Zprev,
            double Zcurr)
        {
            // The walk can cover less than rampDist when the polyline ends first.
            RampWalkResult walk = WalkPolyline(lines, startIndex, startPt, rampDist);
            List<clsXYZ> rampSegs = new List<clsXYZ>();

            // compute achieved distance (handles possible truncated distance at polyline end)
            double achieved = 0;
            foreach (clsXYZ s in walk.Segments)
            {
                double dx = s.X2 - s.X1;
                double dy = s.Y2 - s.Y1;
                achieved += Math.Sqrt(dx * dx + dy * dy);
            }

            // An empty ramp list goes with a walk result that still holds the start position.
            // Callers continue the profile from there.
            if (achieved == 0)
            {
                return Tuple.Create(rampSegs, walk);
            }

            // assign Z by distance along the carried list
            double cumVia = 0;
            foreach (clsXYZ s in walk.Segments)
            {
                double dx = s.X2 - s.X1;
                double dy = s.Y2 - s.Y1;
                double len = Math.Sqrt(dx * dx + dy * dy);

                // Z is spread over the distance actually walked, not over rampDist, so the ramp
                // always reaches Zcurr. For example, pieces 3 and 1 long going from 0 to -2 get Z
                // 0 to -1.5 and then -1.5 to -2.
                double zStart = Zprev + (Zcurr - Zprev) * (cumVia / achieved);
                double zEnd = Zprev + (Zcurr - Zprev) * ((cumVia + len) / achieved);

                clsXYZ carried = new clsXYZ();
                carried.X1 = s.X1;
                carried.Y1 = s.Y1;
                carried.Z1 = zStart;

                carried.X2 = s.X2;
                carried.Y2 = s.Y2;
                carried.Z2 = zEnd;

                carried.isArc = 0;
                carried.ArcDir = 0;
                carried.Radius = 0;
                carried.StartAngle = 0;
                carried.EndAngle = 0;
                carried.Vx = 0;
                carried.Vy = 0;
                carried.Vz = 0;

                rampSegs.Add(carried);

                cumVia += len;
            }

            return Tuple.Create(rampSegs, walk);
        }

        // Create profile (uncut) segments starting from the ramp EndPoint to the end of the polyline.
        // Uses 'startT' to cut the first polyline segment when ramp ended inside it.
        public static List<clsXYZ> CreateProfileSegments(List<clsXYZ> lines, int startIndex, double startT, PointF startPt, double Zlevel)
        {
            List<clsXYZ> profileSegs = new List<clsXYZ>();

            // if not empty, add cut version of first segment
            PointF prevEnd = startPt;
            int idx = startIndex;
            if (idx < lines.Count)
            {
                clsXYZ firstSegStructP3 = lines[idx];
                PointF segEnd = new PointF((float)firstSegStructP3.X2, (float)firstSegStructP3.Y2);
                // startT below 1 means the start lies inside lines[startIndex], so only the
                // remaining part, from startPt to that segment's end, is emitted. At 1.0 or above,
                // that segment is skipped entirely.
                if (startT < 1.0)
                {
                    // cut part from prevEnd -> segEnd
                    clsXYZ cut = new clsXYZ();
                    cut.X1 = prevEnd.X;
                    cut.Y1 = prevEnd.Y;
                    cut.Z1 = Zlevel;
                    cut.X2 = segEnd.X;
                    cut.Y2 = segEnd.Y;
                    cut.Z2 = Zlevel;
                    cut.isArc = 0;
                    cut.ArcDir = 0;
                    cut.Radius = 0;
                    cut.StartAngle = 0;
                    cut.EndAngle = 0;
                    cut.Vx = 0; cut.Vy = 0; cut.Vz = 0;
                    profileSegs.Add(cut);

                    prevEnd = segEnd;
                    idx += 1;
                }
                // else: ramp consumed whole first segment, so profile should start with next segment
            }

            // now add full segments idx..(n-1)
            while (idx < lines.Count)
            {
                clsXYZ s = lines[idx];
                clsXYZ carried = new clsXYZ();
                carried.X1 = s.X1;
                carried.Y1 = s.Y1;
                carried.Z1 = Zlevel;

                carried.X2 = s.X2;
                carried.Y2 = s.Y2;
                carried.Z2 = Zlevel;

                carried.isArc = 0;
                carried.ArcDir = 0;
                carried.Radius = 0;
                carried.StartAngle = 0;
                carried.EndAngle = 0;
                carried.Vx = 0; carried.Vy = 0; carried.Vz = 0;

                profileSegs.Add(carried);
                idx += 1;
            }

            return profileSegs;
        }

        // MAIN: Generate ramp in steps.
        // lines must be input horizontal path in XY plane (Z=0 presumed).
        // Returns carried output geometry (segments with Z interpolated) including profile copies.
        public static List<clsXYZ> GenerateRampProfile(
             List<clsXYZ> lines,
             double Zstart,
             double Zend,
             int numSteps,
             double rampDist,
             double leadInAngleDeg = 0.0
            )
        {
            List<clsXYZ> result = new List<clsXYZ>();
            if (lines == null || lines.Count == 0)
                return result;

            // compute steps (z1..z_n)
            List<double> zSteps = ComputeZLevels(Zstart, Zend, numSteps);

            // cut point begin = first vertex
            PointF currPt = new PointF((float)lines[0].X1, (float)lines[0].Y1);
            int currIndex = 0;
            double currT = 0;
            double ZprevLevel = Zstart;

            List<clsXYZ> lastRampSegments = null;

            // i is 1-based, so zSteps[i - 1] is the current level and i == zSteps.Count marks the
            // last level.
            for (int i = 1; i <= zSteps.Count; i++)
            {
                double Zcurr = zSteps[i - 1];
                Tuple<List<clsXYZ>, RampWalkResult> rampData = CreateRampSegments(lines, currIndex, currPt, rampDist, ZprevLevel, Zcurr);
                List<clsXYZ> rampSegs = rampData.Item1;
                RampWalkResult walk = rampData.Item2;

                // add ramp segments
                List<clsXYZ> rotatedSegs;
                // Only the first ramp is rotated. Later ramps and all profile passes follow the
                // path unchanged.
                if (i == 1 && Math.Abs(leadInAngleDeg) > 1e-7 && rampSegs != null && rampSegs.Count > 0)
                {
                    // clone ramp segs so the originals stay untouched
                    rotatedSegs = CloneSegList(rampSegs);

                    // pivot = last rampSegs point
                    PointF pivot = 
                        new PointF(
                                  (float)rotatedSegs[rotatedSegs.Count - 1].X2,
                                  (float)rotatedSegs[rotatedSegs.Count - 1].Y2);

                    // we want every *segment*, including this last one, to rotate around pivot
                    // so go all the way to 0
                    for (int k = 0; k < rotatedSegs.Count; k++)
                    {
                        clsXYZ ss = rotatedSegs[k];

                        PointF A0 = new PointF((float)ss.X1, (float)ss.Y1);
                        PointF A1 = new PointF((float)ss.X2, (float)ss.Y2);

                        PointF A0r = RotatePoint(A0, pivot, leadInAngleDeg);
                        PointF A1r = RotatePoint(A1, pivot, leadInAngleDeg);

                        ss.X1 = A0r.X;
                        ss.Y1 = A0r.Y;
                        ss.X2 = A1r.X;
                        ss.Y2 = A1r.Y;

                        // just in case rampSegs ever had arc flags, force to line
                        ss.isArc = 0;
                        ss.Vx = 0.0;
                        ss.Vy = 0.0;
                        ss.Vz = 0.0;
                    }
                }
                else
                {
                    rotatedSegs = CloneSegList(rampSegs);
                }

                result.AddRange(rotatedSegs);

                if (i == zSteps.Count)
                {
                    // The final flat pass copies the unrotated ramp, so it retraces the path even
                    // when a lead-in angle was used.
                    lastRampSegments = CloneSegList(rampSegs);
                }

                // set new current pt/index/t from walk.EndPoint (the ramp end)
                currPt = walk.EndPoint;
                currIndex = walk.EndIndex;
                currT = walk.EndT;

                // create profile segments from current location to the end of the polyline
                List<clsXYZ> profileSegs = CreateProfileSegments(lines, currIndex, currT, currPt, Zcurr);
                foreach (clsXYZ s in profileSegs)
                    result.Add(CloneLineSeg(s));

                // new currPt becomes last point of profile (the actual successor)
                if (profileSegs.Count > 0)
                {
                    var last = profileSegs.Last();
                    // On a closed path this last point equals the first vertex. The next ramp then
                    // starts again from the beginning of the path.
                    currPt = new PointF((float)last.X2, (float)last.Y2);
                }

                // 🔥 recompute currIndex/currT from currPt
                if (i < zSteps.Count)
                {
                    // The lookup returns t = 0 on a vertex match, so CreateProfileSegments then
                    // emits the whole matched segment.
                    FindSegmentIndexAtPoint(lines, currPt, out currIndex, out currT);
                }

                ZprevLevel = Zcurr;
            }

            // final horizontal rectangle at Zend using the last ramp segment length
            if (lastRampSegments != null && lastRampSegments.Count > 0)
            {
                {
                    foreach (clsXYZ ss in lastRampSegments)
                    {
                        clsXYZ finalCarried = new clsXYZ();
                        finalCarried.X1 = ss.X1;
                        finalCarried.Y1 = ss.Y1;
                        finalCarried.Z1 = Zend;

                        finalCarried.X2 = ss.X2;
                        finalCarried.Y2 = ss.Y2;
                        finalCarried.Z2 = Zend;

                        finalCarried.isArc = 0;
                        finalCarried.ArcDir = 0;
                        finalCarried.Radius = 0;
                        finalCarried.StartAngle = 0;
                        finalCarried.EndAngle = 0;
                        finalCarried.Vx = 0; finalCarried.Vy = 0; finalCarried.Vz = 0;

                        result.Add(finalCarried);
                    }
                }
            }
            return result;
        }

        // MAIN: Generate ramp in steps.
        // lines must be input horizontal path in XY plane (Z=0 presumed).
        // Returns carried output geometry (segments with Z interpolated) including profile copies.
        public static List<clsXYZ> GenerateRampProfile2(
             List<clsXYZ> lines,
             double Zstart,
             double Zend,
             int numSteps,
             double rampDist)
        {
            List<clsXYZ> result = new List<clsXYZ>();
            if (lines == null || lines.Count == 0)
                return result;

            // compute steps (z1..zn)
            List<double> zSteps = ComputeZLevels(Zstart, Zend, numSteps);

            // start "cut point" at its beginning
            PointF currPt = new PointF((float)lines[0].X1, (float)lines[0].Y1);
            int currIndex = 0;
            double currT = 0; // local parameter on segment currIndex (0 at segment start)
            double ZprevLevel = Zstart;

            List<clsXYZ> lastRampSegments = null;

            // iterate steps
            for (int i = 1; i <= zSteps.Count; i++)
            {
                double Zcurr = zSteps[i - 1];

                // create ramp from currPt (on currIndex) walking rampDist in XY, assigning Z curve
                Tuple<List<clsXYZ>, RampWalkResult> rampData =
                    CreateRampSegments(lines, currIndex, currPt, rampDist, ZprevLevel, Zcurr);
                List<clsXYZ> rampSegs = rampData.Item1;
                RampWalkResult walk = rampData.Item2;

                // add ramp segments (carried exactly as they are)
                result.AddRange(rampSegs);

                if (i == zSteps.Count)
                    lastRampSegments = rampSegs;

                // set new current pt/index/t from walk.EndPoint (the ramp end)
                currPt = walk.EndPoint;
                currIndex = walk.EndIndex;
                currT = walk.EndT;

                // create profile segments from current location to the end of the polyline
                List<clsXYZ> profileSegs =
                    CreateProfileSegments(lines, currIndex, currT, currPt, Zcurr);
                result.AddRange(profileSegs);

                // new currPt becomes last point of profile (the actual successor)
                if (profileSegs.Count > 0)
                {
                    var last = profileSegs.Last();
                    currPt = new PointF((float)last.X2, (float)last.Y2);
                }

                // recompute currIndex/currT from currPt (NEW POINT)
                if (i < zSteps.Count)
                {
                    FindSegmentIndexAtPoint(lines, currPt, out currIndex, out currT);
                }

                ZprevLevel = Zcurr;
            }

            // final horizontal rectangle at Zend using the last ramp segment length
            if (lastRampSegments != null && lastRampSegments.Count > 0)
            {
                foreach (var seg in lastRampSegments)
                {
                    clsXYZ copySeg = new clsXYZ();
                    copySeg.X1 = seg.X1;
                    copySeg.Y1 = seg.Y1;
                    copySeg.Z1 = Zend;
                    copySeg.X2 = seg.X2;
                    copySeg.Y2 = seg.Y2;
                    copySeg.Z2 = Zend;
                    copySeg.isArc = 0;
                    copySeg.ArcDir = 0;
                    copySeg.Radius = 0;
                    copySeg.StartAngle = 0;
                    copySeg.EndAngle = 0;
                    copySeg.Vx = 0;
                    copySeg.Vy = 0;
                    copySeg.Vz = 0;
                    result.Add(copySeg);
                }
            }

            return result;
        }

        // Generate ramp profile for OPEN polylines
        // Each Z level: ramp down from the start, go back along the ramp at level, then follow the whole path at level
        // Returns one group of segments per Z level
        public static List<List<clsXYZ>> GenerateRampProfileOpen(
             List<clsXYZ> lines,
             double Zstart,
             double Zend,
             int numSteps,
             double rampDist)
        {
            List<List<clsXYZ>> result = new List<List<clsXYZ>>();
            if (lines == null || lines.Count == 0)
                return result;

            List<double> zSteps = ComputeZLevels(Zstart, Zend, numSteps);
            double ZprevLevel = Zstart;

            for (int i = 1; i <= zSteps.Count; i++)
            {
                double Zcurr = zSteps[i - 1];

                PointF startPt = new PointF((float)lines[0].X1, (float)lines[0].Y1);
                PointF currPt = startPt;
                int currIndex = 0;
                double currT = 0;
                List<clsXYZ> levelSegs = new List<clsXYZ>();

                // ramp down from start
                Tuple<List<clsXYZ>, RampWalkResult> rampData =
                    CreateRampSegments(lines, currIndex, currPt, rampDist, ZprevLevel, Zcurr);
                List<clsXYZ> rampSegs = rampData.Item1;
                levelSegs.AddRange(rampSegs);

                // go back along the ramp to the start at this level
                if (rampSegs != null && rampSegs.Count > 0)
                {
                    // Walking in reverse with start and end swapped makes the return trip run
                    // end-to-start and stay connected.
                    for (int k = rampSegs.Count - 1; k >= 0; k--)
                    {
                        clsXYZ s = rampSegs[k];
                        levelSegs.Add(MakeLineSeg(s.X2, s.Y2, Zcurr, s.X1, s.Y1, Zcurr));
                    }
                }

                // follow the whole path at this level
                currPt = startPt;
                currIndex = 0;
                currT = 0;
                List<clsXYZ> profileSegs =
                    CreateProfileSegments(lines, currIndex, currT, currPt, Zcurr);
                levelSegs.AddRange(profileSegs);

                // One list per level, in the same order as zSteps.
                result.Add(levelSegs);

                ZprevLevel = Zcurr;
            }

            return result;
        }


        // -------------------------
        // Internal geometry helpers
        // -------------------------
        private static double DegToRad(double deg)
        {
            return (deg * Math.PI / 180.0);
        }

        private static clsXYZ CloneLineSeg(clsXYZ src)
        {
            clsXYZ cloneSegProf = new clsXYZ();
            cloneSegProf.X1 = src.X1;
            cloneSegProf.Y1 = src.Y1;
            cloneSegProf.Z1 = src.Z1;

            cloneSegProf.X2 = src.X2;
            cloneSegProf.Y2 = src.Y2;
            cloneSegProf.Z2 = src.Z2;

            cloneSegProf.isArc = 0;
            cloneSegProf.ArcDir = 0;
            cloneSegProf.Radius = 0;
            cloneSegProf.StartAngle = 0;
            cloneSegProf.EndAngle = 0;
            cloneSegProf.Vx = 0;
            cloneSegProf.Vy = 0;
            cloneSegProf.Vz = 0;
            return cloneSegProf;
        }

        private static List<clsXYZ> CloneSegList(List<clsXYZ> src)
        {
            List<clsXYZ> dst = new List<clsXYZ>();
            if (src == null)
                return dst;

            foreach (var ss in src)
                dst.Add(CloneLineSeg(ss));

            return dst;
        }

        /// <summary>
        /// This is the standard 2D rotation about pivot. The result is rounded back to float by
        /// PointF.
        /// </summary>
        private static PointF RotatePoint(PointF p, PointF pivot, double angleDeg)
        {
            double a = DegToRad(angleDeg);
            double ca = Math.Cos(a);
            double sa = Math.Sin(a);

            double dx = p.X - pivot.X;
            double dy = p.Y - pivot.Y;

            double rx = dx * ca - dy * sa;
            double ry = dx * sa + dy * ca;

            return new PointF((float)(pivot.X + rx), (float)(pivot.Y + ry));
        }

        private static clsXYZ MakeLineSeg(double x1, double y1, double z1,
                                         double x2, double y2, double z2)
        {
            clsXYZ ss = new clsXYZ();
            ss.X1 = x1;
            ss.Y1 = y1;
            ss.Z1 = z1;

            ss.X2 = x2;
            ss.Y2 = y2;
            ss.Z2 = z2;

            ss.isArc = 0;
            ss.ArcDir = 0;
            ss.Radius = 0;
            ss.StartAngle = 0;
            ss.EndAngle = 0;
            ss.Vx = 0;
            ss.Vy = 0;
            ss.Vz = 0;
            return ss;
        }

        /// <summary>
        /// Find the segment index and local t (0..1) on that segment for a given point currPt.
        /// Works with input polyline and matches by exact/near match (eps tolerance).
        /// </summary>
        private static void FindSegmentIndexAtPoint(List<clsXYZ> lines, PointF currPt, out int currIndex, out double currT)
        {
            const double eps = 1e-4;

            for (int i = 0; i < lines.Count; i++)
            {
                clsXYZ cs = lines[i];
                PointF a = new PointF((float)cs.X1, (float)cs.Y1);
                PointF b = new PointF((float)cs.X2, (float)cs.Y2);

                // 🔥 check vertices first
                if (Math.Abs(currPt.X - a.X) < eps && Math.Abs(currPt.Y - a.Y) < eps)
                {
                    currIndex = i;
                    currT = 0.0;
                    return;
                }
                if (Math.Abs(currPt.X - b.X) < eps && Math.Abs(currPt.Y - b.Y) < eps)
                {
                    // A match on an end vertex reports the next segment at t = 0. For the last
                    // segment this index equals lines.Count, so the following profile pass emits
                    // nothing.
                    currIndex = i + 1;
                    currT = 0.0;
                    return;
                }

                // Compute param t along segment
                double dx = b.X - a.X;
                double dy = b.Y - a.Y;
                double len = Math.Sqrt(dx * dx + dy * dy);
                // Zero-length segments would divide by zero in the projection, so they are
                // skipped.
                if (len < eps) continue; // degenerate

                double t = ((currPt.X - a.X) * dx + (currPt.Y - a.Y) * dy) / (len * len);
                if (t > -eps && t < 1.0 + eps)
                {
                    double projX = a.X + t * dx;
                    double projY = a.Y + t * dy;
                    if (Math.Abs(projX - currPt.X) < eps && Math.Abs(projY - currPt.Y) < eps)
                    {
                        currIndex = i;
                        // The tolerance lets t fall slightly outside 0..1, so it is clamped back
                        // into range.
                        currT = Math.Max(0, Math.Min(1, t));
                        return;
                    }
                }
            }

            // If nothing found, fallback to last segment end
            currIndex = lines.Count - 1;
            currT = 1.0;
        }

        /// <summary>
        /// Build a polyline approximating a circular spiral, assigning Z linearly along the path.
        /// Returns segments with Z (carried).
        /// - centerX/centerY: circle center
        /// - radius: circle radius
        /// - turns: number of full turns
        /// - zStart: starting Z at angle=start
        /// - zEnd: ending Z of spiral
        /// - maxChordLength: maximum chord length between sampled points (controls smoothness)
        /// - startAngleDeg: starting angle in degrees
        /// - ccw: true = counter-clockwise, false = clockwise
        /// </summary>
        public static List<clsXYZ> BuildSpiralCircleSegments(
            double centerX, double centerY,
            double radius,
            double turns,
            double zStart, double zEnd,
            double maxChordLength = 0.04,
            double startAngleDeg = 0.0,
            bool ccw = true)
        {
            List<clsXYZ> segs = new List<clsXYZ>();
            // A non-positive radius or number of turns returns an empty list before the chord
            // length is checked.
            if (radius <= 0 || turns <= 0) return segs;

            if (maxChordLength <= 0)
                throw new ArgumentException("maxChordLength must be > 0");

            // circumference
            double circumference = 2.0 * Math.PI * radius;

            // base number of steps for a single full turn, sized by chord length
            int stepsPerTurn = (int)Math.Ceiling(circumference / maxChordLength);
            // Small circles still get at least 12 segments per turn.
            if (stepsPerTurn < 12) stepsPerTurn = 12; // fallback minimum

            // Fractional turns round up the segment count. For example, 158 per turn times 2.5
            // turns gives 395 segments, which are then spread evenly over the exact angle, so the
            // spiral ends exactly at the requested angle.
            int segCount = (int)Math.Ceiling(stepsPerTurn * turns);

            double a0 = startAngleDeg * Math.PI / 180.0;
            double dir = ccw ? 1.0 : -1.0;

            for (int i = 0; i < segCount; i++)
            {
                double t1 = (double)i / segCount;
                double t2 = (double)(i + 1) / segCount;

                double ang1 = a0 + dir * (2.0 * Math.PI * turns) * t1;
                double ang2 = a0 + dir * (2.0 * Math.PI * turns) * t2;

                double x1 = centerX + radius * Math.Cos(ang1);
                double y1 = centerY + radius * Math.Sin(ang1);

                // Angle steps are equal, so a linear Z by index gives a constant descent per unit
                // of path length.
                double z1 = zStart + (zEnd - zStart) * (double)i / segCount;
                double x2 = centerX + radius * Math.Cos(ang2);
                double y2 = centerY + radius * Math.Sin(ang2);

                double z2 = zStart + (zEnd - zStart) * (double)(i + 1) / segCount;
                clsXYZ seg = new clsXYZ();
                seg.X1 = x1;
                seg.Y1 = y1;
                seg.Z1 = z1;
                seg.X2 = x2;
                seg.Y2 = y2;
                seg.Z2 = z2;
                seg.isArc = 0;
                seg.ArcDir = 0;
                seg.Radius = 0;
                // Unlike the other builders here, V holds the segment midpoint rather than zeros.
                // StartAngle and EndAngle are not set.
                seg.Vx = (x1 + x2) / 2.0;
                seg.Vy = (y1 + y2) / 2.0;
                seg.Vz = (z1 + z2) / 2.0;
                segs.Add(seg);
            }

            return segs;
        }



    }
}
