/*
 * Renders one sheet of a nested layout: the sheet rectangle, waste outlines, saw cuts and the
 * parts filtered by CurrentSheet and CurrentMaterial. It also turns mouse and key input into
 * picks, pans, zooms and multi-click drawing commands. A single world-to-screen mapping held in
 * _scale, _originX and _originY, with Y flipped, is shared by painting, hit testing and snapping.
 * Clicks go through ClickWorld: with no draw mode they pick a shape and segment and mark the part,
 * otherwise they collect points in _clicks until the mode's count is reached. A full set of points
 * raises MeasureCompleted or MoveCompleted, or builds a new lstShape on the part under the first
 * click. Most state changes request a redraw through InvalidateQueued, which merges requests into
 * one Invalidate.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;

namespace PartNester4
{
    /// <summary>
    /// Draws the parts, waste and saw cuts of one sheet (CurrentMaterial / CurrentSheet) and lets the user pick,
    /// draw, move, copy and measure on it. World units are the parts' units, Y up.
    /// </summary>
    public class SheetViewerControl : UserControl
    {
        /// <summary>
        /// Line, Rectangle, Circle, Measure, Move and Copy take two clicks and Arc takes three.
        /// Polyline continues until Enter, a right click, or a click back on its first point.
        /// </summary>
        public enum DrawMode { None = 0, Line, Polyline, Rectangle, Circle, Arc, Move, Copy, Measure }

        /// <summary>Where a click landed after snapping to the nearest end point or centre.</summary>
        public class SnapResult
        {
            public PointF WorldPosition;
            /// <summary>
            /// False when no end point or centre lay within the snap distance; WorldPosition then
            /// keeps the raw click point.
            /// </summary>
            public bool Snapped;
        }

        /// <summary>
        /// PartID is Guid.Empty when no part lies under the click.
        /// </summary>
        public delegate void MouseWorldPositionClickedEventHandler(double worldX, double worldY, Guid PartID, SnapResult snap);
        public delegate void MouseWorldPositionChangedEventHandler(double worldX, double worldY);
        /// <summary>
        /// dx and dy are the world offset from the first click to the second; copied tells Copy
        /// mode from Move mode.
        /// </summary>
        public delegate void MoveCompletedEventHandler(double dx, double dy, bool copied);
        /// <summary>
        /// dist is the straight-line length from p1 to p2; dx and dy are p2 minus p1.
        /// </summary>
        public delegate void MeasureCompletedEventHandler(double dist, double dx, double dy, PointF p1, PointF p2);

        public event MouseWorldPositionClickedEventHandler MouseWorldPositionClicked;
        public event MouseWorldPositionChangedEventHandler MouseWorldPositionChanged;
        public event MoveCompletedEventHandler MoveCompleted;
        public event MeasureCompletedEventHandler MeasureCompleted;

        // Live selection: the entries are the same objects as in Parts.
        public List<lstShape> _selectedShapes = new List<lstShape>();
        /// <summary>
        /// Segments drawn highlighted on top of the shapes. PickAt leaves at most one here, while
        /// SelectSegmentAt with add can collect several. DeleteSelectedShape removes them from
        /// their shapes.
        /// </summary>
        public List<clsXYZ> _selectedSegments = new List<clsXYZ>();

        /// <summary>
        /// Sheet width and height, and the world position of the origin corner; SheetRect builds
        /// the rectangle from these and Machine_Origin.
        /// </summary>
        public double sheetX = 96, sheetY = 48, sheetZ, sheetXOff, sheetYOff;
        /// <summary>
        /// Values 1 to 4 choose which sheet corner lies on the offsets: 2 and 3 put the sheet left
        /// of sheetXOff, 3 and 4 put it below sheetYOff, so 1 is lower-left and 3 is upper-right.
        /// </summary>
        public int Machine_Origin = 1;
        /// <summary>
        /// When set, parts are labelled with their CutOrder in red instead of their Part_Name in
        /// grey.
        /// </summary>
        public bool showCutOrder;
        /// <summary>
        /// Forces each new draw point onto the horizontal or vertical line through the previous
        /// click; see Ortho.
        /// </summary>
        public bool OrthoMode;
        /// <summary>
        /// Layer given to drawn shapes; an empty value gives the layer name "Draw".
        /// </summary>
        public string CurrentLayer = "";

        private List<clsParts> _parts = new List<clsParts>();
        private List<clsParts> _waste = new List<clsParts>();
        private clsSaw _saw;
        private int _currentSheet = 1;
        private string _currentMaterial = "";
        private bool _cleanSheet;
        private DrawMode _drawMode = DrawMode.None;
        /// <summary>
        /// World points of the draw command in progress; cleared when the mode changes or the
        /// command completes.
        /// </summary>
        private readonly List<PointF> _clicks = new List<PointF>();
        private PointF _mouseWorld;
        private double _scale = 5.0;           // pixels per world unit
        private double _originX, _originY;     // world point drawn at the control's lower-left corner
        /// <summary>
        /// Screen point of the last middle-drag step; each mouse move pans by the difference and
        /// then resets it.
        /// </summary>
        private Point _panStart;
        private bool _panning;
        /// <summary>
        /// True while a redraw is already posted, so further requests are dropped until it runs.
        /// </summary>
        private bool _invalidatePending;
        /// <summary>
        /// The two points of the last finished measurement, drawn as a labelled line while Measure
        /// mode has no clicks pending.
        /// </summary>
        private PointF? _measureP1, _measureP2;
        private int _fitMargin = -1;           // the margin of the last FitToScreen, kept while the user neither zooms nor pans
        /// <summary>
        /// Pick distance in screen pixels, divided by _scale to get world units so picking feels
        /// the same at any zoom: at scale 5 it is 1.2 units.
        /// </summary>
        private const int PickPixels = 6;

        public SheetViewerControl()
        {
            DoubleBuffered = true;
            // Double buffering with user painting avoids flicker, and ResizeRedraw repaints the
            // whole control when its size changes.
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            // Lets the control take focus, so Enter and the other keys reach OnKeyDown.
            TabStop = true;
        }

        public int CurrentSheet
        {
            get { return _currentSheet; }
            set { _currentSheet = value; InvalidateQueued(); }
        }

        public string CurrentMaterial
        {
            get { return _currentMaterial; }
            set { _currentMaterial = value ?? ""; InvalidateQueued(); }
        }

        /// <summary>True while the caller rebuilds the sheet: nothing but the background is drawn.</summary>
        public bool CleanSheet
        {
            get { return _cleanSheet; }
            set { _cleanSheet = value; InvalidateQueued(); }
        }

        public DrawMode CurrentDrawMode
        {
            get { return _drawMode; }
            set
            {
                _drawMode = value;
                // Switching modes drops any half-entered points, so the new command starts from
                // its first click.
                _clicks.Clear();
                InvalidateQueued();
            }
        }

        public void SetData(List<clsParts> parts, List<clsParts> waste, clsSaw saw)
        {
            // Null lists become empty so filtering and drawing never meet null. The lists are kept
            // by reference, so DeleteSelectedShape and FinishShape change the caller's parts.
            _parts = parts ?? new List<clsParts>();
            _waste = waste ?? new List<clsParts>();
            _saw = saw;
            InvalidateQueued();
        }

        /// <summary>The parts of the sheet on show.</summary>
        public List<clsParts> PartsOnSheet()
        {
            // The material match is exact and case-sensitive; a null material counts as empty,
            // which matches the empty default of CurrentMaterial.
            return _parts.Where(p => p.SheetNumber == _currentSheet && string.Equals(p.Material_Type ?? "", _currentMaterial)).ToList();
        }

        private IEnumerable<clsParts> WasteOnSheet()
        {
            return _waste.Where(p => p.SheetNumber == _currentSheet && string.Equals(p.Material_Type ?? "", _currentMaterial));
        }

        /// <summary>The sheet rectangle in world units: the origin corner sits at the offsets.</summary>
        public RectangleF SheetRect()
        {
            // Example: sheetX 96, sheetXOff 0 and Machine_Origin 2 give x = -96, so the sheet
            // spans -96 to 0 and its right edge sits on the origin.
            double x = (Machine_Origin == 2 || Machine_Origin == 3) ? sheetXOff - sheetX : sheetXOff;
            double y = (Machine_Origin == 3 || Machine_Origin == 4) ? sheetYOff - sheetY : sheetYOff;
            return new RectangleF((float)x, (float)y, (float)sheetX, (float)sheetY);
        }

        #region "View"
        public void FitToScreen(int marginPx)
        {
            var r = SheetRect();
            // Starts from the sheet and grows the box over every drawn shape on it, so parts
            // hanging off the sheet stay in view.
            double minX = r.Left, minY = r.Top, maxX = r.Right, maxY = r.Bottom;
            foreach (var p in PartsOnSheet())
            {
                foreach (var s in p.Shapes)
                {
                    if (s.Shape == null || s.Shape.Count == 0) continue;
                    s.CalculateBoundingBox();
                    minX = Math.Min(minX, s.BoundingMinX); minY = Math.Min(minY, s.BoundingMinY);
                    maxX = Math.Max(maxX, s.BoundingMaxX); maxY = Math.Max(maxY, s.BoundingMaxY);
                }
            }
            // The 1e-6 floor keeps the division finite for an empty or zero-size box, and the
            // 10-pixel floor does the same for a tiny control.
            double w = Math.Max(maxX - minX, 1e-6), h = Math.Max(maxY - minY, 1e-6);
            int cw = Math.Max(ClientSize.Width - 2 * marginPx, 10), ch = Math.Max(ClientSize.Height - 2 * marginPx, 10);
            // The smaller ratio makes both axes fit. Example: box 96 by 48, client 800 by 500 and
            // margin 20 give 760/96 = 7.92 and 460/48 = 9.58, so the scale is 7.92 px per unit.
            _scale = Math.Min(cw / w, ch / h);
            // Centres the box by splitting the spare world width (client width divided by scale,
            // minus w) evenly on both sides; the next line does the same for height.
            _originX = minX - (ClientSize.Width / _scale - w) / 2.0;
            _originY = minY - (ClientSize.Height / _scale - h) / 2.0;
            // The margin is remembered so that OnResize refits with it.
            _fitMargin = marginPx;
            InvalidateQueued();
        }

        public PointF WorldToScreen(double x, double y)
        {
            // Screen Y grows downward, so the world height above _originY is subtracted from the
            // client height.
            return new PointF((float)((x - _originX) * _scale), (float)(ClientSize.Height - (y - _originY) * _scale));
        }

        public PointF ScreenToWorld(Point p)
        {
            return new PointF((float)(p.X / _scale + _originX), (float)((ClientSize.Height - p.Y) / _scale + _originY));
        }

        public void ZoomAt(Point screen, double factor)
        {
            // The world point under the cursor is found before the scale changes and then pinned
            // back under the same pixel, so zooming centres on the mouse.
            var w = ScreenToWorld(screen);
            // The scale is clamped to 1e-4 through 1e5 pixels per unit.
            _scale = Math.Max(1e-4, Math.Min(_scale * factor, 1e5));
            // A manual zoom leaves fit mode, so resizing no longer refits.
            _fitMargin = -1;
            _originX = w.X - screen.X / _scale;
            _originY = w.Y - (ClientSize.Height - screen.Y) / _scale;
            InvalidateQueued();
        }

        /// <summary>Redraws once for any number of calls made before the next paint.</summary>
        public void InvalidateQueued()
        {
            // BeginInvoke posts the redraw to the message queue; until it runs, further calls
            // return here, so many changes in one event cost one Invalidate.
            if (_invalidatePending) return;
            // BeginInvoke needs a window handle, so before the handle exists, or after disposal,
            // the request is dropped.
            if (IsHandleCreated && !IsDisposed)
            {
                _invalidatePending = true;
                BeginInvoke(new Action(() => { _invalidatePending = false; Invalidate(); }));
            }
        }
        #endregion

        #region "Selection"
        public void ClearSelection()
        {
            _selectedShapes.Clear();
            _selectedSegments.Clear();
            InvalidateQueued();
        }

        public void SelectPart(clsParts part)
        {
            _selectedShapes.Clear();
            _selectedSegments.Clear();
            MarkSelected(part);
            // Only non-toolpath shapes are selected, so tool paths are neither highlighted nor
            // deleted with a part selection; a null part leaves the selection empty.
            if (part != null)
                _selectedShapes.AddRange(part.Shapes.Where(s => !s.isToolPath));
            InvalidateQueued();
        }

        /// <summary>clsParts.selected names the part the part menu acts on.</summary>
        private void MarkSelected(clsParts part)
        {
            // The loop runs over all parts, not only this sheet, so at most one part ends with
            // selected true, and none when part is null.
            foreach (var p in _parts) p.selected = ReferenceEquals(p, part);
        }

        /// <summary>Selects every shape of the sheet on the given layer.</summary>
        public void SelectLayer(string layerName)
        {
            // The layer match ignores case, and shapes already selected are not added twice, so
            // the call adds to the current selection.
            foreach (var p in PartsOnSheet())
                foreach (var s in p.Shapes)
                    if (!s.isToolPath && string.Equals(s.LayerName, layerName, StringComparison.OrdinalIgnoreCase) && !_selectedShapes.Contains(s))
                        _selectedShapes.Add(s);
            InvalidateQueued();
        }

        /// <summary>Removes the selected shapes from their parts.</summary>
        public void DeleteSelectedShape()
        {
            // Iterates over copies so the selection lists can be cleared afterwards; each shape is
            // removed from the first part that holds it.
            foreach (var s in _selectedShapes.ToList())
                foreach (var p in _parts)
                    if (p.Shapes.Remove(s)) break;
            // A selected segment is removed from every shape that holds it.
            foreach (var seg in _selectedSegments.ToList())
                foreach (var p in _parts)
                    foreach (var s in p.Shapes)
                        s.Shape.Remove(seg);
            // Shapes left with no segments, including those emptied by removing segments, are
            // dropped from every part.
            foreach (var p in _parts)
                p.Shapes.RemoveAll(s => s.Shape == null || s.Shape.Count == 0);
            _selectedShapes.Clear();
            _selectedSegments.Clear();
            InvalidateQueued();
        }

        /// <summary>The part on the sheet whose outline (or any shape's box) holds the point.</summary>
        public clsParts PartAt(double x, double y)
        {
            // Boundaries count as inside, and when boxes overlap the smallest box area wins, so a
            // part inside another's box is chosen over the outer one. Returns null when no box
            // holds the point.
            clsParts best = null;
            double bestArea = double.MaxValue;
            foreach (var p in PartsOnSheet())
            {
                var b = PartBounds(p);
                if (b.IsEmpty) continue;
                if (x >= b.Left && x <= b.Right && y >= b.Top && y <= b.Bottom && b.Width * b.Height < bestArea)
                {
                    best = p;
                    bestArea = b.Width * b.Height;
                }
            }
            return best;
        }

        private static RectangleF PartBounds(clsParts p)
        {
            // Uses the perimeter shapes when there are any, otherwise every non-toolpath shape; a
            // part with no segments yields an empty rectangle, which callers skip.
            var shapes = p.Shapes.Where(s => s.IsPerimeter && s.Shape.Count > 0).ToList();
            if (shapes.Count == 0) shapes = p.Shapes.Where(s => !s.isToolPath && s.Shape.Count > 0).ToList();
            if (shapes.Count == 0) return RectangleF.Empty;
            double minX = double.MaxValue, minY = double.MaxValue, maxX = double.MinValue, maxY = double.MinValue;
            foreach (var s in shapes)
            {
                s.CalculateBoundingBox();
                minX = Math.Min(minX, s.BoundingMinX); minY = Math.Min(minY, s.BoundingMinY);
                maxX = Math.Max(maxX, s.BoundingMaxX); maxY = Math.Max(maxY, s.BoundingMaxY);
            }
            return new RectangleF((float)minX, (float)minY, (float)(maxX - minX), (float)(maxY - minY));
        }

        /// <summary>The segment of the sheet nearest the point, within tol world units.</summary>
        public clsXYZ SegmentAt(double x, double y, double tol, out lstShape owner)
        {
            owner = null;
            clsXYZ best = null;
            // bestD starts at tol, so only segments within tol are accepted; with <= a later
            // segment at equal distance replaces an earlier one.
            double bestD = tol;
            foreach (var p in PartsOnSheet())
                foreach (var s in p.Shapes)
                {
                    if (s.isToolPath) continue;
                    foreach (var seg in s.Shape)
                    {
                        double d = DistanceToSegment(s, seg, x, y);
                        if (d <= bestD) { bestD = d; best = seg; owner = s; }
                    }
                }
            return best;
        }

        public void SelectPartAt(double x, double y)
        {
            SelectPart(PartAt(x, y));
        }

        public void SelectSegmentAt(double x, double y, bool add)
        {
            var seg = SegmentAt(x, y, PickPixels / _scale, out var owner);
            // Without add, both selections are cleared even when nothing lies under the point;
            // with add, the segment joins the list unless it is already there.
            if (!add) { _selectedSegments.Clear(); _selectedShapes.Clear(); }
            if (seg != null && !_selectedSegments.Contains(seg)) _selectedSegments.Add(seg);
            InvalidateQueued();
        }

        /// <summary>A click in the normal mode: picks the shape under the point (Ctrl or Shift adds) and its segment.</summary>
        private void PickAt(double x, double y, bool add)
        {
            var seg = SegmentAt(x, y, PickPixels / _scale, out var owner);
            // A plain click replaces the shape selection, and a click on empty space just clears
            // it.
            if (!add) _selectedShapes.Clear();
            _selectedSegments.Clear();
            if (seg == null) return;
            // With add, clicking a shape that is already selected deselects it. The segment list
            // always ends with only the segment just hit.
            if (_selectedShapes.Contains(owner)) _selectedShapes.Remove(owner); else _selectedShapes.Add(owner);
            _selectedSegments.Add(seg);
        }

        /// <summary>Snaps to the nearest end point, arc centre or circle centre within the pick distance.</summary>
        public SnapResult Snap(double x, double y)
        {
            var res = new SnapResult { WorldPosition = new PointF((float)x, (float)y) };
            // Snapping reaches 1.5 times the pick distance, 9 pixels. Circles and drill holes
            // offer only their centre, arcs both ends and the centre, and lines both ends; the
            // nearest candidate wins.
            double tol = 1.5 * PickPixels / _scale, best = tol;
            foreach (var p in PartsOnSheet())
                foreach (var s in p.Shapes)
                {
                    if (s.isToolPath) continue;
                    foreach (var seg in s.Shape)
                    {
                        var pts = (s.isCircle || s.isDrill > 0)
                            ? new[] { new PointF((float)seg.CX, (float)seg.CY) }
                            : seg.isArc != 0 ? new[] { new PointF((float)seg.X1, (float)seg.Y1), new PointF((float)seg.X2, (float)seg.Y2), new PointF((float)seg.CX, (float)seg.CY) }
                            : new[] { new PointF((float)seg.X1, (float)seg.Y1), new PointF((float)seg.X2, (float)seg.Y2) };
                        foreach (var pt in pts)
                        {
                            double d = Math.Sqrt((pt.X - x) * (pt.X - x) + (pt.Y - y) * (pt.Y - y));
                            if (d <= best) { best = d; res.WorldPosition = pt; res.Snapped = true; }
                        }
                    }
                }
            return res;
        }

        private static double DistanceToSegment(lstShape s, clsXYZ seg, double x, double y)
        {
            // For circles and drill holes the distance is to the ring: the gap between the
            // distance to the centre and the radius.
            if (s.isCircle || s.isDrill > 0)
                return Math.Abs(Math.Sqrt((x - seg.CX) * (x - seg.CX) + (y - seg.CY) * (y - seg.CY)) - seg.Radius);
            if (seg.isArc != 0 && seg.Radius > 0)
            {
                // The point's polar angle about the centre decides whether the nearest point lies
                // on the arc itself or at one of its ends.
                double a = Math.Atan2(y - seg.CY, x - seg.CX) * 180 / Math.PI;
                if (AngleOnArc(seg, a))
                    return Math.Abs(Math.Sqrt((x - seg.CX) * (x - seg.CX) + (y - seg.CY) * (y - seg.CY)) - seg.Radius);
                return Math.Min(Math.Sqrt((x - seg.X1) * (x - seg.X1) + (y - seg.Y1) * (y - seg.Y1)), Math.Sqrt((x - seg.X2) * (x - seg.X2) + (y - seg.Y2) * (y - seg.Y2)));
            }
            // Projects the point onto the line, clamping t to 0..1 so points beyond an end measure
            // to that end. A zero-length segment measures to X1,Y1. Example: segment (0,0)-(10,0)
            // and point (15,3) give t = 1.5, clamped to 1, so the distance is to (10,0), which is
            // 5.83.
            double dx = seg.X2 - seg.X1, dy = seg.Y2 - seg.Y1, len2 = dx * dx + dy * dy;
            double t = len2 <= 0 ? 0 : Math.Max(0, Math.Min(1, ((x - seg.X1) * dx + (y - seg.Y1) * dy) / len2));
            double px = seg.X1 + t * dx, py = seg.Y1 + t * dy;
            return Math.Sqrt((x - px) * (x - px) + (y - py) * (y - py));
        }

        /// <summary>Signed sweep in degrees from StartAngle to EndAngle in the arc's direction (ArcDir 1 = CCW).</summary>
        private static double Sweep(clsXYZ seg)
        {
            // C#'s % keeps the sign, hence the +360 and second % to land in 0..360. Clockwise arcs
            // (ArcDir -1) become negative, and a zero difference means a full turn. Example: start
            // 350 and end 10 give 20 counter-clockwise and -340 clockwise.
            double sw = ((seg.EndAngle - seg.StartAngle) % 360 + 360) % 360;
            if (seg.ArcDir == -1) sw = sw == 0 ? -360 : sw - 360;
            else if (sw == 0) sw = 360;
            return sw;
        }

        private static bool AngleOnArc(clsXYZ seg, double a)
        {
            double sw = Sweep(seg);
            // rel is the counter-clockwise angle from the start to the point, 0..360. A positive
            // sweep covers rel 0..sweep. A negative sweep covers 0 plus 360+sweep..360: start 0
            // with sweep -90 covers rel 270..360, the angles -90..0.
            double rel = ((a - seg.StartAngle) % 360 + 360) % 360;
            return sw >= 0 ? rel <= sw : (rel == 0 || rel >= 360 + sw);
        }
        #endregion

        #region "Paint"
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            g.Clear(BackColor);
            // While CleanSheet is set only the background is cleared.
            if (_cleanSheet) return;
            g.SmoothingMode = SmoothingMode.AntiAlias;

            // Sheet outline and origin mark.
            var r = SheetRect();
            // Screen Y is flipped, so world (Left, Bottom), the larger Y, gives the screen
            // top-left corner and the width and height come out positive.
            var a = WorldToScreen(r.Left, r.Bottom);
            var b = WorldToScreen(r.Right, r.Top);
            using (var br = new SolidBrush(Color.FromArgb(250, 240, 215))) g.FillRectangle(br, a.X, a.Y, b.X - a.X, b.Y - a.Y);
            g.DrawRectangle(Pens.SaddleBrown, a.X, a.Y, b.X - a.X, b.Y - a.Y);
            // The red dot marks the offsets, whichever sheet corner Machine_Origin places there.
            var o = WorldToScreen(sheetXOff, sheetYOff);
            g.FillEllipse(Brushes.Red, o.X - 4, o.Y - 4, 8, 8);

            using (var wastePen = new Pen(Color.Silver) { DashStyle = DashStyle.Dash })
                foreach (var w in WasteOnSheet())
                    foreach (var s in w.Shapes) DrawShape(g, s, wastePen);

            // Saw cuts use the same sheet and material filter as parts.
            if (_saw != null)
                using (var sawPen = new Pen(Color.DarkOrange, 1.5f))
                    foreach (var sc in _saw.SawCuts.Where(c => c.SheetNo == _currentSheet && string.Equals(c.MaterialName ?? "", _currentMaterial)))
                        foreach (var c in sc.Cuts) g.DrawLine(sawPen, WorldToScreen(c.X1, c.Y1), WorldToScreen(c.X2, c.Y2));

            using (var perimPen = new Pen(Color.Black, 1.5f))
            using (var shapePen = new Pen(Color.Blue))
            using (var toolPen = new Pen(Color.Green) { DashStyle = DashStyle.Dot })
            using (var selPen = new Pen(Color.Red, 2f))
            using (var segPen = new Pen(Color.Magenta, 3f))
            using (var side2Pen = new Pen(Color.Purple) { DashStyle = DashStyle.DashDot })
            using (var font = new Font(Font.FontFamily, 9f))
            {
                foreach (var p in PartsOnSheet())
                {
                    foreach (var s in p.Shapes)
                    {
                        // Pen priority is: selected red, then tool path, perimeter, second side,
                        // and any other shape.
                        var pen = _selectedShapes.Contains(s) ? selPen : s.isToolPath ? toolPen : s.IsPerimeter ? perimPen : s.Side == 2 ? side2Pen : shapePen;
                        DrawShape(g, s, pen);
                        // The perimeter's first segment starts at the plunge point.
                        if (s.IsPerimeter && !s.isCircle && s.Shape.Count > 0)
                        {
                            var st = WorldToScreen(s.Shape[0].X1, s.Shape[0].Y1);
                            g.FillEllipse(Brushes.Green, st.X - 3, st.Y - 3, 6, 6);
                        }
                        foreach (var seg in s.Shape)
                            if (_selectedSegments.Contains(seg)) DrawSegment(g, s, seg, segPen);
                    }
                    // The label goes at the centre of the part box; parts with no box or with
                    // empty label text get none.
                    var pb = PartBounds(p);
                    if (pb.IsEmpty) continue;
                    var c = WorldToScreen(pb.Left + pb.Width / 2, pb.Top + pb.Height / 2);
                    string label = showCutOrder ? p.CutOrder.ToString() : p.Part_Name;
                    if (string.IsNullOrEmpty(label)) continue;
                    var sz = g.MeasureString(label, font);
                    g.DrawString(label, font, showCutOrder ? Brushes.Red : Brushes.DimGray, c.X - sz.Width / 2, c.Y - sz.Height / 2);
                }
                DrawRubberBand(g, font);
            }
        }

        private void DrawShape(Graphics g, lstShape s, Pen pen)
        {
            if (s?.Shape == null) return;
            foreach (var seg in s.Shape) DrawSegment(g, s, seg, pen);
        }

        private void DrawSegment(Graphics g, lstShape s, clsXYZ seg, Pen pen)
        {
            if (s.isCircle || s.isDrill > 0)
            {
                var c = WorldToScreen(seg.CX, seg.CY);
                float rr = (float)(seg.Radius * _scale);
                // Drill holes keep at least a 2-pixel radius and get a cross, so tiny holes stay
                // visible when zoomed out.
                if (s.isDrill > 0 && rr < 2) rr = 2;
                g.DrawEllipse(pen, c.X - rr, c.Y - rr, 2 * rr, 2 * rr);
                if (s.isDrill > 0) { g.DrawLine(pen, c.X - rr, c.Y, c.X + rr, c.Y); g.DrawLine(pen, c.X, c.Y - rr, c.X, c.Y + rr); }
                return;
            }
            if (seg.isArc != 0 && seg.Radius > 0)
            {
                double sw = Sweep(seg);
                // Roughly one step per 5 degrees, never fewer than 4: a 90-degree arc gets 18
                // steps and a 10-degree arc 4.
                int n = Math.Max(4, (int)(Math.Abs(sw) / 5));
                var pts = new PointF[n + 1];
                for (int i = 0; i <= n; i++)
                {
                    double ang = (seg.StartAngle + sw * i / n) * Math.PI / 180;
                    pts[i] = WorldToScreen(seg.CX + seg.Radius * Math.Cos(ang), seg.CY + seg.Radius * Math.Sin(ang));
                }
                g.DrawLines(pen, pts);
                return;
            }
            g.DrawLine(pen, WorldToScreen(seg.X1, seg.Y1), WorldToScreen(seg.X2, seg.Y2));
        }

        private void DrawRubberBand(Graphics g, Font font)
        {
            // The last measurement shows only in Measure mode and until a new first click is made.
            if (_drawMode == DrawMode.Measure && _clicks.Count == 0 && _measureP1.HasValue)
            {
                var m1 = _measureP1.Value; var m2 = _measureP2.Value;
                g.DrawLine(Pens.DarkCyan, WorldToScreen(m1.X, m1.Y), WorldToScreen(m2.X, m2.Y));
                var t = WorldToScreen((m1.X + m2.X) / 2, (m1.Y + m2.Y) / 2);
                g.DrawString(Math.Round(Dist(m1, m2), 4).ToString(), font, Brushes.DarkCyan, t);
            }
            if (_clicks.Count == 0) return;
            // The moving end follows the mouse, squared off in OrthoMode the same way DrawClick
            // squares the real click.
            var cur = OrthoMode ? Ortho(_clicks[_clicks.Count - 1], _mouseWorld) : _mouseWorld;
            var pts = _clicks.Concat(new[] { cur }).Select(p => WorldToScreen(p.X, p.Y)).ToArray();
            using (var pen = new Pen(Color.DarkCyan) { DashStyle = DashStyle.Dash })
            {
                switch (_drawMode)
                {
                    case DrawMode.Rectangle:
                        // Rectangle and Circle finish on their second click, so here pts holds
                        // just the first click and the cursor.
                        g.DrawRectangle(pen, Math.Min(pts[0].X, pts[1].X), Math.Min(pts[0].Y, pts[1].Y), Math.Abs(pts[1].X - pts[0].X), Math.Abs(pts[1].Y - pts[0].Y));
                        break;
                    case DrawMode.Circle:
                        // The circle's radius is measured in screen pixels from the first click to
                        // the cursor.
                        float r = (float)Math.Sqrt((pts[1].X - pts[0].X) * (pts[1].X - pts[0].X) + (pts[1].Y - pts[0].Y) * (pts[1].Y - pts[0].Y));
                        g.DrawEllipse(pen, pts[0].X - r, pts[0].Y - r, 2 * r, 2 * r);
                        break;
                    case DrawMode.Arc:
                        // With start and end clicked, the cursor acts as the point on the arc,
                        // matching FinishShape, which passes the third click as the middle point.
                        if (_clicks.Count == 2 && ArcThrough(_clicks[0], cur, _clicks[1]) is clsXYZ arc)
                            DrawSegment(g, new lstShape(), arc, pen);
                        else
                            g.DrawLines(pen, pts);
                        break;
                    case DrawMode.Move:
                    case DrawMode.Copy:
                        g.DrawLine(pen, pts[0], pts[1]);
                        // The selected shapes are previewed shifted by the offset from the base
                        // click to the cursor.
                        double dx = cur.X - _clicks[0].X, dy = cur.Y - _clicks[0].Y;
                        foreach (var s in _selectedShapes)
                            foreach (var seg in s.Shape)
                            {
                                var c = seg.Clone();
                                c.X1 += dx; c.X2 += dx; c.Y1 += dy; c.Y2 += dy; c.CX += dx; c.CY += dy;
                                DrawSegment(g, s, c, pen);
                            }
                        break;
                    default:
                        g.DrawLines(pen, pts);
                        break;
                }
            }
        }
        #endregion

        #region "Mouse and keys"
        // Every key but Tab reaches KeyDown (the shortcuts include Esc, Enter and the arrows).
        protected override bool IsInputKey(Keys keyData)
        {
            return (keyData & Keys.KeyCode) != Keys.Tab || base.IsInputKey(keyData);
        }

        // The part menu's commands change parts: redraw when it closes.
        protected override void OnContextMenuStripChanged(EventArgs e)
        {
            base.OnContextMenuStripChanged(e);
            if (ContextMenuStrip != null)
            {
                // Unsubscribing first keeps exactly one handler when the same menu is assigned
                // again.
                ContextMenuStrip.Closed -= ContextMenuClosed;
                ContextMenuStrip.Closed += ContextMenuClosed;
            }
        }

        private void ContextMenuClosed(object sender, ToolStripDropDownClosedEventArgs e)
        {
            InvalidateQueued();
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            // Refits only while the last view came from FitToScreen; a zoom or a pan sets
            // _fitMargin to -1.
            if (_fitMargin >= 0) FitToScreen(_fitMargin);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter) FinishPolyline();
            base.OnKeyDown(e);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            // Each wheel event zooms by 1.2 at the cursor, whatever the size of Delta.
            ZoomAt(e.Location, e.Delta > 0 ? 1.2 : 1 / 1.2);
            base.OnMouseWheel(e);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            // Taking focus on any click lets Enter and the other keys reach this control.
            Focus();
            if (e.Button == MouseButtons.Middle)
            {
                _panning = true;
                _panStart = e.Location;
            }
            else if (e.Button == MouseButtons.Right && _drawMode == DrawMode.Polyline)
            {
                FinishPolyline();
                InvalidateQueued();
            }
            else if (e.Button == MouseButtons.Left || (e.Button == MouseButtons.Right && _drawMode == DrawMode.None))
            {
                // A right click picks too, so the part menu acts on the part under the cursor.
                var w = ScreenToWorld(e.Location);
                // A right click on a part that already holds a selected shape keeps the selection
                // for the menu; otherwise it picks as a plain left click. Ctrl or Shift add only
                // on left clicks.
                if (e.Button == MouseButtons.Left || !_selectedShapes.Any(s => PartAt(w.X, w.Y)?.Shapes.Contains(s) == true))
                    ClickWorld(w.X, w.Y, e.Button == MouseButtons.Left && (ModifierKeys & (Keys.Control | Keys.Shift)) != 0);
            }
            base.OnMouseDown(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            _panning = false;
            base.OnMouseUp(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (_panning)
            {
                // The world moves with the mouse: the pixel change divided by _scale shifts the
                // origin, with the Y sign flipped because screen Y points down.
                _originX -= (e.X - _panStart.X) / _scale;
                _originY += (e.Y - _panStart.Y) / _scale;
                _panStart = e.Location;
                _fitMargin = -1;
                InvalidateQueued();
            }
            var w = ScreenToWorld(e.Location);
            _mouseWorld = w;
            // Redraws on every move only in a draw mode, where the rubber band follows the cursor.
            if (_drawMode != DrawMode.None) InvalidateQueued();
            MouseWorldPositionChanged?.Invoke(w.X, w.Y);
            base.OnMouseMove(e);
        }

        /// <summary>The last world point under the mouse.</summary>
        public PointF MouseWorld => _mouseWorld;

        /// <summary>A left click at a world point: picks in the normal mode, or feeds the active draw mode.</summary>
        public void ClickWorld(double x, double y, bool add = false)
        {
            // Snap and part lookup both use the raw click point; the snap result feeds the draw
            // modes and the click event.
            var snap = Snap(x, y);
            var part = PartAt(x, y);
            bool picking = _drawMode == DrawMode.None;
            if (picking)
            {
                PickAt(x, y, add);
                MarkSelected(part);
            }
            else
                DrawClick(snap.WorldPosition);
            InvalidateQueued();
            // A click that feeds a draw mode is no pick, so the part info stays on the part being edited.
            if (picking)
                MouseWorldPositionClicked?.Invoke(x, y, part?.PartID ?? Guid.Empty, snap);
        }

        private void DrawClick(PointF p)
        {
            // Ortho is applied to the stored point as well, so what gets built matches the
            // preview.
            if (OrthoMode && _clicks.Count > 0) p = Ortho(_clicks[_clicks.Count - 1], p);
            _clicks.Add(p);
            switch (_drawMode)
            {
                case DrawMode.Measure:
                    if (_clicks.Count < 2) return;
                    // The pair is kept for drawing and the clicks are cleared so the next click
                    // starts a new measurement. Example: (0,0) to (3,4) reports 5, with dx 3 and
                    // dy 4.
                    var p1 = _clicks[0]; var p2 = _clicks[1];
                    _measureP1 = p1; _measureP2 = p2;
                    _clicks.Clear();
                    double mx = p2.X - p1.X, my = p2.Y - p1.Y;
                    MeasureCompleted?.Invoke(Math.Sqrt(mx * mx + my * my), mx, my, p1, p2);
                    return;
                case DrawMode.Move:
                case DrawMode.Copy:
                    if (_clicks.Count < 2) return;
                    double dx = _clicks[1].X - _clicks[0].X, dy = _clicks[1].Y - _clicks[0].Y;
                    bool copy = _drawMode == DrawMode.Copy;
                    _clicks.Clear();
                    // Move and Copy leave the draw mode through the field; _clicks is already
                    // empty and ClickWorld queues the redraw.
                    _drawMode = DrawMode.None;
                    MoveCompleted?.Invoke(dx, dy, copy);
                    return;
                case DrawMode.Line:
                case DrawMode.Rectangle:
                case DrawMode.Circle:
                    if (_clicks.Count == 2) FinishShape(false);
                    return;
                case DrawMode.Arc:
                    if (_clicks.Count == 3) FinishShape(false);
                    return;
                case DrawMode.Polyline:
                    // A click on the first point closes the outline.
                    if (_clicks.Count > 3 && Dist(_clicks[0], p) <= PickPixels / _scale)
                    {
                        _clicks.RemoveAt(_clicks.Count - 1);
                        FinishShape(true);
                    }
                    return;
            }
        }

        private static double Dist(PointF a, PointF b)
        {
            return Math.Sqrt((a.X - b.X) * (a.X - b.X) + (a.Y - b.Y) * (a.Y - b.Y));
        }

        private static PointF Ortho(PointF from, PointF to)
        {
            // Keeps the larger of the two moves: from (0,0), the point (5,2) becomes (5,0) and
            // (1,3) becomes (0,3).
            return Math.Abs(to.X - from.X) >= Math.Abs(to.Y - from.Y) ? new PointF(to.X, from.Y) : new PointF(from.X, to.Y);
        }

        /// <summary>Ends a polyline (Enter or right click); other modes finish by themselves.</summary>
        public void FinishPolyline()
        {
            // At least two points are needed to make one segment.
            if (_drawMode == DrawMode.Polyline && _clicks.Count >= 2) FinishShape(false);
        }

        /// <summary>Turns the clicked points into a lstShape on the part under the first click.</summary>
        private void FinishShape(bool closed)
        {
            // The clicks are taken and cleared first, so refused input is discarded without adding
            // anything. That covers no part under the first click, a zero-size rectangle or
            // circle, and collinear arc points.
            var pts = _clicks.ToList();
            _clicks.Clear();
            var part = PartAt(pts[0].X, pts[0].Y);
            if (part == null) return;
            var shape = new lstShape { LayerName = string.IsNullOrEmpty(CurrentLayer) ? "Draw" : CurrentLayer, isclosed = closed, Side = 1 };
            switch (_drawMode)
            {
                case DrawMode.Rectangle:
                    // Corners run from the first click around to the opposite click, giving four
                    // lines; a zero width or height is refused.
                    var c = new[] { pts[0], new PointF(pts[1].X, pts[0].Y), pts[1], new PointF(pts[0].X, pts[1].Y) };
                    if (c[0].X == c[2].X || c[0].Y == c[2].Y) return;
                    for (int i = 0; i < 4; i++) shape.Shape.Add(Line(c[i], c[(i + 1) % 4], shape.LayerName));
                    shape.isclosed = true;
                    break;
                case DrawMode.Circle:
                    double r = Dist(pts[0], pts[1]);
                    if (r <= 0) return;
                    // A circle is a single segment: ends on either side of the centre, angles 0 to
                    // 360, and the circumference as its length.
                    shape.Shape.Add(new clsXYZ { X1 = pts[0].X + r, Y1 = pts[0].Y, X2 = pts[0].X - r, Y2 = pts[0].Y, CX = pts[0].X, CY = pts[0].Y, Radius = r, StartAngle = 0, EndAngle = 360, ArcLength = 2 * Math.PI * r, LayerName = shape.LayerName });
                    shape.isCircle = true;
                    shape.isclosed = true;
                    break;
                case DrawMode.Arc:
                    // The clicks are start, end, then a point on the arc, so the third click is
                    // passed as the middle point.
                    var arc = ArcThrough(pts[0], pts[2], pts[1]);
                    if (arc == null) return;
                    arc.LayerName = shape.LayerName;
                    shape.Shape.Add(arc);
                    break;
                default: // Line, Polyline
                    // n points give n-1 lines, plus a closing line back to the first point when
                    // closed.
                    for (int i = 0; i + 1 < pts.Count; i++) shape.Shape.Add(Line(pts[i], pts[i + 1], shape.LayerName));
                    if (closed) shape.Shape.Add(Line(pts[pts.Count - 1], pts[0], shape.LayerName));
                    if (shape.Shape.Count == 0) return;
                    break;
            }
            shape.setBounding_box();
            // BeforeEdit runs only after every check has passed and just before the part changes,
            // so refused input leaves no snapshot.
            BeforeEdit();
            part.Shapes.Add(shape);
            _selectedShapes.Clear();
            _selectedSegments.Clear();
            _selectedShapes.Add(shape);
            InvalidateQueued();
        }

        private static clsXYZ Line(PointF a, PointF b, string layer)
        {
            return new clsXYZ { X1 = a.X, Y1 = a.Y, X2 = b.X, Y2 = b.Y, LayerName = layer };
        }

        /// <summary>The arc from a to b through m (null when the three points lie on a line).</summary>
        public static clsXYZ ArcThrough(PointF a, PointF m, PointF b)
        {
            // d is zero when the three points lie on a line. Example: a (1,0), m (0,1), b (-1,0)
            // give d = 4, centre (0,0), radius 1, a counter-clockwise turn, start 0 and end 180.
            double d = 2 * (a.X * (m.Y - b.Y) + m.X * (b.Y - a.Y) + b.X * (a.Y - m.Y));
            if (Math.Abs(d) < 1e-12) return null;
            double a2 = a.X * a.X + a.Y * a.Y, m2 = m.X * m.X + m.Y * m.Y, b2 = b.X * b.X + b.Y * b.Y;
            double cx = (a2 * (m.Y - b.Y) + m2 * (b.Y - a.Y) + b2 * (a.Y - m.Y)) / d;
            double cy = (a2 * (b.X - m.X) + m2 * (a.X - b.X) + b2 * (m.X - a.X)) / d;
            double r = Math.Sqrt((a.X - cx) * (a.X - cx) + (a.Y - cy) * (a.Y - cy));
            // The turn a -> m -> b is left (counter-clockwise) when the cross product is positive.
            int dir = (m.X - a.X) * (b.Y - a.Y) - (m.Y - a.Y) * (b.X - a.X) > 0 ? 1 : -1;
            var seg = new clsXYZ
            {
                X1 = a.X, Y1 = a.Y, X2 = b.X, Y2 = b.Y, CX = cx, CY = cy, Radius = r, isArc = 1, ArcDir = dir,
                StartAngle = Math.Atan2(a.Y - cy, a.X - cx) * 180 / Math.PI,
                EndAngle = Math.Atan2(b.Y - cy, b.X - cx) * 180 / Math.PI,
                Vx = m.X, Vy = m.Y
            };
            // ArcLength uses Sweep, so the direction decides which of the two arcs is measured;
            // the example gives a sweep of 180 and a length of pi.
            seg.ArcLength = Math.Abs(Sweep(seg)) * Math.PI / 180 * r;
            return seg;
        }

        /// <summary>Lets the main form keep its undo snapshot before the viewer changes a part.</summary>
        private void BeforeEdit()
        {
            // Only the main form's own viewer triggers a snapshot; any other instance edits
            // without one.
            var main = My.MyProject.Forms.m_frmMain;
            if (main != null && ReferenceEquals(main.SheetViewerControl1, this)) main.SaveUndoSnapshot();
        }
        #endregion
    }
}
