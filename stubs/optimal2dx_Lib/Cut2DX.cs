// Stand-in for optimal2dx_Lib.Cut2DX, the commercial 2-D cutting optimizer (nesting engine) that PartNester4 (003)
// calls and that can't be had here. It holds only the members 003 calls and does the work itself: a bin-packer over
// integer rectangles (lengths in thousandths). A piece turns 90 degrees only when its rotate flag is 1; BladeWidth (the
// kerf) is left between pieces; the four trims are kept clear; stock slots are taken by ascending priority, then in slot
// order. StartNested packs free-form (MaxRects, no saw cuts); StartGuillotine packs by guillotine splits and records each
// cut; StartMultiStages packs in strips (3 stages: strip, column, trim; FirstDirectionMultiStages 0 = the first cuts run
// along X, 1 = along Y). A piece that fits no sheet is left unplaced. OnProgress is raised per piece, OnFinish before the
// Start call returns. (ulX, ulY) is a piece's corner nearest the sheet origin, (lrX, lrY) its far corner; a cut is the
// line the blade leaves on the side nearer the origin (the edge of the piece or trim it frees). An index with nothing
// behind it gives zeros.
using System;
using System.Collections.Generic;
using System.Linq;

namespace optimal2dx_Lib
{
    public class Cut2DX
    {
        public delegate void OnFinishEventHandler();
        public delegate void OnProgressEventHandler();
        public delegate void OnAfterManualArrangeEventHandler();
        public event OnFinishEventHandler OnFinish;
        public event OnProgressEventHandler OnProgress;
        public event OnAfterManualArrangeEventHandler OnAfterManualArrange;

        public int Identification { get; set; }
        public int OptimizationLevel { get; set; }
        public int RandomSeed { get; set; }
        public int NumberOfRepositoryPieces { get; set; }
        public int NumberOfDemandPieces { get; set; }
        public int BladeWidth { get; set; }
        public int FirstDirectionMultiStages { get; set; }
        public int ManualArrangeOptimizationType { get; set; }

        private struct R
        {
            public int X, Y, W, H;
            public R(int x, int y, int w, int h) { X = x; Y = y; W = w; H = h; }
            public bool Contains(R o) => o.X >= X && o.Y >= Y && o.X + o.W <= X + W && o.Y + o.H <= Y + H;
            public bool Overlaps(R o) => o.X < X + W && X < o.X + o.W && o.Y < Y + H && Y < o.Y + o.H;
        }
        private class Stock { public int Idx, X, Y, TL, TB, TR, TT, Key1, Priority, Key2; }
        private class Demand { public int Idx, W, L, Rot, Key, Group; }
        private class Placed { public Demand D; public R Box; public bool Rotated; } // Box: packing frame, kerf added on the far sides
        private class Cut { public int X1, Y1, X2, Y2, MatX, MatY, Stage; }
        private class Sheet
        {
            public Stock S;
            public int BW, BH; // packing frame: usable size + kerf (axes swapped when transposed)
            public List<Placed> Pieces = new List<Placed>();
            public List<Cut> Cuts = new List<Cut>();
            public List<R> Free = new List<R>();
            public List<R> Wastes = new List<R>(); // sheet coordinates
            public List<int[]> Strips = new List<int[]>(); // y, height, used x
            public int NextY;
        }

        private readonly SortedDictionary<int, Stock> stock = new SortedDictionary<int, Stock>();
        private readonly SortedDictionary<int, Demand> demand = new SortedDictionary<int, Demand>();
        private readonly List<Sheet> sheets = new List<Sheet>();
        private bool transposed;
        private int K => Math.Max(0, BladeWidth);

        public void SetRepositoryPiece(int index, int xSize, int ySize, int trimLeft, int trimBottom, int trimRight, int trimTop, int key1, int priority, int key2)
        {
            stock[index] = new Stock { Idx = index, X = xSize, Y = ySize, TL = trimLeft, TB = trimBottom, TR = trimRight, TT = trimTop, Key1 = key1, Priority = priority, Key2 = key2 };
        }

