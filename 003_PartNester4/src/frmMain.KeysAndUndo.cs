/*
 * Handles the end of a move or copy in the sheet viewer, the keyboard shortcuts of the viewer and
 * the main form, and an undo history of deep copies of Parts and Waste. The move handler and the
 * G, Delete, H, V, X and Y shortcuts call SaveUndoSnapshot before they change anything, so
 * UndoLast returns to the state before that edit. After a move, parts whose perimeter moved are
 * re-anchored with trig.LowerLeft, and the waste of every sheet is rebuilt.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using PartNester4.My;

namespace PartNester4
{
    public partial class frmMain
    {
        // Move / Copy mode ended with two clicks: the selection is moved (or copied) by dx, dy.
        private void SheetViewerControl1_MoveCompleted(double dx, double dy, bool copied)
        {
            var shapes = SheetViewerControl1._selectedShapes;
            var segments = SheetViewerControl1._selectedSegments;
            // With nothing selected no snapshot is pushed, so an empty move leaves the undo
            // history unchanged.
            if (shapes.Count == 0 && segments.Count == 0) return;
            SaveUndoSnapshot();
            if (copied)
            {
                var copies = new List<lstShape>();
                foreach (var s in shapes.ToList())
                {
                    var owner = modMisc.FindOwningPartByShape(Parts, s);
                    // A shape that belongs to no part is not copied.
                    if (owner is null) continue;
                    var c = s.Clone();
                    // Each copy and each of its segments gets a new ID, and the copy is never a
                    // perimeter, so it joins the same part as an extra inner shape.
                    c.ID = Guid.NewGuid();
                    c.IsPerimeter = false;
                    foreach (var seg in c.Shape) seg.ID = Guid.NewGuid();
                    owner.Shapes.Add(c);
                    copies.Add(c);
                }
                // The copies are moved after they are added, so the originals stay where they
                // were.
                trig.movePart(copies, dx, dy);
                SheetViewerControl1.ClearSelection();
                SheetViewerControl1._selectedShapes.AddRange(copies);
            }
            else
            {
                trig.movePart(shapes, dx, dy);
                // A segment that belongs to a selected shape is skipped because movePart already
                // moved it. Without this, dx = 2 would shift that segment by 4.
                foreach (var seg in segments.Where(sg => !shapes.Any(s => s.Shape.Contains(sg))))
                {
                    seg.X1 += dx; seg.X2 += dx; seg.Y1 += dy; seg.Y2 += dy;
                    // For arcs, the centre and the Vx, Vy point are shifted as well.
                    if (seg.isArc != 0) { seg.CX += dx; seg.CY += dy; seg.Vx += dx; seg.Vy += dy; }
                }
                // Only parts whose perimeter shape was moved get a new start. Moving an inner
                // shape by itself leaves the part start unchanged.
                var moved = Parts.Where(p => p.Shapes.Any(s => s.IsPerimeter && shapes.Contains(s))).ToList();
                foreach (var p in moved)
                {
                    trig.LowerLeft(p);
                    if (ReferenceEquals(p, ClickPart))
                    {
                        // The start boxes show 3 decimals, so 12.34567 appears as 12.346.
                        MyProject.Forms.frmPartInfo.txtStartX.Text = Math.Round(p.Start_X, 3).ToString();
                        MyProject.Forms.frmPartInfo.txtStartY.Text = Math.Round(p.Start_Y, 3).ToString();
                    }
                }
                // The waste is rebuilt only when a part moved. Copying never rebuilds it.
                if (moved.Count > 0) RebuildWaste();
            }
            SheetViewerControl1.InvalidateQueued();
        }

        // The waste of every sheet, found again after parts moved (as a part delete does).
        private void RebuildWaste()
        {
            Waste.Clear();
            foreach (var key in usedMaterials.Sheets.Keys.ToList())
            {
                // NestingMaterialKey is set to each material before its sheets are passed to
                // SetWaste. Sheet numbers are 1-based, so cv[0] is sheet 1.
                NestingMaterialKey = key;
                for (int i = 0; i < usedMaterials.Sheets[key].cv.Count; i++)
                {
                    var sheet = usedMaterials.Sheets[key].cv[i];
                    SetWaste(i + 1, key, sheet.SheetX, sheet.SheetY, sheet.SheetZ);
                }
            }
        }

        private void SheetViewerControl1_KeyDown(object sender, KeyEventArgs e)
        {
            ShortcutKey(e);
        }

        private void frmMain_KeyDown(object sender, KeyEventArgs e)
        {
            ShortcutKey(e);
        }

        // The shortcuts frmShortcuts lists; each calls what the program already has for it.
        private void ShortcutKey(KeyEventArgs e)
        {
            var svc = SheetViewerControl1;
            // The mouse position is read once and used as the point for P and S.
            var at = svc.MouseWorld;
            // Ctrl+Z is checked before the modifier test below. Any other key pressed with Ctrl or
            // Alt is ignored.
            if (e.Control && e.KeyCode == Keys.Z) { UndoLast(); e.Handled = true; return; }
            if (e.Control || e.Alt) return;
            switch (e.KeyCode)
            {
                case Keys.F8: svc.OrthoMode = !svc.OrthoMode; break;
                case Keys.C: svc.showCutOrder = !svc.showCutOrder; break;
                case Keys.F: svc.FitToScreen(20); break;
                // If no part is under the cursor, ClickPart keeps its old value.
                case Keys.P: ClickPart = svc.PartAt(at.X, at.Y) ?? ClickPart; svc.SelectPartAt(at.X, at.Y); GetShapeDepths(); break;
                case Keys.S: svc.SelectSegmentAt(at.X, at.Y, e.Shift); break;
                case Keys.M: tsbMove_Click(svc, EventArgs.Empty); break;
                case Keys.Escape: svc.CurrentDrawMode = SheetViewerControl.DrawMode.None; break;
                case Keys.G:
                    // Editing keys with nothing to act on return before the snapshot and leave
                    // e.Handled false.
                    if (svc._selectedShapes.Count == 0) return;
                    SaveUndoSnapshot();
                    PartShapesMove();
                    MyProject.Forms.frmPartInfo.refreasPartList();
                    break;
                case Keys.Delete:
                    if (svc._selectedShapes.Count == 0 && svc._selectedSegments.Count == 0) return;
                    SaveUndoSnapshot();
                    svc.DeleteSelectedShape();
                    break;
                case Keys.H:
                case Keys.V:
                    if (svc._selectedSegments.Count == 0) return;
                    SaveUndoSnapshot();
                    // Only the first selected segment is snapped, and its start point stays fixed.
                    modShapeSnapper.SnapSegmentToAxis(svc._selectedSegments[0].ID, e.KeyCode == Keys.H ? SnapAxis.Horizontal : SnapAxis.Vertical, AnchorMode.KeepStart);
                    break;
                case Keys.E:
                    if (svc._selectedSegments.Count > 0) MyProject.Forms.frmChangeXY.Show(this);
                    break;
                case Keys.X:
                case Keys.Y:
                    // The | is evaluated before the ||, so X and Y do nothing in either of those
                    // modes.
                    if (modMisc.isLite | modMisc.JustDoors || svc._selectedShapes.Count == 0) return;
                    SaveUndoSnapshot();
                    var axisKey = e.KeyCode;
                    modMirrorShapes.MirrorShapesInPlace(Parts, svc._selectedShapes, k => k == axisKey);
                    break;
                // Keys that are not listed stay unhandled and cause no repaint.
                default: return;
            }
            e.Handled = true;
            svc.InvalidateQueued();
        }

        // Keeps deep copies of Parts and Waste, at most MaxUndoSteps of them.
        public void SaveUndoSnapshot()
        {
            // When the history is over MaxUndoSteps, the oldest snapshot is dropped. For example,
            // with a limit of 20, the 21st save removes the first one.
            UndoHistory.Add(new UndoState { Parts = modDeepClone.DeepClone(Parts), Waste = modDeepClone.DeepClone(Waste) });
            while (UndoHistory.Count > MaxUndoSteps) UndoHistory.RemoveAt(0);
        }

        // Ctrl+Z: puts back the last snapshot into the same lists the viewer and forms hold.
        public void UndoLast()
        {
            if (UndoHistory.Count == 0) return;
            var state = UndoHistory[UndoHistory.Count - 1];
            UndoHistory.RemoveAt(UndoHistory.Count - 1);
            // ClickPart is stored as an index because the restored lists hold other objects. If
            // the index is past the end of the restored list, ClickPart becomes null.
            int clicked = Parts.IndexOf(ClickPart);
            Parts.Clear();
            Parts.AddRange((List<clsParts>)state.Parts);
            Waste.Clear();
            Waste.AddRange((List<clsParts>)state.Waste);
            ClickPart = clicked >= 0 && clicked < Parts.Count ? Parts[clicked] : null;
            // The selection is cleared because the shapes it holds belong to the replaced parts.
            SheetViewerControl1.CurrentDrawMode = SheetViewerControl.DrawMode.None;
            SheetViewerControl1.ClearSelection();
            MyProject.Forms.frmPartInfo.refreasPartList();
            SheetViewerControl1.InvalidateQueued();
        }

        // Shows the depth, layer, size and perimeter flag of the selected shapes in frmPartInfo.
        public void GetShapeDepths()
        {
            var sel = SheetViewerControl1._selectedShapes;
            if (sel.Count == 0) return;
            var info = MyProject.Forms.frmPartInfo;
            // Depth is -Z1 rounded to 4 places, so Z1 = -0.75 shows 0.75. More than one distinct
            // depth shows "Varies". Shapes with no segments give "0".
            var depths = sel.SelectMany(s => s.Shape).Select(g => Math.Round(-g.Z1, 4)).Distinct().ToList();
            // A null layer counts as empty. Mixed layers leave the box blank.
            var layers = sel.Select(s => s.LayerName ?? "").Distinct().ToList();
            info.txtShapeZ.Text = depths.Count == 1 ? Conversions.ToString(depths[0]) : depths.Count == 0 ? "0" : "Varies";
            info.cboShapeLayer.Text = layers.Count == 1 ? layers[0] : "";
            var selectionBounds = modBounds.GetCombinedBounds(sel);
            // The size is the width and height of the combined bounds of all selected shapes.
            info.txtShapeX.Text = Conversions.ToString(Math.Round(selectionBounds.MaxX - selectionBounds.MinX, 4));
            info.txtShapeY.Text = Conversions.ToString(Math.Round(selectionBounds.MaxY - selectionBounds.MinY, 4));
            info.chkIsPerimeter.Checked = sel.Any(s => s.IsPerimeter);
        }
    }
}
