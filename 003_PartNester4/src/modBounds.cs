/*
 * Computes a combined axis-aligned box for a list of shapes in three ways and accumulates it in
 * the Bounds2D struct. GetCombinedBounds and GetCombinedBounds3 read segment endpoints and each
 * arc's Vx,Vy point directly, and the first of them also uses centre and radius for circles.
 * GetCombinedBounds2 instead merges each shape's stored bounding fields and refuses to be
 * re-entered on the same thread. An empty result is Bounds2D.Empty, with HasValue false and all
 * extents zero.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Linq;

namespace PartNester4
{
    [StandardModule]
    public sealed class modBounds
    {
        /// <summary>
        /// This flag and the depth counter are both kept per thread.
        /// </summary>
        [ThreadStatic]
        private static bool _inBoundsCalc;

        /// <summary>
        /// Raised on entry to GetCombinedBounds2 and lowered on every exit path, so it is zero
        /// between calls on a thread.
        /// </summary>
        [ThreadStatic]
        private static int _boundsDepth;

        /// <summary>
        /// Shapes with no segments are skipped. A circle with a positive radius contributes its
        /// full centre ± radius square and skips its segments. Other shapes, and circles with a
        /// radius of zero or less, contribute every endpoint plus the Vx,Vy point of each arc.
        /// </summary>
        public static Bounds2D GetCombinedBounds(List<lstShape> shapes)
        {
            if (shapes == null || shapes.Count == 0)
                return Bounds2D.Empty;

            var bounds = Bounds2D.Empty;

            foreach (lstShape s in shapes)
            {
                if (s == null || s.Shape == null || s.Shape.Count == 0) continue;

                // Circles keep centre and radius on Shape[0]
                if (s.isCircle)
                {
                    var seg0 = s.Shape[0];
                    double r = seg0.Radius;
                    if (r > 0)
                    {
                        bounds.Include(seg0.CX - r, seg0.CY - r);
                        bounds.Include(seg0.CX + r, seg0.CY + r);
                        continue;
                    }
                }

                foreach (var segment in s.Shape)
                {
                    // Endpoints
                    bounds.Include(segment.X1, segment.Y1);
                    bounds.Include(segment.X2, segment.Y2);

                    // Include arc vertex
                    if (segment.isArc != 0)
                        bounds.Include(segment.Vx, segment.Vy);
                }
            }

            return bounds;
        }

        /// <summary>
        /// Works like GetCombinedBounds but without the circle case, so a circle contributes only
        /// its segment endpoints and arc Vx,Vy points; shapes with an empty segment list add
        /// nothing.
        /// </summary>
        public static Bounds2D GetCombinedBounds3(List<lstShape> shapes)
        {
            if (shapes == null || shapes.Count == 0) return Bounds2D.Empty;

            var bounds = Bounds2D.Empty;

            foreach (lstShape s in shapes)
            {
                if (s == null || s.Shape == null) continue;

                foreach (var segment in s.Shape)
                {
                    bounds.Include(segment.X1, segment.Y1);
                    bounds.Include(segment.X2, segment.Y2);
                    if (segment.isArc != 0)
                        bounds.Include(segment.Vx, segment.Vy);
                }
            }



            return bounds;
        }


        /// <summary>
        /// Uses each shape's cached BoundingMin and BoundingMax fields rather than its segments. A
        /// shape whose four fields are all exactly zero is treated as unset and recalculated, so a
        /// genuine zero-size box at the origin is recalculated on every call.
        /// </summary>
        public static Bounds2D GetCombinedBounds2(List<lstShape> shapes)
        {
            _boundsDepth++;

            // This throw happens before the try, so the flag stays as the other call left it and
            // the depth raised above is lowered here first.
            if (_inBoundsCalc)
            {
                _boundsDepth--;
                throw new InvalidOperationException("RE-ENTERED GetCombinedBounds");
            }
            _inBoundsCalc = true;

            // Starting the extents at double.MaxValue and double.MinValue lets the first shape's
            // values win every Min and Max; HasValue is set only at the end.
            var bounds = new Bounds2D();
            bounds.MinX = double.MaxValue;
            bounds.MinY = double.MaxValue;
            bounds.MaxX = double.MinValue;
            bounds.MaxY = double.MinValue;

            try
            {
                if (_boundsDepth > 1)
                    throw new InvalidOperationException("RE-ENTERED GetCombinedBounds (depth=" + _boundsDepth + ")");

                if (shapes == null || shapes.Count == 0)
                    return Bounds2D.Empty;



                foreach (var s in shapes)
                {
                    if (s is null) continue;

                    if (s.Shape == null || s.Shape.Count == 0)
                        continue;

                    if (s.BoundingMinX == 0 &&
                        s.BoundingMaxX == 0 &&
                        s.BoundingMinY == 0 &&
                        s.BoundingMaxY == 0)
                    {
                        s.CalculateBoundingBox();
                    }

                    bounds.MinX = Math.Min(bounds.MinX, s.BoundingMinX);
                    bounds.MinY = Math.Min(bounds.MinY, s.BoundingMinY);
                    bounds.MaxX = Math.Max(bounds.MaxX, s.BoundingMaxX);
                    bounds.MaxY = Math.Max(bounds.MaxY, s.BoundingMaxY);
                }

                // If nothing valid was included, reset to empty to prevent huge geometry
                if (bounds.MinX == double.MaxValue)
                    return Bounds2D.Empty;

                bounds.HasValue = true;
                return bounds;
            }
            finally
            {
                _inBoundsCalc = false;
                _boundsDepth--;
            }
        }


        /// <summary>
        /// Mutable struct: Include changes it in place, so it must be called on a variable; calling
        /// it on Bounds2D.Empty or on a copy returned by a property leaves the original unchanged.
        /// </summary>
        public struct Bounds2D
        {
            public double MinX, MinY, MaxX, MaxY;
            public bool HasValue;

            public static Bounds2D Empty => new Bounds2D { HasValue = false };

            public void Reset()
            {
                HasValue = false;
                MinX = MinY = MaxX = MaxY = 0.0;
            }

            /// <summary>
            /// The first point after construction or Reset sets both min and max, so a single point
            /// gives a zero-size box with HasValue true.
            /// </summary>
            public void Include(double x, double y)
            {
                if (!HasValue)
                {
                    MinX = MaxX = x;
                    MinY = MaxY = y;
                    HasValue = true;
                }
                else
                {
                    if (x < MinX) MinX = x;
                    if (x > MaxX) MaxX = x;
                    if (y < MinY) MinY = y;
                    if (y > MaxY) MaxY = y;
                }
            }

            /// <summary>
            /// Returns zero instead of a negative, infinite or NaN width, for example when extents
            /// were set by hand with MinX above MaxX.
            /// </summary>
            public double Width
            {
                get
                {
                    if (!HasValue) return 0.0;
                    double w = MaxX - MinX;
                    if (double.IsInfinity(w) || double.IsNaN(w) || w < 0) return 0.0;
                    return w;
                }
            }

            public double Height
            {
                get
                {
                    if (!HasValue) return 0.0;
                    double h = MaxY - MinY;
                    if (double.IsInfinity(h) || double.IsNaN(h) || h < 0) return 0.0;
                    return h;
                }
            }

            /// <summary>
            /// Width and Height are finite here, but their product can still overflow: 1e200 by
            /// 1e200 is infinite and reports 0.
            /// </summary>
            public double Area
            {
                get
                {
                    if (!HasValue) return 0.0;
                    double a = Width * Height;
                    if (double.IsInfinity(a) || double.IsNaN(a)) return 0.0;
                    return a;
                }
            }
        }
    }
}
