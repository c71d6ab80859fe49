/*
 * Defines the settings sections that are saved together as one XML document, plus two static
 * methods that move them between that document and disk. ToolPathSettings, NestingSettings and
 * CadSettings are plain property bags. clsAllSettings holds one instance of each in fields named
 * Nesting, ToolPath and CAD, so those become the three child elements under the root. LoadSettings
 * deserializes a whole clsAllSettings from a file path, and SaveSettings writes one back,
 * replacing the file. Neither method keeps state between calls: each builds its own XmlSerializer
 * and opens and closes its own stream, and any value absent from a file keeps what the
 * constructors and field initializers set.
 */
using System;
using System.Diagnostics;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Xml.Serialization;

namespace PartNester4
{
    /// <summary>
    /// Tool path options, stored under the ToolPath element. XmlSerializer reads and writes through
    /// the public properties, not the private fields, so each property name as spelled is the name
    /// of a child element in the file. Many options are held as strings, so whatever text the file
    /// holds is returned unchanged; nothing here parses or validates it.
    /// </summary>
    public class ToolPathSettings
    {
        /// <summary>
        /// DebuggerBrowsable Never hides each backing field from debugger variable windows, so only
        /// the matching public property shows there; it has no effect on serialization, which skips
        /// private fields anyway.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int _Plunge_Point;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _Zero_Z;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _Single_File;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _Onion_Skin;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _Onion_Area;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _homeX;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _homeY;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _homeZ;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _safeZ;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _Offset_X;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _Offset_Y;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _DrillFile;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _Metric;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _PositivePlunge;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _MirrorY;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _MachineComp;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _SheetImages;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _BeamSaw;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _UseScript;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _FileName;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int _Machine_Origin;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int _Nesting_Origin;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _RoundCorners;

        

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _AutoSaveFolder;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _AutoSave;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _CSVmap;

        /// <summary>
        /// XmlSerializer creates the object through this public parameterless constructor and only
        /// then applies the file's elements, so the CSVmap value set here survives only when the
        /// file has no CSVmap element. Example: a file without that element loads CSVmap as
        /// "KCD.json", while one containing &lt;CSVmap&gt;x.json&lt;/CSVmap&gt; loads "x.json".
        /// </summary>
        public ToolPathSettings()
        {
            this.CSVmap = "KCD.json";
        }

        /// <summary>
        /// Integer settings such as this one read as 0 when their element is absent, since no
        /// constructor assigns them.
        /// </summary>
        public int Plunge_Point
        {
            get
            {
                int plunge_Point = this._Plunge_Point;
                return plunge_Point;
            }
            set
            {
                this._Plunge_Point = value;
            }
        }

        /// <summary>
        /// A null string property is left out of the saved XML, and an absent element leaves it
        /// null on load, so code reading these string settings has to allow for null.
        /// </summary>
        public string Zero_Z
        {
            get
            {
                string zero_Z = this._Zero_Z;
                return zero_Z;
            }
            set
            {
                this._Zero_Z = value;
            }
        }

        public string Single_File
        {
            get
            {
                string single_File = this._Single_File;
                return single_File;
            }
            set
            {
                this._Single_File = value;
            }
        }

        /// <summary>
        /// Doubles are written and parsed in the culture-invariant XML number format, so 0.5 is
        /// stored as "0.5" whatever the machine's regional settings; an absent element reads as
        /// 0.0.
        /// </summary>
        public double Onion_Skin
        {
            get
            {
                double onion_Skin = this._Onion_Skin;
                return onion_Skin;
            }
            set
            {
                this._Onion_Skin = value;
            }
        }

        public double Onion_Area
        {
            get
            {
                double onion_Area = this._Onion_Area;
                return onion_Area;
            }
            set
            {
                this._Onion_Area = value;
            }
        }

        /// <summary>
        /// homeX, homeY, homeZ and safeZ are independent doubles; nothing here relates them to each
        /// other or checks their sign.
        /// </summary>
        public double homeX
        {
            get
            {
                double homeX = this._homeX;
                return homeX;
            }
            set
            {
                this._homeX = value;
            }
        }

        public double homeY
        {
            get
            {
                double homeY = this._homeY;
                return homeY;
            }
            set
            {
                this._homeY = value;
            }
        }

        public double homeZ
        {
            get
            {
                double homeZ = this._homeZ;
                return homeZ;
            }
            set
            {
                this._homeZ = value;
            }
        }

        public double safeZ
        {
            get
            {
                double safeZ = this._safeZ;
                return safeZ;
            }
            set
            {
                this._safeZ = value;
            }
        }

        public double Offset_X
        {
            get
            {
                double offset_X = this._Offset_X;
                return offset_X;
            }
            set
            {
                this._Offset_X = value;
            }
        }

