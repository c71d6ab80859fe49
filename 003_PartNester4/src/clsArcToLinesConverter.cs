using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Runtime.ExceptionServices;

using System.Text.Json.Serialization;
using System.Xml.Linq;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace PartNester4
{
	public class clsArcToLinesConverter
	{
		public clsArcToLinesConverter()
		{
		}

		public List<clsXYZ> ConvertShape(lstShape original, double tolerance)
		{
			var result = new List<clsXYZ>();
			foreach (clsXYZ seg in original.Shape)
			{
				// Segments with no direction or no radius are copied as lines, except when the
				// shape is a circle. In a circle shape every segment is expanded into a full
				// circle.
				if ((seg.ArcDir == 0 || seg.Radius == 0) && !original.isCircle)
				{
					result.Add(CopyAsLine(seg));
					continue;
				}

				if (original.isCircle)
				{
					var segs = SegmentCircle(seg, tolerance);
					result.AddRange(segs);
				}
				else if((seg.isArc == 1 || seg.ArcDir != 0))
				{
					var segs = SegmentArc(seg, tolerance);
					result.AddRange(segs);
				}
			}
			return result;
		}

		/// <summary>
		/// Splits a single arc into multiple line segments.
		/// </summary>
		/// <param name="arc">
		/// A clsXYZ with ArcDir = 1 (CCW) or -1 (CW), Radius = r,
		/// start/end angles in StartAngle & EndAngle (degrees, not normalized),
		/// and center = (CX, CY).
		/// </param>
		/// <param name="tolerance">
		/// Maximum allowed chord‐to‐arc deviation (in the same units as coordinates).
		/// </param>
		/// <returns>
		/// A List<clsXYZ> where each clsXYZ has:
		///   X1,Y1,Z1 = first endpoint, X2,Y2,Z2 = second endpoint,
		///   ArcDir = 0, Radius = 0 (straight line),
		///   LayerName = same as input.
		/// </returns>
		public List<clsXYZ> SegmentArc(clsXYZ arc, double tolerance)
		{
			var result = new List<clsXYZ>();

			// 1) Pull center & radius
			double cx = arc.CX;
			double cy = arc.CY;
			double r = arc.Radius;

			// 2) Raw angles (may exceed ±360)
			double startDeg = arc.StartAngle;
			double endDeg = arc.EndAngle;

			// 3) Compute the raw “sweep” using ArcDir = +1 if CCW
			//    e.g. start=270, end=90, ArcDir=+1 ⇒ sweep = 180 (from 270→90 going CCW)
			double sweep = ComputeSweepAngle(startDeg, endDeg, arc.ArcDir);
			// Now “sweep” is in the range (–360 .. +360), with correct sign.

			// 4) Determine dynamic step, based on tolerance
			double deltaTheta = ComputeDeltaThetaForTolerance(r, tolerance);

			// 5) Number of segments = ceil(|sweep| / deltaTheta), at least 1
			int segments = Math.Max(1, (int)Math.Ceiling(Math.Abs(sweep) / deltaTheta));

			// 6) Interpolate from thetaStart to thetaStart + sweepRad.
			//
			//    Notice: sweep already has the correct sign from ComputeSweepAngle,
			//    so we do NOT multiply by arc.ArcDir again.

			double thetaStart = DegreeToRadian(startDeg);
			// If the start angle equals the end angle, the sweep is 0 and a single segment of zero
			// length is produced.
			double thetaEnd = DegreeToRadian(startDeg + sweep);

			// ● Example:
			//     startDeg = 270 ⇒ thetaStart = 270° in radians,
			//     suppose sweep = +180 ⇒ thetaEnd = (270+180)° = 450° ⇒ 450° mod 360=90° in radians.

			for (int i = 0; i < segments; i++)
			{
				// 7) Interpolation parameter t0 in [0..1], t1 in (0..1]
				double t0 = (double)i / segments;
				double t1 = (double)(i + 1) / segments;

				// 8) Interpolate the between thetaStart and thetaEnd
				double theta0 = Lerp(thetaStart, thetaEnd, t0);
				double theta1 = Lerp(thetaStart, thetaEnd, t1);

				// 9) Interpolate Z linearly between arc.Z1 and arc.Z2
				double z0 = arc.Z1 + (arc.Z2 - arc.Z1) * t0;
				// Z changes linearly with the segment index, so a helix-like arc keeps an even
				// pitch.
				double z1 = arc.Z1 + (arc.Z2 - arc.Z1) * t1;

				// 10) Compute the two endpoints using the polar formula:
				//
				//     X = CX + r * cos(theta)
				//     Y = CY + r * sin(theta)
				//
				// Even if theta > 2π or < 0, cos/sin handle it correctly. 
				clsXYZ p0 = PolarPoint(cx, cy, r, theta0, z0);
				clsXYZ p1 = PolarPoint(cx, cy, r, theta1, z1);

				// 11) Build a line segment
				clsXYZ lineSeg = CreateLineSegment(p0, p1, arc.LayerName);
				result.Add(lineSeg);
			}

			return result;
		}


		private List<clsXYZ> SegmentCircle(clsXYZ circle, double tolerance)
		{
			var result = new List<clsXYZ>();

			// 1) Pull center & radius
			double cx = circle.CX;
			double cy = circle.CY;
			double r = circle.Radius;

			// 2) A full circle, counter-clockwise
			double sweep = 360;

			// 3) Determine dynamic step, based on tolerance
			double deltaTheta = ComputeDeltaThetaForTolerance(r, tolerance);

			// 4) Number of segments = ceil(|sweep| / deltaTheta), at least 8
			int segments = Math.Max(8, (int)Math.Ceiling(Math.Abs(sweep) / deltaTheta));

			// 5) Interpolate from 0 to 2π
			double thetaStart = DegreeToRadian(0);
			// The last point at 2π coincides with the first, which closes the loop.
			double thetaEnd = DegreeToRadian(360);

			// The circle lies flat at Z1, and Z2 is ignored.
			double z = circle.Z1;

			for (int i = 0; i < segments; i++)
			{
				// 6) Interpolation parameter t0 in [0..1], t1 in (0..1]
				double t0 = (double)i / segments;
				double t1 = (double)(i + 1) / segments;

				// 7) Interpolate the between thetaStart and thetaEnd
				double theta0 = Lerp(thetaStart, thetaEnd, t0);
				double theta1 = Lerp(thetaStart, thetaEnd, t1);

				// 8) Compute the two endpoints using the polar formula:
				//
				//     X = CX + r * cos(theta)
				//     Y = CY + r * sin(theta)
				clsXYZ p0 = PolarPoint(cx, cy, r, theta0, z);
				clsXYZ p1 = PolarPoint(cx, cy, r, theta1, z);

				// 9) Build a line segment
				clsXYZ lineSeg = CreateLineSegment(p0, p1, circle.LayerName);
				result.Add(lineSeg);
			}

			return result;
		}


		/// <summary>
		/// Compute “raw” sweep = (end – start) adjusted so that:
		///   • sweep is in (–360, +360)
		///   • its sign matches ArcDir (ArcDir = +1 ⇒ CCW; otherwise CW)
		///
		/// Example:
		///   start=270, end=90, ArcDir=+1 (CCW)  ⇒ sweep = +180
		///   start=270, end=90, ArcDir=–1 (CW)  ⇒ sweep = –180
		/// </summary>
		public double ComputeSweepAngle(double startDeg, double endDeg, int ArcDir)
		{
			// 1) Normalize both start & end into [0..360):
			double s = startDeg % 360;
			// In C#, % keeps the sign of the left operand: -90 % 360 = -90, which the next lines
			// turn into 270.
			double e = endDeg % 360;
			if (s < 0) s += 360;
			if (e < 0) e += 360;

			// 2) Compute “raw” difference in [0..360), then let ArcDir flip it if CW:
			double sweep;
			// Any ArcDir other than 1, including 0, is treated as clockwise.
			if (ArcDir == 1)
			{ // CCW ⇒ sweep in [0..360)
				sweep = e - s;
				if (sweep < 0) sweep += 360;
			}
			else
			{     // CW ⇒ sweep in (–360..0]
				sweep = s - e;
				if (sweep < 0) sweep += 360;
				sweep = -sweep; // negate so (end–start) is negative
			}
			return sweep;
		}

		// -------------------------------------------------------------------------
		// Computes deltaTheta (in degrees) such that sagitta(r, deltaTheta) ≤ tolerance.
		// Uses clamping to avoid NaN when arccos argument exceeds ±1.
		// Falls back to 1° if the result is not positive.
		// -------------------------------------------------------------------------
		public double ComputeDeltaThetaForTolerance(double radius, double tolerance)
		{
			// 1) Protect against zero or negative tolerance:
			if (tolerance <= 0)
				tolerance = radius / 200.0; // e.g. allow 0.5% of radius

			// 2) Clamp the “cos” argument into [–1, +1]:
			//
			//    We want cos(θ/2) = 1 − (tolerance / radius).
			//
			var cosArg = 1.0 - (tolerance / radius);
			// When the tolerance is at least twice the radius, cosArg clamps to -1 and the step
			// becomes 360°, so an arc gets one segment.
			if (cosArg < -1.0) cosArg = -1.0;
			if (cosArg > 1.0) cosArg = 1.0;

			// 3) Now invert to get θ (radians) for a chord‐to‐arc sag ≤ tolerance.
			//    θ = 2 · arccos(cosArg).
			var deltaThetaRad = 2.0 * Math.Acos(cosArg);

			// 4) Convert radians → degrees
			var deltaThetaDeg = (deltaThetaRad * 180.0 / Math.PI);

			// 5) Don’t return zero. If something still sneaks through, fall back to 1°:
			if (deltaThetaDeg <= 0)
				deltaThetaDeg = 1.0;

			return deltaThetaDeg;
		}

		/// <summary>
		/// Converts degrees → radians:   rad = deg ·(π/180).
		/// </summary>
		public double DegreeToRadian(double d)
		{
			const double PI = Math.PI;
			var rad = d * PI / 180.0;
			return rad;
		}

		/// <summary>
		/// Linear interpolation between a and b at parameter t ∈ [0..1]:
		///    return  a + (b – a)·t
		/// </summary>
		public double Lerp(double a, double b, double t)
		{
			var result = a + (b - a) * t;
			return result;
		}

		/// <summary>
		/// Compute point on circle centered at (cx, cy) with radius r,
		/// at polar angle (theta in radians), and copy Z:
		///    X = cx + r·cos(theta)
		///    Y = cy + r·sin(theta)
		/// </summary>
		public clsXYZ PolarPoint(double cx, double cy, double r, double theta, double z)
		{
			clsXYZ p = new clsXYZ();
			// Only the first point fields are filled. CreateLineSegment reads the second endpoint
			// from p2's X1, Y1 and Z1.
			p.X1 = cx + r * Math.Cos(theta);
			p.Y1 = cy + r * Math.Sin(theta);
			p.Z1 = z;
			return p;
		}

		/// <summary>
		/// Creates a straight‐line clsXYZ from p1 → p2 on the given layer.
		/// ArcDir = 0, Radius = 0 ⇒ a straight line.
		/// </summary>
		private clsXYZ CreateLineSegment(clsXYZ p1, clsXYZ p2, string layer)
		{
			clsXYZ lineSeg = new clsXYZ();
			lineSeg.X1 = p1.X1;
			lineSeg.Y1 = p1.Y1;
			lineSeg.Z1 = p1.Z1;
			lineSeg.X2 = p2.X1;
			lineSeg.Y2 = p2.Y1;
			lineSeg.Z2 = p2.Z1;
			lineSeg.LayerName = layer;

			// Mark as a line:
			lineSeg.ArcDir = 0;
			lineSeg.Radius = 0;
			lineSeg.isArc = 0;

			return lineSeg;
		}


		private clsXYZ CopyAsLine(clsXYZ seg)
		{
			clsXYZ lineSeg = new clsXYZ();
			lineSeg.X1 = seg.X1;
			lineSeg.Y1 = seg.Y1;
			lineSeg.Z1 = seg.Z1;

			lineSeg.X2 = seg.X2;
			lineSeg.Y2 = seg.Y2;
			lineSeg.Z2 = seg.Z2;

			lineSeg.LayerName = seg.LayerName;
			lineSeg.ArcDir = 0;
			lineSeg.Radius = 0;
			lineSeg.isArc = 0;

			return lineSeg;
		}
	}
}