        public void SetDemandPiece(int index, int xSize, int ySize, int canRotate, int key, int group)
        {
            demand[index] = new Demand { Idx = index, W = xSize, L = ySize, Rot = canRotate, Key = key, Group = group };
        }

        public void StartNested() => Run(0);
        public void StartGuillotine() => Run(1);
        public void StartMultiStages() => Run(2);

        private void Run(int style)
        {
            sheets.Clear();
            transposed = style == 2 && FirstDirectionMultiStages == 1;
            var slots = stock.Values.Where(s => s.X > 0 && s.Y > 0).OrderBy(s => s.Priority).ToList(); // stable: slot order within a priority
            var order = demand.Values.Where(d => d.Idx < NumberOfDemandPieces && d.W > 0 && d.L > 0)
                .OrderBy(d => d.Group).ThenByDescending(d => Math.Max(d.W, d.L)).ThenByDescending(d => (long)d.W * d.L).ToList();
            foreach (var d in order)
            {
                bool ok = sheets.Any(sh => Place(sh, d, style));
                for (int s = 0; !ok && s < slots.Count; s++)
                {
                    var sh = NewSheet(slots[s], style);
                    if (Place(sh, d, style)) { sheets.Add(sh); slots.RemoveAt(s); ok = true; }
                }
                OnProgress?.Invoke();
            }
            foreach (var sh in sheets)
            {
                int uw = sh.S.X - sh.S.TL - sh.S.TR, uh = sh.S.Y - sh.S.TB - sh.S.TT;
                sh.Wastes = FreeRects(uw + K, uh + K, sh.Pieces.Select(p => Real(sh, p.Box, 0)).Select(r => new R(r.X - sh.S.TL, r.Y - sh.S.TB, r.W, r.H)))
                    .Where(r => r.W > K && r.H > K).Select(r => new R(r.X + sh.S.TL, r.Y + sh.S.TB, r.W - K, r.H - K)).ToList();
            }
            OnFinish?.Invoke();
        }

        private Sheet NewSheet(Stock s, int style)
        {
            int uw = Math.Max(0, s.X - s.TL - s.TR), uh = Math.Max(0, s.Y - s.TB - s.TT);
            var sh = new Sheet { S = s, BW = (transposed ? uh : uw) + K, BH = (transposed ? uw : uh) + K };
            sh.Free.Add(new R(0, 0, sh.BW, sh.BH));
            if (style > 0) // trim cuts: the two across the whole sheet first, then the two across what is left
            {
                int l = s.TL, r = s.X - s.TR, b = s.TB, t = s.Y - s.TT;
                if (s.TL > 0) sh.Cuts.Add(new Cut { X1 = l, Y1 = 0, X2 = l, Y2 = s.Y, MatX = s.X, MatY = s.Y });
                if (s.TR > 0) sh.Cuts.Add(new Cut { X1 = r, Y1 = 0, X2 = r, Y2 = s.Y, MatX = r - l, MatY = s.Y });
                if (s.TB > 0) sh.Cuts.Add(new Cut { X1 = l, Y1 = b, X2 = r, Y2 = b, MatX = r - l, MatY = s.Y });
                if (s.TT > 0) sh.Cuts.Add(new Cut { X1 = l, Y1 = t, X2 = r, Y2 = t, MatX = r - l, MatY = t - b });
            }
            return sh;
        }

        // The piece's sizes in the packing frame, kerf added, unturned first.
        private IEnumerable<(int w, int h, bool rot)> Orients(Demand d)
        {
            int fw = transposed ? d.L : d.W, fh = transposed ? d.W : d.L;
            yield return (fw + K, fh + K, false);
            if (d.Rot == 1 && d.W != d.L) yield return (fh + K, fw + K, true);
        }

        // Frame rectangle (less `less` on its far sides) to sheet coordinates.
        private R Real(Sheet sh, R f, int less) => transposed
            ? new R(sh.S.TL + f.Y, sh.S.TB + f.X, f.H - less, f.W - less)
            : new R(sh.S.TL + f.X, sh.S.TB + f.Y, f.W - less, f.H - less);

