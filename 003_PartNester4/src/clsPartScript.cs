using System.Collections.Generic;
using System;
using System.Windows.Forms;
using System.Diagnostics;
using PartNester4.My;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Linq;
using System.Runtime.InteropServices;

namespace PartNester4;

[ComVisible(true)]
[Guid("8873BF7A-546B-42DA-8653-7543D03E5B61")]
[ClassInterface(ClassInterfaceType.AutoDual)]
public class clsPartScript
{
    // this class holds each polyline/arc that makes up the PartNester part being edited.
    public int PartIndex;  // the part array element during the update of each script

    // this is the direct information from the SolidWorks creation of the part the script belongs to.
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private RootProjectProductSubassembly _SubAsm;

    public RootProjectProductSubassembly SubAsm
    {
        get { return _SubAsm; }
        set { _SubAsm = value; }
    }
        
    // the coordinate list of each point that makes up the shape in this script step
    List<clsXYZ> poly;

    public clsPartScript()
    {
        poly = new List<clsXYZ>();
    }

    // used for testing and finding errors in the PartScript for individual solutions (parts)
    public void Test()
    {
        MessageBox.Show("Test Completed");
    }

    public void DeletePart()
    {
        // Removal goes by PartID rather than by index, so the first part with that ID is removed;
        // PartIndex is not adjusted, so later calls on this script point at whatever part now sits
        // at that index.
        var partId = PartNester4.My.MyProject.Forms.frmMain.Parts[PartIndex].PartID;
        var removeMe = PartNester4.My.MyProject.Forms.frmMain.Parts.FirstOrDefault(p => p.PartID == partId);
        if (removeMe != null) {
            PartNester4.My.MyProject.Forms.frmMain.Parts.Remove(removeMe);
        }
    }

    public void AddNewPart(clsParts part)
    {
        // This reads the grain setting but nothing below uses it or Trig; the part is added
        // exactly as given.
        int Grain_Location = Conversions.ToInteger(modMyini.XMLReadSetting("Nesting", "Grain_Direction", "0", ""));
        var Trig = new clsTrig();

        // Add the part to the main list
        PartNester4.My.MyProject.Forms.frmMain.Parts.Add(part);
    }

    /// <summary>
    /// Returns the part's Width as its X size; the local p plays no part in the result.
    /// </summary>
    public double GetPart_X()
    {
        double returnValue;
        var p = new clsParts();
        p = PartNester4.My.MyProject.Forms.frmMain.Parts[PartIndex];
        returnValue = PartNester4.My.MyProject.Forms.frmMain.Parts[PartIndex].Width;
        return returnValue;
    }

    /// <summary>
    /// Returns Length as the Y size.
    /// </summary>
    public double GetPart_Y()
    {
        double returnValue;
        var p = new clsParts();
        p = PartNester4.My.MyProject.Forms.frmMain.Parts[PartIndex];
        returnValue = PartNester4.My.MyProject.Forms.frmMain.Parts[PartIndex].Length;
        return returnValue;
    }

    /// <summary>
    /// Returns Depth as the Z size.
    /// </summary>
    public double GetPart_Z()
    {
        double returnValue;
        var p = new clsParts();
        p = PartNester4.My.MyProject.Forms.frmMain.Parts[PartIndex];
        returnValue = PartNester4.My.MyProject.Forms.frmMain.Parts[PartIndex].Depth;
        return returnValue;
    }

    public clsXYZ NewXYZ()
    {
        clsXYZ returnValue = new clsXYZ();
        return returnValue;
    }

    public List<clsXYZ> NewlstXYZ()
    {
        List<clsXYZ> returnValue = new List<clsXYZ>();
        return returnValue;
    }

    public clsParts NewPart()
    {
        clsParts returnValue = new clsParts();
        return returnValue;
    }

    public lstShape NewShape()
    {
        lstShape returnValue = new lstShape();
        return returnValue;
    }

    public void SetPartMaterial(string materialName)
    {
        PartNester4.My.MyProject.Forms.frmMain.Parts[PartIndex].Material_Type = materialName;
    }

    public string GetPromptValue(string promptName)
    {
        if (SubAsm?.Prompts == null) return null;
        foreach (var p in SubAsm.Prompts)
        {
            // Matches the whole prompt name ignoring case; the first match wins and null means no
            // prompts or no match.
            if (string.Equals(p.Name, promptName, System.StringComparison.OrdinalIgnoreCase))
                return p.Value;
        }
        return null;
    }
    public string GetPromptValue_instr(string promptName)
    {
        if (SubAsm?.Prompts == null) return null;
        foreach (var p in SubAsm.Prompts)
        {
            // Matches when promptName appears anywhere in a prompt name, so a short name can hit
            // an earlier, longer prompt; the first hit in list order is returned.
            if (p.Name.IndexOf(promptName, System.StringComparison.OrdinalIgnoreCase) >= 0)
                return p.Value;
        }
        return null;
    }
    public void addLineSegment(object XYZ)
    {
        // The cast throws InvalidCastException if the script passes anything but a clsXYZ.
        poly.Add((clsXYZ)XYZ);
    }

