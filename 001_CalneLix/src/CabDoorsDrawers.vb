''' <summary>
''' Holds the settings for door and drawer options (doors with hinge cups, hinge holes, drawer
''' holes, drawer boxes and metal boxes) and persists them in the shared cabinet settings XML file,
''' keyed by cabinet type. Each class pairs private defaulted fields with two methods. SavesUB
''' writes every field under the cabinet type plus the class's Name with spaces removed, and
''' getSettings reads the same keys back in the same order. Property getters double as label
''' providers by storing a caption in lblName before returning. Nothing here computes geometry or
''' checks ranges: any value, including zero or a negative number, is stored and saved as given.
''' </summary>
<Serializable> Public Class Doors
    ''' <summary>
    ''' Gives the section suffix "AddDoors", so with cabinet type "Base" all eighteen keys sit under
    ''' "BaseAddDoors". The suffix comes from this text, not from the class name Doors.
    ''' </summary>
    Public Name As String = "Add Doors"
    Private SettingName As String = Name.Replace(" ", "")
    ''' <summary>
    ''' After SingleDoor is read, this holds "Single Door up to Width" until the next getter runs;
    ''' setters never touch it.
    ''' </summary>
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    ''' <summary>
    ''' The four reveal values are stored independently; the side reveal starts at 0.0625, while the
    ''' top, bottom and between reveals start at 0.125.
    ''' </summary>
    Private _Top_Reveal As Double = 0.125
    Private _Bottom_Reveal As Double = 0.125
    Private _Side_Reveal As Double = 0.0625
    ''' <summary>
    ''' _BetweenReveal is the only reveal whose name and key have no underscore; both SavesUB and
    ''' getSettings use exactly "BetweenReveal".
    ''' </summary>
    Private _BetweenReveal As Double = 0.125
    ''' <summary>
    ''' _SingleDoor and _SingleDrawer are width limits according to their captions. The class only
    ''' stores them and compares no width against them.
    ''' </summary>
    Private _SingleDoor As Double = 24
    Private _SingleDrawer As Double = 36
    Private _Double_HeightDoors As Double = 0
    ''' <summary>
    ''' _AddHingeCup is a switch saved on its own. The cup size, position and layer fields after it
    ''' keep and save their values whether it is True or False.
    ''' </summary>
    Private _AddHingeCup As Boolean = False
    Private _CupDiameter As Double = 1.378
    Private _CupDepth As Double = 0.5
    ''' <summary>
    ''' Field, property and key all use the spelling "InsetFormEdge", while the caption says "Cup
    ''' Inset From Edge". The key text must keep this exact spelling to go on finding values already
    ''' saved.
    ''' </summary>
    Private _InsetFormEdge As Double = 0.125
    Private _DownFromTop As Double = 3.5
    Private _UpFromBottom As Double = 3.5
    ''' <summary>
    ''' The cup layer default "HingeCup" is separate from the layer names used by HingeHoles and the
    ''' drawer classes.
    ''' </summary>
    Private _CupLayerName As String = "HingeCup"
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    ''' <summary>
    ''' _ScriptName starts as the literal text "none" and is saved like any other string; nothing
    ''' here checks that a script by that name exists.
    ''' </summary>
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Writes eighteen keys, one call each, in the order the fields are declared. Adding a field
    ''' means adding a write here and a matching read in getSettings, or the value will not survive
    ''' a save and reload. Returns True regardless of outcome.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "Top_Reveal", _Top_Reveal, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Bottom_Reveal", _Bottom_Reveal, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Side_Reveal", _Side_Reveal, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "BetweenReveal", _BetweenReveal, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "SingleDoor", _SingleDoor, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "SingleDrawer", _SingleDrawer, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Double_HeightDoors", _Double_HeightDoors, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "AddHingeCup", _AddHingeCup, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "CupDiameter", _CupDiameter, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "CupDepth", _CupDepth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "InsetFormEdge", _InsetFormEdge, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "DownFromTop", _DownFromTop, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "UpFromBottom", _UpFromBottom, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "CupLayerName", _CupLayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        ' The "useDefalut" key text appears in both the save and the load of every class in this
        ' file; changing it in only one place would break the round trip for useDefault.
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Reloads all eighteen fields from the CabType section. Each read is given the field's current
    ''' value along with its key, and the returned value replaces the field. The untyped return is
    ''' True as an Object.
    ''' </summary>
    Public Function getSettings(CabType)
        _Top_Reveal = XMLReadSetting(CabType & SettingName, "Top_Reveal", _Top_Reveal, xmlCabSettingsFile)
        _Bottom_Reveal = XMLReadSetting(CabType & SettingName, "Bottom_Reveal", _Bottom_Reveal, xmlCabSettingsFile)
        _Side_Reveal = XMLReadSetting(CabType & SettingName, "Side_Reveal", _Side_Reveal, xmlCabSettingsFile)
        _BetweenReveal = XMLReadSetting(CabType & SettingName, "BetweenReveal", _BetweenReveal, xmlCabSettingsFile)
        _SingleDoor = XMLReadSetting(CabType & SettingName, "SingleDoor", _SingleDoor, xmlCabSettingsFile)
        _SingleDrawer = XMLReadSetting(CabType & SettingName, "SingleDrawer", _SingleDrawer, xmlCabSettingsFile)
        _Double_HeightDoors = XMLReadSetting(CabType & SettingName, "Double_HeightDoors", _Double_HeightDoors, xmlCabSettingsFile)
        _AddHingeCup = XMLReadSetting(CabType & SettingName, "AddHingeCup", _AddHingeCup, xmlCabSettingsFile)
        _CupDiameter = XMLReadSetting(CabType & SettingName, "CupDiameter", _CupDiameter, xmlCabSettingsFile)
        _CupDepth = XMLReadSetting(CabType & SettingName, "CupDepth", _CupDepth, xmlCabSettingsFile)
        _InsetFormEdge = XMLReadSetting(CabType & SettingName, "InsetFormEdge", _InsetFormEdge, xmlCabSettingsFile)
        _DownFromTop = XMLReadSetting(CabType & SettingName, "DownFromTop", _DownFromTop, xmlCabSettingsFile)
        _UpFromBottom = XMLReadSetting(CabType & SettingName, "UpFromBottom", _UpFromBottom, xmlCabSettingsFile)
        _CupLayerName = XMLReadSetting(CabType & SettingName, "CupLayerName", _CupLayerName, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    Public Property Top_Reveal As Double
        Get
            lblName = "Top Reveal"
            Return _Top_Reveal
        End Get
        Set(value As Double)
            _Top_Reveal = value
        End Set
    End Property
    ''' <summary>
    ''' Bottom_Reveal defaults to the same 0.125 as Top_Reveal, but the two have separate keys.
    ''' </summary>
    Public Property Bottom_Reveal As Double
        Get
            lblName = "Bottom Reveal"
            Return _Bottom_Reveal
        End Get
        Set(value As Double)
            _Bottom_Reveal = value
        End Set
    End Property
    Public Property Side_Reveal As Double
        Get
            lblName = "Side Reveal"
            Return _Side_Reveal
        End Get
        Set(value As Double)
            _Side_Reveal = value
        End Set
    End Property
    Public Property BetweenReveal As Double
        Get
            lblName = "Between Reveal"
            Return _BetweenReveal
        End Get
        Set(value As Double)
            _BetweenReveal = value
        End Set
    End Property
    Public Property SingleDoor As Double
        Get
            lblName = "Single Door up to Width"
            Return _SingleDoor
        End Get
        Set(value As Double)
            _SingleDoor = value
        End Set
    End Property
    Public Property SingleDrawer As Double
        Get
            lblName = "Single Drawer up to Width"
            Return _SingleDrawer
        End Get
        Set(value As Double)
            _SingleDrawer = value
        End Set
    End Property
    ''' <summary>
    ''' Caption "Double Height Doors". It is stored as a Double rather than a Boolean, so the value
    ''' is whatever number was set or loaded, starting at 0.
    ''' </summary>
    Public Property Double_HeightDoors As Double
        Get
            lblName = "Double Height Doors"
            Return _Double_HeightDoors
        End Get
        Set(value As Double)
            _Double_HeightDoors = value
        End Set
    End Property
    Public Property AddHingeCup As Boolean
        Get
            lblName = "Add Hinge Cup"
            Return _AddHingeCup
        End Get
        Set(value As Boolean)
            _AddHingeCup = value
        End Set
    End Property
    Public Property CupDiameter As Double
        Get
            lblName = "Cup Diameter"
            Return _CupDiameter
        End Get
        Set(value As Double)
            _CupDiameter = value
        End Set
    End Property
    Public Property CupDepth As Double
        Get
            lblName = "Cup Depth"
            Return _CupDepth
        End Get
        Set(value As Double)
            _CupDepth = value
        End Set
    End Property
    Public Property InsetFormEdge As Double
        Get
            lblName = "Cup Inset From Edge"
            Return _InsetFormEdge
        End Get
        Set(value As Double)
            _InsetFormEdge = value
        End Set
    End Property
    ''' <summary>
    ''' DownFromTop and UpFromBottom both start at 3.5 and are stored separately, so changing one
    ''' leaves the other as it was.
    ''' </summary>
    Public Property DownFromTop As Double
        Get
            lblName = "Cup Down From Top"
            Return _DownFromTop
        End Get
        Set(value As Double)
            _DownFromTop = value
        End Set
    End Property
    Public Property UpFromBottom As Double
        Get
            lblName = "Cup Up From Bottom"
            Return _UpFromBottom
        End Get
        Set(value As Double)
            _UpFromBottom = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the layer for cups only; HingeHoles has its own LayerName.
    ''' </summary>
    Public Property CupLayerName As String
        Get
            lblName = "Cup Layer Name"
            Return _CupLayerName
        End Get
        Set(value As String)
            _CupLayerName = value
        End Set
    End Property
    ''' <summary>
    ''' UseScript, useDefault and ScriptName carry the same captions ("Use Script", "Also Default",
    ''' "Script Name") in every class in this file.
    ''' </summary>
    Public Property UseScript As Boolean
        Get
            lblName = "Use Script"
            Return _useScript
        End Get
        Set(value As Boolean)
            _useScript = value
        End Set
    End Property
    Public Property useDefault As Boolean
        Get
            lblName = "Also Default"
            Return _useDefault
        End Get
        Set(value As Boolean)
            _useDefault = value
        End Set
    End Property
    Public Property ScriptName As String
        Get
            lblName = "Script Name"
            Return _ScriptName
        End Get
        Set(value As String)
            _ScriptName = value
        End Set
    End Property
    Public Property Cut As Boolean
        Get
            lblName = "Cut"
            Return _Cut
        End Get
        Set(value As Boolean)
            _Cut = value
        End Set
    End Property
End Class
''' <summary>
''' Holds hinge hole settings: diameter, depth, an inset, a spacing, offsets from top and bottom and
''' a layer, saved under the "HingeHoles" suffix. Like every class here it is marked Serializable,
''' so all its fields, including the private ones and the last lblName caption, are part of its
''' serialized state.
''' </summary>
<Serializable> Public Class HingeHoles
    Public Name As String = "Hinge Holes"
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    ''' <summary>
    ''' _Diameter and _Depth are independent of the same-named fields in DrawerHoles and MetalBox,
    ''' even where the defaults match.
    ''' </summary>
    Private _Diameter As Double = 0.197
    Private _Depth As Double = 0.5
    ''' <summary>
    ''' _Inset starts at 1.457 and _Space at 1.26; both are stored exactly as set.
    ''' </summary>
    Private _Inset As Double = 1.457
    Private _Space As Double = 1.26
    ''' <summary>
    ''' _DownTop and _UpBottom start at 3.5, the same as Doors' DownFromTop and UpFromBottom. They
    ''' are different fields under different keys and sections, so editing the door settings does
    ''' not move these.
    ''' </summary>
    Private _DownTop As Double = 3.5
    Private _UpBottom As Double = 3.5
    ''' <summary>
    ''' This layer default is a plain string also used as the default by DrawerHoles, DrawerBox's
    ''' hole layer and MetalBox; each class keeps and saves its own copy.
    ''' </summary>
    Private _LayerName As String = "0Drill5mm"
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Writes eleven keys; with cabinet type "Base" the section is "BaseHingeHoles".
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "Diameter", _Diameter, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Inset", _Inset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Space", _Space, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "DownTop", _DownTop, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "UpBottom", _UpBottom, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Loads the same eleven keys in the same order and returns True as an Object.
    ''' </summary>
    Public Function getSettings(CabType)
        _Diameter = XMLReadSetting(CabType & SettingName, "Diameter", _Diameter, xmlCabSettingsFile)
        _Depth = XMLReadSetting(CabType & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        _Inset = XMLReadSetting(CabType & SettingName, "Inset", _Inset, xmlCabSettingsFile)
        _Space = XMLReadSetting(CabType & SettingName, "Space", _Space, xmlCabSettingsFile)
        _DownTop = XMLReadSetting(CabType & SettingName, "DownTop", _DownTop, xmlCabSettingsFile)
        _UpBottom = XMLReadSetting(CabType & SettingName, "UpBottom", _UpBottom, xmlCabSettingsFile)
        _LayerName = XMLReadSetting(CabType & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    Public Property Diameter As Double
        Get
            lblName = "Diameter"
            Return _Diameter
        End Get
        Set(value As Double)
            _Diameter = value
        End Set
    End Property
    Public Property Depth As Double
        Get
            lblName = "Depth"
            Return _Depth
        End Get
        Set(value As Double)
            _Depth = value
        End Set
    End Property
    Public Property Inset As Double
        Get
            lblName = "Inset"
            Return _Inset
        End Get
        Set(value As Double)
            _Inset = value
        End Set
    End Property
    ''' <summary>
    ''' Space is a single Double; the class holds no count or list of holes.
    ''' </summary>
    Public Property Space As Double
        Get
            lblName = "Space"
            Return _Space
        End Get
        Set(value As Double)
            _Space = value
        End Set
    End Property
    ''' <summary>
    ''' Captioned "Down From Top", while the property and key are DownTop.
    ''' </summary>
    Public Property DownTop As Double
        Get
            lblName = "Down From Top"
            Return _DownTop
        End Get
        Set(value As Double)
            _DownTop = value
        End Set
    End Property
    ''' <summary>
    ''' Captioned "Up From Bottom", while the property and key are UpBottom.
    ''' </summary>
    Public Property UpBottom As Double
        Get
            lblName = "Up From Bottom"
            Return _UpBottom
        End Get
        Set(value As Double)
            _UpBottom = value
        End Set
    End Property
    Public Property LayerName As String
        Get
            lblName = "Layer Name"
            Return _LayerName
        End Get
        Set(value As String)
            _LayerName = value
        End Set
    End Property
    Public Property UseScript As Boolean
        Get
            lblName = "Use Script"
            Return _useScript
        End Get
        Set(value As Boolean)
            _useScript = value
        End Set
    End Property
    Public Property useDefault As Boolean
        Get
            lblName = "Also Default"
            Return _useDefault
        End Get
        Set(value As Boolean)
            _useDefault = value
        End Set
    End Property
    Public Property ScriptName As String
        Get
            lblName = "Script Name"
            Return _ScriptName
        End Get
        Set(value As String)
            _ScriptName = value
        End Set
    End Property
    Public Property Cut As Boolean
        Get
            lblName = "Cut"
            Return _Cut
        End Get
        Set(value As Boolean)
            _Cut = value
        End Set
    End Property
End Class
''' <summary>
''' Holds drill settings for drawer holes, with an Integer Stretcher flag, stored under the
''' "DrawerHoles" suffix.
''' </summary>
<Serializable> Public Class DrawerHoles
    Public Name As String = "Drawer Holes"
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    Private _Diameter As Double = 0.197
    Private _Depth As Double = 0.5
    ''' <summary>
    ''' _Stretcher is an Integer, not a Boolean; the caption documents 1 as yes.
    ''' </summary>
    Private _Stretcher As Integer = 0
    Private _LayerName As String = "0Drill5mm"
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Saves eight keys, Stretcher among them as an Integer.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "Diameter", _Diameter, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Stretcher", _Stretcher, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Loads the eight keys. The value read for Stretcher is assigned into an Integer field, so it
    ''' must be convertible to a whole number.
    ''' </summary>
    Public Function getSettings(CabType)
        _Diameter = XMLReadSetting(CabType & SettingName, "Diameter", _Diameter, xmlCabSettingsFile)
        _Depth = XMLReadSetting(CabType & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        _Stretcher = XMLReadSetting(CabType & SettingName, "Stretcher", _Stretcher, xmlCabSettingsFile)
        _LayerName = XMLReadSetting(CabType & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Diameter and Depth default to the same numbers as in HingeHoles, but they are loaded from
    ''' the "DrawerHoles" section.
    ''' </summary>
    Public Property Diameter As Double
        Get
            lblName = "Diameter"
            Return _Diameter
        End Get
        Set(value As Double)
            _Diameter = value
        End Set
    End Property
    Public Property Depth As Double
        Get
            lblName = "Depth"
            Return _Depth
        End Get
        Set(value As Double)
            _Depth = value
        End Set
    End Property
    ''' <summary>
    ''' Captioned "Stretcher (1 = yes)"; the setter accepts any Integer, so values other than 0 and
    ''' 1 are stored as given.
    ''' </summary>
    Public Property Stretcher As Integer
        Get
            lblName = "Stretcher (1 = yes)"
            Return _Stretcher
        End Get
        Set(value As Integer)
            _Stretcher = value
        End Set
    End Property
    Public Property LayerName As String
        Get
            lblName = "Layer Name"
            Return _LayerName
        End Get
        Set(value As String)
            _LayerName = value
        End Set
    End Property
    Public Property UseScript As Boolean
        Get
            lblName = "Use Script"
            Return _useScript
        End Get
        Set(value As Boolean)
            _useScript = value
        End Set
    End Property
    Public Property useDefault As Boolean
        Get
            lblName = "Also Default"
            Return _useDefault
        End Get
        Set(value As Boolean)
            _useDefault = value
        End Set
    End Property
    Public Property ScriptName As String
        Get
            lblName = "Script Name"
            Return _ScriptName
        End Get
        Set(value As String)
            _ScriptName = value
        End Set
    End Property
    Public Property Cut As Boolean
        Get
            lblName = "Cut"
            Return _Cut
        End Get
        Set(value As Boolean)
            _Cut = value
        End Set
    End Property
End Class
''' <summary>
''' Holds drawer box settings in three groups: a width reduction; a notch with its size, inset and
''' layer; and a notch hole with its inset, height, size and layer. All are saved under the
''' "DrawerBox" suffix.
''' </summary>
<Serializable> Public Class DrawerBox
    Public Name As String = "Drawer Box"
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    ''' <summary>
    ''' _LessWidth starts at 0.5, the same as MetalBox's LessWidth, but the two are saved under
    ''' different sections and never affect each other.
    ''' </summary>
    Private _LessWidth As Double = 0.5
    ''' <summary>
    ''' _AddNotch and _AddNotchHole are independent switches; the notch and hole measurements are
    ''' saved and loaded whether either switch is on or off.
    ''' </summary>
    Private _AddNotch As Boolean = False
    ''' <summary>
    ''' The class holds a single set of notch measurements: width, height and inset.
    ''' </summary>
    Private _NotchWidth As Double = 0.75
    Private _NotchHeight As Double = 0.5
    Private _NotchInset As Double = 1.5
    Private _NotchLayer As String = "Notch"
    Private _AddNotchHole As Boolean = False
    ''' <summary>
    ''' _holeInset starts with a lower-case h, and its key "holeInset" uses the same case; the key
    ''' text, not the field name, is what matches saved values.
    ''' </summary>
    Private _holeInset As Double = 1
    ''' <summary>
    ''' _HoleUp, _HoleDiameter and _HoleDepth belong to the notch-hole group and are saved under
    ''' keys that begin with "Hole".
    ''' </summary>
    Private _HoleUp As Double = 0.5
    Private _HoleDiameter As Double = 0.25
    Private _HoleDepth As Double = 0.375
    Private _HoleLayerName As String = "0Drill5mm"
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Writes sixteen keys in declaration order, with the notch group before the hole group.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "LessWidth", _LessWidth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "AddNotch", _AddNotch, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "NotchWidth", _NotchWidth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "NotchHeight", _NotchHeight, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "NotchInset", _NotchInset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "NotchLayer", _NotchLayer, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "AddNotchHole", _AddNotchHole, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "holeInset", _holeInset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "HoleUp", _HoleUp, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "HoleDiameter", _HoleDiameter, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "HoleDepth", _HoleDepth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "HoleLayerName", _HoleLayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Reads the same sixteen keys, so any key added to SavesUB needs a matching read here.
    ''' </summary>
    Public Function getSettings(CabType)
        _LessWidth = XMLReadSetting(CabType & SettingName, "LessWidth", _LessWidth, xmlCabSettingsFile)
        _AddNotch = XMLReadSetting(CabType & SettingName, "AddNotch", _AddNotch, xmlCabSettingsFile)
        _NotchWidth = XMLReadSetting(CabType & SettingName, "NotchWidth", _NotchWidth, xmlCabSettingsFile)
        _NotchHeight = XMLReadSetting(CabType & SettingName, "NotchHeight", _NotchHeight, xmlCabSettingsFile)
        _NotchInset = XMLReadSetting(CabType & SettingName, "NotchInset", _NotchInset, xmlCabSettingsFile)
        _NotchLayer = XMLReadSetting(CabType & SettingName, "NotchLayer", _NotchLayer, xmlCabSettingsFile)
        _AddNotchHole = XMLReadSetting(CabType & SettingName, "AddNotchHole", _AddNotchHole, xmlCabSettingsFile)
        _holeInset = XMLReadSetting(CabType & SettingName, "holeInset", _holeInset, xmlCabSettingsFile)
        _HoleUp = XMLReadSetting(CabType & SettingName, "HoleUp", _HoleUp, xmlCabSettingsFile)
        _HoleDiameter = XMLReadSetting(CabType & SettingName, "HoleDiameter", _HoleDiameter, xmlCabSettingsFile)
        _HoleDepth = XMLReadSetting(CabType & SettingName, "HoleDepth", _HoleDepth, xmlCabSettingsFile)
        _HoleLayerName = XMLReadSetting(CabType & SettingName, "HoleLayerName", _HoleLayerName, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Caption "Less Width"; the value is only stored, and nothing here subtracts it from any
    ''' width.
    ''' </summary>
    Public Property LessWidth As Double
        Get
            lblName = "Less Width"
            Return _LessWidth
        End Get
        Set(value As Double)
            _LessWidth = value
        End Set
    End Property
    Public Property AddNotch As Boolean
        Get
            lblName = "Add Notch"
            Return _AddNotch
        End Get
        Set(value As Boolean)
            _AddNotch = value
        End Set
    End Property
    Public Property NotchWidth As Double
        Get
            lblName = "Notch Width"
            Return _NotchWidth
        End Get
        Set(value As Double)
            _NotchWidth = value
        End Set
    End Property
    Public Property NotchHeight As Double
        Get
            lblName = "Notch Height"
            Return _NotchHeight
        End Get
        Set(value As Double)
            _NotchHeight = value
        End Set
    End Property
    Public Property NotchInset As Double
        Get
            lblName = "Notch Inset"
            Return _NotchInset
        End Get
        Set(value As Double)
            _NotchInset = value
        End Set
    End Property
    Public Property NotchLayer As String
        Get
            lblName = "Notch Layer"
            Return _NotchLayer
        End Get
        Set(value As String)
            _NotchLayer = value
        End Set
    End Property
    Public Property AddNotchHole As Boolean
        Get
            lblName = "Add Notch Hole"
            Return _AddNotchHole
        End Get
        Set(value As Boolean)
            _AddNotchHole = value
        End Set
    End Property
    ''' <summary>
    ''' Property holeInset keeps the lower-case spelling, while its caption "Hole Inset" is
    ''' capitalised.
    ''' </summary>
    Public Property holeInset As Double
        Get
            lblName = "Hole Inset"
            Return _holeInset
        End Get
        Set(value As Double)
            _holeInset = value
        End Set
    End Property
    Public Property HoleUp As Double
        Get
            lblName = "Hole Up"
            Return _HoleUp
        End Get
        Set(value As Double)
            _HoleUp = value
        End Set
    End Property
    Public Property HoleDiameter As Double
        Get
            lblName = "Hole Diameter"
            Return _HoleDiameter
        End Get
        Set(value As Double)
            _HoleDiameter = value
        End Set
    End Property
    Public Property HoleDepth As Double
        Get
            lblName = "Hole Depth"
            Return _HoleDepth
        End Get
        Set(value As Double)
            _HoleDepth = value
        End Set
    End Property
    ''' <summary>
    ''' _HoleLayerName is separate from _NotchLayer, so the notch and the hole can go on different
    ''' layers.
    ''' </summary>
    Public Property HoleLayerName As String
        Get
            lblName = "Hole Layer Name"
            Return _HoleLayerName
        End Get
        Set(value As String)
            _HoleLayerName = value
        End Set
    End Property
    Public Property UseScript As Boolean
        Get
            lblName = "Use Script"
            Return _useScript
        End Get
        Set(value As Boolean)
            _useScript = value
        End Set
    End Property
    Public Property useDefault As Boolean
        Get
            lblName = "Also Default"
            Return _useDefault
        End Get
        Set(value As Boolean)
            _useDefault = value
        End Set
    End Property
    Public Property ScriptName As String
        Get
            lblName = "Script Name"
            Return _ScriptName
        End Get
        Set(value As String)
            _ScriptName = value
        End Set
    End Property
    Public Property Cut As Boolean
        Get
            lblName = "Cut"
            Return _Cut
        End Get
        Set(value As Boolean)
            _Cut = value
        End Set
    End Property
End Class
''' <summary>
''' Holds metal box settings: a width reduction; a group of holes with inset, size and distances
''' from the back and between; and a group of back holes with height and spacing. All are saved
''' under the "MetalBox" suffix.
''' </summary>
<Serializable> Public Class MetalBox
    Public Name As String = "Metal Box"
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    Private _LessWidth As Double = 0.5
    Private _AddHoles As Boolean = False
    ''' <summary>
    ''' Shares the key name "InsetFormEdge" with Doors, but the sections differ ("MetalBox" versus
    ''' "AddDoors"), so the two values never overwrite each other. The caption here is "Inset From
    ''' Edge".
    ''' </summary>
    Private _InsetFormEdge As Double = 1
    Private _Diameter As Double = 0.197
    Private _Depth As Double = 0.25
    ''' <summary>
    ''' _DistanceFromBack defaults to 14 and _DistanceBetween to 12.6; both are plain Doubles, saved
    ''' separately.
    ''' </summary>
    Private _DistanceFromBack As Double = 14
    Private _DistanceBetween As Double = 12.6
    ''' <summary>
    ''' _AddBackHoles is independent of _AddHoles, so either, both or neither can be True.
    ''' </summary>
    Private _AddBackHoles As Boolean = False
    ''' <summary>
    ''' _BackHoleUp starts at 1 and _BackSpacing at 1.26, the same default as HingeHoles' Space but
    ''' an independent value.
    ''' </summary>
    Private _BackHoleUp As Double = 1
    Private _BackSpacing As Double = 1.26
    ''' <summary>
    ''' A single layer field serves both the holes and the back holes; the class has no separate
    ''' back-hole layer.
    ''' </summary>
    Private _LayerName As String = "0Drill5mm"
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Writes fifteen keys under Cabtype &amp; "MetalBox", in the order the fields are declared.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "LessWidth", _LessWidth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "AddHoles", _AddHoles, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "InsetFormEdge", _InsetFormEdge, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Diameter", _Diameter, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "DistanceFromBack", _DistanceFromBack, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "DistanceBetween", _DistanceBetween, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "AddBackHoles", _AddBackHoles, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "BackHoleUp", _BackHoleUp, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "BackSpacing", _BackSpacing, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Loads the fifteen keys. Before the call, the fields hold their declared defaults or any
    ''' values set since construction.
    ''' </summary>
    Public Function getSettings(CabType)
        _LessWidth = XMLReadSetting(CabType & SettingName, "LessWidth", _LessWidth, xmlCabSettingsFile)
        _AddHoles = XMLReadSetting(CabType & SettingName, "AddHoles", _AddHoles, xmlCabSettingsFile)
        _InsetFormEdge = XMLReadSetting(CabType & SettingName, "InsetFormEdge", _InsetFormEdge, xmlCabSettingsFile)
        _Diameter = XMLReadSetting(CabType & SettingName, "Diameter", _Diameter, xmlCabSettingsFile)
        _Depth = XMLReadSetting(CabType & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        _DistanceFromBack = XMLReadSetting(CabType & SettingName, "DistanceFromBack", _DistanceFromBack, xmlCabSettingsFile)
        _DistanceBetween = XMLReadSetting(CabType & SettingName, "DistanceBetween", _DistanceBetween, xmlCabSettingsFile)
        _AddBackHoles = XMLReadSetting(CabType & SettingName, "AddBackHoles", _AddBackHoles, xmlCabSettingsFile)
        _BackHoleUp = XMLReadSetting(CabType & SettingName, "BackHoleUp", _BackHoleUp, xmlCabSettingsFile)
        _BackSpacing = XMLReadSetting(CabType & SettingName, "BackSpacing", _BackSpacing, xmlCabSettingsFile)
        _LayerName = XMLReadSetting(CabType & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    Public Property LessWidth As Double
        Get
            lblName = "Less Width"
            Return _LessWidth
        End Get
        Set(value As Double)
            _LessWidth = value
        End Set
    End Property
    ''' <summary>
    ''' Caption "Add Holes"; like every setter here, assigning this leaves lblName untouched.
    ''' </summary>
    Public Property AddHoles As Boolean
        Get
            lblName = "Add Holes"
            Return _AddHoles
        End Get
        Set(value As Boolean)
            _AddHoles = value
        End Set
    End Property
    Public Property InsetFormEdge As Double
        Get
            lblName = "Inset From Edge"
            Return _InsetFormEdge
        End Get
        Set(value As Double)
            _InsetFormEdge = value
        End Set
    End Property
    Public Property Diameter As Double
        Get
            lblName = "Diameter"
            Return _Diameter
        End Get
        Set(value As Double)
            _Diameter = value
        End Set
    End Property
    Public Property Depth As Double
        Get
            lblName = "Depth"
            Return _Depth
        End Get
        Set(value As Double)
            _Depth = value
        End Set
    End Property
    Public Property DistanceFromBack As Double
        Get
            lblName = "Distance From Back"
            Return _DistanceFromBack
        End Get
        Set(value As Double)
            _DistanceFromBack = value
        End Set
    End Property
    Public Property DistanceBetween As Double
        Get
            lblName = "Distance Between"
            Return _DistanceBetween
        End Get
        Set(value As Double)
            _DistanceBetween = value
        End Set
    End Property
    Public Property AddBackHoles As Boolean
        Get
            lblName = "Add Back Holes"
            Return _AddBackHoles
        End Get
        Set(value As Boolean)
            _AddBackHoles = value
        End Set
    End Property
    Public Property BackHoleUp As Double
        Get
            lblName = "Back Hole Up"
            Return _BackHoleUp
        End Get
        Set(value As Double)
            _BackHoleUp = value
        End Set
    End Property
    Public Property BackSpacing As Double
        Get
            lblName = "Back Spacing"
            Return _BackSpacing
        End Get
        Set(value As Double)
            _BackSpacing = value
        End Set
    End Property
    Public Property LayerName As String
        Get
            lblName = "Layer Name"
            Return _LayerName
        End Get
        Set(value As String)
            _LayerName = value
        End Set
    End Property
    Public Property UseScript As Boolean
        Get
            lblName = "Use Script"
            Return _useScript
        End Get
        Set(value As Boolean)
            _useScript = value
        End Set
    End Property
    Public Property useDefault As Boolean
        Get
            lblName = "Also Default"
            Return _useDefault
        End Get
        Set(value As Boolean)
            _useDefault = value
        End Set
    End Property
    Public Property ScriptName As String
        Get
            lblName = "Script Name"
            Return _ScriptName
        End Get
        Set(value As String)
            _ScriptName = value
        End Set
    End Property
    ''' <summary>
    ''' Cut is written and read last in every class in this file, and its default is False in all
    ''' five.
    ''' </summary>
    Public Property Cut As Boolean
        Get
            lblName = "Cut"
            Return _Cut
        End Get
        Set(value As Boolean)
            _Cut = value
        End Set
    End Property
End Class
