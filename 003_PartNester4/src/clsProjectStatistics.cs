/*
 * Holds XML serialization types for subassembly records and their prompts, which XmlSerializer
 * reads and writes through the public properties. RootProjectProductSubassembly carries quantity,
 * size, origin, rotation, bay position, material and grain data, plus an array of
 * RootProjectProductSubassemblyPrompt entries under Prompts. AnonymousType true means neither type
 * has a named schema type of its own, so each maps to an element defined in place inside its
 * parent.
 */
namespace PartNester4
{
    // ProjectStatistics serialization classes

    [System.Serializable()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.Xml.Serialization.XmlType(AnonymousType = true)]
    public class RootProjectProductSubassembly
    {
        /// <summary>
        /// The serializer does not touch these private backing fields directly; it reads and writes
        /// them only through the public properties below.
        /// </summary>
        private int quantityField;
        private double heightField;
        private double widthField;
        private double depthField;
        private double xOriginField;
        private double yOriginField;
        private double zOriginField;
        private double zRotationField;
        /// <summary>
        /// Stored as a double although BayPosition reads and writes an int; only that setter writes
        /// it, so it always holds a whole number.
        /// </summary>
        private double bayPositionField;
        private string materialField;
        private string perfectGrainIndexField;
        private byte promptValuesField;
        private RootProjectProductSubassemblyPrompt[] promptsField;
        private object nestedSubassembliesField;

        private string nameField;

        public int Quantity
        {
            get
            {
                return this.quantityField;
            }
            set
            {
                this.quantityField = value;
            }
        }

        public double Height
        {
            get
            {
                return this.heightField;
            }
            set
            {
                this.heightField = value;
            }
        }

        public double Width
        {
            get
            {
                return this.widthField;
            }
            set
            {
                this.widthField = value;
            }
        }

        public double Depth
        {
            get
            {
                return this.depthField;
            }
            set
            {
                this.depthField = value;
            }
        }

        public double XOrigin
        {
            get
            {
                return this.xOriginField;
            }
            set
            {
                this.xOriginField = value;
            }
        }

        public double YOrigin
        {
            get
            {
                return this.yOriginField;
            }
            set
            {
                this.yOriginField = value;
            }
        }

        public double ZOrigin
        {
            get
            {
                return this.zOriginField;
            }
            set
            {
                this.zOriginField = value;
            }
        }

        public double ZRotation
        {
            get
            {
                return this.zRotationField;
            }
            set
            {
                this.zRotationField = value;
            }
        }

        /// <summary>
        /// Converts the stored double back with Math.Round and a checked cast, which throws
        /// OverflowException rather than wrapping for values outside int range. Since the field is
        /// only set from an int, a value such as 7 comes back as 7.
        /// </summary>
        public int BayPosition
        {
            get
            {
                return checked((int)System.Math.Round(this.bayPositionField));
            }
            set
            {
                this.bayPositionField = value;
            }
        }

        public string Material
        {
            get
            {
                return this.materialField;
            }
            set
            {
                this.materialField = value;
            }
        }

        public string PerfectGrainIndex
        {
            get
            {
                return this.perfectGrainIndexField;
            }
            set
            {
                this.perfectGrainIndexField = value;
            }
        }

        /// <summary>
        /// Typed as a byte, so a PromptValues element holding anything outside 0 to 255 fails to
        /// deserialize.
        /// </summary>
        public byte PromptValues
        {
            get
            {
                return this.promptValuesField;
            }
            set
            {
                this.promptValuesField = value;
            }
        }

        /// <summary>
        /// Each array entry is written as a Prompt element inside a Prompts element; with
        /// IsNullable false, null entries are left out instead of being written as nil.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItem("Prompt", IsNullable = false)]
        public RootProjectProductSubassemblyPrompt[] Prompts
        {
            get
            {
                return this.promptsField;
            }
            set
            {
                this.promptsField = value;
            }
        }

        /// <summary>
        /// Typed as object, so no element type is fixed for this content.
        /// </summary>
        public object NestedSubassemblies
        {
            get
            {
                return this.nestedSubassembliesField;
            }
            set
            {
                this.nestedSubassembliesField = value;
            }
        }

        /// <summary>
        /// Written as a Name attribute on the subassembly element rather than as a child element.
        /// </summary>
        [System.Xml.Serialization.XmlAttribute()]
        public string Name
        {
            get
            {
                return this.nameField;
            }
            set
            {
                this.nameField = value;
            }
        }
    }

    /// <summary>
    /// Serialized as a Prompt element with a Name attribute and a Value child element that holds
    /// its text as a string.
    /// </summary>
    [System.Serializable()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.Xml.Serialization.XmlType(AnonymousType = true)]
    public class RootProjectProductSubassemblyPrompt
    {
        private string valueField;

        private string nameField;

        public string Value
        {
            get
            {
                return this.valueField;
            }
            set
            {
                this.valueField = value;
            }
        }

        [System.Xml.Serialization.XmlAttribute()]
        public string Name
        {
            get
            {
                return this.nameField;
            }
            set
            {
                this.nameField = value;
            }
        }
    }
}
