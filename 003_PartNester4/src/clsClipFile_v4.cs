/*
 * Maps an XML document onto a tree of classes for XmlSerializer. Root is the document element and
 * holds one RootProject. That project holds job fields, a Variables list, a single Locations and
 * SpecificationGroups entry, and a Products list whose items carry Prompts and Subassemblies.
 * Apart from ItemNumber, each property only reads or writes its private field, so there is no
 * shared state and no call order; the serializer fills the tree by name on read and walks it on
 * write. Members marked with the attribute mapping become XML attributes, the rest become child
 * elements named after the property.
 */
using System;
using System.Windows.Forms;
using System.Runtime.ExceptionServices;

using System.Text.Json.Serialization;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;


namespace PartNester4
{
	/// <summary>
	/// XmlRoot makes this the document element with no namespace, and IsNullable = false means a
	/// null Root is not written as an xsi:nil element. AnonymousType keeps this type from being
	/// emitted as a named schema type.
	/// </summary>
	[Serializable]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
	[System.Xml.Serialization.XmlRootAttribute(Namespace = "", IsNullable = false)]
	public class Root
	{

		/// <summary>
		/// Filled from a child Project element; it keeps its default of null when that element is
		/// absent.
		/// </summary>
		private RootProject projectField;

		private string applicationField;

		/// <summary>
		/// Read from the ApplicationVersion attribute as an xs:decimal, so a value such as 4.1
		/// round-trips without binary rounding, while non-numeric text makes deserialization fail.
		/// </summary>
		private decimal applicationVersionField;

		/// <remarks/>
		public RootProject Project
		{
			get
			{
				return this.projectField;
			}
			set
			{
				this.projectField = value;
			}
		}

		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
		public string Application
		{
			get
			{
				return this.applicationField;
			}
			set
			{
				this.applicationField = value;
			}
		}

		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
		public decimal ApplicationVersion
		{
			get
			{
				return this.applicationVersionField;
			}
			set
			{
				this.applicationVersionField = value;
			}
		}
	}

	/// <remarks/>
	[Serializable]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
	public class RootProject
	{

		/// <summary>
		/// ushort limits JobNumber to 0..65535; a negative or larger number in the XML makes
		/// deserialization fail.
		/// </summary>
		private ushort jobNumberField;

		private string jobAddressField;

		private string jobPhoneField;

		/// <summary>
		/// Typed as object, so the serializer maps JobFax to no fixed CLR type, and its runtime
		/// type depends on what the element contains.
		/// </summary>
		private object jobFaxField;

		private string jobEmailField;

		/// <summary>
		/// Filled from a Variables wrapper element whose Variable children become the array items,
		/// in document order.
		/// </summary>
		private RootProjectVariable[] variablesField;

		/// <summary>
		/// Holds one Location, not a list, unlike Variables and Products.
		/// </summary>
		private RootProjectLocations locationsField;

		private RootProjectSpecificationGroups specificationGroupsField;

		/// <summary>
		/// Filled from a Products wrapper with one Product child per item; it stays null when the
		/// wrapper is absent.
		/// </summary>
		private RootProjectProduct[] productsField;

		private string nameField;

		/// <remarks/>
		public ushort JobNumber
		{
			get
			{
				return this.jobNumberField;
			}
			set
			{
				this.jobNumberField = value;
			}
		}

		/// <remarks/>
		public string JobAddress
		{
			get
			{
				return this.jobAddressField;
			}
			set
			{
				this.jobAddressField = value;
			}
		}

		/// <remarks/>
		public string JobPhone
		{
			get
			{
				return this.jobPhoneField;
			}
			set
			{
				this.jobPhoneField = value;
			}
		}

		/// <remarks/>
		public object JobFax
		{
			get
			{
				return this.jobFaxField;
			}
			set
			{
				this.jobFaxField = value;
			}
		}

		/// <remarks/>
		public string JobEmail
		{
			get
			{
				return this.jobEmailField;
			}
			set
			{
				this.jobEmailField = value;
			}
		}

		/// <remarks/>
		[System.Xml.Serialization.XmlArrayItemAttribute("Variable", IsNullable = false)]
		public RootProjectVariable[] Variables
		{
			get
			{
				return this.variablesField;
			}
			set
			{
				this.variablesField = value;
			}
		}

		/// <remarks/>
		public RootProjectLocations Locations
		{
			get
			{
				return this.locationsField;
			}
			set
			{
				this.locationsField = value;
			}
		}

		/// <remarks/>
		public RootProjectSpecificationGroups SpecificationGroups
		{
			get
			{
				return this.specificationGroupsField;
			}
			set
			{
				this.specificationGroupsField = value;
			}
		}