        // A cut in the frame: along frame X (horizontal) at the boundary `at` (the blade lies just below it) from a to b.
        private void AddCut(Sheet sh, bool alongX, int at, int a, int b, int matW, int matH, int stage)
        {
            int c = at - K, e = b - K;
            int x1 = alongX ? a : c, y1 = alongX ? c : a, x2 = alongX ? e : c, y2 = alongX ? c : e;
            if (transposed) { (x1, y1) = (y1, x1); (x2, y2) = (y2, x2); (matW, matH) = (matH, matW); }
            sh.Cuts.Add(new Cut { X1 = sh.S.TL + x1, Y1 = sh.S.TB + y1, X2 = sh.S.TL + x2, Y2 = sh.S.TB + y2, MatX = matW, MatY = matH, Stage = stage });
        }

        private bool Place(Sheet sh, Demand d, int style)
        {
            if (style == 0) return PlaceMaxRects(sh, d);
            if (style == 1) return PlaceGuillotine(sh, d);
            return PlaceStrip(sh, d);
        }

        private bool PlaceMaxRects(Sheet sh, Demand d)
        {
            R best = default; bool rot = false; long s1 = long.MaxValue, s2 = long.MaxValue;
            foreach (var f in sh.Free)
                foreach (var o in Orients(d))
                {
                    if (o.w > f.W || o.h > f.H) continue;
                    long a = Math.Min(f.W - o.w, f.H - o.h), b = Math.Max(f.W - o.w, f.H - o.h);
                    if (a < s1 || (a == s1 && b < s2)) { s1 = a; s2 = b; best = new R(f.X, f.Y, o.w, o.h); rot = o.rot; }
                }
            if (s1 == long.MaxValue) return false;
            sh.Pieces.Add(new Placed { D = d, Box = best, Rotated = rot });
            var nf = new List<R>();
            foreach (var f in sh.Free)
            {
                if (!f.Overlaps(best)) { nf.Add(f); continue; }
                if (best.X > f.X) nf.Add(new R(f.X, f.Y, best.X - f.X, f.H));
                if (best.X + best.W < f.X + f.W) nf.Add(new R(best.X + best.W, f.Y, f.X + f.W - best.X - best.W, f.H));
                if (best.Y > f.Y) nf.Add(new R(f.X, f.Y, f.W, best.Y - f.Y));
                if (best.Y + best.H < f.Y + f.H) nf.Add(new R(f.X, best.Y + best.H, f.W, f.Y + f.H - best.Y - best.H));
            }
            sh.Free = nf.Where((r, i) => r.W > K && r.H > K && !nf.Where((o, j) => j != i && o.Contains(r) && (!o.Equals(r) || j < i)).Any()).ToList();
            return true;
        }

        private bool PlaceGuillotine(Sheet sh, Demand d)
        {
            int bi = -1; R best = default; bool rot = false; long ba = long.MaxValue, bs = long.MaxValue;
            for (int i = 0; i < sh.Free.Count; i++)
                foreach (var o in Orients(d))
                {
                    var f = sh.Free[i];
                    if (o.w > f.W || o.h > f.H) continue;
                    long a = (long)f.W * f.H, s = Math.Min(f.W - o.w, f.H - o.h);
                    if (a < ba || (a == ba && s < bs)) { ba = a; bs = s; bi = i; best = new R(f.X, f.Y, o.w, o.h); rot = o.rot; }
                }
            if (bi < 0) return false;
            var F = sh.Free[bi];
            sh.Free.RemoveAt(bi);
            sh.Pieces.Add(new Placed { D = d, Box = best, Rotated = rot });
            int lw = F.W - best.W, lh = F.H - best.H;
            R a1, a2;
            if (lw <= lh) // first cut along X across the whole free rectangle, then one along Y beside the piece
            {
                if (lh > 0) AddCut(sh, true, F.Y + best.H, F.X, F.X + F.W, F.W - K, F.H - K, 1);
                if (lw > 0) AddCut(sh, false, F.X + best.W, F.Y, F.Y + best.H, F.W - K, best.H - K, 2);
                a1 = new R(F.X + best.W, F.Y, lw, best.H); a2 = new R(F.X, F.Y + best.H, F.W, lh);
            }
            else
            {
                if (lw > 0) AddCut(sh, false, F.X + best.W, F.Y, F.Y + F.H, F.W - K, F.H - K, 1);
                if (lh > 0) AddCut(sh, true, F.Y + best.H, F.X, F.X + best.W, best.W - K, F.H - K, 2);
                a1 = new R(F.X + best.W, F.Y, lw, F.H); a2 = new R(F.X, F.Y + best.H, best.W, lh);
            }
            foreach (var r in new[] { a1, a2 }) if (r.W > K && r.H > K) sh.Free.Add(r);
            return true;
        }