        public double Offset_Y
        {
            get
            {
                double offset_Y = this._Offset_Y;
                return offset_Y;
            }
            set
            {
                this._Offset_Y = value;
            }
        }

        public string DrillFile
        {
            get
            {
                string drillFile = this._DrillFile;
                return drillFile;
            }
            set
            {
                this._DrillFile = value;
            }
        }

        public string Metric
        {
            get
            {
                string metric = this._Metric;
                return metric;
            }
            set
            {
                this._Metric = value;
            }
        }

        public string PositivePlunge
        {
            get
            {
                string positivePlunge = this._PositivePlunge;
                return positivePlunge;
            }
            set
            {
                this._PositivePlunge = value;
            }
        }

        public string MirrorY
        {
            get
            {
                string mirrorY = this._MirrorY;
                return mirrorY;
            }
            set
            {
                this._MirrorY = value;
            }
        }

        public string MachineComp
        {
            get
            {
                string machineComp = this._MachineComp;
                return machineComp;
            }
            set
            {
                this._MachineComp = value;
            }
        }

        public string SheetImages
        {
            get
            {
                string sheetImages = this._SheetImages;
                return sheetImages;
            }
            set
            {
                this._SheetImages = value;
            }
        }

        public string BeamSaw
        {
            get
            {
                string beamSaw = this._BeamSaw;
                return beamSaw;
            }
            set
            {
                this._BeamSaw = value;
            }
        }

        public string UseScript
        {
            get
            {
                string useScript = this._UseScript;
                return useScript;
            }
            set
            {
                this._UseScript = value;
            }
        }

        /// <summary>
        /// FileName is only a stored string here; it is not the path that LoadSettings or
        /// SaveSettings use, which callers pass in separately.
        /// </summary>
        public string FileName
        {
            get
            {
                string fileName = this._FileName;
                return fileName;
            }
            set
            {
                this._FileName = value;
            }
        }

        public int Machine_Origin
        {
            get
            {
                int machine_Origin = this._Machine_Origin;
                return machine_Origin;
            }
            set
            {
                this._Machine_Origin = value;
            }
        }

        public int Nesting_Origin
        {
            get
            {
                int nesting_Origin = this._Nesting_Origin;
                return nesting_Origin;
            }
            set
            {
                this._Nesting_Origin = value;
            }
        }

        public string RoundCorners
        {
            get
            {
                string roundCorners = this._RoundCorners;
                return roundCorners;
            }
            set
            {
                this._RoundCorners = value;
            }
        }

        

        public string AutoSaveFolder
        {
            get
            {
                string autoSaveFolder = this._AutoSaveFolder;
                return autoSaveFolder;
            }
            set
            {
                this._AutoSaveFolder = value;
            }
        }

        public string AutoSave
        {
            get
            {
                string autoSave = this._AutoSave;
                return autoSave;
            }
            set
            {
                this._AutoSave = value;
            }
        }

        /// <summary>
        /// Only this property and CadSettings.DisplayPartinfo get a non-null default from a
        /// constructor; every other section value starts as null or zero.
        /// </summary>
        public string CSVmap
        {
            get
            {
                string csVmap = this._CSVmap;
                return csVmap;
            }
            set
            {
                this._CSVmap = value;
            }
        }
    }

    /// <summary>
    /// Sheet and nesting options, stored under the Nesting element, with the same
    /// property-to-element mapping and the same null-or-zero starting values as the tool path
    /// section.
    /// </summary>
    public class NestingSettings
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _MaterialName;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _SheetX;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _SheetY;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _SheetZ;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _Part_Spacing;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _Edge_Spacing;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int _Nest_Option;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int _Cut_Order;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int _Grain_Direction;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _Allow_Rotaion;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int _OptimizationLevel;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _LinkParts;

        #region Scrap display options
        /// <summary>
        /// Backing fields for the scrap, cut-off and trim options, whose public properties sit in
        /// the matching region further down.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _Draw_Scrap;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _Scrap_SqIn;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _Waste_Layer;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _Draw_CutOff;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _Scrap_CutOffWider;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _Scrap_LineSpacing;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _CutOff_Layer;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _TrimSheet;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double _TrimAllowance;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _Trim_Layer;
        #endregion

        /// <summary>
        /// Empty public parameterless constructor that XmlSerializer uses to create the Nesting
        /// section; it sets no defaults, so every value starts as null or zero.
        /// </summary>
        public NestingSettings()
        {
        }

        public string MaterialName
        {
            get
            {
                string materialName = this._MaterialName;
                return materialName;
            }
            set
            {
                this._MaterialName = value;
            }
        }

