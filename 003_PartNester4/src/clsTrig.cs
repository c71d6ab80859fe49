/*
 * Geometry helpers for parts made of segment lists: distance, moving, reversing and winding tests.
 * Moving works on lstShape lists in place. movePart2 and movePart add a fixed offset to segment
 * coordinates. MovePartAbsolute first measures the combined bounds, picks a corner or the centre
 * through GetAnchorPoint, and hands the resulting offset to movePart. Changedirection reverses a
 * clsXYZ path and its arcs, and InsertConnectors bridges the gaps between consecutive segments.
 * GetArcDirection, DetermineDirectionByArea and DetermineDirection return 1 for counterclockwise,
 * -1 for clockwise and 0 when no turn is found.
 */
using Microsoft.VisualBasic;

using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace PartNester4
{
    public class clsTrig
    {
        public enum MoveAnchorr : int
        {
            BottomLeft = 0, // Default
            BottomRight = 1,
            TopLeft = 2,
            TopRight = 3,
            Center = 4
        }

        /// <summary>
        /// Parameters come in the order X1, X2, Y1, Y2, not as point pairs. Example:
        /// GetPointDistance(0, 3, 0, 4) gives sqrt(9 + 16) = 5, returned as a boxed double.
        /// </summary>
        public object GetPointDistance(object X1, object X2, object Y1, object Y2)
        {
            object GetPointDistanceRet;

            // function to get the distance from two points
            double MyD = 0.0d;

            // VisualBasic object operators subtract the arguments first, so numeric strings or
            // boxed numbers are accepted before conversion to double.
            MyD = Math.Sqrt(Math.Pow(Conversions.ToDouble(Operators.SubtractObject(X2, X1)), 2d) + Math.Pow(Conversions.ToDouble(Operators.SubtractObject(Y2, Y1)), 2d));
            GetPointDistanceRet = MyD;
            return GetPointDistanceRet;
        }

        /// <summary>
        /// Changes the segments in place and returns the same list. CX and CY move only for arcs
        /// and circles, wherever their centre lies.
        /// </summary>
        public List<lstShape> movePart2(List<lstShape> Shapes, double moveX, double MoveY)
        {
            // move part from the side bar
            List<lstShape> movePart2Ret;
            int i, j;
            // For an empty list, checked(0 - 1) is -1, so the loop body never runs.
            var lastShape = checked(Shapes.Count - 1);
            for (i = 0; i <= lastShape; i++)
            {
                // move the begin and end coords
                var lastSegment = checked(Shapes[i].Shape.Count - 1);
                for (j = 0; j <= lastSegment; j++)
                {
                    // Every segment shifts its endpoints and Vx/Vy whatever its kind. Example:
                    // moveX 10 turns a line from (0,0) to (5,0) into one from (10,0) to (15,0).
                    Shapes[i].Shape[j].X1 += moveX; 
                    Shapes[i].Shape[j].X2 += moveX;
                    Shapes[i].Shape[j].Y1 += MoveY;
                    Shapes[i].Shape[j].Y2 += MoveY;
                    Shapes[i].Shape[j].Vx += moveX;
                    Shapes[i].Shape[j].Vy += MoveY;
                    // The centre moves only for arc segments or for any segment of a circle shape;
                    // straight segments keep CX and CY as they were.
                    if (Shapes[i].Shape[j].isArc != 0 || Shapes[i].isCircle)
                    {
                        Shapes[i].Shape[j].CX += moveX;
                    }
                    if (Shapes[i].Shape[j].isArc != 0 || Shapes[i].isCircle)
                    {
                        Shapes[i].Shape[j].CY += MoveY;
                    }
                }
            }

            // The list returned is the same instance as the input, so the caller's shapes are
            // already moved.
            movePart2Ret = Shapes;
            return movePart2Ret;
        }


        /// <summary>
        /// Works in place like movePart2 but skips null shapes and null segments, and returns null
        /// for a null list.
        /// </summary>
        public List<lstShape> movePart(List<lstShape> shapes, double moveX, double moveY)
        {
            if (shapes == null)
                return shapes;

            foreach (var s in shapes)
            {
                if (s == null || s.Shape == null)
                    continue;

                // Circle shapes move only their centres; X1 to Y2 and Vx, Vy of their segments
                // stay as they were.
                if (s.isCircle)
                {
                    // Debug.Print is conditional on the DEBUG symbol, so release builds skip this
                    // output.
                    System.Diagnostics.Debug.Print(
                    $"Circle shape {s.ID} segCount={s.Shape.Count}");

                    foreach (var seg in s.Shape)
                    {
                        if (seg == null) continue;

                        seg.CX += moveX;
                        seg.CY += moveY;
                    }
                }
                else
                {
                    // normal parts
                    foreach (var seg in s.Shape)
                    {
                        if (seg == null) continue;

                        seg.X1 += moveX;
                        seg.X2 += moveX;
                        seg.Y1 += moveY;
                        seg.Y2 += moveY;

                        // Unlike movePart2, Vx/Vy and the centre move only on arc segments here,
                        // while straight segments shift only their endpoints.
                        if (seg.isArc != 0)
                        {
                            seg.Vx += moveX;
                            seg.Vy += moveY;
                        }

                        if (seg.isArc != 0)
                        {
                            seg.CX += moveX;
                            seg.CY += moveY;
                        }
                    }
                }
            }

            return shapes;
        }
        /// <summary>
        /// Moves the part so that the chosen anchor of its combined bounds lands on (absBaseX + x,
        /// absBaseY + y). Example: bounds (2,3) to (12,8), anchor BottomLeft and target (0,0) give
        /// an offset of (-2,-3); with the Center anchor the point moved is (7, 5.5).
        /// </summary>
        public List<lstShape> MovePartAbsolute(List<lstShape> shapes, double x, double y, AnchorPoint anchor, double absBaseX = 0, double absBaseY = 0 )
        {
            if (shapes == null || shapes.Count == 0)
                return shapes;

            // Move so that the anchored corner aligns with user input
            var bounds = modBounds.GetCombinedBounds(shapes);
            // If no bounds can be measured, the shapes are returned unmoved.
            if (!bounds.HasValue) return shapes;

            var anchorPoint = GetAnchorPoint(bounds, anchor);
            double targetX = absBaseX + x;
            double targetY = absBaseY + y;
            // The offset is worked out once from the bounds, and movePart then applies it to every
            // segment.
            double moveX = targetX - anchorPoint.X;
            double moveY = targetY - anchorPoint.Y;

            return movePart(shapes, moveX, moveY);
        }

        /// <summary>
        /// Picks a corner of the bounds, or the centre for Center and for any value with no
        /// explicit case. PointF stores floats, so the anchor is rounded to single precision before
        /// the offset is computed.
        /// </summary>
        private PointF GetAnchorPoint(modBounds.Bounds2D b, AnchorPoint anchor)
        {
            double centerX = (b.MinX + b.MaxX) / 2.0;
            double centerY = (b.MinY + b.MaxY) / 2.0;

            switch (anchor)
            {
                case AnchorPoint.BottomLeft:    return new PointF((float)b.MinX, (float)b.MinY);
                case AnchorPoint.BottomRight:   return new PointF((float)b.MaxX, (float)b.MinY);
                case AnchorPoint.TopRight:      return new PointF((float)b.MaxX, (float)b.MaxY);
                case AnchorPoint.TopLeft:       return new PointF((float)b.MinX, (float)b.MaxY);
                default:                        return new PointF((float)centerX, (float)centerY);
            }
        }
        // function to find the origin start coordinate of the program
        public void LowerLeft(clsParts p)
        {
            // iterate through all the shapes finding its lowest bound
            // we are trying to find perimier of shape to determine the x and y points
            int i;
            // Each shape's bounding box is recalculated before it is read. If several shapes are
            // perimeters, the last one sets the start; if none is, Start_X and Start_Y keep their
            // previous values.
            var lastShape = checked(p.Shapes.Count - 1);
            for (i = 0; i <= lastShape; i++)
            {
                p.Shapes[i].CalculateBoundingBox();
                if (p.Shapes[i].IsPerimeter == true)
                {
                    p.Start_X = p.Shapes[i].BoundingMinX;
                    p.Start_Y = p.Shapes[i].BoundingMinY;
                }
            }
        }

        /// <summary>
        /// Reverses the list in place and flips each segment so that the path runs backward. The
        /// same list instance is returned.
        /// </summary>
        public List<clsXYZ> Changedirection(List<clsXYZ> points)
        {
            List<clsXYZ> Changedirectionbetter;

            int i;


            clsXYZ original = new clsXYZ();
            // The order must be reversed as well as each segment's ends, so that the end of one
            // segment still meets the start of the next.
            points.Reverse();
            var lastPoint = checked(points.Count - 1);
            for (i = 0; i <= lastPoint; i++)
            {
                original = new clsXYZ();
                // A clone keeps the old values, because the swap overwrites X1 before X2 reads it.
                original = points[i].Clone();
                points[i].X1 = original.X2;
                points[i].Y1 = original.Y2;
                points[i].Z1 = original.Z2;
                points[i].X2 = original.X1;
                points[i].Y2 = original.Y1;
                points[i].Z2 = original.Z1;

                if (points[i].isArc != 0)
                {
                    // Angles are first brought to 0 to 360, then swapped and written back in DXF
                    // form. Example: start 30 and end 270 become start -90 and end 30, and ArcDir
                    // 1 becomes -1; Vx, Vy and the centre are left unchanged.
                    double startAngle = NormalizeTo360(original.StartAngle);
                    double endAngle = NormalizeTo360(original.EndAngle);
                    double newStart = endAngle;
                    double newEnd = startAngle;
                    int dir = (-1) * original.ArcDir;

                    // swap angles
                    points[i].StartAngle = NormalizeToDXF(newStart);
                    points[i].EndAngle = NormalizeToDXF(newEnd);
                    points[i].ArcDir = dir;
                }
            }

            Changedirectionbetter = points;
            return Changedirectionbetter;
        }

        /// <summary>
        /// Returns the sign of the cross product of the centre-to-start and centre-to-end vectors.
        /// Example: centre (0,0), start (1,0) and end (0,1) give 1*1 - 0*0 = 1. A half circle from
        /// (1,0) to (-1,0) gives 0.
        /// </summary>
        public int GetArcDirection(double cx, double cy, double x1, double y1, double x2, double y2)
        {
            int GetArcDirectionRet;

            // rel2start is x1,y1
            // vector from center to start point (x1, y1)
            double v1x = x1 - cx;
            double v1y = y1 - cy;

            // vector from center to end point (x2, y2)
            double v2x = x2 - cx;
            double v2y = y2 - cy;

            // Cross product to determine direction
            // if the points are colinear the cross product is 0
            double crossProduct = (v1x * v2y) - (v1y * v2x);

            if (crossProduct > 0)
            {
                // counterclockwise 1
                GetArcDirectionRet = 1;
            }
            else if (crossProduct < 0)
            {
                // clockwise -1
                GetArcDirectionRet = -1;
            }
            else
            {
                // colinear 0
                GetArcDirectionRet = 0;
            }

            return GetArcDirectionRet;
        }

        /// <summary>
        /// C# % keeps the sign of the dividend, so negative inputs need 360 added: -90 gives 270,
        /// and 720 gives 0. The result lies in [0, 360).
        /// </summary>
        private double NormalizeTo360(double a)
        {
            a = a % 360.0;
            double NormalizeTo360Ret;

            if (a < 0)
                a += 360.0;

            NormalizeTo360Ret = a;

            return NormalizeTo360Ret;
        }

        /// <summary>
        /// For inputs in [0, 360), as Changedirection passes, the result lies in (-180, 180]; 270
        /// becomes -90 and 180 stays 180.
        /// </summary>
        private double NormalizeToDXF(double a)
        {
            a = a % 360.0;
            double NormalizeToDXFRet;

            if (a > 180.0)
                a -= 360.0;

            NormalizeToDXFRet = a;

            return NormalizeToDXFRet;
        }


        /// <summary>
        /// Interleaves the original segment objects with new connector segments, each running from
        /// one segment's end to the next one's start. Even matching ends get a zero-length
        /// connector, so n segments give 2n-1 entries, and an empty list gives an empty list.
        /// </summary>
        public List<clsXYZ> InsertConnectors(List<clsXYZ> lst)
        {
            List<clsXYZ> InsertConnectorsRet;

            var tmpLst = new List<clsXYZ>();

            for (int i = 0; i < lst.Count; i++)
            {
                // add orignial segment
                var seg = lst[i];

                tmpLst.Add(seg);

                // if there is still a next segment then add connector
                if (i < lst.Count - 1)
                {
                    var nextSeg = lst[i + 1];

                    //createconnector segment seg.end and nextseg.start
                    var connector = new clsXYZ();
                    connector.X1 = seg.X2;
                    connector.Y1 = seg.Y2;
                    connector.Z1 = seg.Z2;
                    connector.X2 = nextSeg.X1;
                    connector.Y2 = nextSeg.Y1;
                    connector.Z2 = nextSeg.Z1;

                    tmpLst.Add(connector);
                }
            }
            InsertConnectorsRet = tmpLst;
            return InsertConnectorsRet;
        }

        /// <summary>
        /// Shoelace sum over the segment endpoints, so arcs count as their chords. Example: the
        /// unit square (0,0), (1,0), (1,1), (0,1) gives terms 0, 1, 1, 0 and a sum of 2, so the
        /// result is 1. Null or empty input gives 0, and a sum within tol of zero gives 0.
        /// </summary>
        public int DetermineDirectionByArea(List<clsXYZ> segs, double tol = 1e-9)
        {
            int DetermineDirectionByAreaRet;
            if (segs == null || segs.Count == 0)
            {
                DetermineDirectionByAreaRet = 0;
            }
            else
            {
                // sum of (x1*y2 - x2*y1) for each segment
                double sum = 0.0;
                foreach (var seg in segs)
                    sum += (seg.X1 * seg.Y2 - seg.X2 * seg.Y1);
                // fabs <= tol then colinear
                if (Math.Abs(sum) <= tol)
                {
                    DetermineDirectionByAreaRet = 0;
                }
                else if (sum > 0.0) // +ve is anti-clock
                {
                    DetermineDirectionByAreaRet = 1;
                }
                else
                {
                    DetermineDirectionByAreaRet = -1;
                } // if it is -ve it is clockwise
            }

            return DetermineDirectionByAreaRet;
        }
        /// <summary>
        /// Samples the path as each start point, plus Vx/Vy when isArc is exactly 1, plus the final
        /// end point. An empty list throws at points[-1] before any count check.
        /// </summary>
        public int DetermineDirection(List<clsXYZ> points)
        {
            int DetermineDirectionRet;
            clsXYZ last;
            List<PointF> orderedPoints = new List<PointF>();
            // extract points from segments
            foreach (var pt in points)
            {
                orderedPoints.Add(new PointF((float)pt.X1, (float)pt.Y1));
                if (pt.isArc == 1)
                    orderedPoints.Add(new PointF((float)pt.Vx, (float)pt.Vy));
            }
            // Only the last segment's end is added, so the path's closing point is counted once.
            last = points[checked(points.Count - 1)];
            orderedPoints.Add(new PointF((float)last.X2, (float)last.Y2));

            // Need at least 3 points to compute direction
            if (orderedPoints.Count < 3)
            {
                DetermineDirectionRet = 0;
                return DetermineDirectionRet;
            }

            // Check if the points are perfectly colinear
            double tolerance = 1e-5; // Tight tolerance for straight lines

            // collent the vector between the first 2 pionts
            var x0 = orderedPoints[0].X;
            var y0 = orderedPoints[0].Y;
            var x1 = orderedPoints[1].X;
            var y1 = orderedPoints[1].Y;

            var v01x = x1 - x0;
            var v01y = y1 - y0;

            // check if the remaining points are colinear
            bool isColinear = true;
            // Every point is tested against the line through the first two points. If those two
            // coincide, the cross products are all zero and the path counts as colinear.
            for (int i = 2; i < orderedPoints.Count; i++)
            {
                var xi = orderedPoints[i].X;
                var yi = orderedPoints[i].Y;
                var v02x = xi - x0;
                var v02y = yi - y0;

                // Calculate the cross product to check colinearity
                float crossProduct = (v01x * v02y) - (v01y * v02x);

                // If the cross product is not approximately zero, the points are not colinear
                if (Math.Abs(crossProduct) > tolerance)
                {
                    isColinear = false;
                    break;
                }
            }

            // Every colinear case returns 0; the branches only tell the cases apart and do not
            // change the result.
            if (isColinear)
            {
                // Use the first and last points to check horizontal or vertical direction
                var firstPoint = orderedPoints[0];
                var lastPoint = orderedPoints[orderedPoints.Count - 1];

                if (lastPoint.X > firstPoint.X)
                    DetermineDirectionRet = 0;  // Moving right
                else if (lastPoint.X < firstPoint.X)
                    DetermineDirectionRet = 0;  // Moving left
                else if (lastPoint.Y > firstPoint.Y)
                    DetermineDirectionRet = 0;  // Moving up
                else if (lastPoint.Y < firstPoint.Y)
                    DetermineDirectionRet = 0;  // Moving down
                else
                    DetermineDirectionRet = 0;  // Straight line with no clear horizontal or vertical movement
            }
            else
            {
                // Sum the turn at each point to find direction
                double crossSum = 0;
                float dx;
                float dy;
                PointF current;
                PointF next;
                float crossProduct;
                // Sums the cross products of each incoming edge and the next edge. Example: (0,0),
                // (1,0), (1,1), (0,0) gives 1 at each of the two inner points, a sum of 2, and so
                // the result 1.
                for (int i = 1; i < orderedPoints.Count - 1; i++)
                {
                    dx = orderedPoints[i].X - orderedPoints[i - 1].X;
                    dy = orderedPoints[i].Y - orderedPoints[i - 1].Y;
                    current = orderedPoints[i];
                    next = orderedPoints[checked(i + 1)];
                    crossProduct = dx * (next.Y - current.Y) - dy * (next.X - current.X);

                    crossSum = crossSum + crossProduct;
                }

                if (crossSum > 0.0d)
                    DetermineDirectionRet = 1;
                else if (crossSum < 0.0d)
                    DetermineDirectionRet = -1;
                else
                    DetermineDirectionRet = 0;
            }
            return DetermineDirectionRet;
        }


        /// <summary>
        /// Takes the sign of the cross product of P1 to PM and P1 to P2. Colinear points give -1,
        /// because zero does not pass the &gt; test. Example: (1,0), (0,1), (-1,0) gives 2 and so
        /// 1.
        /// </summary>
        private int ComputeArcDir((double X, double Y) P1, (double X, double Y) PM, (double X, double Y) P2)
        {
            double v1x = PM.X - P1.X, v1y = PM.Y - P1.Y;
            double v2x = P2.X - P1.X, v2y = P2.Y - P1.Y;
            double cross = v1x * v2y - v1y * v2x;
            return (cross > 0.0) ? 1 : -1;
        }




    }
}