        private bool PlaceStrip(Sheet sh, Demand d)
        {
            int si = -1; (int w, int h, bool rot) bo = default; long waste = long.MaxValue;
            for (int i = 0; i < sh.Strips.Count; i++)
                foreach (var o in Orients(d))
                {
                    var s = sh.Strips[i];
                    if (o.h <= s[1] && s[2] + o.w <= sh.BW && s[1] - o.h < waste) { waste = s[1] - o.h; si = i; bo = o; }
                }
            if (si < 0) // open a new strip, as tall as the piece can stand
            {
                foreach (var o in Orients(d).OrderByDescending(o => o.h))
                    if (sh.NextY + o.h <= sh.BH && o.w <= sh.BW) { bo = o; si = sh.Strips.Count; break; }
                if (si < 0) return false;
                sh.Strips.Add(new[] { sh.NextY, bo.h, 0 });
                if (sh.NextY + bo.h < sh.BH) AddCut(sh, true, sh.NextY + bo.h, 0, sh.BW, sh.BW - K, sh.BH - sh.NextY - K, 1);
                sh.NextY += bo.h;
            }
            var st = sh.Strips[si];
            var box = new R(st[2], st[0], bo.w, bo.h);
            sh.Pieces.Add(new Placed { D = d, Box = box, Rotated = bo.rot });
            st[2] += bo.w;
            if (st[2] < sh.BW) AddCut(sh, false, st[2], st[0], st[0] + st[1], sh.BW - box.X - K, st[1] - K, 2);
            if (bo.h < st[1]) AddCut(sh, true, st[0] + bo.h, box.X, box.X + bo.w, bo.w - K, st[1] - K, 3);
            return true;
        }

        // Disjoint free rectangles of a W x H area less the obstacles: bands between obstacle edges, merged upwards.
        private static List<R> FreeRects(int W, int H, IEnumerable<R> obstacles)
        {
            var obs = obstacles.ToList();
            var ys = obs.SelectMany(o => new[] { o.Y, o.Y + o.H }).Concat(new[] { 0, H }).Where(y => y >= 0 && y <= H).Distinct().OrderBy(y => y).ToList();
            var open = new List<R>();
            var res = new List<R>();
            for (int i = 0; i + 1 < ys.Count; i++)
            {
                int y0 = ys[i], y1 = ys[i + 1], x = 0;
                var iv = new List<(int a, int b)>();
                foreach (var o in obs.Where(o => o.Y < y1 && o.Y + o.H > y0).OrderBy(o => o.X))
                {
                    if (o.X > x) iv.Add((x, Math.Min(o.X, W)));
                    x = Math.Max(x, o.X + o.W);
                }
                if (x < W) iv.Add((x, W));
                var next = new List<R>();
                foreach (var (a, b) in iv.Where(v => v.b > v.a))
                {
                    int j = open.FindIndex(r => r.X == a && r.W == b - a);
                    if (j >= 0) { var r = open[j]; r.H += y1 - y0; next.Add(r); open.RemoveAt(j); }
                    else next.Add(new R(a, y0, b - a, y1 - y0));
                }
                res.AddRange(open);
                open = next;
            }
            res.AddRange(open);
            return res;
        }

