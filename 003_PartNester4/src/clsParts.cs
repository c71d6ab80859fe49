/*
 * Holds one nestable part: its geometry in Shapes, its sizes, nesting, cutting and label settings,
 * and its job data, in a form XmlSerializer and COM callers can both use. The constructor sets
 * defaults. lblImageBase64 lets the label image travel through XML as PNG text, since the Image
 * itself is skipped. PartsListWrapper gives COM callers a count and zero-based item access over a
 * parts list. PartJobInfo holds the key/value pairs kept in JobInfo.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;

namespace PartNester4;

[Serializable]
[ComVisible(true)]
[Guid("7B770B56-624D-4F3F-9AF2-04C96AC6AF4A")]
[ClassInterface(ClassInterfaceType.AutoDual)]
public class clsParts
{
    // Empty constructor required for XML serialization
    public clsParts()
    {
        Shapes = new List<lstShape>(); // Reset the shape list
        _DidFit = false;
        // Each new instance gets a fresh GUID, including ones the serializer creates; because
        // PartID is a public field, a PartID read back from XML then replaces it.
        PartID = Guid.NewGuid();      // New unique ID
        _PartRefEdge = "00";
        _Labeljustify = 0;
        _LabelName = "";
        _HasMachining = 0;
        _IncludeNest = true;
        isWaste = false;
        WasteUseable = true;
        Warning = false;
        JobInfo = new List<PartJobInfo>(); // New list of job info
    }

    /// <summary>
    /// Starts empty; clsPartScript.MakePolyLine appends one lstShape per call and Mirror replaces
    /// each entry's Shape list in place.
    /// </summary>
    public List<lstShape> Shapes;                   // Array of geometry (lines, arcs, polylines) that make up the part
    public bool isWaste;
    public bool WasteUseable;
    public bool Warning;
    public List<PartJobInfo> JobInfo;
    public bool selected;                           // Part picked on the sheet (read by the part menu)
    public string CutPx;                            // "True" when a waste piece is to be cut

    /// <summary>
    /// Kept only in memory; lblImageBase64 is the form that gets saved and loaded.
    /// </summary>
    private Image _lblImage;  // Holds a built preview label image

    /// <summary>
    /// Image cannot be written by XmlSerializer, so it is skipped here and carried by
    /// lblImageBase64 instead.
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public Image lblImage
    {
        get { return _lblImage; }
        set { _lblImage = value; }
    }
    
    /// <summary>
    /// The getter encodes the current image as PNG bytes, then Base64; with no image it returns
    /// null.
    /// </summary>
    [System.Xml.Serialization.XmlElement("lblImageBase64")]
    public string lblImageBase64
    {
        get
        {
            if (_lblImage != null) {
                using (var ms = new System.IO.MemoryStream()) {
                    _lblImage.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                    return Convert.ToBase64String(ms.ToArray());
                }
            }
            return null;
        }
        set
        {
            // A null or empty value leaves any existing image untouched; text that is not valid
            // Base64 makes Convert.FromBase64String throw a FormatException.
            if (!string.IsNullOrEmpty(value)) {
                var bytes = Convert.FromBase64String(value);
                using (var ms = new System.IO.MemoryStream(bytes)) {
                    // GDI+ may read the stream lazily, so the decoded image is copied into a
                    // Bitmap that does not depend on the stream before the stream is disposed.
                    using (var img = Image.FromStream(ms)) {
                        _lblImage = new Bitmap(img);
                    }
                }
            }
        }
    }
    private string _File_Name;

    public string File_Name
    {
        get { return _File_Name; }
        set { _File_Name = value; }
    }

    private string _Part_Name;

    public string Part_Name
    {
        get { return _Part_Name; }
        set { _Part_Name = value; }
    }

    /// <summary>
    /// Worked out on each read and never stored, e.g. Width 24 and Length 12 give 288; having no
    /// setter, XmlSerializer does not write it.
    /// </summary>
    public double Sqin {
        get { return Width * Length; }
    }   // read-only

    private double _Width;

    public double wasrotated
    {
        get { return _wasrotated; }
        set { _wasrotated = value; }
    }

    private double _Length;

    private double _Depth;

    private string _Material_Type;

    private int _Unit_Number;

    private int _Quantity;

    private int _CanRotate;

    private int _Mirrored;

    private string _Front_Back;

    private int _Is_rotated;
    private double _wasrotated;

    private double _Start_X;

    private double _Start_Y;

    private int _Nest_Group;

    private int _sheetNumber;

    private int _PlungePoint;

    private int _CutOrder;

    private bool _DidFit;

    /// <summary>
    /// clsPartScript.DeletePart removes the first part in frmMain.Parts whose PartID matches, so
    /// two parts sharing an ID cannot be told apart there.
    /// </summary>
    public Guid PartID;            // Unique per variation/layout
    
    private string _PartRefEdge;

    private int _Labeljustify;

    private string _LabelName;

    private int _BandedEdge;

    private int _LabelID;

    private string _JobNumber;

    private int _HasMachining;

    private bool _IncludeNest;

    /// <summary>
    /// Width, Length and Depth are what clsPartScript.GetPart_X, GetPart_Y and GetPart_Z return for
    /// the part at PartIndex.
    /// </summary>
    public double Width
    {
        get { return _Width; }
        set { _Width = value; }
    }

    public double Length
    {
        get { return _Length; }
        set { _Length = value; }
    }

    public double Depth
    {
        get { return _Depth; }
        set { _Depth = value; }
    }

    /// <summary>
    /// clsPartScript.SetPartMaterial writes this from a script.
    /// </summary>
    public string Material_Type
    {
        get { return _Material_Type; }
        set { _Material_Type = value; }
    }

    public int Unit_Number
    {
        get { return _Unit_Number; }
        set { _Unit_Number = value; }
    }

    public int Quantity
    {
        get { return _Quantity; }
        set { _Quantity = value; }
    }

    public int CanRotate
    {
        get { return _CanRotate; }
        set { _CanRotate = value; }
    }

    public int Mirrored
    {
        get { return _Mirrored; }
        set { _Mirrored = value; }
    }

    public string Front_Back
    {
        get { return _Front_Back; }
        set { _Front_Back = value; }
    }

    public int Is_rotated
    {
        get { return _Is_rotated; }
        set { _Is_rotated = value; }
    }

    public double Start_X
    {
        get { return _Start_X; }
        set { _Start_X = value; }
    }

    public double Start_Y
    {
        get { return _Start_Y; }
        set { _Start_Y = value; }
    }

    public int Nest_Group
    {
        get { return _Nest_Group; }
        set { _Nest_Group = value; }
    }

    public int SheetNumber
    {
        get { return _sheetNumber; }
        set { _sheetNumber = value; }
    }

    public int PlungePoint
    {
        get { return _PlungePoint; }
        set { _PlungePoint = value; }
    }

    public int CutOrder
    {
        get { return _CutOrder; }
        set { _CutOrder = value; }
    }

    public bool DidFit
    {
        get { return _DidFit; }
        set { _DidFit = value; }
    }

    public string PartRefEdge
    {
        get { return _PartRefEdge; }
        set { _PartRefEdge = value; }
    }

    public int Labeljustify
    {
        get { return _Labeljustify; }
        set { _Labeljustify = value; }
    }

    public string LabelName
    {
        get { return _LabelName; }
        set { _LabelName = value; }
    }

    public int BandedEdge
    {
        get { return _BandedEdge; }
        set { _BandedEdge = value; }
    }

    public int LabelID
    {
        get { return _LabelID; }
        set { _LabelID = value; }
    }

    public string JobNumber
    {
        get { return _JobNumber; }
        set { _JobNumber = value; }
    }

    public int HasMachining
    {
        get { return _HasMachining; }
        set { _HasMachining = value; }
    }

    public bool IncludeNest
    {
        get { return _IncludeNest; }
        set { _IncludeNest = value; }
    }

    /// <summary>
    /// The copy is whatever modDeepClone.DeepClone makes; since DeletePart matches on PartID, check
    /// whether that copy keeps the same PartID before adding it to frmMain.Parts.
    /// </summary>
    public clsParts CloneDynamic()
    {
        clsParts newpart = modDeepClone.DeepClone(this);
        return newpart;
    }
}

/// <summary>
/// Keeps a reference to the given list rather than a copy, so items added or removed later show up
/// through Count and Item.
/// </summary>
[ComVisible(true)]
[Guid("57CF41BE-7DA5-4486-ABF4-072827661D1C")]
[ClassInterface(ClassInterfaceType.AutoDual)]
public class PartsListWrapper
{
    private List<clsParts> _list;

    public PartsListWrapper(List<clsParts> list)
    {
        // A null list is accepted here, but Count and Item will then throw NullReferenceException.
        _list = list;
    }

    // Optional: expose Count so VBA can see size
    public int Count => _list.Count;

    // Provide item access with an integer param
    public clsParts Item(int index)
    {
        // Zero-based, as in List<T>; an index below 0 or at Count or above throws
        // ArgumentOutOfRangeException.
        return _list[index];
    }
}

/// <summary>
/// Entries sit in clsParts.JobInfo, a plain List, so nothing stops two entries from having the same
/// key.
/// </summary>
[Serializable]
public class PartJobInfo
{
    public string key;
    public string kValue;
}