		/// <remarks/>
		[System.Xml.Serialization.XmlArrayItemAttribute("Product", IsNullable = false)]
		public RootProjectProduct[] Products
		{
			get
			{
				return this.productsField;
			}
			set
			{
				this.productsField = value;
			}
		}

		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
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

	/// <remarks/>
	[Serializable]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
	public class RootProjectVariable
	{

		/// <summary>
		/// All seven members are strings, so their text is taken without conversion; only Name
		/// comes from an attribute, the others come from child elements.
		/// </summary>
		private string propertyValueField;

		private string titleBlockAttributeNameField;

		private string titleBlockNameField;

		private string specificationGroupNameField;

		private string globalVariableNameField;

		private string projectWizardVariableNameField;

		private string nameField;

		/// <remarks/>
		public string PropertyValue
		{
			get
			{
				return this.propertyValueField;
			}
			set
			{
				this.propertyValueField = value;
			}
		}

		/// <remarks/>
		public string TitleBlockAttributeName
		{
			get
			{
				return this.titleBlockAttributeNameField;
			}
			set
			{
				this.titleBlockAttributeNameField = value;
			}
		}

		/// <remarks/>
		public string TitleBlockName
		{
			get
			{
				return this.titleBlockNameField;
			}
			set
			{
				this.titleBlockNameField = value;
			}
		}

		/// <remarks/>
		public string SpecificationGroupName
		{
			get
			{
				return this.specificationGroupNameField;
			}
			set
			{
				this.specificationGroupNameField = value;
			}
		}

		/// <remarks/>
		public string GlobalVariableName
		{
			get
			{
				return this.globalVariableNameField;
			}
			set
			{
				this.globalVariableNameField = value;
			}
		}

		/// <remarks/>
		public string ProjectWizardVariableName
		{
			get
			{
				return this.projectWizardVariableNameField;
			}
			set
			{
				this.projectWizardVariableNameField = value;
			}
		}

		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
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

	/// <remarks/>
	[Serializable]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
	public class RootProjectLocations
	{

		private RootProjectLocationsLocation locationField;

		/// <remarks/>
		public RootProjectLocationsLocation Location
		{
			get
			{
				return this.locationField;
			}
			set
			{
				this.locationField = value;
			}
		}
	}

	/// <remarks/>
	[Serializable]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
	public class RootProjectLocationsLocation
	{

		/// <summary>
		/// Each Location pairs its Name attribute with one nested Variables block.
		/// </summary>
		private RootProjectLocationsLocationVariables variablesField;

		private string nameField;

		/// <remarks/>
		public RootProjectLocationsLocationVariables Variables
		{
			get
			{
				return this.variablesField;
			}
			set
			{
				this.variablesField = value;
			}
		}

		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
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

	/// <remarks/>
	[Serializable]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
	public class RootProjectLocationsLocationVariables
	{

		/// <summary>
		/// This nested block keeps a single Variable element, not an array, so it has no
		/// XmlArrayItem mapping as RootProject.Variables does.
		/// </summary>
		private RootProjectLocationsLocationVariablesVariable variableField;

		/// <remarks/>
		public RootProjectLocationsLocationVariablesVariable Variable
		{
			get
			{
				return this.variableField;
			}
			set
			{
				this.variableField = value;
			}
		}
	}

	/// <remarks/>
	[Serializable]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
	public class RootProjectLocationsLocationVariablesVariable
	{

		/// <summary>
		/// Has the same seven string members as RootProjectVariable but is a separate class, so a
		/// change to one does not carry over to the other, and values must be copied member by
		/// member to move between them.
		/// </summary>
		private string propertyValueField;

		private string titleBlockAttributeNameField;

		private string titleBlockNameField;

		private string specificationGroupNameField;

		private string globalVariableNameField;

		private string projectWizardVariableNameField;

		private string nameField;

		/// <remarks/>
		public string PropertyValue
		{
			get
			{
				return this.propertyValueField;
			}
			set
			{
				this.propertyValueField = value;
			}
		}

		/// <remarks/>
		public string TitleBlockAttributeName
		{
			get
			{
				return this.titleBlockAttributeNameField;
			}
			set
			{
				this.titleBlockAttributeNameField = value;
			}
		}

		/// <remarks/>
		public string TitleBlockName
		{
			get
			{
				return this.titleBlockNameField;
			}
			set
			{
				this.titleBlockNameField = value;
			}
		}

		/// <remarks/>
		public string SpecificationGroupName
		{
			get
			{
				return this.specificationGroupNameField;
			}
			set
			{
				this.specificationGroupNameField = value;
			}
		}