        // ---- Results (i = used sheet, 0-based) ----
        public int TotalNumberOfUtilizedRepositoryPieces => sheets.Count;
        private Sheet At(int i) => i >= 0 && i < sheets.Count ? sheets[i] : null;

        public void GetUtilizedRepositoryPiece(int i, out int index, out int key1)
        {
            var sh = At(i);
            index = sh?.S.Idx ?? 0; key1 = sh?.S.Key1 ?? 0;
        }

        // Percent of the sheet's whole area covered by pieces; also the piece and waste counts.
        public void SurfaceCovered(int i, out double percent, out int pieces, out int wastes)
        {
            var sh = At(i);
            percent = 0; pieces = 0; wastes = 0;
            if (sh == null) return;
            double area = sh.Pieces.Sum(p => (double)(p.Box.W - K) * (p.Box.H - K));
            percent = sh.S.X > 0 && sh.S.Y > 0 ? 100.0 * area / ((double)sh.S.X * sh.S.Y) : 0;
            pieces = sh.Pieces.Count; wastes = sh.Wastes.Count;
        }

        // All cuts; then those along X and those along Y.
        public void NumberOfCuttings(int i, out int cuts, out int alongX, out int alongY)
        {
            var c = At(i)?.Cuts ?? new List<Cut>();
            cuts = c.Count; alongX = c.Count(x => x.Y1 == x.Y2); alongY = cuts - alongX;
        }

        // All pieces; then the turned and the unturned ones.
        public void NumberOfUtilizedDemandPieces(int i, out int pieces, out int turned, out int unturned)
        {
            var p = At(i)?.Pieces ?? new List<Placed>();
            pieces = p.Count; turned = p.Count(x => x.Rotated); unturned = pieces - turned;
        }

        // All waste rectangles; then the sizes of the largest.
        public void NumberOfWastePieces(int i, out int wastes, out int largestX, out int largestY)
        {
            var w = At(i)?.Wastes ?? new List<R>();
            var big = w.OrderByDescending(r => (long)r.W * r.H).FirstOrDefault();
            wastes = w.Count; largestX = big.W; largestY = big.H;
        }

        public void GetUtilizedDemandPiece(int i, int piece, out int ulX, out int ulY, out int lrX, out int lrY, out int rotated, out int face, out int key1, out int key2, out int key)
        {
            var sh = At(i);
            var p = sh != null && piece >= 0 && piece < sh.Pieces.Count ? sh.Pieces[piece] : null;
            var r = p == null ? default : Real(sh, p.Box, K);
            ulX = r.X; ulY = r.Y; lrX = r.X + r.W; lrY = r.Y + r.H;
            rotated = p != null && p.Rotated ? 1 : 0; face = 0;
            key1 = p?.D.Idx ?? 0; key2 = p?.D.Group ?? 0; key = p?.D.Key ?? 0;
        }

        // Cut n of sheet i in the order a saw makes them; mat = the size of the panel it divides, matZ its stage.
        public void GetCut(int i, int n, out int x1, out int y1, out int x2, out int y2, out int matX, out int matY, out int matZ)
        {
            var c = At(i)?.Cuts;
            var cut = c != null && n >= 0 && n < c.Count ? c[n] : new Cut();
            x1 = cut.X1; y1 = cut.Y1; x2 = cut.X2; y2 = cut.Y2; matX = cut.MatX; matY = cut.MatY; matZ = cut.Stage;
        }

        // ---- Manual arrange: one sheet with pieces and wastes in sheet coordinates ----
        private Stock mStock;
        private int[][] mPieces = new int[0][]; // x1, y1, x2, y2, rotated, key
        private List<R> mWastes = new List<R>();

        public void ManualArrangeSetRepositoryPiece(int xSize, int ySize, int trimLeft, int trimBottom, int trimRight, int trimTop, int key)
        {
            mStock = new Stock { X = xSize, Y = ySize, TL = trimLeft, TB = trimBottom, TR = trimRight, TT = trimTop, Key1 = key };
        }

