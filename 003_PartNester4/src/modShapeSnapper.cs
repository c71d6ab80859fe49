using System;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
    /// <summary>
    /// VB-style module: all members are static and callers use them without a class prefix.
    /// </summary>
    [StandardModule]
    public sealed class modShapeSnapper
    {
        public enum SegmentEnd
        {
            StartPoint,
            EndPoint
        }

        /// <summary>
        /// Snaps one segment to an axis, then drags the neighbouring endpoints so the contour stays
        /// joined. Returns false when no parts are loaded or the ID is not found. Unlike
        /// SetSegmentEndpointXY, this does not refresh the part's bounding box.
        /// </summary>
        public static bool SnapSegmentToAxis(Guid segmentId, SnapAxis axis, AnchorMode anchor)
        {
            if (My.MyProject.Forms.frmMain.Parts is null)
            {
                return false;
            }

            lstShape foundShape = null;
            int segIndex = -1;
            if (!FindSegment(segmentId, ref foundShape, ref segIndex))
            {
                return false;
            }

            var poly = foundShape.Shape;
            if (poly is null || segIndex < 0 || segIndex >= poly.Count)
            {
                return false;
            }

            var seg = poly[segIndex];

            bool hasPrev = false;
            bool hasNext = false;
            // Indices are taken before the snap; on a closed shape they wrap around, so segment
            // 0's previous segment is the last one.
            int prevIndex = GetPrevIndex(foundShape, segIndex, ref hasPrev);
            int nextIndex = GetNextIndex(foundShape, segIndex, ref hasNext);

            // isArc is numeric; any nonzero value counts as an arc.
            if ((double)seg.isArc != 0.0)
            {
                // 원호 스냅
                SnapArcSegment(seg, axis, anchor);
            }
            else
            {
                // 직선 스냅
                SnapLineSegment(seg, axis, anchor);
            }

            // 인접 세그먼트 연결 + 필요시 재계산
            if (hasPrev)
            {
                // Both neighbours are overwritten even though the anchor keeps one end fixed; the
                // write is then a no-op for that side.
                clsXYZ prev = poly[prevIndex];
                prev.X2 = seg.X1;
                prev.Y2 = seg.Y1;
                prev.Z2 = seg.Z1;

                if ((double)prev.isArc != 0.0)
                {
                    // A neighbouring arc keeps its radius but gets a new centre. If its chord now
                    // exceeds 2r, the refit turns it into a line.
                    RefitArcKeepingRadius(prev);
                }
            }

            if (hasNext)
            {
                clsXYZ next = poly[nextIndex];
                next.X1 = seg.X2;
                next.Y1 = seg.Y2;
                next.Z1 = seg.Z2;

                if ((double)next.isArc != 0.0)
                {
                    RefitArcKeepingRadius(next);
                }
            }

            // 여러 개의 원호가 하나의 닫힌 도형을 형성하는 경우 처리
            if (foundShape.isclosed && poly.Count > 1)
            {
                clsXYZ firstSeg = poly[0];
                clsXYZ lastSeg = poly[poly.Count - 1];

                // 첫 번째 세그먼트의 시작점을 마지막 세그먼트의 끝점과 연결
                lastSeg.X2 = firstSeg.X1;
                lastSeg.Y2 = firstSeg.Y1;
                lastSeg.Z2 = firstSeg.Z1;

                if ((double)lastSeg.isArc != 0.0)
                {
                    RefitArcKeepingRadius(lastSeg);
                }

                // 마지막 세그먼트의 끝점을 첫 번째 세그먼트의 시작점과 연결
                firstSeg.X1 = lastSeg.X2;
                firstSeg.Y1 = lastSeg.Y2;
                firstSeg.Z1 = lastSeg.Z2;

                if ((double)firstSeg.isArc != 0.0)
                {
                    RefitArcKeepingRadius(firstSeg);
                }
            }

            return true;
        }

        /// <summary>
        /// 시작점(X1,Y1), 중간점(Vx,Vy), 끝점(X2,Y2) 세 점으로부터
        /// CX, CY, Radius, StartAngle, EndAngle, ArcLength를 계산합니다.
        /// 이 경우 X1,Y1,X2,Y2,Vx,Vy는 유지합니다.
        /// </summary>
        private static void RebuildArcFromStartVEnd(ref clsXYZ s)
        {
            // 시작점
            var x1 = s.X1;
            var y1 = s.Y1;
            // 끝점
            var x2 = s.X2;
            var y2 = s.Y2;
            // 중간점(정점)
            var x3 = s.Vx;
            var y3 = s.Vy;

            // 원호의 중심(CX,CY)와 반지름(Radius)은 세 점(X1,Y1),(X3,Y3),(X2,Y2)로부터 계산할 수 있습니다.

            // 세 점으로부터 원의 중심(Xc, Yc)을 구하는 공식:
            // D = 2*(x1*(y3 - y2) + x3*(y2 - y1) + x2*(y1 - y3))
            // Xc = ((x1^2+y1^2)*(y3 - y2) + (x3^2+y3^2)*(y2 - y1) + (x2^2+y2^2)*(y1 - y3)) / D
            // Yc = ((x1^2+y1^2)*(x2 - x3) + (x3^2+y3^2)*(x1 - x2) + (x2^2+y2^2)*(x3 - x1)) / D

            double D = 2 * (x1 * (y3 - y2) + x3 * (y2 - y1) + x2 * (y1 - y3));
            if (Math.Abs(D) < 1e-12)
            {
                // 세 점이 일직선상에 있으면 원을 그릴 수 없음 -> 원호로 계산 불가
                s.Radius = 0;
                s.CX = 0;
                s.CY = 0;
                s.StartAngle = 0;
                s.EndAngle = 0;
                s.ArcLength = 0;
                return;
            }

            // The x?Sq names hold x²+y² for each point, not x squared alone.
            double x1Sq = x1 * x1 + y1 * y1;
            double x3Sq = x3 * x3 + y3 * y3;
            double x2Sq = x2 * x2 + y2 * y2;

            double Cx = (x1Sq * (y3 - y2) + x3Sq * (y2 - y1) + x2Sq * (y1 - y3)) / D;
            double Cy = (x1Sq * (x2 - x3) + x3Sq * (x1 - x2) + x2Sq * (x3 - x1)) / D;

            s.CX = Cx;
            s.CY = Cy;

            // 반지름 계산
            double r = Math.Sqrt((Cx - x1) * (Cx - x1) + (Cy - y1) * (Cy - y1));
            s.Radius = r;

            // 시작각, 끝각 계산
            double a0 = Math.Atan2(y1 - Cy, x1 - Cx);
            double a1 = Math.Atan2(y2 - Cy, x2 - Cx);
            double sweep = a1 - a0;

            // ArcDir >= 0 (including 0) is treated as CW and the sweep is made non-negative.
            // Example: a0 = 3π/4, a1 = π/4 gives -π/2, +2π makes 3π/2. The CCW branch stores the
            // magnitude so ArcLength stays positive.
            if (s.ArcDir >= 0)
            {
                // CW인 경우, 0~360 범위로 normalize
                while (sweep < 0)
                    sweep += (2.0 * Math.PI);
            }
            else
            {
                // CCW인 경우
                while (sweep > 0)
                    sweep -= (2.0 * Math.PI);
                sweep = Math.Abs(sweep);
            }

            s.StartAngle = a0;
            s.EndAngle = a1;
            s.ArcLength = r * sweep;
        }

        /// <summary>
        /// Moves one endpoint. KeepEnd moves the start (X1,Y1) and KeepStart moves the end, and
        /// only the neighbour that touches the moved point is updated. Z is not changed.
        /// </summary>
        public static bool SetSegmentEndpointXY(Guid segmentId, double newX, double newY, AnchorMode anchor)
        {
            if (My.MyProject.Forms.frmMain.Parts is null)
            {
                return false;
            }

            lstShape foundShape = null;
            int segIndex = -1;
            if (!FindSegment(segmentId, ref foundShape, ref segIndex))
            {
                return false;
            }

            var poly = foundShape.Shape;
            if (poly is null || segIndex < 0 || segIndex >= poly.Count)
            {
                return false;
            }

            var seg = poly[segIndex];

            bool hasPrev = false;
            bool hasNext = false;
            int prevIndex = GetPrevIndex(foundShape, segIndex, ref hasPrev);
            int nextIndex = GetNextIndex(foundShape, segIndex, ref hasNext);

            // anchor 모드에 따라 (X1,Y1) 또는 (X2,Y2)를 업데이트
            bool keepEnd = (anchor == AnchorMode.KeepEnd);

            if (keepEnd)
            {
                // 시작점만 갱신
                seg.X1 = newX;
                seg.Y1 = newY;
            }
            else
            {
                // 끝점만 갱신
                seg.X2 = newX;
                seg.Y2 = newY;
            }

            // Keeps the stored midpoint V and refits the circle through three points. If the new
            // point lands collinear, Radius becomes 0, and later refits skip this segment.
            if (seg.isArc != 0)
            {
                // 만약 원호라면 CX, CY, StartAngle, EndAngle, ArcLength, Radius를 다시 계산
                RebuildArcFromStartVEnd(ref seg);
            }

            // 인접 세그먼트 업데이트 (원호는 반지름을 유지하며 재계산)
            if (keepEnd)
            {
                // anchorMode = KeepEnd인 경우 -> 시작점이 이동했으므로 prev.X2/Y2를 업데이트
                if (hasPrev)
                {
                    var prev = poly[prevIndex];
                    prev.X2 = seg.X1;
                    prev.Y2 = seg.Y1;
                    prev.Z2 = seg.Z1;
                    if ((double)prev.isArc != 0.0)
                        RefitArcKeepingRadius(prev);
                }
            }
            else
            {
                // anchorMode = KeepStart인 경우 -> 끝점이 이동했으므로 next.X1/Y1을 업데이트
                if (hasNext)
                {
                    var next = poly[nextIndex];
                    next.X1 = seg.X2;
                    next.Y1 = seg.Y2;
                    next.Z1 = seg.Z2;
                    if ((double)next.isArc != 0.0)
                        RefitArcKeepingRadius(next);
                }
            }

            // 여러 개의 원호가 하나의 닫힌 도형을 형성하는 경우 처리
            if (foundShape.isclosed && poly.Count > 1)
            {
                clsXYZ firstSeg = poly[0];
                clsXYZ lastSeg = poly[poly.Count - 1];

                // 첫 번째 세그먼트의 시작점을 마지막 세그먼트의 끝점과 연결
                lastSeg.X2 = firstSeg.X1;
                lastSeg.Y2 = firstSeg.Y1;
                lastSeg.Z2 = firstSeg.Z1;

                if ((double)lastSeg.isArc != 0.0)
                {
                    RefitArcKeepingRadius(lastSeg);
                }

                // 마지막 세그먼트의 끝점을 첫 번째 세그먼트의 시작점과 연결
                firstSeg.X1 = lastSeg.X2;
                firstSeg.Y1 = lastSeg.Y2;
                firstSeg.Z1 = lastSeg.Z2;

                if ((double)firstSeg.isArc != 0.0)
                {
                    RefitArcKeepingRadius(firstSeg);
                }
            }

            // 도형 바운딩 박스/치수 재계산
            if (foundShape.IsPerimeter)
            {
                // Assumes the owning part is found; a null result would throw on the next
                // assignment.
                var owningPart = modMisc.FindOwningPartByShape(My.MyProject.Forms.frmMain.Parts, foundShape);
                foundShape.setBounding_box();
                owningPart.Width = foundShape.BoundingBoxHeight;
                owningPart.Length = foundShape.BoundingBoxWidth;
            }

            return true;
        }

        /// <summary>
        /// Linear search over every segment of every part; the first matching ID wins, and null
        /// parts or shapes are skipped.
        /// </summary>
        private static bool FindSegment(Guid segmentId, ref lstShape foundShape, ref int segIndex)
        {
            foreach (var part in My.MyProject.Forms.frmMain.Parts)
            {
                if (part is null || part.Shapes is null)
                {
                    continue;
                }
                foreach (var sh in part.Shapes)
                {
                    if (sh?.Shape is null)
                    {
                        continue;
                    }
                    for (int i = 0; i <= sh.Shape.Count - 1; i++)
                    {
                        if (sh.Shape[i].ID == segmentId)
                        {
                            foundShape = sh;
                            segIndex = i;
                            return true;
                        }
                    }
                }
            }
            foundShape = null;
            segIndex = -1;
            return false;
        }

        /// <summary>
        /// Returns -1 with hasPrev = false on an open shape's first segment. A closed shape with a
        /// single segment also has no neighbour, so it never links to itself.
        /// </summary>
        private static int GetPrevIndex(lstShape sh, int i, ref bool hasPrev)
        {
            hasPrev = false;
            if (sh.Shape is null || sh.Shape.Count == 0)
            {
                return -1;
            }

            if (i > 0)
            {
                hasPrev = true;
                return i - 1;
            }
            else
            {
                // i == 0
                if (sh.isclosed && sh.Shape.Count > 1)
                {
                    hasPrev = true;
                    return sh.Shape.Count - 1;
                }
                return -1;
            }
        }

        private static int GetNextIndex(lstShape sh, int i, ref bool hasNext)
        {
            hasNext = false;
            if (sh.Shape is null || sh.Shape.Count == 0)
            {
                return -1;
            }

            if (i < sh.Shape.Count - 1)
            {
                hasNext = true;
                return i + 1;
            }
            else
            {
                // i == 마지막
                if (sh.isclosed && sh.Shape.Count > 1)
                {
                    hasNext = true;
                    return 0;
                }
                return -1;
            }
        }

        //---------------------------------------------------------
        // 직선 스냅
        //---------------------------------------------------------
        private static void SnapLineSegment(clsXYZ seg, SnapAxis axis, AnchorMode anchor)
        {
            double sx = seg.X1;
            double sy = seg.Y1;
            double sz = seg.Z1;
            double ex = seg.X2;
            double ey = seg.Y2;
            double ez = seg.Z2;

            switch (axis)
            {
                case SnapAxis.Horizontal:
                    // y만 맞춤
                    if (anchor == AnchorMode.KeepStart)
                    {
                        ey = sy;
                    }
                    else
                    {
                        sy = ey;
                    }

                    break;
                case SnapAxis.Vertical:
                    // x만 맞춤
                    if (anchor == AnchorMode.KeepStart)
                    {
                        ex = sx;
                    }
                    else
                    {
                        sx = ex;
                    }

                    break;
            }

            // 반영
            seg.X1 = sx;
            seg.Y1 = sy;
            seg.Z1 = sz;
            seg.X2 = ex;
            seg.Y2 = ey;
            seg.Z2 = ez;
        }

        //---------------------------------------------
        // (1) 원호 스냅 (시작점/끝점 lock) + CX,CY 재계산 + sweep 보정
        //---------------------------------------------
        private static void SnapArcSegment(clsXYZ seg, SnapAxis axis, AnchorMode anchor)
        {
            // 반지름이 0 이하이면 선으로 처리
            double r = seg.Radius;
            if (r <= 0)
            {
                // 선 스냅으로 처리하고 선으로 전환
                SnapLineSegment(seg, axis, anchor);
                seg.isArc = 0;
                return;
            }

            // 원래 좌표
            double sx = seg.X1, sy = seg.Y1;
            double ex = seg.X2, ey = seg.Y2;

            // (A) 우선 start/end 점에 대해 X/Y 고정 적용
            switch (axis)
            {
                case SnapAxis.Horizontal:
                    // y 동일
                    if (anchor == AnchorMode.KeepStart)
                    {
                        ey = sy;
                    }
                    else
                    {
                        sy = ey;
                    }

                    break;
                case SnapAxis.Vertical:
                    // x 동일
                    if (anchor == AnchorMode.KeepStart)
                    {
                        ex = sx;
                    }
                    else
                    {
                        sx = ex;
                    }

                    break;
            }

            // (B) 반영
            seg.X1 = sx;
            seg.Y1 = sy;
            seg.X2 = ex;
            seg.Y2 = ey;
            // sweep 기준을 radius 기반으로 다시 만들어서 ArcDir에 맞춤
            RefitArcKeepingRadius(seg);
        }

        //---------------------------------------------
        // (2) 반지름/ArcDir 확실히 유지하면서,
        //         CX,CY 를 ArcDir에 맞춰 재계산
        //---------------------------------------------
        private static void RefitArcKeepingRadius(clsXYZ seg)
        {
            // 원호의 기존 반지름
            double r = seg.Radius;
            if (r <= 0)
            {
                // 반지름 0 or 음수 => refit 불필요
                return;
            }

            // (1) 양 끝점 (x1,y1), (x2,y2)
            double x1 = seg.X1; // 양 끝점 (x1,y1),(x2,y2)
            double y1 = seg.Y1;
            double x2 = seg.X2;
            double y2 = seg.Y2;

            // (2) 만약 두 점 사이거리가 2r 보다 크면, 중심 구할 수 없으니 단순화 처리 필요
            double dx21 = x2 - x1, dy21 = y2 - y1;
            double chord = Math.Sqrt(dx21 * dx21 + dy21 * dy21);
            if (chord <= 0.0 || chord > 2.0 * r)
            {
                // 불가능하면 직선으로 처리
                seg.isArc = 0;     // 단순히 선으로 처리
                seg.ArcDir = 0;    // 미정
                return;
            }

            // (3) 중점
            double mx = 0.5 * (x1 + x2);
            double my = 0.5 * (y1 + y2);
            // half = (chord / 2)
            double half = 0.5 * chord;
            // h = sqrt(r^2 - half^2)
            double h = Math.Sqrt(Math.Max(0.0, r * r - half * half));

            // (4) "단위 수직" 벡터 u = (-dy21, dx21)/chord
            double ux = -dy21 / chord;
            double uy = dx21 / chord;

            // => 중심 후보
            double cxA = mx + ux * h;
            double cyA = my + uy * h;
            double cxB = mx - ux * h;
            double cyB = my - uy * h;

            // 기존 중심 (seg.CX, seg.CY)
            double oldCx = seg.CX;
            double oldCy = seg.CY;

            // (5) ArcDir에 맞는 중심 선택
            //  ArcDir > 0 => CW, ArcDir < 0 => CCW
            //  ArcDir = 0 => 기존 중심에 가까운 쪽
            bool pickA = ChooseCenter(seg.ArcDir, x1, y1, x2, y2, cxA, cyA, cxB, cyB, oldCx, oldCy);
            // An arc longer than half a turn keeps its centre on the far side of the chord, where
            // the old centre lies.
            if (seg.ArcDir != 0)
            {
                double zOld = CrossZ(x1 - oldCx, y1 - oldCy, x2 - oldCx, y2 - oldCy);
                if ((seg.ArcDir > 0 && zOld < 0) || (seg.ArcDir < 0 && zOld > 0))
                    pickA = !pickA;
            }
            double cxUse = pickA ? cxA : cxB;
            double cyUse = pickA ? cyA : cyB;

            // 대입
            seg.CX = cxUse;
            seg.CY = cyUse;

            // (6) StartAngle, EndAngle, Vx, Vy, ArcLength 재계산
            double angS = Math.Atan2(y1 - cyUse, x1 - cxUse);
            double angE = Math.Atan2(y2 - cyUse, x2 - cxUse);
            seg.StartAngle = angS;
            seg.EndAngle = angE;

            // sweep
            //   seg.ArcDir이 1(CW)이나 -1(CCW)이면 그에 맞는 sweep을 계산
            //   0이면 CW로 계산
            int ardUse = (seg.ArcDir != 0) ? seg.ArcDir : 1; // 0이면 CW로 간주
            // With ArcDir 0 the sweep follows CW, but the stored ArcDir stays 0.
            double sweep = SweepAngle(angS, angE, ardUse);

            // 정점(중점) 근사
            double midA = angS + sweep * 0.5;
            // V is recomputed as the true angular midpoint so that a later RebuildArcFromStartVEnd
            // recovers this same circle.
            seg.Vx = cxUse + r * Math.Cos(midA);
            seg.Vy = cyUse + r * Math.Sin(midA);
            seg.Vz = 0.5 * (seg.Z1 + seg.Z2);

            // arclength
            seg.ArcLength = Math.Abs(sweep) * r;

            // isArc
            seg.isArc = (seg.isArc != 0) ? seg.isArc : 1;
        }

        //------------------------------------------------------------
        //  ChooseCenter(): ArcDir에 맞춰 centerA or centerB 선택
        //   - p1,p2: 시작,끝점 (x1,y1),(x2,y2)
        //   - cA, cB: 후보중심
        //   - oldC: 기존 CX,CY (가능하면 이 근처 중심 선호)
        //   <= return true 이면 centerA를 채택
        //------------------------------------------------------------
        private static bool ChooseCenter(
            int arcDir,
            double p1x, double p1y,
            double p2x, double p2y,
            double c1x, double c1y,
            double c2x, double c2y,
            double oldCx, double oldCy
        )
        {
            // Picks the centre whose cross product sign matches the direction: for CW that means z
            // > 0 on A and z <= 0 on B. A semicircle gives z1 = z2 = 0, so it falls through to the
            // nearest-centre test.
            if (arcDir != 0)
            {
                // CW or CCW 있음 => 외적으로 sweep체크
                double z1 = CrossZ(
                    p1x - c1x, p1y - c1y,
                    p2x - c1x, p2y - c1y);
                double z2 = CrossZ(
                    p1x - c2x, p1y - c2y,
                    p2x - c2x, p2y - c2y);
                if (arcDir > 0)
                {
                    // CW
                    if (z1 > 0 && z2 <= 0) { return true; }

                    if (z2 > 0 && z1 <= 0) { return false; }
                }
                else
                {
                    // arcDir < 0 => CCW
                    if (z1 < 0 && z2 >= 0) { return true; }

                    if (z2 < 0 && z1 >= 0) { return false; }
                }
            }

            // 미정 or 위에서 결정 못함 => 기존 center와 가까운 쪽
            double dA = (c1x - oldCx) * (c1x - oldCx) + (c1y - oldCy) * (c1y - oldCy);
            double dB = (c2x - oldCx) * (c2x - oldCx) + (c2y - oldCy) * (c2y - oldCy);
            // On a tie, centre A is chosen.
            return dA <= dB;
        }

        //------------------------------------------------------------
        //  CrossZ(ax,ay, bx,by) => x,y 평면상의 2D cross z
        //------------------------------------------------------------
        private static double CrossZ(double ax, double ay, double bx, double by)
        {
            return ax * by - ay * bx;
        }

        //------------------------------------------------------------
        //  SweepAngle(a1,a2, dir) => dir=1=CW, -1=CCW
        //------------------------------------------------------------
        private static double SweepAngle(double a1, double a2, int dir)
        {
            // Normalising first keeps the result within one turn: CW gives [0, 2π) and CCW gives
            // (-2π, 0]. Equal angles give a zero sweep, never a full circle.
            double diff = NormalizeAngle(a2 - a1);   // -π..π
            if (dir >= 0) // CW
            {
                if (diff < 0) diff += 2 * Math.PI;
                return diff;
            }
            else // CCW
            {
                if (diff > 0) diff -= 2 * Math.PI;
                return diff;
            }
        }

        /// <summary>
        /// Maps any angle into (-π, π]; -π becomes +π.
        /// </summary>
        private static double NormalizeAngle(double a)
        {
            while (a <= -Math.PI) a += 2 * Math.PI;
            while (a > Math.PI) a -= 2 * Math.PI;
            return a;
        }
    }
}