        /// <summary>
        /// Sheet dimensions are plain doubles with no range check, so zero or negative values in a
        /// file load unchanged.
        /// </summary>
        public double SheetX
        {
            get
            {
                double sheetX = this._SheetX;
                return sheetX;
            }
            set
            {
                this._SheetX = value;
            }
        }

        public double SheetY
        {
            get
            {
                double sheetY = this._SheetY;
                return sheetY;
            }
            set
            {
                this._SheetY = value;
            }
        }

        public double SheetZ
        {
            get
            {
                double sheetZ = this._SheetZ;
                return sheetZ;
            }
            set
            {
                this._SheetZ = value;
            }
        }

        public double Part_Spacing
        {
            get
            {
                double partSpacing = this._Part_Spacing;
                return partSpacing;
            }
            set
            {
                this._Part_Spacing = value;
            }
        }

        public double Edge_Spacing
        {
            get
            {
                double edgeSpacing = this._Edge_Spacing;
                return edgeSpacing;
            }
            set
            {
                this._Edge_Spacing = value;
            }
        }

        /// <summary>
        /// Nest_Option, Cut_Order, Grain_Direction and OptimizationLevel are raw integers with no
        /// enum or range check, so any integer in the file loads exactly as written.
        /// </summary>
        public int Nest_Option
        {
            get
            {
                int nestOption = this._Nest_Option;
                return nestOption;
            }
            set
            {
                this._Nest_Option = value;
            }
        }

        public int Cut_Order
        {
            get
            {
                int cutOrder = this._Cut_Order;
                return cutOrder;
            }
            set
            {
                this._Cut_Order = value;
            }
        }

        public int Grain_Direction
        {
            get
            {
                int grainDirection = this._Grain_Direction;
                return grainDirection;
            }
            set
            {
                this._Grain_Direction = value;
            }
        }

        /// <summary>
        /// The element name is this property name exactly as spelled, so renaming the property
        /// would make the value stored in existing files load as null.
        /// </summary>
        public string Allow_Rotaion
        {
            get
            {
                string allowRotaion = this._Allow_Rotaion;
                return allowRotaion;
            }
            set
            {
                this._Allow_Rotaion = value;
            }
        }

        public int OptimizationLevel
        {
            get
            {
                int optimizationLevel = this._OptimizationLevel;
                return optimizationLevel;
            }
            set
            {
                this._OptimizationLevel = value;
            }
        }

        public string LinkParts
        {
            get
            {
                string linkParts = this._LinkParts;
                return linkParts;
            }
            set
            {
                this._LinkParts = value;
            }
        }
        

        #region display scrap
        /// <summary>
        /// Draw_Scrap, Draw_CutOff and TrimSheet are held as strings, so their text passes through
        /// exactly as read from the file.
        /// </summary>
        public string Draw_Scrap
        {
            get
            {
                string draw_Scrap = this._Draw_Scrap;
                return draw_Scrap;
            }
            set
            {
                this._Draw_Scrap = value;
            }
        }

        public double Scrap_SqIn
        {
            get
            {
                double scrap_SqIn = this._Scrap_SqIn;
                return scrap_SqIn;
            }
            set
            {
                this._Scrap_SqIn = value;
            }
        }

        public string Waste_Layer
        {
            get
            {
                string waste_Layer = this._Waste_Layer;
                return waste_Layer;
            }
            set
            {
                this._Waste_Layer = value;
            }
        }

        public string Draw_CutOff
        {
            get
            {
                string draw_CutOff = this._Draw_CutOff;
                return draw_CutOff;
            }
            set
            {
                this._Draw_CutOff = value;
            }
        }

        public double Scrap_CutOffWider
        {
            get
            {
                double scrap_CutOffWider = this._Scrap_CutOffWider;
                return scrap_CutOffWider;
            }
            set
            {
                this._Scrap_CutOffWider = value;
            }
        }

        public double Scrap_LineSpacing
        {
            get
            {
                double scrap_LineSpacing = this._Scrap_LineSpacing;
                return scrap_LineSpacing;
            }
            set
            {
                this._Scrap_LineSpacing = value;
            }
        }

        public string CutOff_Layer
        {
            get
            {
                string cutOff_Layer = this._CutOff_Layer;
                return cutOff_Layer;
            }
            set
            {
                this._CutOff_Layer = value;
            }
        }

        public string TrimSheet
        {
            get
            {
                string trimSheet = this._TrimSheet;
                return trimSheet;
            }
            set
            {
                this._TrimSheet = value;
            }
        }

        public double TrimAllowance
        {
            get
            {
                double trimAllowance = this._TrimAllowance;
                return trimAllowance;
            }
            set
            {
                this._TrimAllowance = value;
            }
        }