        public int ManualArrangeNumberOfDemandPieces
        {
            get => mPieces.Length;
            set => Array.Resize(ref mPieces, Math.Max(0, value));
        }

        public void ManualArrangeSetDemandPiece(int index, int x1, int y1, int x2, int y2, int rotated, int key)
        {
            mPieces[index] = new[] { x1, y1, x2, y2, rotated, key };
        }

        public int ManualArrangeNumberOfWastes
        {
            get => mWastes.Count;
            set { while (mWastes.Count > value) mWastes.RemoveAt(mWastes.Count - 1); while (mWastes.Count < value) mWastes.Add(default); }
        }

        public void ManualArrangeSetWaste(int index, int x1, int y1, int x2, int y2) => mWastes[index] = new R(x1, y1, x2 - x1, y2 - y1);

        // The Get members give corners, as the Set members take them.
        public void ManualArrangeGetDemandPiece(int index, out int x1, out int y1, out int x2, out int y2, out int sheet, out int key)
        {
            var p = index >= 0 && index < mPieces.Length ? mPieces[index] : null;
            x1 = p?[0] ?? 0; y1 = p?[1] ?? 0; x2 = p?[2] ?? 0; y2 = p?[3] ?? 0;
            sheet = mStock?.Key1 ?? 0; key = p?[5] ?? 0;
        }

        public void ManualArrangeGetWaste(int index, out int x1, out int y1, out int x2, out int y2)
        {
            var w = index >= 0 && index < mWastes.Count ? mWastes[index] : default;
            x1 = w.X; y1 = w.Y; x2 = w.X + w.W; y2 = w.Y + w.H;
        }

        // Moves the piece to the lowest, then leftmost spot inside (x1, y1)-(x2, y2) where it stays on the sheet less trims
        // and a blade width from every other piece; status 0 = moved, 1 = no room (the piece stays). The wastes are
        // then worked out again and OnAfterManualArrange is raised.
        public void ManualArrangeGuillotineMovePiece(int piece, int x1, int y1, int x2, int y2, int reserved1, int reserved2, out int status)
        {
            status = 1;
            var p = mStock != null && piece >= 0 && piece < mPieces.Length ? mPieces[piece] : null;
            if (p != null)
            {
                var s = mStock;
                int w = p[2] - p[0], h = p[3] - p[1];
                int rx0 = Math.Max(x1, s.TL), ry0 = Math.Max(y1, s.TB), rx1 = Math.Min(x2, s.X - s.TR), ry1 = Math.Min(y2, s.Y - s.TT);
                var others = mPieces.Where(o => o != null && o != p).ToList();
                var xs = others.Select(o => o[2] + K).Append(rx0).Where(x => x >= rx0 && x + w <= rx1).Distinct().OrderBy(x => x).ToList();
                var ys = others.Select(o => o[3] + K).Append(ry0).Where(y => y >= ry0 && y + h <= ry1).Distinct().OrderBy(y => y);
                foreach (var y in ys)
                {
                    foreach (var x in xs)
                        if (status != 0 && others.All(o => x + w + K <= o[0] || o[2] + K <= x || y + h + K <= o[1] || o[3] + K <= y))
                        { p[0] = x; p[1] = y; p[2] = x + w; p[3] = y + h; status = 0; }
                    if (status == 0) break;
                }
                int uw = s.X - s.TL - s.TR, uh = s.Y - s.TB - s.TT;
                mWastes = FreeRects(uw + K, uh + K, mPieces.Where(o => o != null).Select(o => new R(o[0] - s.TL, o[1] - s.TB, o[2] - o[0] + K, o[3] - o[1] + K)))
                    .Where(r => r.W > K && r.H > K).Select(r => new R(r.X + s.TL, r.Y + s.TB, r.W - K, r.H - K)).ToList();
            }
            OnAfterManualArrange?.Invoke();
        }
    }
}
