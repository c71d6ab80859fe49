/*
 * Keeps the candidate shapes that lie wholly inside a main shape and never cross it. It drops the
 * main shape itself and tool paths, rejects any candidate whose segments cross the main shape's
 * segments, and tests each remaining candidate's points with a ray-casting point-in-polygon check.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;
using System.Windows.Forms;

namespace PartNester4
{
    internal sealed class modGeometryIslandTools
    {
        /// <summary>
        /// Finds islands that are fully inside 'mainShape'.
        /// </summary>
        public static List<lstShape> GetIslandsInsideShape(lstShape mainShape, List<lstShape> possibleIslands)
        {
            var validIslands = new List<lstShape>();

            foreach (lstShape candidate in possibleIslands)
            {
                // Reference comparison, so a separate shape with equal geometry is still tested.
                if (candidate == mainShape) 
                    continue;
                if (candidate.isToolPath) 
                    continue;
                if (ShapesIntersect(mainShape, candidate)) 
                    continue;

                // A candidate with no points keeps this true and is accepted.
                bool allInside = true;
                foreach (clsXYZ pt in candidate.Shape)
                {
                    double px = pt.Vx;  
                    double py = pt.Vy;

                    if (!PointInPolygon(px, py, mainShape))
                    {
                        allInside = false;
                        break;
                    }
                }

                if (allInside)
                {
                    validIslands.Add(candidate);
                }
            }

            return validIslands;
        }

        private static bool ShapesIntersect(lstShape a, lstShape b)
        {
            // Each clsXYZ is treated as one segment from (X1,Y1) to (X2,Y2), and every pair of
            // segments is compared.
            foreach (clsXYZ segA in a.Shape)
            {
                foreach (clsXYZ segB in b.Shape)
                {
                    if (SegmentsIntersect(segA, segB))
                        return true;
                }
            }
            return false;
        }

        private static bool SegmentsIntersect(clsXYZ a, clsXYZ b)
        {
            return LinesIntersect(a.X1, a.Y1, a.X2, a.Y2, b.X1, b.Y1, b.X2, b.Y2);
        }

        private static bool LinesIntersect(
            double x1, double y1, 
            double x2, double y2,
            double x3, double y3, 
            double x4, double y4)
        {
            double den = (x1 - x2) * (y3 - y4) - (y1 - y2) * (x3 - x4);
            // Parallel or collinear segments count as not intersecting, even when they overlap.
            if (den == 0)
                return false;

            double t = ((x1 - x3) * (y3 - y4) - (y1 - y3) * (x3 - x4)) / den;
            double u = -((x1 - x2) * (y1 - y3) - (y1 - y2) * (x1 - x3)) / den;

            // Endpoints are inclusive, so touching counts as crossing. For example, (0,0)-(2,0)
            // against (1,-1)-(1,1) gives den=4, t=0.5 and u=0.5, which is true.
            return (t >= 0 && t <= 1 && u >= 0 && u <= 1);
        }

        private static bool PointInPolygon(double px, double py, lstShape shp)
        {
            bool inside = false;

            List<clsXYZ> vertices = shp.Shape;
            int n = vertices.Count;

            // Casts a ray to the right of the point and flips the result at each edge it crosses.
            // Edges come from each element's own endpoints, so element order does not matter, and
            // a shape with no elements gives false.
            for (int i = 0; i < n; i++)
            {
                clsXYZ vi = vertices[i];

                double xi = vi.X1;
                double yi = vi.Y1;
                double xj = vi.X2;
                double yj = vi.Y2;

                bool crossEdge = ((yi > py) != (yj > py)) &&
                                 ((px) < ((xj - xi) * (py - yi) / (yj - yi + 0.0000001) + xi));

                if (crossEdge)
                {
                    inside = !inside;
                }
            }

            return inside;
        }
    }
}
