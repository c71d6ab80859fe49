/*
 * Mirrors a set of shapes in place, left to right or top to bottom, depending on which key the
 * caller's callback reports as held. MirrorShapesInPlace picks the axis through GetAxis, chooses a
 * mirror center for each shape, and then hands each shape to MirrorOneShapeInPlace. That method
 * reflects line endpoints and the V point, and for arcs also the center, the angles and the
 * direction. Shapes that belong to one part share a center cached per part ID, so a part flips as
 * one unit rather than each feature flipping about its own middle.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace PartNester4
{
    public static class modMirrorShapes
    {
        /// <summary>
        /// None means no mirroring, and MirrorShapesInPlace returns before touching any shape.
        /// </summary>
        private enum MirrorAxis
        {
            None,
            AboutMidX,
            AboutMidY
        }

        /// <summary>
        /// Every shape is left unchanged in any of these cases: parts or shapes is null, the
        /// callback is null, or neither X nor Y is held.
        /// </summary>
        public static void MirrorShapesInPlace(
            IEnumerable<clsParts> parts,
            IEnumerable<lstShape> shapes,
            Func<Keys, bool> isKeyDown)
        {
            if (parts == null || shapes == null)
                return;

            MirrorAxis axis = GetAxis(isKeyDown);
            if (axis == MirrorAxis.None)
                return;

            // Keyed by PartID, this is filled on the first non-perimeter shape met for a part and
            // reused for the rest of that part's shapes.
            var partCenterCache = new Dictionary<Guid, (double Mx, double My)>();

            foreach (lstShape sh in shapes)
            {
                if (sh == null)
                    continue;

                double Mx, My;

                // A perimeter shape is mirrored about its own bounding-box center; for example,
                // bounds 0..10 by 0..4 give Mx 5 and My 2.
                if (sh.IsPerimeter)
                {
                    sh.CalculateBoundingBox();
                    Mx = (sh.BoundingMinX + sh.BoundingMaxX) / 2.0;
                    My = (sh.BoundingMinY + sh.BoundingMaxY) / 2.0;
                }
                else
                {
                    // The owner lookup scans every part's shape list by shape ID, and a shape
                    // found in no part falls through to its own center below.
                    clsParts owner = modMisc.FindOwningPartByShape(parts, sh);

                    if (owner != null)
                    {
                        var pid = owner.PartID;

                        if (!partCenterCache.ContainsKey(pid))
                        {
                            // Prefer perimeter bbox so interior features cannot pull the cached center outside.
                            var per = owner.Shapes?.FirstOrDefault(s => s != null && s.IsPerimeter);

                            if (per != null)
                            {
                                per.CalculateBoundingBox();
                                partCenterCache[pid] = (
                                    (per.BoundingMinX + per.BoundingMaxX) / 2.0,
                                    (per.BoundingMinY + per.BoundingMaxY) / 2.0
                                );
                            }
                            else
                            {
                                // With no perimeter in the part, the first shape met for that part
                                // fixes the center, and later shapes of the same part reuse it.
                                sh.CalculateBoundingBox();
                                partCenterCache[pid] = (
                                    (sh.BoundingMinX + sh.BoundingMaxX) / 2.0,
                                    (sh.BoundingMinY + sh.BoundingMaxY) / 2.0
                                );
                            }
                        }

                        var cached = partCenterCache[pid];
                        Mx = cached.Mx;
                        My = cached.My;
                    }
                    else
                    {
                        sh.CalculateBoundingBox();
                        Mx = (sh.BoundingMinX + sh.BoundingMaxX) / 2.0;
                        My = (sh.BoundingMinY + sh.BoundingMaxY) / 2.0;
                    }
                }

                MirrorOneShapeInPlace(sh, axis, Mx, My);
                // Called only after the points have moved, so it works from the mirrored
                // coordinates.
                sh.setBounding_box();
            }
        }

        private static void MirrorOneShapeInPlace(lstShape sh, MirrorAxis axis, double midX, double midY)
        {
            if (sh.Shape == null || sh.Shape.Count == 0)
                return;

            foreach (clsXYZ p in sh.Shape)
            {
                if (p == null)
                    continue;

                // This reflects about the vertical line x = midX, where each x becomes 2*midX - x;
                // with midX 5, a point at x 2 lands at 8 and one at 5 stays put.
                if (axis == MirrorAxis.AboutMidX)
                {
                    p.X1 = (2.0 * midX) - p.X1;
                    p.X2 = (2.0 * midX) - p.X2;
                    p.Vx = (2.0 * midX) - p.Vx;

                    // A radius above zero marks an arc entry, while plain line entries need only
                    // their points moved.
                    if (p.Radius > 0.0)
                    {
                        p.CX = (2.0 * midX) - p.CX;
                        // A left-right mirror sends angle a to 180 - a; for example, 30 becomes
                        // 150, and 270 becomes -90, which wraps to 270.
                        p.StartAngle = Wrap360(180.0 - p.StartAngle);
                        p.EndAngle = Wrap360(180.0 - p.EndAngle);

                        // Reflection reverses the direction of travel, so a nonzero ArcDir is
                        // negated and zero is left as it is.
                        if (p.ArcDir != 0)
                            p.ArcDir = -p.ArcDir;
                    }
                }
                else if (axis == MirrorAxis.AboutMidY)
                {
                    p.Y1 = (2.0 * midY) - p.Y1;
                    p.Y2 = (2.0 * midY) - p.Y2;
                    p.Vy = (2.0 * midY) - p.Vy;

                    if (p.Radius > 0.0)
                    {
                        p.CY = (2.0 * midY) - p.CY;
                        // A top-bottom mirror sends a to -a; for example, 30 becomes -30, which
                        // wraps to 330.
                        p.StartAngle = Wrap360(-p.StartAngle);
                        p.EndAngle = Wrap360(-p.EndAngle);

                        if (p.ArcDir != 0)
                            p.ArcDir = -p.ArcDir;
                    }
                }
            }
        }

        private static MirrorAxis GetAxis(Func<Keys, bool> isKeyDown)
        {
            if (isKeyDown == null)
                return MirrorAxis.None;

            // X is checked first, so with both keys held the mirror is about the X midpoint.
            if (isKeyDown(Keys.X))
                return MirrorAxis.AboutMidX;

            if (isKeyDown(Keys.Y))
                return MirrorAxis.AboutMidY;

            return MirrorAxis.None;
        }

        /// <summary>
        /// Brings an angle into the range 0 up to 360: % keeps the sign of a, so -30 stays -30 and
        /// the add gives 330, while 450 gives 90.
        /// </summary>
        private static double Wrap360(double a)
        {
            a %= 360.0;
            if (a < 0.0)
                a += 360.0;
            return a;
        }
    }
}
