using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Runtime.ExceptionServices;

using System.Text.Json.Serialization;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace PartNester4
{
	// Reconstructs arcs from a polyline made of straight segments.



	public class clsArcReconstruction
	{
		// Tolerances (defaults set in the constructor):
		public double AngleToleranceDeg;        // 0.01°
		/// <summary>
		/// Minimum sweep in degrees; BuildArcObject returns null below this, and the window then
		/// goes out as plain lines.
		/// </summary>
		public double MinArcSweepDeg;           // 0.005°
		/// <summary>
		/// Absolute distance in coordinate units, not a fraction of the radius, so the same value
		/// is looser on small arcs than on large ones.
		/// </summary>
		public double RadiusDeviationTolerance; // 3.0

		// ------------------------------

		public clsArcReconstruction()
		{
			AngleToleranceDeg = 0.01;
			MinArcSweepDeg = 0.005;
			RadiusDeviationTolerance = 3;
		}

		/// <summary>
		/// Rebuild polyline into arcs if possible.  Returns a list of segments, where consecutive lines that fit an arc are replaced by one arc segment.
		/// </summary>
		public List<clsXYZ> RebuildArcs(List<clsXYZ> segList)
		{
			var rebuildShape = new List<clsXYZ>();
			if (segList is null || segList.Count == 0)
				return rebuildShape;

			// ——— Step 1: Precompute turning‐angles between consecutive lines:
			int n = segList.Count;
			var turnAngles = new List<double>();
			// turnAngles[k] is the turn from segment k to segment k+1, so it holds n-1 entries. A
			// single segment gives an empty list.
			for (int i = 1; i <= n - 1; i++)
			{
				turnAngles.Add(GetTurnAngle(segList[i - 1], segList[i]));
			}

			// Now we'll walk through segList[], trying to grow a window of points into an arc:
			int cursor = 0;  // index in segList where we are beginning our search
			// Each pass emits either one arc covering several segments or one copied line, so the
			// output never has more entries than the input.
			while (cursor < n)
			{
				// First try to detect an arc signature starting at segList[cursor]:
				//   We need at least three points (segList[i], segList[i+1], segList[i+2]).
				int i = cursor;
				int end = cursor;
				// We’ll attempt to extend window until turning‐angle jump or radius dev fails.
				if (i <= n - 3)
				{
					// Initialize window with two segments: [i, i+1]
					end = i + 1;
					// Keeping end below n-1 keeps turnAngles[end] within range, because its
					// highest index is n-2.
					while (end < n - 1)
					{
						int turnIndexPrev = end - 1;
						int turnIndexNext = end;
						double a_prev = turnAngles[turnIndexPrev];
						double a_next = turnAngles[turnIndexNext];
						// The window grows only while consecutive turns stay equal within
						// AngleToleranceDeg. With the default 0.01°, turns of 5.000 then 5.005
						// pass, but 5.000 then 5.020 stop the growth.
						if (Math.Abs(a_next - a_prev) > AngleToleranceDeg)
							break;
						// Attempt to fit a circle to segList[i..end]
						int winCount = Math.Max(end - i + 1, 3);
						var segWin = segList.GetRange(i, winCount);
						var cInfo = FitCircleKasa(segWin);
						if (cInfo is null)
							break;
						// Check radius deviations for each original segment‐mid in segWin:
						bool okRad = RadiusDeviationOk(
							segWin,
							cInfo.CenterX, cInfo.CenterY, cInfo.Radius);
						if (!okRad)
						{
							// The window including the new segment failed, so end falls back to
							// the last window that passed both tests.
							end--; // backtrack one segment
							break;
						}
						// If both tests pass, extend the window by one segment
						end++;
					}
					// At loop exit, (end) is the last segment of the window
				}

				// Now check if window from segList[i..end] has ≥3 segments → attempt an arc
				if ((end - i + 1) >= 3)
				{
					// Refit one final time over the final window [i..end]
					int finalCount = end - i + 1;
					// The loop can exit right after end++ or at a turn break, so the window
					// [i..end] may never have been fitted. This refit checks it before an arc is
					// built.
					var segWin = segList.GetRange(i, finalCount);
					var cInfo = FitCircleKasa(segWin);
					if (cInfo != null)
					{
						// Validate once more radius deviations all pass:
						bool okRad = RadiusDeviationOk(
							segWin,
							cInfo.CenterX, cInfo.CenterY, cInfo.Radius);
						if (okRad)
						{
							// Build a single arc object covering this window:
							double firstTurnAngle = turnAngles[i]; // turn between seg[i] & seg[i+1] determines CW/CCW
							var arcObj = BuildArcObject(segWin, cInfo, firstTurnAngle);
							if (arcObj != null)
							{
								// Add that arc into the path
								rebuildShape.Add(arcObj);
								// Jump cursor to end so we don’t re-check these same points
								cursor = end + 1;
								continue;
							}
						}
					}
				}

				// If we reach here, segList[cursor] did not start a valid arc signature.
				// Simply clone segList[cursor] to the path as a straight line:
				rebuildShape.Add(CloneLine(segList[cursor]));
				cursor = cursor + 1;
			}

			return rebuildShape;
		}

		// ------------------------------
		// Private helpers
		// ------------------------------

		/// <summary>
		/// Signed turning angle (in degrees) from segA’s direction to segB’s direction, in (-180°..+180°).
		/// </summary>
		private double GetTurnAngle(clsXYZ segA, clsXYZ segB)
		{
			double vx1 = segA.X2 - segA.X1;
			double vy1 = segA.Y2 - segA.Y1;
			double vx2 = segB.X2 - segB.X1;
			double vy2 = segB.Y2 - segB.Y1;

			double angle1 = Math.Atan2(vy1, vx1);
			double angle2 = Math.Atan2(vy2, vx2);
			// The raw difference lies in (-360..360) and is folded into (-180..180]. For example,
			// 170° to -170° gives -340, which becomes +20.
			double diffRad = (angle2 - angle1);
			double diffDeg = diffRad * (180.0 / Math.PI);

			if (diffDeg > +180)
				diffDeg -= 360;
			if (diffDeg < -180)
				diffDeg += 360;

			return diffDeg;
		}

		/// <summary>
		/// Kasa‐style linear least‐squares circle‐fit on the centers of segWin.
		/// Returns null if the system is singular.
		/// </summary>
		private CircleInfo FitCircleKasa(List<clsXYZ> segWin)
		{
			// 1. Build list of “centers” (Cx,Cy) = ((X1+X2)/2, (Y1+Y2)/2)
			var pts = new List<(double, double)>();
			foreach (var s in segWin)
			{
				// The fit uses segment midpoints, not endpoints, so each segment gives exactly one
				// sample.
				double cx = (s.X1 + s.X2) / 2.0;
				double cy = (s.Y1 + s.Y2) / 2.0;
				pts.Add((cx, cy));
			}

			// 2. Solve
			//    | ∑x²  ∑xy  ∑x |   | A |   = | ∑x³ + ∑x·y²   |
			//    | ∑xy  ∑y²  ∑y |   | B |     | ∑x²·y + ∑y³   |
			//    | ∑x   ∑y   n  |   | C |     | ∑(x² + y²)    |
			double sumX = 0, sumY = 0, sumX2 = 0, sumY2 = 0, sumXY = 0;
			double sumX3 = 0, sumX2Y = 0, sumXY2 = 0, sumY3 = 0;
			foreach (var (cx, cy) in pts)
			{
				double x2 = cx * cx, y2 = cy * cy;
				sumX += cx;
				sumY += cy;
				sumX2 += x2;
				sumY2 += y2;
				sumXY += cx * cy;
				sumX3 += cx * x2;
				sumX2Y += x2 * cy;
				sumXY2 += cx * y2;
				sumY3 += cy * y2;
			}
			int n_pts = pts.Count;

			// Build normal equations
			double[,] mat = new double[3, 3];

			// Row 0:
			mat[0, 0] = sumX2;
			mat[0, 1] = sumXY;
			mat[0, 2] = sumX;

			// Row 1:
			mat[1, 0] = sumXY;          // ∑xy
			mat[1, 1] = sumY2;          // ∑y²
			mat[1, 2] = sumY;           // ∑y

			// Row 2:
			mat[2, 0] = sumX;
			mat[2, 1] = sumY;
			// n_pts is the count of midpoints, equal to segWin.Count.
			mat[2, 2] = n_pts;

			double[] vec = new double[3]
			{
		sumX3 + sumXY2,
		sumX2Y + sumY3,
		sumX2 + sumY2
			};

			double[] sol = Solve3x3(mat, vec);
			if (sol is null)
				return null;

			double A = sol[0], B = sol[1], C = sol[2];
			double cxFit = A / 2.0;
			double cyFit = B / 2.0;
			// The fit solves x²+y² = Ax + By + C, so the centre is (A/2, B/2) and r² = C + cx² +
			// cy². For a centre of (1,2) and radius 3: A=2, B=4, C=4, and r = √(1+4+4) = 3.
			double rFit = Math.Sqrt(cxFit * cxFit + cyFit * cyFit + C);

			return new CircleInfo
			{
				CenterX = cxFit,
				CenterY = cyFit,
				Radius = rFit
			};
		}

		// ──────────────────────────────────────────────────────────────────────────
		//  Check that each segment‐midpoint in segWin lies within
		//  ±RadiusDeviationTolerance of (centerX,centerY,radius)
		// ──────────────────────────────────────────────────────────────────────────
		private bool RadiusDeviationOk(
			List<clsXYZ> segWin,
			double ctrX,
			double ctrY,
			double rad)
		{
			foreach (var s in segWin)
			{
				double mx = (s.X1 + s.X2) / 2;
				double my = (s.Y1 + s.Y2) / 2;
				double d = Math.Sqrt(Math.Pow(mx - ctrX, 2)
							+ Math.Pow(my - ctrY, 2));
				// Every midpoint must lie within ±RadiusDeviationTolerance of the fitted radius.
				// One outlier rejects the whole window.
				if (Math.Abs(d - rad) > RadiusDeviationTolerance)
					return false;
			}
			return true;
		}

		// ──────────────────────────────────────────────────────────────────────────
		//  Basic 3×3 Gauss elimination with partial pivoting
		//  solves [mat]·x = vec
		// ──────────────────────────────────────────────────────────────────────────
		private double[] Solve3x3(double[,] matA, double[] vecB)
		{
			// We’ll build an augmented 3×4 and eliminate.  If singularity, return null.
			double[,] aug = new double[3, 4];
			for (int r = 0; r <= 2; r++)
			{
				for (int cc = 0; cc <= 2; cc++)
				{
					aug[r, cc] = matA[r, cc];
				}
				aug[r, 3] = vecB[r];
			}

			// Forward elimination
			for (int pivotRow = 0; pivotRow <= 2; pivotRow++)
			{
				// Find pivot
				int maxRow = pivotRow;
				double maxAbs = Math.Abs(aug[pivotRow, pivotRow]);
				for (int r = pivotRow + 1; r <= 2; r++)
				{
					if (Math.Abs(aug[r, pivotRow]) > maxAbs)
					{
						maxAbs = Math.Abs(aug[r, pivotRow]);
						maxRow = r;
					}
				}
				// The singularity threshold is absolute. Collinear midpoints make the system
				// singular, so straight runs return null and stay as lines.
				if (maxAbs < 1e-12)
					return null;

				// Swap rows if needed
				if (maxRow != pivotRow)
				{
					for (int c = 0; c <= 3; c++)
					{
						var tmp = aug[pivotRow, c];
						aug[pivotRow, c] = aug[maxRow, c];
						aug[maxRow, c] = tmp;
					}
				}

				// Normalize pivot row
				double pivotVal = aug[pivotRow, pivotRow];
				for (int c = pivotRow; c <= 3; c++)
				{
					// After this division the pivot diagonal is 1, and back-substitution divides
					// by that 1.
					aug[pivotRow, c] /= pivotVal;
				}

				// Eliminate other rows
				for (int r = pivotRow + 1; r <= 2; r++)
				{
					double factor = aug[r, pivotRow];
					for (int c = pivotRow; c <= 3; c++)
					{
						aug[r, c] -= factor * aug[pivotRow, c];
					}
				}
			}

			// Back‐substitution
			double[] x = new double[3];
			for (int rr = 2; rr >= 0; rr--)
			{
				double sum = aug[rr, 3];
				for (int cc = rr + 1; cc <= 2; cc++)
				{
					sum -= aug[rr, cc] * x[cc];
				}
				x[rr] = sum / aug[rr, rr];
			}
			return x;
		}

		// ──────────────────────────────────────────────────────────────────────────
		//  BuildArcObject
		//  Given the window of constituent segs (segWin), the circle (cInfo),
		//  and the angle at segWin’s first turn, produce one arc segment or null.
		//  Start/End/Sweep are computed from the first & last points in segWin.
		// ──────────────────────────────────────────────────────────────────────────
		private clsXYZ BuildArcObject(
			List<clsXYZ> segWin,
			CircleInfo cInfo,
			double firstTurn
		)
		{
			// Start point of arc is (firstSeg.X1, firstSeg.Y1)
			// End point is (lastSeg.X2, lastSeg.Y2)
			// But we compute angles from cInfo:
			// 1) “startDeg” = atan2(Ysub1 − cy, Xsub1 − cx) [in degrees]
			// 2) “endDeg”   = atan2(Ysub2 − cy, Xsub2 − cx) [in degrees]
			// 3) Normalize both into [0°..360°)
			// 4) Determine CW vs. CCW from the first turn angle (>0 → +1, otherwise −1)
			// 5) Compute “sweep” = endDeg − startDeg mod 360 in that direction, but
			//    if “sweep < MinArcSweepDeg,” (i.e. too small) return null.

			var first = segWin.First();
			var last = segWin.Last();

			double x1 = first.X1, y1 = first.Y1;
			double x2 = last.X2, y2 = last.Y2;
			double cx = cInfo.CenterX, cy = cInfo.CenterY;

			// Angles are measured from the fitted centre. The true endpoints may lie slightly off
			// the fitted radius, and they are kept as they are.
			double startDeg = (Math.Atan2(y1 - cy, x1 - cx)) * (180.0 / Math.PI);
			double endDeg = (Math.Atan2(y2 - cy, x2 - cx)) * (180.0 / Math.PI);

			// Normalize into [0..360)
			double st = NormalizeDeg(startDeg);
			double en = NormalizeDeg(endDeg);

			// Determine orientation:
			int orient = (firstTurn > 0) ? (+1) : (-1);

			// Compute “sweep” accordingly:
			double sweep;
			if (orient == +1)
			{
				sweep = en - st;
				// The sweep lies in [0..360). A window whose end point lands on its start point
				// gives 0 and is rejected below.
				if (sweep < 0)
					sweep += 360;
			}
			else
			{
				sweep = st - en;
				if (sweep < 0)
					sweep += 360;
			}

			// If the sweep is too tiny (< MinArcSweepDeg), treat as not an arc at all:
			if (sweep < MinArcSweepDeg)
			{
				// Returning null makes RebuildArcs fall back to copying a single line.
				return null;
			}

			// Build the arc segment:
			clsXYZ arcObj = new clsXYZ
			{
				X1 = x1,
				Y1 = y1,
				Z1 = first.Z1,
				X2 = x2,
				Y2 = y2,
				Z2 = last.Z2,
				CX = cx,
				CY = cy,
				CZ = first.CZ,
				Radius = cInfo.Radius,
				StartAngle = st,
				EndAngle = en,
				ArcDir = orient,
				isArc = 1
			};

			return arcObj;
		}

		// ──────────────────────────────────────────────────────────────────────────
		//  CloneLine
		//  If segList[i] can’t start an arc, we just push back a straight copy.
		// ──────────────────────────────────────────────────────────────────────────
		private clsXYZ CloneLine(clsXYZ s)
		{
			// Straight copy of the line's end points:
			var cp = new clsXYZ
			{
				X1 = s.X1,
				Y1 = s.Y1,
				Z1 = s.Z1,
				X2 = s.X2,
				Y2 = s.Y2,
				Z2 = s.Z2,
				isArc = 0
			};
			return cp;
		}

		// ──────────────────────────────────────────────────────────────────────────
		//  Normalize a degree value into [0,360).
		// ──────────────────────────────────────────────────────────────────────────
		private double NormalizeDeg(double a)
		{
			while (a < 0)
				a += 360;
			while (a >= 360)
				a -= 360;
			return a;
		}

		// ------------------------------
		// Small helper class to hold circle fit results:
		// ------------------------------
		private class CircleInfo
		{
			public double CenterX;
			public double CenterY;
			public double Radius;
		}
	}


}// name space PartNester4
