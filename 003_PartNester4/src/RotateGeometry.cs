/*
 * Produces rotated copies of part geometry about a chosen pivot and leaves the input shapes
 * untouched. RotatePart copies each shape's header fields, then rebuilds every segment by passing
 * its points through RotatePoint. Arc segments also get new start and end angles from
 * ComputeAngle, which turns a point's direction from the arc centre into degrees through
 * Normalize360. Angles are in degrees, and a positive angle turns counterclockwise when Y points
 * up.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
    public sealed class RotateGeometry
    {
        /// <summary>
        /// Returns new shape and segment objects, one per input and in input order; an empty list
        /// gives an empty list. Z values, radius, arc direction and flags are copied as they are,
        /// while X and Y are handled by segment kind.
        /// </summary>
        public static List<lstShape> RotatePart(List<lstShape> shapes, double rotationAngle, double Rx, double Ry)
        {
            var result = new List<lstShape>();
            foreach (var s in shapes)
            {
                // Clone shape header
                var copiedShape = new lstShape
                {
                    isclosed = s.isclosed,
                    isCircle = s.isCircle,
                    LayerName = s.LayerName,
                    isToolPath = s.isToolPath,
                    Side = s.Side,
                    ID = s.ID,
                    IsPerimeter = s.IsPerimeter
                };

                // Clone segments
                foreach (var seg in s.Shape)
                {
                    var newSeg = new clsXYZ
                    {
                        Z1 = seg.Z1,
                        Z2 = seg.Z2,
                        Radius = seg.Radius,
                        isArc = seg.isArc,
                        ArcDir = seg.ArcDir,
                        Vz = seg.Vz,
                        CZ = seg.CZ
                    };

                    double px = 0, py = 0;

                    // Rotate start/end
                    if (seg.isArc == 0 && !s.isCircle)
                    {
                        RotatePoint(seg.X1, seg.Y1, Rx, Ry, rotationAngle, ref px, ref py);
                        newSeg.X1 = px;
                        newSeg.Y1 = py;
                        RotatePoint(seg.X2, seg.Y2, Rx, Ry, rotationAngle, ref px, ref py);
                        newSeg.X2 = px;
                        newSeg.Y2 = py;
                        newSeg.Vx = seg.Vx;
                        newSeg.Vy = seg.Vy;
                        newSeg.CX = seg.CX;
                        newSeg.CY = seg.CY;
                        newSeg.StartAngle = seg.StartAngle;
                        newSeg.EndAngle = seg.EndAngle;
                    }
                    else
                    {
                        // For a circle shape only the centre is rotated and written, and the
                        // copied radius keeps the size; X1 to Y2 and Vx, Vy are not assigned on
                        // the copy.
                        if (s.isCircle)
                        {
                            RotatePoint(seg.CX, seg.CY, Rx, Ry, rotationAngle, ref px, ref py);
                            newSeg.CX = px;
                            newSeg.CY = py;
                        }
                        else
                        {
                            // Arcs rotate their endpoints, Vx/Vy and centre about the same pivot
                            // by the same angle, so the points keep their layout relative to each
                            // other.
                            RotatePoint(seg.X1, seg.Y1, Rx, Ry, rotationAngle, ref px, ref py);
                            newSeg.X1 = px;
                            newSeg.Y1 = py;
                            RotatePoint(seg.X2, seg.Y2, Rx, Ry, rotationAngle, ref px, ref py);
                            newSeg.X2 = px;
                            newSeg.Y2 = py;
                            RotatePoint(seg.Vx, seg.Vy, Rx, Ry, rotationAngle, ref px, ref py);
                            newSeg.Vx = px;
                            newSeg.Vy = py;
                            RotatePoint(seg.CX, seg.CY, Rx, Ry, rotationAngle, ref px, ref py);
                            newSeg.CX = px;
                            newSeg.CY = py;
                            // The angles are recomputed from the rotated points rather than
                            // offset, so they come out in the -180 to 180 range that Atan2 yields.
                            newSeg.StartAngle = ComputeAngle(newSeg.X1, newSeg.Y1, newSeg.CX, newSeg.CY);
                            newSeg.EndAngle = ComputeAngle(newSeg.X2, newSeg.Y2, newSeg.CX, newSeg.CY);
                        }
                    }
                    copiedShape.Shape.Add(newSeg);
                }
                // The bounding box is measured from the rotated segments.
                copiedShape.setBounding_box();
                result.Add(copiedShape);
            }
            return result;
        }

        /// <summary>
        /// Rotates about (cx, cy) by moving the point to the pivot, rotating it and moving it back.
        /// Example: (1,0) about (0,0) by 90 uses cos 0 and sin 1 and gives (0,1), up to floating
        /// rounding.
        /// </summary>
        public static void RotatePoint(double x, double y, double cx, double cy, double angleDeg, ref double outX, ref double outY)
        {
            double rad = angleDeg * Math.PI / 180.0;
            double dx = x - cx;
            double dy = y - cy;
            outX = cx + dx * Math.Cos(rad) - dy * Math.Sin(rad);
            outY = cy + dx * Math.Sin(rad) + dy * Math.Cos(rad);
        }

        // Calculates angle in degrees
        public static double ComputeAngle(double x, double y, double cx, double cy)
        {
            double result;
            // Atan2 takes the Y difference first. Point (0,1) around centre (0,0) gives pi/2,
            // which is returned as 90.
            double primaryRad = Math.Atan2(y - cy, x - cx);
            result = Normalize360(primaryRad);
            return result;
        }

        /// <summary>
        /// Only converts radians to degrees and does no wrapping, so -pi/2 gives -90.
        /// </summary>
        public static double Normalize360(double a)
        {
            double result;
            double radians = a;

            result = radians * 180.0 / Math.PI;
            return result;
        }
    }
}
