/*
 * Turns a flat list of holes into drill-bank hits, using a bank layout read from XML that gives
 * each drill's diameter, offsets, bit value and the drill spacing along X and Y. drillbank first
 * pulls holes into rows. A Y pass groups holes that share X and diameter and step by
 * DrillSpacingY. An X pass does the same along X, and any hole left over becomes a one-hole X row.
 * Each row is then cut into hits by mapping consecutive bank drills of matching diameter onto
 * consecutive row positions; a hit's head sums the drills' Binary values in Drill_Bits and carries
 * the other positions in its Holes list. Rows whose own bank has no drill of their diameter go to
 * a fallback list and are emitted as single hits, and the ref argument is finally replaced by the
 * output list. Sort and MakeDrillFile are private helpers: the first reorders holes by coordinate
 * text and logs them, the second writes a sample bank XML and reads it back.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace PartNester4
{
	internal static class modDrillBank
	{
		/// <summary>
		/// Consumes allholes: each hole taken into a row is removed from it during grouping, and at
		/// the end the ref argument is reassigned to the returned list. Returns null and leaves
		/// allholes untouched when the bank XML does not exist; XML the serializer cannot read
		/// surfaces as its exception.
		/// </summary>
		public static List<Holes_XYZ> drillbank(ref List<Holes_XYZ> allholes)
		{
			List<Holes_XYZ> result = default(List<Holes_XYZ>);
			// sheetslider means something different in each stage: the seed index in the Y pass, a
			// pass counter in the X pass, and the cursor into a row's Holes list while hits are
			// emitted.
			int sheetslider = default(int);
			Holes_XYZ firstHole;
			List<Holes_XYZ> X_Holes = new List<Holes_XYZ>();
			List<Holes_XYZ> Y_Holes = new List<Holes_XYZ>();
			clsDrill_Bank drilltemp;
			List<int> drilllist = new List<int>();

			double drill_offset = 1.259d;
			double diameterDiff;

			// counter is the pitch count expected for the next member of the current row and
			// restarts at 1 for each seed.
			int counter = 1;
			double x1;
			double y1;
			bool yRowFound = false;
			bool removeXSeed = false;
			// The bank file sits in the post folder and is named by the DrillFile of the post held
			// by frmToolPath.
			string path = modMyini.PostFolder + "\\post\\" + My.MyProject.Forms.frmToolPath.post.DrillFile + ".xml";
			if (!System.IO.File.Exists(path))
			{
				System.Windows.Forms.MessageBox.Show("Drill setup XML does not exist");
				return result;
			}
			clsDrillBank dBank = new clsDrillBank();
			System.Xml.Serialization.XmlSerializer serializer = new System.Xml.Serialization.XmlSerializer(typeof(clsDrillBank));
			using (System.IO.FileStream myFileStream = new System.IO.FileStream(path, System.IO.FileMode.Open))
			{
				dBank = (clsDrillBank)serializer.Deserialize(myFileStream);
			}
			// DrillSpacingY from the XML sets the row pitch for the Y grouping pass and
			// DrillSpacingX for the X pass; the 1.259 default is always overwritten.
			drill_offset = dBank.DrillSpacingY;
			// jump_to is true right after a Y row was found; the next seed is then taken from
			// index 0 instead of advancing sheetslider.
			bool jump_to = false;
			while (allholes.Count != 0)
			{
				// Re-sorted by Y on every pass because removals change the list; a seed at index 0
				// then has the smallest Y, so its members lie above it.
				allholes.Sort((Holes_XYZ x, Holes_XYZ y) => x.Y.CompareTo(y.Y));
				firstHole = new Holes_XYZ();
				if (jump_to)
				{
					firstHole.HoleDia = allholes[0].HoleDia;
					firstHole.X = allholes[0].X;
					firstHole.Y = allholes[0].Y;
					firstHole.Z = allholes[0].Z;
					firstHole.LayerName = allholes[0].LayerName;
				}
				else
				{
					// Without a fresh row the seed index moves on by one, so a hole that starts no
					// row is passed over and left for the X pass; on the very first pass this
					// picks index 1, or 0 when a single hole remains.
					sheetslider = checked(sheetslider + 1);
					if (allholes.Count == 1)
					{
						sheetslider = 0;
					}
					firstHole.HoleDia = allholes[sheetslider].HoleDia;
					firstHole.X = allholes[sheetslider].X;
					firstHole.Y = allholes[sheetslider].Y;
					firstHole.Z = allholes[sheetslider].Z;
					firstHole.LayerName = allholes[sheetslider].LayerName;
					jump_to = false;
				}
				// The seed copy is pushed onto Y_Holes before the scan, which reads it back as the
				// last entry; it is popped again if no member turns up.
				Y_Holes.Add(firstHole);
				drilllist.Clear();
				counter = 1;
				// The scan starts at index 1; a seed never matches itself, because its own offset
				// is counter pitches rather than zero.
				int i = 1;
				while (i != allholes.Count)
				{
					if (allholes.Count == 0)
					{
						break;
					}
					// A hole joins the current Y row when it sits counter * DrillSpacingY further
					// along Y than the row start, within 0.03, at the same X and exact same
					// diameter. With spacing 1.25, the second member must lie near Y+1.25, the
					// third near Y+2.5.
					y1 = Math.Abs(Y_Holes[checked(Y_Holes.Count - 1)].Y - allholes[i].Y + counter * drill_offset);
					// The X difference only has to be under 0.03, so a Y row is a column of holes
					// sharing one X.
					x1 = Math.Abs(Y_Holes[checked(Y_Holes.Count - 1)].X - allholes[i].X);
					// Diameters must be exactly equal here, unlike the 0.03 tolerance used later
					// when holes are matched to bank drills.
					if (firstHole.HoleDia == allholes[i].HoleDia && y1 >= 0.0d && y1 < 0.03d && x1 >= 0.0d && x1 < 0.03d)
					{
						counter = checked(counter + 1);
						drilltemp = new clsDrill_Bank();
						drilltemp.Diameter = allholes[i].HoleDia;
						drilltemp.X = allholes[i].X;
						drilltemp.Y = allholes[i].Y;
						Y_Holes[checked(Y_Holes.Count - 1)].Holes.Add(drilltemp);
						drilllist.Add(i);
						// Removing the member shifts later indices, so i becomes -1 and the
						// increment restarts the scan at 0. Because counter has already advanced,
						// the next member must lie one pitch further: with the seed at Y 2 and
						// spacing 1.25, members are taken at 3.25 and then 4.5, wherever they sit
						// in the list.
						allholes.RemoveAt(i);
						i = -1;
						yRowFound = true;
					}
					i = checked(i + 1);
				}
				// On success the seed leaves allholes too, since its copy now heads the row in
				// Y_Holes.
				if (yRowFound)
				{
					if (jump_to)
					{
						allholes.RemoveAt(0);
					}
					else
					{
						// After the reset, the seed index starts again at 1 the next time a seed
						// from index 0 fails.
						allholes.RemoveAt(sheetslider);
						sheetslider = 0;
					}
					yRowFound = false;
					jump_to = true;
				}
				else
				{
					// A seed with no members is dropped from Y_Holes but stays in allholes for the
					// X pass.
					Y_Holes.RemoveAt(checked(Y_Holes.Count - 1));
					jump_to = false;
				}
				// The Y pass ends once sheetslider + 1 reaches the hole count; for example, with
				// three holes left and sheetslider at 2 it stops, leaving every ungrouped hole in
				// allholes.
				if (checked(sheetslider + 1) >= allholes.Count)
				{
					break;
				}
			}
			sheetslider = 0;
			// The X pass repeats the search along X with DrillSpacingX, taking holes that share
			// the seed's Y within 0.03.
			drill_offset = dBank.DrillSpacingX;
			while (allholes.Count != 0)
			{
				allholes.Sort((Holes_XYZ x, Holes_XYZ y) => x.X.CompareTo(y.X));
				firstHole = new Holes_XYZ();
				// The seed here is always the hole with the smallest X; it leaves allholes only
				// when it heads a row or is forced out below.
				firstHole.HoleDia = allholes[0].HoleDia;
				firstHole.X = allholes[0].X;
				firstHole.Y = allholes[0].Y;
				firstHole.Z = allholes[0].Z;
				firstHole.LayerName = allholes[0].LayerName;
				X_Holes.Add(firstHole);
				drilllist.Clear();
				counter = 1;
				int i = 1;
				while (i != allholes.Count)
				{
					if (allholes.Count == 0)
					{
						break;
					}
					x1 = Math.Abs(X_Holes[checked(X_Holes.Count - 1)].X - allholes[i].X + counter * drill_offset);
					y1 = Math.Abs(X_Holes[checked(X_Holes.Count - 1)].Y - allholes[i].Y);
					if (firstHole.HoleDia == allholes[i].HoleDia && x1 >= 0.0d && x1 < 0.03d && y1 >= 0.0d && y1 < 0.03d)
					{
						counter = checked(counter + 1);
						drilltemp = new clsDrill_Bank();
						drilltemp.Diameter = allholes[i].HoleDia;
						drilltemp.X = allholes[i].X;
						drilltemp.Y = allholes[i].Y;
						X_Holes[checked(X_Holes.Count - 1)].Holes.Add(drilltemp);
						drilllist.Add(i);
						allholes.RemoveAt(i);
						i = -1;
						removeXSeed = true;
					}
					i = checked(i + 1);
				}
				// sheetslider counts passes and is only reset here, so a seed that keeps failing
				// is at last kept as a row with no members, and the loop ends with allholes empty.
				// Two unrelated holes: passes at 0, 1 and 2 pop the row, at 3 (greater than 2) the
				// seed is kept and removed; the last hole is then kept when sheetslider reaches 2.
				if (sheetslider > allholes.Count)
				{
					removeXSeed = true;
					sheetslider = 0;
				}
				if (removeXSeed)
				{
					allholes.RemoveAt(0);
					removeXSeed = false;
				}
				else
				{
					// A failed seed is popped from X_Holes but stays first in allholes, so the
					// next pass tries it again.
					X_Holes.RemoveAt(checked(X_Holes.Count - 1));
				}
				sheetslider = checked(sheetslider + 1);
			}
			firstHole = new Holes_XYZ();
			allholes = new List<Holes_XYZ>();
			// tempHoles collects the output heads; NOT_FOUND_LIST collects rows whose own bank has
			// no drill of a matching diameter.
			var tempHoles = new List<Holes_XYZ>();
			var NOT_FOUND_LIST = new List<Holes_XYZ>();
			int drillBits = 0;
			// newRow is true while the current hit has no head yet.
			bool newRow = true;
			int lastXRow = checked(X_Holes.Count - 1);
			// Each pass of the do loop builds one hit from a run of consecutive matching bank
			// drills: the first drill takes the head position and each further drill takes the
			// next member. With five matching drills and a row of a seed plus seven members, the
			// first hit covers the seed and members 0 to 3; the second starts at member 4 and
			// takes 5 and 6.
			for (int i = 0; i <= lastXRow; i = checked(i + 1))
			{
				sheetslider = 0;
				do
				{
					// drillBits sums the Binary of every drill used in the current hit.
					drillBits = 0;
					int lastXDrill = checked(dBank.Drills_X.Count - 1);
					int xDrillIndex = 0;
					while (xDrillIndex <= lastXDrill)
					{
						diameterDiff = Math.Abs(dBank.Drills_X[xDrillIndex].Diameter - X_Holes[i].HoleDia);
						// A bank drill fits a row when its diameter is within 0.03 of the row's
						// diameter.
						if (diameterDiff < 0.03d)
						{
							if (newRow)
							{
								// A hit starting at the row seed takes the bank drill's diameter,
								// name and offsets; sheetslider stays 0 because the seed is not in
								// Holes.
								if (sheetslider == 0)
								{
									drillBits = checked(drillBits + dBank.Drills_X[xDrillIndex].Binary);
									firstHole.X = X_Holes[i].X;
									firstHole.Y = X_Holes[i].Y;
									firstHole.Z = X_Holes[i].Z;
									firstHole.HoleDia = dBank.Drills_X[xDrillIndex].Diameter;
									firstHole.Drill_Bits = drillBits;
									firstHole.Offset_X = dBank.Drills_X[xDrillIndex].X;
									firstHole.Offset_Y = dBank.Drills_X[xDrillIndex].Y;
									firstHole.DrillName = dBank.Drills_X[xDrillIndex].DrillName;
									firstHole.LayerName = X_Holes[i].LayerName;
									firstHole.XorY = "X";
									tempHoles.Add(firstHole);
									newRow = false;
								}
								else
								{
									// A later hit of a long row starts at the member under
									// sheetslider, which then moves past it.
									drillBits = checked(drillBits + dBank.Drills_X[xDrillIndex].Binary);
									firstHole.X = X_Holes[i].Holes[sheetslider].X;
									firstHole.Y = X_Holes[i].Holes[sheetslider].Y;
									firstHole.Z = X_Holes[i].Z;
									firstHole.HoleDia = dBank.Drills_X[xDrillIndex].Diameter;
									firstHole.Drill_Bits = drillBits;
									firstHole.DrillName = dBank.Drills_X[xDrillIndex].DrillName;
									firstHole.Offset_X = dBank.Drills_X[xDrillIndex].X;
									firstHole.Offset_Y = dBank.Drills_X[xDrillIndex].Y;
									firstHole.LayerName = X_Holes[i].LayerName;
									firstHole.XorY = "X";
									tempHoles.Add(firstHole);
									sheetslider = checked(sheetslider + 1);
									newRow = false;
								}
							}
							else
							{
								// Stops taking drills once every member has been placed.
								if (sheetslider >= X_Holes[i].Holes.Count)
								{
									break;
								}
								drilltemp = new clsDrill_Bank();
								// The member becomes a clsDrill_Bank in the head's Holes list;
								// firstHole still refers to that head, so the Offset_lX and
								// Offset_lY writes land on it.
								drillBits = checked(drillBits + dBank.Drills_X[xDrillIndex].Binary);
								drilltemp.X = X_Holes[i].Holes[sheetslider].X;
								drilltemp.Y = X_Holes[i].Holes[sheetslider].Y;
								firstHole.Offset_lX = dBank.Drills_X[xDrillIndex].X;
								firstHole.Offset_lY = dBank.Drills_X[xDrillIndex].Y;
								drilltemp.DrillName = dBank.Drills_X[xDrillIndex].DrillName;
								firstHole.LayerName = X_Holes[i].LayerName;
								drilltemp.Diameter = dBank.Drills_X[xDrillIndex].Diameter;
								tempHoles[checked(tempHoles.Count - 1)].Holes.Add(drilltemp);
								sheetslider = checked(sheetslider + 1);
							}
						}
						else if (sheetslider > 0)
						{
							break;
						}
						if (sheetslider > X_Holes[i].Holes.Count)
						{
							break;
						}
						xDrillIndex = checked(xDrillIndex + 1);
					}
					newRow = true;
					// The head gets the summed mask. A pass that placed no head means no X drill
					// has this diameter, so the row is handed to the fallback list.
					if (drillBits > 0)
					{
						tempHoles[checked(tempHoles.Count - 1)].Drill_Bits = drillBits;
						firstHole = new Holes_XYZ();
					}
					else
					{
						NOT_FOUND_LIST.Add(X_Holes[i]);
						break;
					}
					// sheetslider still at 0 after a head was placed means no member found a
					// second matching drill, for example when the bank has only one drill of this
					// size. Each member is then emitted as its own hit with the first matching
					// drill, and the row is finished.
					if (sheetslider == 0 && xDrillIndex > 0)
					{
						int lastXDrillForSingles = checked(dBank.Drills_X.Count - 1);
						xDrillIndex = 0;
						while (xDrillIndex <= lastXDrillForSingles)
						{
							diameterDiff = Math.Abs(dBank.Drills_X[xDrillIndex].Diameter - X_Holes[i].HoleDia);
							if (diameterDiff < 0.03d)
							{
								int lastMember = checked(X_Holes[i].Holes.Count - 1);
								sheetslider = 0;
								while (sheetslider <= lastMember)
								{
									firstHole.X = X_Holes[i].Holes[sheetslider].X;
									firstHole.Y = X_Holes[i].Holes[sheetslider].Y;
									firstHole.Z = X_Holes[i].Z;
									firstHole.HoleDia = dBank.Drills_X[xDrillIndex].Diameter;
									firstHole.Drill_Bits = drillBits;
									firstHole.DrillName = dBank.Drills_X[xDrillIndex].DrillName;
									firstHole.Offset_X = dBank.Drills_X[xDrillIndex].X;
									firstHole.Offset_Y = dBank.Drills_X[xDrillIndex].Y;
									firstHole.LayerName = X_Holes[i].LayerName;
									firstHole.XorY = "X";
									tempHoles.Add(firstHole);
									// The copied drillBits is overwritten so each single hit
									// carries only its one drill's bit.
									tempHoles[checked(tempHoles.Count - 1)].Drill_Bits = dBank.Drills_X[xDrillIndex].Binary;
									firstHole = new Holes_XYZ();
									sheetslider = checked(sheetslider + 1);
								}
								break;
							}
							xDrillIndex = checked(xDrillIndex + 1);
						}
						break;
					}
					if (sheetslider >= X_Holes[i].Holes.Count)
					{
						break;
					}
				}
				while (sheetslider != X_Holes[i].Holes.Count);
			}
			// Reset so the Y stage starts with a new head and an empty mask.
			firstHole = new Holes_XYZ();
			drillBits = 0;
			newRow = true;
			int lastYRow = checked(Y_Holes.Count - 1);
			// Y rows are cut into hits in the same way from drills_Y, with XorY set to "Y"; here
			// the drill offsets go to Offset_lX and Offset_lY, not Offset_X and Offset_Y.
			for (int i = 0; i <= lastYRow; i = checked(i + 1))
			{
				sheetslider = 0;
				do
				{
					drillBits = 0;
					int lastYDrill = checked(dBank.drills_Y.Count - 1);
					int yDrillIndex = 0;
					while (yDrillIndex <= lastYDrill)
					{
						diameterDiff = Math.Abs(dBank.drills_Y[yDrillIndex].Diameter - Y_Holes[i].HoleDia);
						if (diameterDiff < 0.03d)
						{
							if (newRow)
							{
								if (sheetslider == 0)
								{
									drillBits = checked(drillBits + dBank.drills_Y[yDrillIndex].Binary);
									firstHole.X = Y_Holes[i].X;
									firstHole.Y = Y_Holes[i].Y;
									firstHole.Z = Y_Holes[i].Z;
									firstHole.HoleDia = dBank.drills_Y[yDrillIndex].Diameter;
									firstHole.Drill_Bits = drillBits;
									firstHole.Offset_lX = dBank.drills_Y[yDrillIndex].X;
									firstHole.Offset_lY = dBank.drills_Y[yDrillIndex].Y;
									firstHole.DrillName = dBank.drills_Y[yDrillIndex].DrillName;
									firstHole.LayerName = Y_Holes[i].LayerName;
									firstHole.XorY = "Y";
									tempHoles.Add(firstHole);
									newRow = false;
								}
								else
								{
									drillBits = checked(drillBits + dBank.drills_Y[yDrillIndex].Binary);
									firstHole.X = Y_Holes[i].Holes[sheetslider].X;
									firstHole.Y = Y_Holes[i].Holes[sheetslider].Y;
									firstHole.Z = Y_Holes[i].Z;
									firstHole.HoleDia = dBank.drills_Y[yDrillIndex].Diameter;
									firstHole.Drill_Bits = drillBits;
									firstHole.Offset_lX = dBank.drills_Y[yDrillIndex].X;
									firstHole.Offset_lY = dBank.drills_Y[yDrillIndex].Y;
									firstHole.DrillName = dBank.drills_Y[yDrillIndex].DrillName;
									firstHole.LayerName = Y_Holes[i].LayerName;
									firstHole.XorY = "Y";
									tempHoles.Add(firstHole);
									sheetslider = checked(sheetslider + 1);
									newRow = false;
								}
							}
							else
							{
								if (sheetslider >= Y_Holes[i].Holes.Count)
								{
									break;
								}
								drilltemp = new clsDrill_Bank();
								drillBits = checked(drillBits + dBank.drills_Y[yDrillIndex].Binary);
								drilltemp.X = Y_Holes[i].Holes[sheetslider].X;
								drilltemp.Y = Y_Holes[i].Holes[sheetslider].Y;
								drilltemp.Diameter = dBank.drills_Y[yDrillIndex].Diameter;
								drilltemp.DrillName = dBank.drills_Y[yDrillIndex].DrillName;
								firstHole.LayerName = Y_Holes[i].LayerName;
								firstHole.Offset_lX = dBank.drills_Y[yDrillIndex].X;
								firstHole.Offset_lY = dBank.drills_Y[yDrillIndex].Y;
								tempHoles[checked(tempHoles.Count - 1)].Holes.Add(drilltemp);
								sheetslider = checked(sheetslider + 1);
							}
						}
						else if (sheetslider > 0)
						{
							break;
						}
						if (sheetslider > Y_Holes[i].Holes.Count)
						{
							break;
						}
						yDrillIndex = checked(yDrillIndex + 1);
					}
					newRow = true;
					if (drillBits > 0)
					{
						tempHoles[checked(tempHoles.Count - 1)].Drill_Bits = drillBits;
						firstHole = new Holes_XYZ();
					}
					else
					{
						// A Y row with no matching Y drill joins the same fallback list as the X
						// rows.
						NOT_FOUND_LIST.Add(Y_Holes[i]);
						break;
					}
					if (sheetslider == 0 && yDrillIndex > 0)
					{
						int lastYDrillForSingles = checked(dBank.drills_Y.Count - 1);
						yDrillIndex = 0;
						while (yDrillIndex <= lastYDrillForSingles)
						{
							diameterDiff = Math.Abs(dBank.drills_Y[yDrillIndex].Diameter - Y_Holes[i].HoleDia);
							if (diameterDiff < 0.03d)
							{
								int lastMember = checked(Y_Holes[i].Holes.Count - 1);
								sheetslider = 0;
								while (sheetslider <= lastMember)
								{
									firstHole.X = Y_Holes[i].Holes[sheetslider].X;
									firstHole.Y = Y_Holes[i].Holes[sheetslider].Y;
									firstHole.Z = Y_Holes[i].Z;
									firstHole.HoleDia = dBank.drills_Y[yDrillIndex].Diameter;
									firstHole.Drill_Bits = drillBits;
									firstHole.Offset_lX = dBank.drills_Y[yDrillIndex].X;
									firstHole.Offset_lY = dBank.drills_Y[yDrillIndex].Y;
									firstHole.DrillName = dBank.drills_Y[yDrillIndex].DrillName;
									firstHole.LayerName = Y_Holes[i].LayerName;
									firstHole.XorY = "Y";
									tempHoles.Add(firstHole);
									tempHoles[checked(tempHoles.Count - 1)].Drill_Bits = dBank.drills_Y[yDrillIndex].Binary;
									firstHole = new Holes_XYZ();
									sheetslider = checked(sheetslider + 1);
								}
								break;
							}
							yDrillIndex = checked(yDrillIndex + 1);
						}
						break;
					}
					if (sheetslider >= Y_Holes[i].Holes.Count)
					{
						break;
					}
				}
				while (sheetslider != Y_Holes[i].Holes.Count);
			}
			// Rows that no bank run could take are emitted once as single hits: with the first
			// matching X drill, or else the first matching Y drill, each hole carrying only that
			// drill's Binary as its mask.
			firstHole = new Holes_XYZ();
			// Each fallback row tries the X bank first and then the Y bank, whatever bank it came
			// from.
			drillBits = 0;
			newRow = true;
			int lastUnmatchedRow = checked(NOT_FOUND_LIST.Count - 1);
			for (int i = 0; i <= lastUnmatchedRow; i = checked(i + 1))
			{
				sheetslider = 0;
				int lastDrill;
				int yDrillIndex;
				do
				{
					drillBits = 0;
					int rowStart = tempHoles.Count;
					lastDrill = checked(dBank.Drills_X.Count - 1);
					int xDrillIndex = 0;
					while (xDrillIndex <= lastDrill)
					{
						diameterDiff = Math.Abs(dBank.Drills_X[xDrillIndex].Diameter - NOT_FOUND_LIST[i].HoleDia);
						if (diameterDiff < 0.03d)
						{
							if (newRow)
							{
								// The seed and then each member are written as separate heads,
								// with nothing added to their Holes lists; X drills fill Offset_X
								// and Offset_Y.
								firstHole.X = NOT_FOUND_LIST[i].X;
								firstHole.Y = NOT_FOUND_LIST[i].Y;
								firstHole.Z = NOT_FOUND_LIST[i].Z;
								firstHole.HoleDia = dBank.Drills_X[xDrillIndex].Diameter;
								firstHole.Drill_Bits = drillBits;
								firstHole.DrillName = dBank.Drills_X[xDrillIndex].DrillName;
								firstHole.LayerName = NOT_FOUND_LIST[i].LayerName;
								firstHole.Offset_X = dBank.Drills_X[xDrillIndex].X;
								firstHole.Offset_Y = dBank.Drills_X[xDrillIndex].Y;
								firstHole.XorY = "X";
								tempHoles.Add(firstHole);
								tempHoles[checked(tempHoles.Count - 1)].Drill_Bits = dBank.Drills_X[xDrillIndex].Binary;
								firstHole = new Holes_XYZ();
								int lastMember = checked(NOT_FOUND_LIST[i].Holes.Count - 1);
								sheetslider = 0;
								while (sheetslider <= lastMember)
								{
									firstHole.X = NOT_FOUND_LIST[i].Holes[sheetslider].X;
									firstHole.Y = NOT_FOUND_LIST[i].Holes[sheetslider].Y;
									firstHole.Z = NOT_FOUND_LIST[i].Z;
									firstHole.HoleDia = dBank.Drills_X[xDrillIndex].Diameter;
									firstHole.Drill_Bits = drillBits;
									firstHole.Offset_X = dBank.Drills_X[xDrillIndex].X;
									firstHole.Offset_Y = dBank.Drills_X[xDrillIndex].Y;
									firstHole.DrillName = dBank.Drills_X[xDrillIndex].DrillName;
									firstHole.LayerName = NOT_FOUND_LIST[i].LayerName;
									firstHole.XorY = "X";
									tempHoles.Add(firstHole);
									sheetslider = checked(sheetslider + 1);
									tempHoles[checked(tempHoles.Count - 1)].Drill_Bits = dBank.Drills_X[xDrillIndex].Binary;
									firstHole = new Holes_XYZ();
								}
								break;
							}
						}
						else if (sheetslider > 0)
						{
							break;
						}
						// The break after the emit loop ends the drill search for this row.
						if (sheetslider > NOT_FOUND_LIST[i].Holes.Count)
						{
							break;
						}
						xDrillIndex = checked(xDrillIndex + 1);
					}
					// A row that an X drill took is not emitted again with a Y drill.
					if (tempHoles.Count > rowStart)
					{
						break;
					}
					lastDrill = checked(dBank.drills_Y.Count - 1);
					yDrillIndex = 0;
					while (yDrillIndex <= lastDrill)
					{
						diameterDiff = Math.Abs(dBank.drills_Y[yDrillIndex].Diameter - NOT_FOUND_LIST[i].HoleDia);
						if (diameterDiff < 0.03d)
						{
							if (newRow)
							{
								firstHole.X = NOT_FOUND_LIST[i].X;
								firstHole.Y = NOT_FOUND_LIST[i].Y;
								firstHole.Z = NOT_FOUND_LIST[i].Z;
								firstHole.HoleDia = dBank.drills_Y[yDrillIndex].Diameter;
								firstHole.Drill_Bits = drillBits;
								firstHole.DrillName = dBank.drills_Y[yDrillIndex].DrillName;
								firstHole.LayerName = NOT_FOUND_LIST[i].LayerName;
								// Y drills fill Offset_lX and Offset_lY here, as in the Y stage.
								firstHole.Offset_lX = dBank.drills_Y[yDrillIndex].X;
								firstHole.Offset_lY = dBank.drills_Y[yDrillIndex].Y;
								firstHole.XorY = "Y";
								tempHoles.Add(firstHole);
								tempHoles[checked(tempHoles.Count - 1)].Drill_Bits = dBank.drills_Y[yDrillIndex].Binary;
								firstHole = new Holes_XYZ();
								int lastMember = checked(NOT_FOUND_LIST[i].Holes.Count - 1);
								sheetslider = 0;
								while (sheetslider <= lastMember)
								{
									firstHole.X = NOT_FOUND_LIST[i].Holes[sheetslider].X;
									firstHole.Y = NOT_FOUND_LIST[i].Holes[sheetslider].Y;
									firstHole.Z = NOT_FOUND_LIST[i].Z;
									firstHole.HoleDia = dBank.drills_Y[yDrillIndex].Diameter;
									firstHole.Drill_Bits = drillBits;
									firstHole.Offset_lX = dBank.drills_Y[yDrillIndex].X;
									firstHole.Offset_lY = dBank.drills_Y[yDrillIndex].Y;
									firstHole.DrillName = dBank.drills_Y[yDrillIndex].DrillName;
									firstHole.LayerName = NOT_FOUND_LIST[i].LayerName;
									firstHole.XorY = "Y";
									tempHoles.Add(firstHole);
									sheetslider = checked(sheetslider + 1);
									tempHoles[checked(tempHoles.Count - 1)].Drill_Bits = dBank.drills_Y[yDrillIndex].Binary;
									firstHole = new Holes_XYZ();
								}
								break;
							}
						}
						else if (sheetslider > 0)
						{
							break;
						}
						if (sheetslider > NOT_FOUND_LIST[i].Holes.Count)
						{
							break;
						}
						yDrillIndex = checked(yDrillIndex + 1);
					}
					// After an emit, sheetslider equals the member count and the row ends. If
					// neither bank fits, sheetslider just steps up to the member count and the row
					// produces no output.
					if (sheetslider >= NOT_FOUND_LIST[i].Holes.Count)
					{
						break;
					}
					sheetslider = checked(sheetslider + 1);
				}
				while (sheetslider != NOT_FOUND_LIST[i].Holes.Count);
			}
			// The caller's list now holds the hits instead of the original holes.
			allholes = tempHoles;
			result = tempHoles;
			return result;
		}

		/// <summary>
		/// Reorders allholes by the text of X and writes each hole's coordinates to the console;
		/// the ordered copies built in sortedHoles stay local to the method.
		/// </summary>
		private static void Sort(ref List<Holes_XYZ> allholes)
		{
			int sheetslider;
			// The ListBox is never shown; with Sorted set it keeps its items in string order, and
			// each item is a coordinate followed by the hole's index after a pipe.
			var xlist = new System.Windows.Forms.ListBox();
			string entry;
			string[] entryParts;
			var sortedHoles = new List<Holes_XYZ>();
			double closesthole = 10000000d;
			// Both sorts compare numbers as strings, so 10.5 comes before 9.2. List.Sort is not
			// stable, so the X sort need not keep the Y order among equal X texts.
			allholes.Sort((Holes_XYZ x, Holes_XYZ y) => string.Compare(Conversions.ToString(x.Y), Conversions.ToString(y.Y)));
			allholes.Sort((Holes_XYZ x, Holes_XYZ y) => string.Compare(Conversions.ToString(x.X), Conversions.ToString(y.X)));
			xlist.Sorted = true;
			int lastHoleForY = checked(allholes.Count - 1);
			for (sheetslider = 0; sheetslider <= lastHoleForY; sheetslider = checked(sheetslider + 1))
			{
				xlist.Items.Add(Conversions.ToString(allholes[sheetslider].Y) + "|" + Conversions.ToString(sheetslider));
				Console.WriteLine(Conversions.ToString(allholes[sheetslider].X) + "," + Conversions.ToString(allholes[sheetslider].Y));
			}
			int lastSortedByY = checked(allholes.Count - 1);
			for (sheetslider = 0; sheetslider <= lastSortedByY; sheetslider = checked(sheetslider + 1))
			{
				entry = Conversions.ToString(xlist.Items[sheetslider]);
				entryParts = entry.Split('|');
				// Splitting at the pipe gives back the hole's index, so holes are appended in the
				// text order of their Y.
				sortedHoles.Add(allholes[Conversions.ToInteger(entryParts[1])]);
				Console.WriteLine(Conversions.ToString(allholes[Conversions.ToInteger(entryParts[1])].X) + "," + Conversions.ToString(allholes[Conversions.ToInteger(entryParts[1])].Y));
			}
			xlist.Items.Clear();
			int lastHoleForX = checked(allholes.Count - 1);
			for (sheetslider = 0; sheetslider <= lastHoleForX; sheetslider = checked(sheetslider + 1))
			{
				xlist.Items.Add(Conversions.ToString(allholes[sheetslider].X) + "|" + Conversions.ToString(sheetslider));
				Console.WriteLine(Conversions.ToString(allholes[sheetslider].X) + "," + Conversions.ToString(allholes[sheetslider].Y));
			}
			int lastSortedByX = checked(allholes.Count - 1);
			for (sheetslider = 0; sheetslider <= lastSortedByX; sheetslider = checked(sheetslider + 1))
			{
				entry = Conversions.ToString(xlist.Items[sheetslider]);
				entryParts = entry.Split('|');
				// The X-ordered entries follow the Y-ordered ones, so sortedHoles ends with two
				// entries per hole.
				sortedHoles.Add(allholes[Conversions.ToInteger(entryParts[1])]);
				Console.WriteLine(Conversions.ToString(allholes[Conversions.ToInteger(entryParts[1])].X) + "," + Conversions.ToString(allholes[Conversions.ToInteger(entryParts[1])].Y));
			}
		}

		private static void RemoveEmpty()
		{
		}

		/// <summary>
		/// Builds a sample bank with five X drills and five Y drills at 1.25 spacing, saves it as
		/// DrillBankSample.xml and reads it back.
		/// </summary>
		private static void MakeDrillFile()
		{
			var db = new clsDrillBank();
			var tempdrill = new Drill_Bank();
			db.DrillSpacingX = 1.25d;
			db.DrillSpacingY = 1.25d;
			db.NumDrillsX = 5;
			db.NumDrillsY = 5;
			int drillIndex;
			int lastXDrill = checked(db.NumDrillsX - 1);
			for (drillIndex = 0; drillIndex <= lastXDrill; drillIndex = checked(drillIndex + 1))
			{
				tempdrill = new Drill_Bank();
				// X drills sit at X 0, 1.25, 2.5, 3.75 and 5 on Y 0; the Y drills repeat this
				// along Y on X 0.
				tempdrill.X = drillIndex * db.DrillSpacingX;
				tempdrill.Y = 0.0d;
				// Each sample drill has Binary 8 and diameter 0.197, so in drillbank a hit using
				// all five drills of one bank would carry a mask of 40.
				tempdrill.Binary = 8;
				tempdrill.Diameter = 0.197d;
				db.Drills_X.Add(tempdrill);
			}
			int lastYDrill = checked(db.NumDrillsY - 1);
			for (drillIndex = 0; drillIndex <= lastYDrill; drillIndex = checked(drillIndex + 1))
			{
				tempdrill = new Drill_Bank();
				tempdrill.X = 0.0d;
				tempdrill.Y = drillIndex * db.DrillSpacingY;
				tempdrill.Binary = 8;
				tempdrill.Diameter = 0.197d;
				db.drills_Y.Add(tempdrill);
			}

			var writer = new System.Xml.Serialization.XmlSerializer(typeof(clsDrillBank));
			var stringWriter = new System.IO.StringWriter();
			writer.Serialize(stringWriter, db);
			string xmlData = stringWriter.ToString();
			// The sample is written under SettingsFolder, while drillbank reads its bank from
			// PostFolder under the post's DrillFile name.
			string file = modMyini.SettingsFolder + "\\post\\DrillBankSample.xml";

			if (Operators.CompareString(file, "", false) > 0)
			{
				// StringWriter produces UTF-16 text, so the declaration says utf-16; it is changed
				// to utf-8 because WriteAllText writes UTF-8 when no encoding is given.
				xmlData = xmlData.Replace("utf-16", "utf-8");
				My.MyProject.Computer.FileSystem.WriteAllText(file, xmlData, false);
			}
			var dBank = new clsDrillBank();
			System.Xml.Serialization.XmlSerializer serializer = new System.Xml.Serialization.XmlSerializer(typeof(clsDrillBank));
			// Reading the file back with the serializer type drillbank uses throws if the sample
			// cannot be read; the result is discarded.
			using (System.IO.FileStream myFileStream = new System.IO.FileStream(file, System.IO.FileMode.Open))
			{
				dBank = (clsDrillBank)serializer.Deserialize(myFileStream);
			}
		}
	}
}