		/// <remarks/>
		public string GlobalVariableName
		{
			get
			{
				return this.globalVariableNameField;
			}
			set
			{
				this.globalVariableNameField = value;
			}
		}

		/// <remarks/>
		public string ProjectWizardVariableName
		{
			get
			{
				return this.projectWizardVariableNameField;
			}
			set
			{
				this.projectWizardVariableNameField = value;
			}
		}

		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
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

	/// <remarks/>
	[Serializable]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
	public class RootProjectSpecificationGroups
	{

		/// <summary>
		/// Holds one SpecificationGroup element, whose only data is its Name attribute.
		/// </summary>
		private RootProjectSpecificationGroupsSpecificationGroup specificationGroupField;

		/// <remarks/>
		public RootProjectSpecificationGroupsSpecificationGroup SpecificationGroup
		{
			get
			{
				return this.specificationGroupField;
			}
			set
			{
				this.specificationGroupField = value;
			}
		}
	}

	/// <remarks/>
	[Serializable]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
	public class RootProjectSpecificationGroupsSpecificationGroup
	{

		private string nameField;

		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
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

	/// <remarks/>
	[Serializable]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
	public class RootProjectProduct
	{

		/// <summary>
		/// Quantity is parsed as an int, while Height, Width and Depth are parsed as double in the
		/// invariant XML number format, which takes a period as the decimal separator.
		/// </summary>
		private int quantityField;

		private double heightField;

		private double widthField;

		private double depthField;

		/// <summary>
		/// Stored as a double but exposed only as an int through ItemNumber, so the XML value is
		/// read and written as an integer. When the field is set through the property, it holds
		/// only whole numbers.
		/// </summary>
		private double itemNumberField;

		/// <summary>
		/// Both link IDs are kept as plain strings; nothing in these classes resolves them against
		/// the project's SpecificationGroups or Locations.
		/// </summary>
		private string linkIDSpecificationGroupField;

		private string linkIDLocationField;

		private RootProjectProductPrompts promptsField;

		/// <summary>
		/// Filled from a Subassemblies wrapper with one Subassembly child per item.
		/// </summary>
		private RootProjectProductSubassembly[] subassembliesField;

		private string nameField;

		/// <remarks/>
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

		/// <remarks/>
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

		/// <remarks/>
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

		/// <remarks/>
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

		/// <remarks/>
		public int ItemNumber
		{
			get
			{
				// Math.Round rounds halves to even by default, so 2.5 gives 2 and 3.5 gives 4. The
				// checked cast throws OverflowException when the rounded value lies outside the
				// int range.
				return checked((int)Math.Round(this.itemNumberField));
			}
			set
			{
				// The int widens to a double without loss, so the getter returns the same number
				// that was set.
				this.itemNumberField = value;
			}
		}

		/// <remarks/>
		public string LinkIDSpecificationGroup
		{
			get
			{
				return this.linkIDSpecificationGroupField;
			}
			set
			{
				this.linkIDSpecificationGroupField = value;
			}
		}

		/// <remarks/>
		public string LinkIDLocation
		{
			get
			{
				return this.linkIDLocationField;
			}
			set
			{
				this.linkIDLocationField = value;
			}
		}

		/// <remarks/>
		public RootProjectProductPrompts Prompts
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

		/// <remarks/>
		[System.Xml.Serialization.XmlArrayItemAttribute("Subassembly", IsNullable = false)]
		public RootProjectProductSubassembly[] Subassemblies
		{
			get
			{
				return this.subassembliesField;
			}
			set
			{
				this.subassembliesField = value;
			}
		}

		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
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

	/// <remarks/>
	[Serializable]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
	public class RootProjectProductPrompts
	{

		/// <summary>
		/// Prompts carries a single Prompt element and not a list.
		/// </summary>
		private RootProjectProductPromptsPrompt promptField;

		/// <remarks/>
		public RootProjectProductPromptsPrompt Prompt
		{
			get
			{
				return this.promptField;
			}
			set
			{
				this.promptField = value;
			}
		}
	}

	/// <remarks/>
	[Serializable]
	[System.ComponentModel.DesignerCategory("code")]
	[System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
	public class RootProjectProductPromptsPrompt
	{

		/// <summary>
		/// byte restricts Value to 0..255; a negative number, a larger one or a fraction in the XML
		/// makes deserialization fail.
		/// </summary>
		private byte valueField;

		/// <summary>
		/// Name is read from an attribute of the Prompt element, while Value comes from a child
		/// element.
		/// </summary>
		private string nameField;

		/// <remarks/>
		public byte Value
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

		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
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
