/*
 * Joins the shapes selected in the sheet viewer into one continuous shape. JoinSelectedShapes
 * first checks the selection: there must be at least two shapes, each shape's owning part must be
 * found, and a perimeter is required when the shapes come from more than one part.
 * OrderShapesForJoin then chains deep copies end to start, using ReverseShapeClone and
 * ReverseSegment to reverse any piece that meets the chain backwards. The chained geometry is
 * copied into a new shape flattened to one Z height and layer. The original shapes are removed,
 * other owning parts are merged into a destination part and then deleted, and the selection is
 * replaced by the new shape before the viewer repaints.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace PartNester4
{
    static class modJoin
    {
        public static void JoinSelectedShapes()
        {
            // The viewer's own list is used, not a copy; its order is the master order that picks
            // the destination part and the reference shape below, and it is cleared at the end.
            List<lstShape> selected = PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes;

            if (selected is null || selected.Count < 2)
            {
                MessageBox.Show("Please select at least two shapes to join.");
                return;
            }

            // Each owner is kept once, in order of first appearance; its count decides whether the
            // shapes span several parts.
            List<clsParts> owningParts = new List<clsParts>();

            foreach (var shp in selected)
            {
                var owner = modMisc.FindOwningPartByShape(PartNester4.My.MyProject.Forms.frmMain.Parts, shp);
                if (owner is null)
                {
                    MessageBox.Show("Could not determine the owning part for one or more selected shapes.");
                    return;
                }

                if (!owningParts.Contains(owner))
                    owningParts.Add(owner);
            }

            // When all shapes belong to one part, no perimeter is required.
            if (owningParts.Count > 1 && !selected.Any(x => x != null && x.IsPerimeter))
            {
                MessageBox.Show("When joining shapes from multiple parts, at least one selected shape must be a perimeter.");
                return;
            }

            // Endpoints count as touching within 0.001 on each axis; a null or shorter result
            // means at least one shape could not be attached.
            List<lstShape> orderedShapes = OrderShapesForJoin(selected, 0.001);

            if (orderedShapes is null || orderedShapes.Count != selected.Count)
            {
                MessageBox.Show("The selected shapes could not be joined into one continuous chain.");
                return;
            }

            // Destination part = owner of LAST perimeter shape in master order
            lstShape lastPerimeterShape = null;

            // The search runs backwards, so for a selection [A perimeter, B, C] the destination is
            // A's owner; with no perimeter it falls back to the last selected shape.
            for (int i = selected.Count - 1; i >= 0; i--)
            {
                var shp = selected[i];
                if (shp != null && shp.IsPerimeter)
                {
                    lastPerimeterShape = shp;
                    break;
                }
            }

            if (lastPerimeterShape is null)
                lastPerimeterShape = selected[selected.Count - 1];

            var destinationPart = modMisc.FindOwningPartByShape(PartNester4.My.MyProject.Forms.frmMain.Parts, lastPerimeterShape);

            if (destinationPart is null)
            {
                MessageBox.Show("Could not determine the destination part.");
                return;
            }

            // Reference shape / z-height / layer template = last selected shape in master order
            lstShape referenceShape = selected[selected.Count - 1];
            // Layer and Z always come from the last selected shape, which need not be the one that
            // chose the destination part.
            string joinLayerName = referenceShape.LayerName;
            double referenceZ = 0.0;

            // Z is the end height of the reference shape's last segment; a reference with no
            // segments leaves 0.0.
            if (referenceShape.Shape != null && referenceShape.Shape.Count > 0)
                referenceZ = referenceShape.Shape[referenceShape.Shape.Count - 1].Z2;

            // Build joined shape AFTER we know referenceZ / joinLayerName
            lstShape joinedShape = new lstShape
            {
                ID = Guid.NewGuid(),
                Shape = new List<clsXYZ>(),
                LayerName = joinLayerName,
                Side = referenceShape.Side,
                isToolPath = referenceShape.isToolPath,
                isDrill = referenceShape.isDrill,
                IsPerimeter = orderedShapes.Any(x => x.IsPerimeter)
            };

            // Copy geometry into joined lstShape, settings its Z Values and LayerName from Master Shape i.e. referenceShape
            foreach (var shp in orderedShapes)
            {
                foreach (var seg in shp.Shape)
                {
                    var newSeg = seg.Clone();
                    // Both ends are forced to referenceZ, so the joined path is flat; a reference
                    // ending at Z2 = -0.75 puts every segment at -0.75.
                    newSeg.Z1 = referenceZ;
                    newSeg.Z2 = referenceZ;
                    newSeg.LayerName = joinLayerName;
                    joinedShape.Shape.Add(newSeg);
                }
            }

            if (joinedShape.Shape.Count > 0)
            {
                var first = joinedShape.Shape[0];
                var last = joinedShape.Shape[joinedShape.Shape.Count - 1];
                // The shape is closed when the chain ends where it began within 0.001; for example
                // a start of (0,0) and an end of (0.0005,0) counts as closed.
                joinedShape.isclosed = PointsEqual(first.X1, first.Y1, last.X2, last.Y2, 0.001);
            }
            else
            {
                joinedShape.isclosed = false;
            }

            joinedShape.isCircle = false;
            // The bounding box is computed only after all segments are in place, so it covers the
            // full joined path.
            joinedShape.setBounding_box();

            // Remove the original selected shapes from owning parts
            foreach (var shp in selected)
            {
                // The owner has to be looked up again while the shape is still in its part; after
                // the removal below, the lookup would no longer find it.
                var owner = modMisc.FindOwningPartByShape(PartNester4.My.MyProject.Forms.frmMain.Parts, shp);
                if (owner is null)
                    continue;

                if (owner.Shapes != null)
                {
                    // If removing by equality fails, the matching ID is used to find and remove
                    // the entry.
                    if (!owner.Shapes.Remove(shp))
                    {
                        int idx = owner.Shapes.FindIndex(x => x.ID == shp.ID);
                        if (idx >= 0)
                            owner.Shapes.RemoveAt(idx);
                    }
                }
            }

            // Move shapes from non-destination owning parts into destination part
            var partsToRemove = new List<clsParts>();

            foreach (var part in owningParts)
            {
                // The destination part keeps its remaining shapes, and each other owner is emptied
                // into it.
                if (ReferenceEquals(part, destinationPart))
                    continue;

                if (part.Shapes != null && part.Shapes.Count > 0)
                {
                    // The list is copied first so that removing from part.Shapes does not break
                    // the loop that walks it.
                    var moving = new List<lstShape>(part.Shapes);
                    foreach (var shp in moving)
                    {
                        destinationPart.Shapes.Add(shp);
                        part.Shapes.Remove(shp);
                    }
                }

                // Each owner that is not the destination is deleted, even when it had no shapes
                // left.
                partsToRemove.Add(part);
            }

            foreach (var part in partsToRemove)
            {
                PartNester4.My.MyProject.Forms.frmMain.Parts.Remove(part);

                // The backing field is tested first so the part-info list is changed only when
                // that form already exists; items are removed by part name.
                if (PartNester4.My.MyProject.Forms.m_frmPartInfo != null &&
                    PartNester4.My.MyProject.Forms.frmPartInfo.lstParts != null)
                {
                    PartNester4.My.MyProject.Forms.frmPartInfo.lstParts.Items.Remove(part.Part_Name);
                }
            }

            // Add joined shape into destination part
            destinationPart.Shapes.Add(joinedShape);

            // If the joined shape is perimeter, ensure no other shape remains perimeter
            if (joinedShape.IsPerimeter)
            {
                // Former perimeters, including any moved in from other parts, are demoted so the
                // destination keeps one perimeter, the joined shape.
                foreach (var shp in destinationPart.Shapes)
                {
                    if (!ReferenceEquals(shp, joinedShape) && shp.IsPerimeter)
                        shp.IsPerimeter = false;
                }
            }

            // Selecting the new shape lets further actions act on it; Invalidate queues a repaint.
            PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes.Clear();
            PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1._selectedShapes.Add(joinedShape);

            PartNester4.My.MyProject.Forms.frmMain.SheetViewerControl1.Invalidate();
        }

        /// <summary>
        /// Chaining is greedy and never backtracks. A shape whose start meets the chain's end is
        /// appended as it is, and one whose end meets it is appended reversed; if neither fits, the
        /// same test runs against the chain's start. The first match in list order wins. For
        /// example, A (0,0)-&gt;(1,0) followed by B (2,0)-&gt;(1,0) appends B reversed as
        /// (1,0)-&gt;(2,0). The method returns null if any shape cannot be attached.
        /// </summary>
        private static List<lstShape> OrderShapesForJoin(List<lstShape> sourceShapes, double tol)
        {
            if (sourceShapes is null || sourceShapes.Count == 0)
                return null;

            List<lstShape> remaining = new List<lstShape>();
            // The method works on clones, so reversing a piece never changes the selected shapes.
            foreach (var shp in sourceShapes)
                remaining.Add(CloneShapeForJoin(shp));

            List<lstShape> ordered = new List<lstShape>();

            ordered.Add(remaining[0]);
            remaining.RemoveAt(0);

            while (remaining.Count > 0)
            {
                bool found = false;

                // Every shape must hold at least one segment, because its first and last segments
                // are read directly.
                clsXYZ lastSeg = ordered[ordered.Count - 1].Shape[ordered[ordered.Count - 1].Shape.Count - 1];
                double curX = lastSeg.X2;
                double curY = lastSeg.Y2;

                for (int i = 0; i <= remaining.Count - 1; i++)
                {
                    lstShape candidate = remaining[i];

                    clsXYZ firstSeg = candidate.Shape[0];
                    clsXYZ lastCandSeg = candidate.Shape[candidate.Shape.Count - 1];

                    if (PointsEqual(curX, curY, firstSeg.X1, firstSeg.Y1, tol))
                    {
                        ordered.Add(candidate);
                        remaining.RemoveAt(i);
                        found = true;
                        break;
                    }

                    if (PointsEqual(curX, curY, lastCandSeg.X2, lastCandSeg.Y2, tol))
                    {
                        lstShape rev = ReverseShapeClone(candidate);
                        ordered.Add(rev);
                        remaining.RemoveAt(i);
                        found = true;
                        break;
                    }
                }

                if (!found)
                {
                    clsXYZ firstSeg = ordered[0].Shape[0];
                    double startX = firstSeg.X1;
                    double startY = firstSeg.Y1;

                    for (int i = 0; i <= remaining.Count - 1; i++)
                    {
                        lstShape candidate = remaining[i];

                        clsXYZ candFirstSeg = candidate.Shape[0];
                        clsXYZ candLastSeg = candidate.Shape[candidate.Shape.Count - 1];

                        if (PointsEqual(candLastSeg.X2, candLastSeg.Y2, startX, startY, tol))
                        {
                            ordered.Insert(0, candidate);
                            remaining.RemoveAt(i);
                            found = true;
                            break;
                        }

                        if (PointsEqual(candFirstSeg.X1, candFirstSeg.Y1, startX, startY, tol))
                        {
                            lstShape rev = ReverseShapeClone(candidate);
                            ordered.Insert(0, rev);
                            remaining.RemoveAt(i);
                            found = true;
                            break;
                        }
                    }
                }

                // If no shape fits at either end, the whole join fails.
                if (!found)
                    return null;
            }

            return ordered;
        }

        /// <summary>
        /// The copy gets a new ID and cloned segments, so later edits never reach the source shape.
        /// </summary>
        private static lstShape CloneShapeForJoin(lstShape src)
        {
            lstShape dst = new lstShape
            {
                ID = Guid.NewGuid(),
                isclosed = src.isclosed,
                isCircle = src.isCircle,
                isDrill = src.isDrill,
                PolyDir = src.PolyDir,
                LayerName = src.LayerName,
                isToolPath = src.isToolPath,
                Side = src.Side,
                IsPerimeter = src.IsPerimeter,
                Shape = new List<clsXYZ>()
            };

            foreach (var seg in src.Shape)
                dst.Shape.Add(seg.Clone());

            return dst;
        }

        /// <summary>
        /// Both segment order and each segment are reversed, so the path is walked backwards:
        /// (0,0)-&gt;(1,0), (1,0)-&gt;(1,1) becomes (1,1)-&gt;(1,0), (1,0)-&gt;(0,0).
        /// </summary>
        private static lstShape ReverseShapeClone(lstShape src)
        {
            lstShape dst = new lstShape
            {
                ID = Guid.NewGuid(),
                isclosed = src.isclosed,
                isCircle = src.isCircle,
                isDrill = src.isDrill,
                PolyDir = src.PolyDir,
                LayerName = src.LayerName,
                isToolPath = src.isToolPath,
                Side = src.Side,
                IsPerimeter = src.IsPerimeter,
                Shape = new List<clsXYZ>()
            };

            for (int i = src.Shape.Count - 1; i >= 0; i--)
                dst.Shape.Add(ReverseSegment(src.Shape[i]));

            return dst;
        }

        /// <summary>
        /// Endpoints and their Z values are swapped, while center, radius and vector are copied. A
        /// segment counts as an arc when isArc is nonzero or its radius is positive; then the
        /// angles are swapped and ArcDir is negated, so it traces the same arc the other way.
        /// </summary>
        private static clsXYZ ReverseSegment(clsXYZ seg)
        {
            clsXYZ rev = new clsXYZ
            {
                ID = Guid.NewGuid(),
                X1 = seg.X2,
                Y1 = seg.Y2,
                Z1 = seg.Z2,
                X2 = seg.X1,
                Y2 = seg.Y1,
                Z2 = seg.Z1,
                Vx = seg.Vx,
                Vy = seg.Vy,
                Vz = seg.Vz,
                Radius = seg.Radius,
                CX = seg.CX,
                CY = seg.CY,
                CZ = seg.CZ,
                isArc = seg.isArc,
                ArcLength = seg.ArcLength,
                LayerName = seg.LayerName
            };

            if (seg.isArc != 0 || seg.Radius > 0)
            {
                rev.StartAngle = seg.EndAngle;
                rev.EndAngle = seg.StartAngle;
                rev.ArcDir = -seg.ArcDir;
            }
            else
            {
                rev.StartAngle = seg.StartAngle;
                rev.EndAngle = seg.EndAngle;
                rev.ArcDir = seg.ArcDir;
            }

            return rev;
        }

        /// <summary>
        /// This is a per-axis box test, not a distance test: differences of 0.001 in both X and Y
        /// still count as equal, although the points are about 0.0014 apart.
        /// </summary>
        private static bool PointsEqual(double x1, double y1, double x2, double y2, double tol)
        {
            return Math.Abs(x1 - x2) <= tol && Math.Abs(y1 - y2) <= tol;
        }
    }
}