        public string Trim_Layer
        {
            get
            {
                string trim_Layer = this._Trim_Layer;
                return trim_Layer;
            }
            set
            {
                this._Trim_Layer = value;
            }
        }
        #endregion
    }

    /// <summary>
    /// CAD display options, stored under the CAD element.
    /// </summary>
    public class CadSettings
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _Opt_Ref;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _DisplayPartinfo;

        /// <summary>
        /// Sets DisplayPartinfo through its property to "False", so a file without a
        /// DisplayPartinfo element still yields that text rather than null.
        /// </summary>
        public CadSettings()
        {
            this.DisplayPartinfo = "False";
        }

        public string Opt_Ref
        {
            get
            {
                string optRef = this._Opt_Ref;
                return optRef;
            }
            set
            {
                this._Opt_Ref = value;
            }
        }

        public string DisplayPartinfo
        {
            get
            {
                string displayPartinfo = this._DisplayPartinfo;
                return displayPartinfo;
            }
            set
            {
                this._DisplayPartinfo = value;
            }
        }
    }

    /// <summary>
    /// The whole machine settings file (SettingsFolder\Machine\&lt;machine&gt;.xml). The root element
    /// is the product name, as modMyini.XMLWriteSettings expects; its Nesting, ToolPath and CAD
    /// sections are the classes above. Other sections (Placments, ...) are skipped on load.
    /// </summary>
    [XmlRoot("PartNester4")]
    public class clsAllSettings
    {
        /// <summary>
        /// Each field is public and initialized, so a new clsAllSettings already has all three
        /// sections. XmlSerializer writes public fields as elements named Nesting, ToolPath and
        /// CAD, and a file missing one of them leaves the initializer's instance in place with its
        /// constructor defaults.
        /// </summary>
        public NestingSettings Nesting = new NestingSettings();
        public ToolPathSettings ToolPath = new ToolPathSettings();
        public CadSettings CAD = new CadSettings();
    }

    /// <summary>
    /// StandardModule lets Visual Basic callers use LoadSettings and SaveSettings without the
    /// SettingsIO qualifier, as they would members of a VB Module; from C# they are ordinary static
    /// methods.
    /// </summary>
    [StandardModule]
    public sealed class SettingsIO
    {
        /// <summary>
        /// There is no fallback to defaults: a missing file or unreadable XML reaches the caller as
        /// an exception, not as a default clsAllSettings.
        /// </summary>
        public static clsAllSettings LoadSettings(string xmlFile)
        {
            // Reads an xml file into an AllSettings object.
            XmlSerializer xmlSerializer = new XmlSerializer(typeof(clsAllSettings));
            // FileMode.Open throws FileNotFoundException when the path does not exist, before the
            // try block, so nothing has been opened and nothing needs disposing. FileShare.Read
            // lets other readers open the file at the same time but blocks writers while it is
            // open.
            FileStream fileStream = new FileStream(xmlFile, FileMode.Open, FileAccess.Read, FileShare.Read);
            clsAllSettings AllSettings;
            try
            {
                // Deserialize throws InvalidOperationException when the XML is malformed or the
                // root element is not PartNester4; the finally block still closes the stream
                // before the exception reaches the caller.
                AllSettings = (clsAllSettings)xmlSerializer.Deserialize(fileStream);
            }
            finally
            {
                if (fileStream != null)
                {
                    ((IDisposable)fileStream).Dispose();
                }
            }
            // Reached only when Deserialize has returned, so AllSettings is assigned here.
            return AllSettings;
        }

        /// <summary>
        /// Serializes the whole settings object to the given path and replaces any existing file,
        /// with no merge against what is already on disk. Sections or elements these classes do not
        /// model are therefore gone from the file after a save.
        /// </summary>
        public static void SaveSettings(string xmlFile, clsAllSettings settings)
        {
            // Writes AllSettings object to an xml file.
            XmlSerializer xmlSerializer = new XmlSerializer(typeof(clsAllSettings));
            XmlSerializerNamespaces xmlSerializerNamespaces = new XmlSerializerNamespaces();
            // Mapping an empty prefix to an empty namespace stops the default xmlns:xsi and
            // xmlns:xsd declarations, so the root is written as a bare <PartNester4> element.
            xmlSerializerNamespaces.Add("", "");
            // FileMode.Create creates the file, or truncates an existing one to zero length before
            // anything is written. FileShare.None keeps other processes from opening it until the
            // stream is disposed.
            FileStream fileStream = new FileStream(xmlFile, FileMode.Create, FileAccess.Write, FileShare.None);
            try
            {
                // If Serialize throws, the file keeps only what was written before the failure,
                // because the truncation has already happened; the finally block still releases
                // the file.
                xmlSerializer.Serialize(fileStream, settings, xmlSerializerNamespaces);
            }
            finally
            {
                if (fileStream != null)
                {
                    ((IDisposable)fileStream).Dispose();
                }
            }
        }
    }
    
}
