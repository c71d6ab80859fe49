namespace PartNester4 {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3752.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class clsPartsXMLClsPartXMLClsCirclesCircleXYZ {
        
        private decimal xField;
        
        private decimal yField;
        
        private decimal zField;
        
        private double x2Field;
        
        private double y2Field;
        
        private double z2Field;
        
        private decimal radiusField;
        
        private double vxField;
        
        private double vyField;
        
        private double vzField;
        
        private bool isArcField;
        
        public decimal X {
            get {
                return this.xField;
            }
            set {
                this.xField = value;
            }
        }
        
        public decimal Y {
            get {
                return this.yField;
            }
            set {
                this.yField = value;
            }
        }
        
        public decimal Z {
            get {
                return this.zField;
            }
            set {
                this.zField = value;
            }
        }
        
        public double X2 {
            get {
                return this.x2Field;
            }
            set {
                this.x2Field = value;
            }
        }
        
        public double Y2 {
            get {
                return this.y2Field;
            }
            set {
                this.y2Field = value;
            }
        }
        
        public double Z2 {
            get {
                return this.z2Field;
            }
            set {
                this.z2Field = value;
            }
        }
        
        public decimal Radius {
            get {
                return this.radiusField;
            }
            set {
                this.radiusField = value;
            }
        }
        
        public double vX {
            get {
                return this.vxField;
            }
            set {
                this.vxField = value;
            }
        }
        
        public double vY {
            get {
                return this.vyField;
            }
            set {
                this.vyField = value;
            }
        }
        
        public double vZ {
            get {
                return this.vzField;
            }
            set {
                this.vzField = value;
            }
        }
        
        public bool isArc {
            get {
                return this.isArcField;
            }
            set {
                this.isArcField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3752.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class clsPartsXMLClsPartXMLPartInfo {
        
        private clsPartsXMLClsPartXMLPartInfoDXFGoe dXFGoeField;
        
        private double hasMachiningField;
        
        private string directDXFField;
        
        private string labelNameField;
        
        private double labeljustifyField;
        
        private double partRefEdgeField;
        
        private double partIDField;
        
        private bool didFitField;
        
        private double cutOrderField;
        
        private double plungePointField;
        
        private double cadNumber2Field;
        
        private double cadNumberField;
        
        private double mSheetNumberField;
        
        private double sheetNumberField;
        
        private double nest_GroupField;
        
        private decimal start_YField;
        
        private decimal start_XField;
        
        private double is_rotatedField;
        
        private string front_BackField;
        
        private double mirroredField;
        
        private double canRotateField;
        
        private double quantityField;
        
        private double unit_NumberField;
        
        private string material_TypeField;
        
        private decimal depthField;
        
        private decimal lengthField;
        
        private decimal widthField;
        
        private double bandedEdgeField;
        
        private double labelIDField;
        
        private string part_NameField;
        
        private string file_NameField;
        
        private bool Was_Printed;
        
        private int Print_Order;

        private System.Drawing.Image _lblImage;

        [System.Xml.Serialization.XmlIgnore]
        public System.Drawing.Image lblImage
        {
            get
            {
                return _lblImage;
            }
            set
            {
                _lblImage = value;
            }
        }


        [System.Xml.Serialization.XmlElement("lblImageBase64")]
        public string lblImageBase64
        {
            get
            {
                if (_lblImage != null)
                {
                    using (var ms = new System.IO.MemoryStream())
                    {
                        _lblImage.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                        return System.Convert.ToBase64String(ms.ToArray());
                    }
                }
                return null;
            }
            set
            {
                try
                {
                    if (!string.IsNullOrEmpty(value))
                    {
                        byte[] bytes = System.Convert.FromBase64String(value);
                        using (var ms = new System.IO.MemoryStream(bytes))
                        {
                            using (var img = System.Drawing.Image.FromStream(ms))
                            {
                                _lblImage = new System.Drawing.Bitmap(img);
                            }
                        }
                    }
                }
                catch
                {
                    /* Ignore bad data */
                }
            }
        }

        public int PrintOrder { get => Print_Order; set => Print_Order = value; }
        public bool isWas_Printed { get => Was_Printed; set => Was_Printed = value; }

        public clsPartsXMLClsPartXMLPartInfoDXFGoe DXFGoe {
            get {
                return this.dXFGoeField;
            }
            set {
                this.dXFGoeField = value;
            }
        }
        
        public double HasMachining {
            get {
                return this.hasMachiningField;
            }
            set {
                this.hasMachiningField = value;
            }
        }
        
        public string DirectDXF {
            get {
                return this.directDXFField;
            }
            set {
                this.directDXFField = value;
            }
        }
        
        public string LabelName {
            get {
                return this.labelNameField;
            }
            set {
                this.labelNameField = value;
            }
        }
        
        public double Labeljustify {
            get {
                return this.labeljustifyField;
            }
            set {
                this.labeljustifyField = value;
            }
        }
        
        public double PartRefEdge {
            get {
                return this.partRefEdgeField;
            }
            set {
                this.partRefEdgeField = value;
            }
        }
        
        public double PartID {
            get {
                return this.partIDField;
            }
            set {
                this.partIDField = value;
            }
        }
        
        public bool DidFit {
            get {
                return this.didFitField;
            }
            set {
                this.didFitField = value;
            }
        }
        
        public double CutOrder {
            get {
                return this.cutOrderField;
            }
            set {
                this.cutOrderField = value;
            }
        }
        
        public double PlungePoint {
            get {
                return this.plungePointField;
            }
            set {
                this.plungePointField = value;
            }
        }
        
        public double CadNumber2 {
            get {
                return this.cadNumber2Field;
            }
            set {
                this.cadNumber2Field = value;
            }
        }
        
        public double CadNumber {
            get {
                return this.cadNumberField;
            }
            set {
                this.cadNumberField = value;
            }
        }
        
        public double MSheetNumber {
            get {
                return this.mSheetNumberField;
            }
            set {
                this.mSheetNumberField = value;
            }
        }
        
        public double SheetNumber {
            get {
                return this.sheetNumberField;
            }
            set {
                this.sheetNumberField = value;
            }
        }
        
        public double Nest_Group {
            get {
                return this.nest_GroupField;
            }
            set {
                this.nest_GroupField = value;
            }
        }
        
        public decimal Start_Y {
            get {
                return this.start_YField;
            }
            set {
                this.start_YField = value;
            }
        }
        
        public decimal Start_X {
            get {
                return this.start_XField;
            }
            set {
                this.start_XField = value;
            }
        }
        
        public double Is_rotated {
            get {
                return this.is_rotatedField;
            }
            set {
                this.is_rotatedField = value;
            }
        }
        
        public string Front_Back {
            get {
                return this.front_BackField;
            }
            set {
                this.front_BackField = value;
            }
        }
        
        public double Mirrored {
            get {
                return this.mirroredField;
            }
            set {
                this.mirroredField = value;
            }
        }
        
        public double CanRotate {
            get {
                return this.canRotateField;
            }
            set {
                this.canRotateField = value;
            }
        }
        
        public double Quantity {
            get {
                return this.quantityField;
            }
            set {
                this.quantityField = value;
            }
        }
        
        public double Unit_Number {
            get {
                return this.unit_NumberField;
            }
            set {
                this.unit_NumberField = value;
            }
        }
        
        public string Material_Type {
            get {
                return this.material_TypeField;
            }
            set {
                this.material_TypeField = value;
            }
        }
        
        public decimal Depth {
            get {
                return this.depthField;
            }
            set {
                this.depthField = value;
            }
        }
        
        public decimal Length {
            get {
                return this.lengthField;
            }
            set {
                this.lengthField = value;
            }
        }
        
        public decimal Width {
            get {
                return this.widthField;
            }
            set {
                this.widthField = value;
            }
        }
        
        public double BandedEdge {
            get {
                return this.bandedEdgeField;
            }
            set {
                this.bandedEdgeField = value;
            }
        }
        
        public double LabelID {
            get {
                return this.labelIDField;
            }
            set {
                this.labelIDField = value;
            }
        }
        
        public string Part_Name {
            get {
                return this.part_NameField;
            }
            set {
                this.part_NameField = value;
            }
        }
        
        public string File_Name {
            get {
                return this.file_NameField;
            }
            set {
                this.file_NameField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3752.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class clsPartsXMLClsPartXMLPartInfoDXFGoe {
        
        private object lstPolyLinesField;
        
        private object lstCirclesField;
        
        private clsPartsXMLClsPartXMLPartInfoDXFGoeClsPolyLines[] lstPolyLines2Field;
        
        private clsPartsXMLClsPartXMLPartInfoDXFGoeClsCircles[] lstCircles2Field;
        
        public object lstPolyLines {
            get {
                return this.lstPolyLinesField;
            }
            set {
                this.lstPolyLinesField = value;
            }
        }
        
        public object lstCircles {
            get {
                return this.lstCirclesField;
            }
            set {
                this.lstCirclesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayItemAttribute("clsPolyLines", IsNullable=false)]
        public clsPartsXMLClsPartXMLPartInfoDXFGoeClsPolyLines[] lstPolyLines2 {
            get {
                return this.lstPolyLines2Field;
            }
            set {
                this.lstPolyLines2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayItemAttribute("clsCircles", IsNullable=false)]
        public clsPartsXMLClsPartXMLPartInfoDXFGoeClsCircles[] lstCircles2 {
            get {
                return this.lstCircles2Field;
            }
            set {
                this.lstCircles2Field = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3752.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class clsPartsXMLClsPartXMLPartInfoDXFGoeClsPolyLines {
        
        private string _LayerNameField;
        
        private double code70Field;
        
        private double vxField;
        
        private double vyField;
        
        private double vzField;
        
        private clsPartsXMLClsPartXMLPartInfoDXFGoeClsPolyLinesXYZ[] lineXYZField;
        
        public string _LayerName {
            get {
                return this._LayerNameField;
            }
            set {
                this._LayerNameField = value;
            }
        }
        
        public double Code70 {
            get {
                return this.code70Field;
            }
            set {
                this.code70Field = value;
            }
        }
        
        public double Vx {
            get {
                return this.vxField;
            }
            set {
                this.vxField = value;
            }
        }
        
        public double Vy {
            get {
                return this.vyField;
            }
            set {
                this.vyField = value;
            }
        }
        
        public double Vz {
            get {
                return this.vzField;
            }
            set {
                this.vzField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayItemAttribute("XYZ", IsNullable=false)]
        public clsPartsXMLClsPartXMLPartInfoDXFGoeClsPolyLinesXYZ[] lineXYZ {
            get {
                return this.lineXYZField;
            }
            set {
                this.lineXYZField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3752.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class clsPartsXMLClsPartXMLPartInfoDXFGoeClsPolyLinesXYZ {
        
        private decimal xField;
        
        private decimal yField;
        
        private decimal zField;
        
        private double x2Field;
        
        private double y2Field;
        
        private double z2Field;
        
        private decimal radiusField;
        
        private bool radiusFieldSpecified;
        
        private double vxField;
        
        private double vyField;
        
        private double vzField;
        
        private bool isArcField;
        
        public decimal X {
            get {
                return this.xField;
            }
            set {
                this.xField = value;
            }
        }
        
        public decimal Y {
            get {
                return this.yField;
            }
            set {
                this.yField = value;
            }
        }
        
        public decimal Z {
            get {
                return this.zField;
            }
            set {
                this.zField = value;
            }
        }
        
        public double X2 {
            get {
                return this.x2Field;
            }
            set {
                this.x2Field = value;
            }
        }
        
        public double Y2 {
            get {
                return this.y2Field;
            }
            set {
                this.y2Field = value;
            }
        }
        
        public double Z2 {
            get {
                return this.z2Field;
            }
            set {
                this.z2Field = value;
            }
        }
        
        public decimal Radius {
            get {
                return this.radiusField;
            }
            set {
                this.radiusField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool RadiusSpecified {
            get {
                return this.radiusFieldSpecified;
            }
            set {
                this.radiusFieldSpecified = value;
            }
        }
        
        public double vX {
            get {
                return this.vxField;
            }
            set {
                this.vxField = value;
            }
        }
        
        public double vY {
            get {
                return this.vyField;
            }
            set {
                this.vyField = value;
            }
        }
        
        public double vZ {
            get {
                return this.vzField;
            }
            set {
                this.vzField = value;
            }
        }
        
        public bool isArc {
            get {
                return this.isArcField;
            }
            set {
                this.isArcField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3752.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class clsPartsXMLClsPartXMLPartInfoDXFGoeClsCircles {
        
        private string _LayerNameField;
        
        private clsPartsXMLClsPartXMLPartInfoDXFGoeClsCirclesCircleXYZ circleXYZField;
        
        public string _LayerName {
            get {
                return this._LayerNameField;
            }
            set {
                this._LayerNameField = value;
            }
        }
        
        public clsPartsXMLClsPartXMLPartInfoDXFGoeClsCirclesCircleXYZ CircleXYZ {
            get {
                return this.circleXYZField;
            }
            set {
                this.circleXYZField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3752.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class clsPartsXMLClsPartXMLPartInfoDXFGoeClsCirclesCircleXYZ {
        
        private decimal xField;
        
        private decimal yField;
        
        private decimal zField;
        
        private double x2Field;
        
        private double y2Field;
        
        private double z2Field;
        
        private decimal radiusField;
        
        private double vxField;
        
        private double vyField;
        
        private double vzField;
        
        private double thirty9Field;
        
        private bool isArcField;
        
        public decimal X {
            get {
                return this.xField;
            }
            set {
                this.xField = value;
            }
        }
        
        public decimal Y {
            get {
                return this.yField;
            }
            set {
                this.yField = value;
            }
        }
        
        public decimal Z {
            get {
                return this.zField;
            }
            set {
                this.zField = value;
            }
        }
        
        public double X2 {
            get {
                return this.x2Field;
            }
            set {
                this.x2Field = value;
            }
        }
        
        public double Y2 {
            get {
                return this.y2Field;
            }
            set {
                this.y2Field = value;
            }
        }
        
        public double Z2 {
            get {
                return this.z2Field;
            }
            set {
                this.z2Field = value;
            }
        }
        
        public decimal Radius {
            get {
                return this.radiusField;
            }
            set {
                this.radiusField = value;
            }
        }
        
        public double vX {
            get {
                return this.vxField;
            }
            set {
                this.vxField = value;
            }
        }
        
        public double vY {
            get {
                return this.vyField;
            }
            set {
                this.vyField = value;
            }
        }
        
        public double vZ {
            get {
                return this.vzField;
            }
            set {
                this.vzField = value;
            }
        }
        
        public double Thirty9 {
            get {
                return this.thirty9Field;
            }
            set {
                this.thirty9Field = value;
            }
        }
        
        public bool isArc {
            get {
                return this.isArcField;
            }
            set {
                this.isArcField = value;
            }
        }
    }
}
