/*
 * Defines the object tree that XmlSerializer reads and writes for a parts document: a root holding
 * sheet records and part records, each part holding polylines, circles and one PartInfo block, and
 * each polyline holding its segment records. Every class is a plain data holder with public
 * get/set properties over private fields, because XmlSerializer maps public read/write members.
 * The attributes decide the element names: each array property becomes a wrapper element named
 * after the property, with one child per entry named by its XmlArrayItem. Nothing here initializes
 * or checks the arrays, so each stays null on a new instance until something assigns it.
 */
using System;
using System.ComponentModel;
using System.Xml.Serialization;

namespace PartNester4
{
    /// <summary>
    ///clsParts
    /// </summary>
    [Serializable()]
    [DesignerCategory("code")]
    [XmlType(AnonymousType = true)]
    [XmlRoot(Namespace = "", IsNullable = false)]

    public class clsPartsXML
    {

        /// <summary>
        /// Backing array for lstMaterial; each entry is one sheet record, written as a clsSheets
        /// child inside the lstMaterial wrapper element.
        /// </summary>
        private clsPartsXMLClsSheets[] lstMaterialField;

        /// <summary>
        /// Backing array for lstParts; each entry is one part record, written as a clsPartXML child
        /// inside the lstParts wrapper element.
        /// </summary>
        private clsPartsXMLClsPartXML[] lstPartsField;

        /// <remarks/>
        [XmlArrayItem("clsSheets", IsNullable = false)]
        public clsPartsXMLClsSheets[] lstMaterial
        {
            get
            {
                return lstMaterialField;
            }
            set
            {
                // The array is stored by reference, not copied, so later changes to the caller's
                // array show through this property.
                lstMaterialField = value;
            }
        }

        /// <remarks/>
        [XmlArrayItem("clsPartXML", IsNullable = false)]
        public clsPartsXMLClsPartXML[] lstParts
        {
            get
            {
                return lstPartsField;
            }
            set
            {
                // Like lstMaterial, the assigned array is kept as is, including a null or empty
                // one.
                lstPartsField = value;
            }
        }
    }

    /// <remarks/>
    [Serializable()]
    [DesignerCategory("code")]
    [XmlType(AnonymousType = true)]

    public class clsPartsXMLClsSheets
    {

        /// <summary>
        /// Sheet extents along X and Y as plain doubles; no range check is made, so zero or
        /// negative values pass through unchanged.
        /// </summary>
        private double _SizeXField;

        private double _SizeYField;

        /// <summary>
        /// Kept as decimal, unlike the double sizes, so C# needs an explicit cast wherever coverage
        /// is combined with them.
        /// </summary>
        private decimal _CoverageField;

        /// <summary>
        /// Free text with no uniqueness check, so two sheets can carry the same key.
        /// </summary>
        private string _KeyField;

        private double sheetMaterialNoField;

        /// <summary>
        /// Stored as int although the public property is double; the setter decides how fractional
        /// and oversized values are handled.
        /// </summary>
        private int _printTotal;
        public clsPartsXMLClsSheets()
        {
            // An int field already starts at zero, so a new or deserialized sheet reports
            // printTotal 0 until a value is assigned.
            _printTotal = 0;
        }
        /// <remarks/>
        public double printTotal
        {
            get
            {
                // Widens the stored int, so readers always get a whole number such as 3.0.
                return _printTotal;
            }
            set
            {
                // Math.Round uses banker's rounding by default: 3.6 becomes 4, 2.5 becomes 2 and
                // 3.5 becomes 4. The checked cast throws OverflowException for results outside the
                // int range and for NaN or infinity instead of wrapping around.
                _printTotal = checked((int)Math.Round(value));
            }
        }

        /// <remarks/>
        public double _SizeX
        {
            get
            {
                return _SizeXField;
            }
            set
            {
                _SizeXField = value;
            }
        }