    // puts together the line segments into a single incomplete shape, then adds it to the Shapes list of the Parts array.
    // poly is the list of unordered XYZ line and arc segments found by the SolidWorks Part script.  
    // The list is added to the Part.Shapes list, then poly is reset for the next shape.
    // this function is different for DXF and STEP as DXF is a flat file, so SW exports it flat, it doesn't know if it has thickness
    // while SW exports STP files as full 3D shapes, adding thickness, so we need to take the thickness off for STP files
    public void MakePolyLine(string LayerName, bool IsPerimeter, double PartY = 0, int Side = 1)
    {
        // Takes every segment gathered since the last call and stores it as one shape on the
        // current part.
        lstShape Shape = new lstShape();
        Shape.LayerName = LayerName;
        Shape.IsPerimeter = IsPerimeter;
        Shape.isclosed = false;
        Shape.Side = Side;

        // poly must hold at least one segment, otherwise indexing throws; closure is judged only
        // by exact equality of the first start and last end point.
        if (poly[0].X1 == poly[poly.Count - 1].X2 & poly[0].Y1 == poly[poly.Count - 1].Y2)
        {
            Shape.isclosed = true; // the shape is closed if the ending point = beginning point.
        }

        // Both centre coordinates must be positive to count as a circle, so a circle centred on an
        // axis or at negative coordinates is not flagged.
        if (poly[0].CX > 0 & poly[0].CY > 0) // check only one so none of the points can be 0 because of translation
        {
            Shape.isCircle = true;
        }

        // Only this shape's segments are mirrored; the part's earlier shapes were mirrored when they
        // were added.
        if (PartY > 0) // then it is a step-milled file. the drawings have to be mirrored
        {
            poly = MirrorAboutXAxis(poly, PartY);
        }

        // this is the order of the lines and arcs for this closed shape in either DXF or STEP format
        Shape.Shape = poly;

        // this is the list of lists. Parts.Shapes is the list of Shape lists
        PartNester4.My.MyProject.Forms.frmMain.Parts[PartIndex].Shapes.Add(Shape);
        // A new list is made instead of clearing poly, because Shape.Shape still refers to the old
        // one.
        poly = new List<clsXYZ>(); // reset the list for the next shape
    }
       
    public void CreateLabels(string WhatFile, string lblTemplate)
    {
        clsLabels cl = new clsLabels();
        cl.createLabels(WhatFile, lblTemplate, "");
    }
    public void ChangeName(string NewName)
    {
        PartNester4.My.MyProject.Forms.frmMain.Parts[PartIndex].Part_Name = NewName;
    }

    public void Mirror(double PartY) // part of the new stp file process
    {
        int x;

        if (PartY > 0)
        {
            // Every stored shape of the part is replaced with a mirrored copy, so calling this
            // twice restores the original orientation.
            for (x = 0; x <= PartNester4.My.MyProject.Forms.frmMain.Parts[PartIndex].Shapes.Count - 1; x++)
                PartNester4.My.MyProject.Forms.frmMain.Parts[PartIndex].Shapes[x].Shape = MirrorAboutXAxis(PartNester4.My.MyProject.Forms.frmMain.Parts[PartIndex].Shapes[x].Shape, PartY);
        }
    }

    private static double NormalizeAngle(double a)
    {
        // returns angle normalized to [0, 360)
        a = a % 360d;
        // The C# remainder keeps the sign of the dividend, so -30 gives -30 and is lifted to 330.
        if (a < 0) a += 360d;
        return a;
    }

    public static List<clsXYZ> MirrorAboutXAxis(List<clsXYZ> sourceList, double YCenter)
    {
        List<clsXYZ> mirroredList = new List<clsXYZ>();
        // PartY is the full part height and the mirror line is its midpoint, so 2*YCenter equals
        // PartY: with PartY 20, a Y of 3 becomes 17.
        YCenter = YCenter / 2;
        foreach (clsXYZ originalPoint in sourceList)
        {
            clsXYZ mirroredPoint = new clsXYZ();

            // --- Endpoints (world space) ---
            mirroredPoint.X1 = originalPoint.X1;
            mirroredPoint.Y1 = (2 * YCenter) - originalPoint.Y1;
            mirroredPoint.Z1 = originalPoint.Z1;

            mirroredPoint.X2 = originalPoint.X2;
            mirroredPoint.Y2 = (2 * YCenter) - originalPoint.Y2;
            mirroredPoint.Z2 = originalPoint.Z2;

            // --- Bulge vertex (world space) ---
            mirroredPoint.Vx = originalPoint.Vx;
            mirroredPoint.Vy = (2 * YCenter) - originalPoint.Vy;
            mirroredPoint.Vz = originalPoint.Vz;

            // --- Center + radius (world space) ---
            mirroredPoint.CX = originalPoint.CX;
            mirroredPoint.CY = (2 * YCenter) - originalPoint.CY;
            mirroredPoint.CZ = originalPoint.CZ;
            mirroredPoint.Radius = originalPoint.Radius;

            // --- Flags and metadata ---
            mirroredPoint.isArc = originalPoint.isArc;
            mirroredPoint.LayerName = originalPoint.LayerName;

            // --- Mirror rule ---
            // X1..Y2 use world coords, so Y = 2C - Y
            // For arcs, mirror angles about the X-axis: θ' = -θ (mod 360)
            if (originalPoint.isArc != 0)
            {
                // Reflecting across a horizontal line negates angles: a 30 degree start becomes
                // 330, and 0 stays 0.
                mirroredPoint.StartAngle = NormalizeAngle(360.0 - originalPoint.StartAngle);
                mirroredPoint.EndAngle = NormalizeAngle(360.0 - originalPoint.EndAngle);
                // swap CW/CCW direction to preserve actual travel and avoid an extra full sweep/circle illusion
                mirroredPoint.ArcDir = -originalPoint.ArcDir;
            }
            else
            {
                // non-arcs: leave angle fields as-is (likely 0)
                mirroredPoint.StartAngle = originalPoint.StartAngle;
                mirroredPoint.EndAngle = originalPoint.EndAngle;
                mirroredPoint.ArcDir = originalPoint.ArcDir;
            }

            mirroredList.Add(mirroredPoint);
        }
        return mirroredList;
    }
}
