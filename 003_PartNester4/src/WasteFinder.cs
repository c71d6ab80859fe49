/*
 * Finds the rectangular leftover (waste) areas on a sheet after parts have been placed, and
 * returns them as clsParts records. Part footprints are enlarged by the part spacing and clipped
 * to the sheet, which is itself shrunk by the edge spacing. These footprints are cut out of one
 * free rectangle with guillotine splits. The remaining pieces are picked largest first, then
 * merged pairwise by bounding box and, optionally, across narrow gaps; every merge is checked
 * against the usable area and against every enlarged footprint. NormalizeFreeRects runs after each
 * subtraction and merge, so undersized, nested and touching aligned pieces do not survive. Y grows
 * upward: Bottom is Y and Top is Y + H.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace PartNester4
{
    /// <summary>
    /// Holds no state: every method is static and works only on its arguments, so calls do not
    /// affect one another.
    /// </summary>
    public sealed class WasteFinder
    {
        private const double EPS = 1e-6;   // 幾何判斷容差
        private const double MERGE_EPS = 1e-4;   // 碎片合併時的座標容差
        private const double ALIGN_TOL = 0.05;     // 邊緣對齊容差（約 1/20 mm）
        private const double GAP_TOL = 0.001;    // 視為「相鄰」的最大間距

        // ==================================================================
        // 主函式
        // mergeGapTol : 合併時可跨越的最大縫隙寬度（0=不跨越）
        //               呼叫端建議傳入 (wasteSpacingWidth + 1)，
        //               這樣可把縫隙吃掉，讓兩塊廢料合併。
        // ==================================================================
        public static List<clsParts> FindWasteRectangles(
            IEnumerable<clsParts> parts,
            double sheetStartX,
            double sheetStartY,
            double sheetWidth,
            double sheetLength,
            double partSpacingParts,
            double partSpacingSheet,
            double wasteSpacing,
            double mergeGapTol = 0,
            double minWasteWidth = 1e-3,
            double minWasteHeight = 1e-3,
            string name = "waste",
            int maxWasteRects = 9999)
        {
            // ---- 1. 板材可放置矩形 ----
            RectD sheet = new RectD(sheetStartX, sheetStartY, sheetWidth, sheetLength);
            // The usable area is the sheet shrunk on all four sides, e.g. a sheet (0,0,1000,500)
            // with partSpacingSheet 5 gives (5,5,990,490); a spacing of half the smaller side or
            // more leaves W or H ≤ 0, and an empty list is returned.
            RectD total_sheet = ShrinkRect(sheet, partSpacingSheet);
            if (total_sheet.W <= 0 || total_sheet.H <= 0)
                return new List<clsParts>();

            // ---- 2. 零件膨脹矩形 ----
            var occParts = new List<RectD>();
            foreach (var p in parts)
            {
                // Parts of zero or negative size, or reaching past the unshrunk sheet by more than
                // EPS, are skipped entirely, so a part hanging off the sheet occupies nothing.
                var r = PartToRect(p);
                if (r.W <= 0 || r.H <= 0) continue;
                if (!IsFullyInside(r, sheet)) continue;
                occParts.Add(r);
            }

            var occ = new List<RectD>();
            foreach (var r in occParts)
            {
                // Each footprint grows by partSpacingParts on every side and is then clipped to
                // the usable area; a footprint lying wholly in the edge margin has no positive
                // overlap and is dropped.
                var inflate = InflateRect(r, partSpacingParts);
                if (TryIntersect(inflate, total_sheet, out var inter)
                    && inter.W > 0 && inter.H > 0)
                    occ.Add(inter);
            }

            // ---- 3. 初始無遮擋空間 ----
            var freeRects = new List<RectD>();
            // Starts from one free rectangle covering the whole usable area and carves out each
            // occupied rectangle in turn; the subtraction order can change how the leftover is
            // split into pieces.
            freeRects.Add(total_sheet);

            foreach (var o in occ)
                freeRects = SubtractOccupiedFromFree(freeRects, o, minWasteWidth, minWasteHeight);

            freeRects = NormalizeFreeRects(freeRects, minWasteWidth, minWasteHeight);

            // ---- 4. Guillotine 切割 ----
            var wasteRects = new List<RectD>();
            int iter = 0;
            // Each round takes the biggest free piece, keeps it as waste and subtracts it from the
            // remaining pieces. The loop stops when no pieces are left, when the biggest piece
            // fails the size minimum, or after maxWasteRects picks. Later steps only merge or drop
            // rectangles, so the output never exceeds maxWasteRects entries, and a cap of zero or
            // less yields an empty list.
            while (freeRects.Count > 0 && iter < maxWasteRects)
            {
                freeRects.Sort((a, b) => b.Area.CompareTo(a.Area));
                var pick = freeRects[0];
                if (!pick.IsValid(minWasteWidth, minWasteHeight)) break;
                wasteRects.Add(pick);
                freeRects.RemoveAt(0);
                freeRects = SubtractOccupiedFromFree(freeRects, pick, minWasteWidth, minWasteHeight);
                freeRects = NormalizeFreeRects(freeRects, minWasteWidth, minWasteHeight);
                iter++;
            }

            // ---- 5. 合併 ----
            // 5a. 直接凸包合併（最積極）
            wasteRects = MergeByHullIfClear(wasteRects, occ, total_sheet, minWasteWidth, minWasteHeight);
            // 5b. 跨縫合併（吃掉縫隙後合併）
            if (mergeGapTol > 0)
                wasteRects = MergeAcrossGapsIfClear(wasteRects, occ, total_sheet,
                                                    mergeGapTol, minWasteWidth, minWasteHeight);

            // ---- 6. wasteSpacing 收縮（可選）----
            // 注意：若只需計算「真實可用面積」，建議這裡保留原始矩形，
            // 在報告時才減去間距。若要在輸出矩形上就留間距才呼叫。
            if (wasteSpacing > 0)
            {
                // Half the spacing is taken from each side, so each dimension shrinks by the full
                // wasteSpacing: a 100 × 50 rectangle at (10,20) with wasteSpacing 4 becomes 96 ×
                // 46 at (12,22); rectangles that fall below the minimum are dropped.
                double inset = wasteSpacing / 2.0;
                var shrunk = new List<RectD>(wasteRects.Count);
                foreach (var w in wasteRects)
                {
                    var s = ShrinkRect(w, inset);
                    if (s.IsValid(minWasteWidth, minWasteHeight))
                        shrunk.Add(s);
                }
                wasteRects = shrunk;
            }

            // ---- 7. 輸出 ----
            var result = new List<clsParts>(wasteRects.Count);
            // Width receives the X extent and Length the Y extent; Is_rotated is not assigned
            // here.
            foreach (var w in wasteRects)
                result.Add(new clsParts
                {
                    Part_Name = name,
                    Start_X = w.X,
                    Start_Y = w.Y,
                    Width = w.W,
                    Length = w.H
                });
            return result;
        }

        // ==================================================================
        // 跨縫合併：允許合併兩矩形，但只有當中間縫隙 <= gapTol 時才執行
        // 這樣可吃掉縫隙，讓兩塊廢料真正合併
        // ==================================================================
        static List<RectD> MergeAcrossGapsIfClear(
            List<RectD> rects, List<RectD> occParts, RectD usable,
            double gapTol, double minW, double minH)
        {
            // Merges two waste rectangles whose facing edges are at most gapTol apart, absorbing
            // the strip between them. A merge is kept only if the result stays inside the usable
            // area (within MERGE_EPS) and has positive overlap with no occupied rectangle, so a
            // part sitting in the gap blocks it. After each merge, the !changed condition ends the
            // outer loop, the list is normalized and the scan restarts from the first pair. Each
            // merge removes one rectangle, so the loop ends.
            if (rects.Count <= 1) return rects;
            var list = new List<RectD>(rects);
            bool changed = true;
            while (changed)
            {
                changed = false;
                for (int i = 0; i < list.Count - 1 && !changed; i++)
                {
                    for (int j = i + 1; j < list.Count; j++)
                    {
                        var merged = default(RectD);
                        var a = list[i]; var b = list[j];

                        if (TryMergeWithGap(a, b, gapTol, out merged))
                        {
                            // 不能超出 sheet（含 partSpacing 的可用區域）
                            if (!IsFullyInsideWithTol(merged, usable, MERGE_EPS)) continue;

                            // 不能覆蓋任何零件（膨脹矩形）
                            if (IntersectsAny(merged, occParts)) continue;

                            // j is always greater than i, so writing list[i] before RemoveAt(j)
                            // keeps both indices valid.
                            list[i] = merged;
                            list.RemoveAt(j);
                            list = NormalizeFreeRects(list, minW, minH);
                            changed = true;
                            break;
                        }
                    }
                }
            }
            return list;
        }

        // 檢查 a, b 是否在 gapTol 內相鄰，若是則合併（允許中間有空隙）
        static bool TryMergeWithGap(RectD a, RectD b, double gapTol, out RectD merged)
        {
            merged = default(RectD);
            // 水平方向（左右）：y 和高度近乎相等
            if (NearlyEqual(a.Y, b.Y, MERGE_EPS) && NearlyEqual(a.H, b.H, MERGE_EPS))
            {
                // The side-by-side case needs Y and height equal within MERGE_EPS, and the result
                // spans from the left piece's left edge to the right piece's right edge with a's
                // height. Example: a (0,0,10,5), b (12,0,8,5), gapTol 3: dxAB = 2 lies in
                // [−MERGE_EPS, 3 + MERGE_EPS], giving (0,0,20,5). An overlap deeper than MERGE_EPS
                // fails the lower bound.
                double dxAB = b.Left - a.Right;      // a 右 → b 左
                double dxBA = a.Left - b.Right;      // b 右 → a 左
                if (dxAB >= -MERGE_EPS && dxAB <= gapTol + MERGE_EPS)
                {
                    merged = new RectD(a.Left, a.Bottom,
                                       b.Right - a.Left, a.H);
                    return true;
                }
                if (dxBA >= -MERGE_EPS && dxBA <= gapTol + MERGE_EPS)
                {
                    merged = new RectD(b.Left, b.Bottom,
                                       a.Right - b.Left, a.H);
                    return true;
                }
            }
            // 垂直方向（上下）：x 和寬度近乎相等
            if (NearlyEqual(a.X, b.X, MERGE_EPS) && NearlyEqual(a.W, b.W, MERGE_EPS))
            {
                // Same test for stacked pieces, needing X and width to match; the result runs from
                // the lower piece's bottom to the upper piece's top.
                double dyAB = b.Bottom - a.Top;   // a 上 → b 下
                double dyBA = a.Bottom - b.Top;   // b 上 → a 下
                if (dyAB >= -MERGE_EPS && dyAB <= gapTol + MERGE_EPS)
                {
                    merged = new RectD(a.Left, a.Bottom,
                                       a.W, b.Top - a.Bottom);
                    return true;
                }
                if (dyBA >= -MERGE_EPS && dyBA <= gapTol + MERGE_EPS)
                {
                    merged = new RectD(b.Left, b.Bottom,
                                       a.W, a.Top - b.Bottom);
                    return true;
                }
            }
            return false;
        }

        // 矩形 r 是否與任何零件膨脹矩形相交
        static bool IntersectsAny(RectD r, List<RectD> occParts)
        {
            // Only an overlap with positive width and height counts, so a rectangle that merely
            // shares an edge with an occupied rectangle is not reported.
            foreach (var occ in occParts)
            {
                if (TryIntersect(r, occ, out var _)) return true;
            }
            return false;
        }

        // ==================================================================
        // Helper：幾何工具
        // ==================================================================
        struct RectD
        {
            /// <summary>
            /// Axis-aligned rectangle with (X,Y) at its lower-left corner; W and H can become zero
            /// or negative after shrinking, which IsValid rejects.
            /// </summary>
            public double X, Y, W, H;
            public RectD(double x, double y, double w, double h)
            { X = x; Y = y; W = w; H = h; }

            public double Left { get { return X; } }
            public double Bottom { get { return Y; } }
            public double Right { get { return X + W; } }
            public double Top { get { return Y + H; } }
            public double Area { get { return W * H; } }
            public bool IsValid(double minW, double minH)
            {
                return W > 0 && H > 0 && W >= minW && H >= minH;
            }
        }

        // 矩形膨脹（用於 partSpacingParts）
        static RectD InflateRect(RectD r, double d)
        {
            // A distance of zero or less returns the rectangle unchanged, so a negative spacing
            // never shrinks footprints.
            if (d <= 0) return r;
            return new RectD(r.X - d, r.Y - d, r.W + 2 * d, r.H + 2 * d);
        }

        // 矩形收縮（用於 partSpacingSheet / wasteSpacing）
        static RectD ShrinkRect(RectD r, double d)
        {
            if (d <= 0) return r;
            // If d is at least half a side, W or H becomes ≤ 0; callers check the size afterwards.
            return new RectD(r.X + d, r.Y + d, r.W - 2 * d, r.H - 2 * d);
        }

        // 判斷 innerR 是否完全在 outerR 內
        static bool IsFullyInside(RectD innerR, RectD outerR)
        {
            // A fixed EPS slack is allowed on each side, so a part overhanging the sheet by up to
            // 1e-6 still counts as inside.
            if (innerR.Left < outerR.Left - EPS) return false;
            if (innerR.Bottom < outerR.Bottom - EPS) return false;
            if (innerR.Right > outerR.Right + EPS) return false;
            if (innerR.Top > outerR.Top + EPS) return false;
            return true;
        }

        static bool IsFullyInsideWithTol(RectD innerR, RectD outerR, double tol)
        {
            // Same test with the caller's slack; used with MERGE_EPS for merge bounds and for
            // containment.
            if (innerR.Left < outerR.Left - tol) return false;
            if (innerR.Bottom < outerR.Bottom - tol) return false;
            if (innerR.Right > outerR.Right + tol) return false;
            if (innerR.Top > outerR.Top + tol) return false;
            return true;
        }

        // 核心 guillotine 切割：把佔用區域從 free 矩形集合中挖掉
        static List<RectD> SubtractOccupiedFromFree(
            List<RectD> freeRects, RectD occ, double minW, double minH)
        {
            // Each free rectangle that overlaps occ is replaced by up to four pieces around the
            // overlap: full-height strips to its left and right, and strips below and above only
            // as wide as the overlap, so pieces cut from one free rectangle do not overlap one
            // another. Example: (0,0,100,50) minus (20,10,30,20) gives (0,0,20,50), (50,0,50,50),
            // (20,0,30,10) and (20,30,30,20). Rectangles that only touch occ pass through
            // unchanged.
            var resultUnion = new List<RectD>();

            foreach (var free in freeRects)
            {
                if (!TryIntersect(free, occ, out var inter))
                {
                    resultUnion.Add(free);
                    continue;
                }

                double leftW = inter.Left - free.Left;
                if (leftW > 0)
                    resultUnion.Add(new RectD(free.Left, free.Bottom, leftW, free.H));

                double rightW = free.Right - inter.Right;
                if (rightW > 0)
                    resultUnion.Add(new RectD(inter.Right, free.Bottom, rightW, free.H));

                double bottomH = inter.Bottom - free.Bottom;
                if (bottomH > 0)
                    resultUnion.Add(new RectD(inter.Left, free.Bottom, inter.W, bottomH));

                double topH = free.Top - inter.Top;
                if (topH > 0)
                    resultUnion.Add(new RectD(inter.Left, inter.Top, inter.W, topH));
            }

            // Slivers below the minimum size are dropped before nested pieces are removed.
            var tmp = new List<RectD>();
            foreach (var rr in resultUnion)
                if (rr.IsValid(minW, minH)) tmp.Add(rr);

            tmp = RemoveContained(tmp);
            return tmp;
        }

        // 過濾小碎片 + 相鄰／包含矩形合併
        static List<RectD> NormalizeFreeRects(List<RectD> rects,
                                       double minW, double minH)
        {
            // A null or empty input returns a new empty list.
            if (rects == null || rects.Count == 0)
                return new List<RectD>();

            var valid = new List<RectD>();
            foreach (var r in rects)
                if (r.IsValid(minW, minH)) valid.Add(r);

            valid = RemoveContained(valid);

            // Merging and containment removal repeat until a round leaves the count unchanged; no
            // step adds rectangles, so the count only falls and the loop ends.
            bool changed = true;
            while (changed)
            {
                int cnt = valid.Count;
                valid = MergeAdjacentOnce(valid, minW, minH);
                valid = RemoveContained(valid);
                changed = (valid.Count != cnt);
            }
            return valid;
        }



        static List<RectD> MergeAdjacentOnce(
    List<RectD> rects, double minW, double minH)
        {
            // After any merge, the scan restarts recursively on the shortened list, so one call
            // makes all merges, and the recursion depth grows with their number. Undersized
            // rectangles are filtered only in the final call, where no pair merges; a list of one
            // is returned unfiltered.
            if (rects.Count <= 1) return rects;

            var list = new List<RectD>(rects);
            for (int i = 0; i < list.Count - 1; i++)
            {
                var a = list[i];
                for (int j = i + 1; j < list.Count; j++)
                {
                    var b = list[j];
                    var merged = default(RectD);
                    if (TryMergeExact(a, b, out merged))
                    {
                        list[i] = merged;
                        list.RemoveAt(j);
                        return MergeAdjacentOnce(list, minW, minH);
                    }
                }
            }

            var tmp = new List<RectD>();
            foreach (var r in list)
                if (r.IsValid(minW, minH)) tmp.Add(r);
            return tmp;
        }

        // 移除「包含者」(outer) 與「被包含者」(inner) 同時存在的情況
        static List<RectD> RemoveContained(List<RectD> rects)
        {
            // Sorts the passed list in place. Largest first means any container is already in
            // results when a rectangle inside it is checked. Example: (0,0,10,10) drops (2,2,3,3),
            // and of two rectangles equal within MERGE_EPS only one is kept, while partly
            // overlapping rectangles are both kept.
            if (rects.Count <= 1) return rects;

            // 依面積大→小排序：先放「外層」，後面才是「內層」
            rects.Sort((a, b) => b.Area.CompareTo(a.Area));

            var results = new List<RectD>();
            foreach (var r in rects)
            {
                bool isContained = false;
                foreach (var outer in results)
                {
                    if (IsFullyInsideWithTol(r, outer, MERGE_EPS))
                    {
                        isContained = true;            // r 被 outer 完全包住，丟掉
                        break;
                    }
                }
                if (!isContained)
                    results.Add(r);
            }
            return results;
        }

        static bool TryMergeExact(RectD a, RectD b, out RectD merged)
        {
            // Alignment here is looser than in TryMergeWithGap: Y and height (or X and width) may
            // differ by up to ALIGN_TOL, while the facing edges must be within GAP_TOL of each
            // other, whether overlapping or apart. Example: a (0,0,10,5) and b (10,0,8,5) give
            // gapL = 0 and merge to (0,0,18,5).
            merged = default(RectD);
            // 水平
            if (NearlyEqual(a.Y, b.Y, ALIGN_TOL) && NearlyEqual(a.H, b.H, ALIGN_TOL))
            {
                double gapL = b.Left - a.Right;   // a 右 → b 左
                double gapR = a.Left - b.Right;   // b 右 → a 左
                if (Math.Abs(gapL) <= GAP_TOL)
                {
                    merged = new RectD(
                        Math.Min(a.Left, b.Left),      // X
                        a.Bottom,                      // Y
                        a.W + b.W - gapL,              // W  ← 扣掉縫隙
                        a.H);
                    return true;
                }
                if (Math.Abs(gapR) <= GAP_TOL)
                {
                    merged = new RectD(
                        Math.Min(a.Left, b.Left),      // X
                        b.Bottom,                      // Y
                        a.W + b.W - gapR,              // W  ← 扣掉縫隙
                        a.H);
                    return true;
                }
            }
            // 垂直
            if (NearlyEqual(a.X, b.X, ALIGN_TOL) && NearlyEqual(a.W, b.W, ALIGN_TOL))
            {
                // Stacked case; the result starts at the lower of the two bottoms.
                double gapB = b.Bottom - a.Top;   // a 上 → b 下
                double gapT = a.Bottom - b.Top;   // b 上 → a 下
                if (Math.Abs(gapB) <= GAP_TOL)
                {
                    merged = new RectD(
                        a.Left,                        // X
                        Math.Min(a.Bottom, b.Bottom),  // Y
                        a.W,                           // W
                        a.H + b.H - gapB);             // H  ← 扣掉縫隙
                    return true;
                }
                if (Math.Abs(gapT) <= GAP_TOL)
                {
                    merged = new RectD(
                        b.Left,                        // X
                        Math.Min(a.Bottom, b.Bottom),  // Y
                        a.W,                           // W
                        a.H + b.H - gapT);             // H  ← 扣掉縫隙
                    return true;
                }
            }
            return false;
        }

        // 兩矩形交集
        static bool TryIntersect(RectD a, RectD b, out RectD inter)
        {
            // The overlap lies between the larger low edges and the smaller high edges. A width or
            // height of zero means only touching, e.g. (0,0,10,10) and (10,0,5,5) give w = 0, so
            // the method returns false with a default rectangle.
            double x = Math.Max(a.Left, b.Left);
            double y = Math.Max(a.Bottom, b.Bottom);
            double r = Math.Min(a.Right, b.Right);
            double t = Math.Min(a.Top, b.Top);
            double w = r - x;
            double h = t - y;
            if (w <= 0 || h <= 0)
            {
                inter = default(RectD);
                return false;
            }
            inter = new RectD(x, y, w, h);
            return true;
        }

        // clsParts 轉矩形
        static RectD PartToRect(clsParts p)
        {
            // Only Is_rotated equal to 1 swaps the sides, putting Length along X and Width along
            // Y; any other value puts Width along X.
            RectD result = p.Is_rotated == 1 ? new RectD(p.Start_X, p.Start_Y, p.Length, p.Width) : new RectD(p.Start_X, p.Start_Y, p.Width, p.Length);

            return result;
        }

        // 檢查兩個double是否在容差內
        static bool NearlyEqual(double a, double b, double tol)
        {
            // The comparison is inclusive: a difference exactly equal to tol counts as equal.
            return Math.Abs(a - b) <= tol ? true : false;
        }

        static RectD RectHull(RectD a, RectD b)
        {
            RectD result = default(RectD);
            // Smallest axis-aligned rectangle holding both, e.g. (0,0,10,5) and (15,0,5,8) give
            // (0,0,20,8), which also covers the empty area between and beside them.
            double x = Math.Min(a.Left, b.Left);
            double y = Math.Min(a.Bottom, b.Bottom);
            double r = Math.Max(a.Right, b.Right);
            double t = Math.Max(a.Top, b.Top);
            result = new RectD(x, y, r - x, t - y);
            return result;
        }

        // 凸包是否與 i、j 以外的矩形部分重疊（完全包含者除外）
        static bool PartlyOverlapsOthers(RectD hull, List<RectD> list, int i, int j)
        {
            // A third rectangle blocks the hull only if it overlaps by more than MERGE_EPS in both
            // directions without lying wholly inside the hull; a rectangle wholly inside is
            // allowed, since the normalize after the merge drops it as contained.
            for (int k = 0; k < list.Count; k++)
            {
                if (k == i || k == j) continue;
                if (TryIntersect(hull, list[k], out var inter)
                    && inter.W > MERGE_EPS && inter.H > MERGE_EPS
                    && !IsFullyInsideWithTol(list[k], hull, MERGE_EPS)) return true;
            }
            return false;
        }

        // 若兩矩形的凸包仍在可用區域內、且不碰任何零件，就合併為最大的矩形
        static List<RectD> MergeByHullIfClear(List<RectD> rects, List<RectD> occParts,
                                       RectD usable, double minW, double minH)
        {
            // Each round tests every pair and merges the one whose hull adds the most area beyond
            // the two pieces; that extra also counts any third rectangles the hull covers.
            // bestNewArea starts at 0, so a hull that adds negative area is never chosen, and ties
            // go to the later pair because of >=. Example: (0,0,10,5) and (10,0,10,5) give hull
            // (0,0,20,5) with extra 0, which is accepted. Rounds repeat until no pair qualifies.
            if (rects == null || rects.Count <= 1) return rects;
            var list = new List<RectD>(rects);
            bool changed = true;
            while (changed)
            {
                changed = false;
                int bestI = -1, bestJ = -1;
                RectD bestHull = default(RectD);
                double bestNewArea = 0;      // 希望這次新增的面積越大越好
                for (int i = 0; i < list.Count - 1; i++)
                {
                    for (int j = i + 1; j < list.Count; j++)
                    {
                        var a = list[i]; var b = list[j];
                        var hull = RectHull(a, b);
                        // ① 必須整塊落在可用區域（已扣 partSpacing）
                        if (!IsFullyInsideWithTol(hull, usable, MERGE_EPS)) continue;
                        // ② 凸包不得碰任何零件（已膨脹）
                        if (IntersectsAny(hull, occParts)) continue;
                        if (PartlyOverlapsOthers(hull, list, i, j)) continue;
                        // ③ 必須符合尺寸下限
                        if (!hull.IsValid(minW, minH)) continue;
                        // 計算額外增加的面積（凸包面積 − a 面積 − b 面積）
                        double extra = hull.Area - a.Area - b.Area;
                        if (extra >= bestNewArea)
                        {
                            bestNewArea = extra;
                            bestI = i; bestJ = j;
                            bestHull = hull;
                        }
                    }
                }
                if (bestI >= 0)
                {
                    // bestJ is always greater than bestI, so replacing at bestI before removing
                    // bestJ keeps the indices correct.
                    list[bestI] = bestHull;
                    list.RemoveAt(bestJ);
                    list = NormalizeFreeRects(list, minW, minH);   // 消除可能出現的包含性
                    changed = true;
                }
            }
            return list;
        }
    }
}