        /// <remarks/>
        public double _SizeY
        {
            get
            {
                return _SizeYField;
            }
            set
            {
                _SizeYField = value;
            }
        }

        /// <remarks/>
        public decimal _Coverage
        {
            get
            {
                return _CoverageField;
            }
            set
            {
                _CoverageField = value;
            }
        }

        /// <remarks/>
        public string _Key
        {
            get
            {
                return _KeyField;
            }
            set
            {
                _KeyField = value;
            }
        }

        /// <remarks/>
        public double SheetMaterialNo
        {
            get
            {
                return sheetMaterialNoField;
            }
            set
            {
                // Stored as a double, so a fractional material number is kept as given rather than
                // rounded like printTotal.
                sheetMaterialNoField = value;
            }
        }
    }

    /// <remarks/>
    [Serializable()]
    [DesignerCategory("code")]
    [XmlType(AnonymousType = true)]
    public class clsPartsXMLClsPartXML
    {

        /// <summary>
        /// Polyline records of this part, one clsPolyLines child each inside the lstPolyLines
        /// wrapper.
        /// </summary>
        private clsPartsXMLClsPartXMLClsPolyLines[] lstPolyLinesField;

        /// <summary>
        /// Circle records of this part, one clsCircles child each inside the lstCircles wrapper.
        /// </summary>
        private clsPartsXMLClsPartXMLClsCircles[] lstCirclesField;

        /// <summary>
        /// A single nested element rather than an array, so a part carries at most one PartInfo.
        /// </summary>
        private clsPartsXMLClsPartXMLPartInfo partInfoField;

        /// <remarks/>
        [XmlArrayItem("clsPolyLines", IsNullable = false)]
        public clsPartsXMLClsPartXMLClsPolyLines[] lstPolyLines
        {
            get
            {
                return this.lstPolyLinesField;
            }
            set
            {
                this.lstPolyLinesField = value;
            }
        }

        /// <remarks/>
        [XmlArrayItem("clsCircles", IsNullable = false)]
        public clsPartsXMLClsPartXMLClsCircles[] lstCircles
        {
            get
            {
                return this.lstCirclesField;
            }
            set
            {
                this.lstCirclesField = value;
            }
        }

      

        /// <remarks/>
        public clsPartsXMLClsPartXMLPartInfo PartInfo
        {
            get
            {
                return this.partInfoField;
            }
            set
            {
                this.partInfoField = value;
            }
        }
    }

    /// <remarks/>
    [Serializable()]
    [DesignerCategory("code")]
    [XmlType(AnonymousType = true)]
    public class clsPartsXMLClsPartXMLClsPolyLines
    {

        /// <summary>
        /// Layer name of the polyline, kept as text with no check against other records.
        /// </summary>
        private string _LayerNameField;

        /// <summary>
        /// Vx, Vy and Vz belong to the polyline as a whole; no relation to the per-segment vX, vY
        /// and vZ values is enforced here.
        /// </summary>
        private double vxField;

        private double vyField;

        private double vzField;

        /// <summary>
        /// Ordered segment records of the polyline, each written as an XYZ child inside the lineXYZ
        /// wrapper.
        /// </summary>
        private clsPartsXMLClsPartXMLClsPolyLinesXYZ[] lineXYZField;

        /// <remarks/>
        public string _LayerName
        {
            get
            {
                return this._LayerNameField;
            }
            set
            {
                this._LayerNameField = value;
            }
        }

        /// <remarks/>
        public double Vx
        {
            get
            {
                return this.vxField;
            }
            set
            {
                this.vxField = value;
            }
        }

        /// <remarks/>
        public double Vy
        {
            get
            {
                return this.vyField;
            }
            set
            {
                this.vyField = value;
            }
        }

        /// <remarks/>
        public double Vz
        {
            get
            {
                return this.vzField;
            }
            set
            {
                this.vzField = value;
            }
        }

        /// <remarks/>
        [XmlArrayItem("XYZ", IsNullable = false)]
        public clsPartsXMLClsPartXMLClsPolyLinesXYZ[] lineXYZ
        {
            get
            {
                return this.lineXYZField;
            }
            set
            {
                this.lineXYZField = value;
            }
        }
    }

    /// <remarks/>
    [Serializable()]
    [DesignerCategory("code")]
    [XmlType(AnonymousType = true)]
    public class clsPartsXMLClsPartXMLClsPolyLinesXYZ
    {

        /// <summary>
        /// Coordinates mix types: X, Z, X2, Z2 and vZ are decimal while Y, Y2, Radius, vX and vY
        /// are double, so any arithmetic combining them needs explicit casts.
        /// </summary>
        private decimal xField;

        private double yField;

        private decimal zField;

        /// <summary>
        /// X2, Y2 and Z2 are the record's second point, with the same type split as X, Y and Z.
        /// </summary>
        private decimal x2Field;

        private double y2Field;

        private decimal z2Field;

        /// <summary>
        /// Radius is stored whatever isArc says; this class does not tie the two together, so a
        /// record can carry a radius with isArc false.
        /// </summary>
        private double radiusField;

        private double vxField;

        private double vyField;

        private decimal vzField;

        /// <summary>
        /// As a bool, isArc is written to XML as true or false.
        /// </summary>
        private bool isArcField;

        /// <remarks/>
        public decimal X
        {
            get
            {
                return this.xField;
            }
            set
            {
                this.xField = value;
            }
        }

        /// <remarks/>
        public double Y
        {
            get
            {
                return this.yField;
            }
            set
            {
                this.yField = value;
            }
        }

        /// <remarks/>
        public decimal Z
        {
            get
            {
                return this.zField;
            }
            set
            {
                this.zField = value;
            }
        }

        /// <remarks/>
        public decimal X2
        {
            get
            {
                return this.x2Field;
            }
            set
            {
                this.x2Field = value;
            }
        }

        /// <remarks/>
        public double Y2
        {
            get
            {
                return this.y2Field;
            }
            set
            {
                this.y2Field = value;
            }
        }

        /// <remarks/>
        public decimal Z2
        {
            get
            {
                return this.z2Field;
            }
            set
            {
                this.z2Field = value;
            }
        }

        /// <remarks/>
        public double Radius
        {
            get
            {
                return this.radiusField;
            }
            set
            {
                this.radiusField = value;
            }
        }

        /// <remarks/>
        public double vX
        {
            get
            {
                return this.vxField;
            }
            set
            {
                this.vxField = value;
            }
        }

        /// <remarks/>
        public double vY
        {
            get
            {
                return this.vyField;
            }
            set
            {
                this.vyField = value;
            }
        }

        /// <remarks/>
        public decimal vZ
        {
            get
            {
                return this.vzField;
            }
            set
            {
                this.vzField = value;
            }
        }

        /// <remarks/>
        public bool isArc
        {
            get
            {
                return this.isArcField;
            }
            set
            {
                this.isArcField = value;
            }
        }
    }

    /// <remarks/>
    [Serializable()]
    [DesignerCategory("code")]
    [XmlType(AnonymousType = true)]
    public class clsPartsXMLClsPartXMLClsCircles
    {

        /// <summary>
        /// Layer name of the circle, kept as text like the polyline layer names.
        /// </summary>
        private string _LayerNameField;

        /// <summary>
        /// Each circle record holds exactly one CircleXYZ element.
        /// </summary>
        private clsPartsXMLClsPartXMLClsCirclesCircleXYZ circleXYZField;

        /// <remarks/>
        public string _LayerName
        {
            get
            {
                return this._LayerNameField;
            }
            set
            {
                this._LayerNameField = value;
            }
        }

        /// <remarks/>
        public clsPartsXMLClsPartXMLClsCirclesCircleXYZ CircleXYZ
        {
            get
            {
                return this.circleXYZField;
            }
            set
            {
                this.circleXYZField = value;
            }
        }
    }
}
