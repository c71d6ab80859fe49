''' <summary>
''' Holds the user-editable settings for each cabinet construction option (back dado, back nailer,
''' recessed top and bottom, top stretcher, fixed shelves, and the no-top, no-back and no-bottom
''' switches) and moves them to and from the shared cabinet settings XML file. Every class follows
''' one pattern. Private fields carry the declared defaults. SavesUB writes each field under a
''' section made of the cabinet type plus the option's Name with spaces removed, and getSettings
''' reads the same keys back into the fields. Each property getter also writes a display caption
''' into lblName, so a caller that reads a property and then lblName gets the label for that value.
''' The fields reflect a given cabinet type only after getSettings has run for it. FixedShelf alone
''' does more than store, turning its comma list of heights into a list of numbers.
''' </summary>
<Serializable> Public Class BackDado
    ''' <summary>
    ''' Public and settable, but SettingName copies it only once, at construction, so renaming an
    ''' instance later leaves its XML section name unchanged.
    ''' </summary>
    Public Name As String = "Back Dado"
    ''' <summary>
    ''' Field initializers run in declaration order, so Name is already set here. "Back Dado"
    ''' becomes "BackDado", and with a cabinet type of "Base" every key in SavesUB and getSettings
    ''' lives under the section "BaseBackDado".
    ''' </summary>
    Private SettingName As String = Name.Replace(" ", "")
    ''' <summary>
    ''' Holds the caption of whichever property getter ran last, and starts empty. Because every
    ''' getter overwrites it, a caller must read it immediately after the property it wants
    ''' labelled, before touching any other property.
    ''' </summary>
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    ''' <summary>
    ''' These initial values are what the object holds until stored values for a cabinet type are
    ''' loaded. They are also what getSettings hands to the read helper alongside each key.
    ''' </summary>
    Private _Inset As Double = 0.75
    Private _Width As Double = 0.25
    Private _Depth As Double = 0.375
    Private _Allowance As Double = 0.02
    ''' <summary>
    ''' _LayerName and _LayerNameBack start with the same text but are separate fields saved under
    ''' separate keys, so setting one never changes the other.
    ''' </summary>
    Private _LayerName As String = "2Inside"
    Private _LayerNameBack As String = "2Inside"
    Private _FullDado As Boolean = False
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    ''' <summary>
    ''' _ScriptName starts as the literal text "none", not an empty string, and is saved and loaded
    ''' like any other string.
    ''' </summary>
    Private _ScriptName As String = "none"
    ''' <summary>
    ''' _Cut defaults to True here, whereas every other class in this file defaults it to False.
    ''' </summary>
    Private _Cut As Boolean = True

    ''' <summary>
    ''' Writes all eleven fields to xmlCabSettingsFile under Cabtype &amp; SettingName, with one
    ''' XMLWriteSettings call per key. Cabtype is untyped, so any value that &amp; can turn into
    ''' text is accepted. The key strings must match getSettings character for character, or saved
    ''' values will not be read back. Always returns True, whatever the writes did.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "Inset", _Inset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Width", _Width, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Allowance", _Allowance, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerNameBack", _LayerNameBack, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "FullDado", _FullDado, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        ' This key is spelled "useDefalut" in both SavesUB and getSettings, in every class in this
        ' file. The two must stay identical, and renaming both would leave values already saved
        ' under the old key unread.
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Mirrors SavesUB: each field is passed to XMLReadSetting as the third argument and then
    ''' replaced by what the call returns, so keys are read in the same order they are written. No
    ''' return type is declared, so the True it returns comes back as Object.
    ''' </summary>
    Public Function getSettings(CabType)
        _Inset = XMLReadSetting(CabType & SettingName, "Inset", _Inset, xmlCabSettingsFile)
        _Width = XMLReadSetting(CabType & SettingName, "Width", _Width, xmlCabSettingsFile)
        _Depth = XMLReadSetting(CabType & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        _Allowance = XMLReadSetting(CabType & SettingName, "Allowance", _Allowance, xmlCabSettingsFile)
        _LayerName = XMLReadSetting(CabType & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        _LayerNameBack = XMLReadSetting(CabType & SettingName, "LayerNameBack", _LayerNameBack, xmlCabSettingsFile)
        _FullDado = XMLReadSetting(CabType & SettingName, "FullDado", _FullDado, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Every property in this file follows this shape: the getter writes its caption into lblName
    ''' before returning the field. Apart from FixedShelf.Heights, the setter only stores the value,
    ''' with no range check and no change to lblName.
    ''' </summary>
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
    ''' Width, Depth and Inset share their names with fields in other classes, but each class saves
    ''' under its own section, so values never cross between classes.
    ''' </summary>
    Public Property Width As Double
        Get
            lblName = "Width"
            Return _Width
        End Get
        Set(value As Double)
            _Width = value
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
    Public Property Allowance As Double
        Get
            lblName = "Allowance"
            Return _Allowance
        End Get
        Set(value As Double)
            _Allowance = value
        End Set
    End Property
    ''' <summary>
    ''' The caption is "Layer Name" with a space, unlike the key "LayerName", so captions and XML
    ''' keys cannot be used interchangeably.
    ''' </summary>
    Public Property LayerName As String
        Get
            lblName = "Layer Name"
            Return _LayerName
        End Get
        Set(value As String)
            _LayerName = value
        End Set
    End Property
    Public Property LayerNameBack As String
        Get
            lblName = "Layer Name Back"
            Return _LayerNameBack
        End Get
        Set(value As String)
            _LayerNameBack = value
        End Set
    End Property
    Public Property FullDado As Boolean
        Get
            lblName = "Full Dado"
            Return _FullDado
        End Get
        Set(value As Boolean)
            _FullDado = value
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
    ''' <summary>
    ''' One value goes by three strings: the property name useDefault, the caption "Also Default"
    ''' and the saved key "useDefalut".
    ''' </summary>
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
''' Holds back nailer settings: a count, a height and an extra width, plus the script and cut
''' switches. Its section suffix is "BackNailer".
''' </summary>
<Serializable> Public Class BackNailer
    Public Name As String = "Back Nailer"
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    ''' <summary>
    ''' Declared Integer, unlike the other measurements, so it holds whole counts only. The setter
    ''' accepts zero or negative numbers as given.
    ''' </summary>
    Private _qty As Integer = 1
    Private _height As Double = 3.5
    Private _AddWidth As Double = 0
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Saves seven keys under Cabtype &amp; "BackNailer", including the lower-case "qty" and
    ''' "height", which getSettings repeats with exactly the same spelling and case.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "qty", _qty, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "height", _height, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "AddWidth", _AddWidth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Reads the same seven keys back. The value read for qty is assigned into the Integer field
    ''' _qty, so it ends up as an Integer.
    ''' </summary>
    Public Function getSettings(CabType)
        _qty = XMLReadSetting(CabType & SettingName, "qty", _qty, xmlCabSettingsFile)
        _height = XMLReadSetting(CabType & SettingName, "height", _height, xmlCabSettingsFile)
        _AddWidth = XMLReadSetting(CabType & SettingName, "AddWidth", _AddWidth, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Caption "Qty"; reading this property also replaces whatever caption lblName held.
    ''' </summary>
    Public Property qty As Integer
        Get
            lblName = "Qty"
            Return _qty
        End Get
        Set(value As Integer)
            _qty = value
        End Set
    End Property
    Public Property height As Double
        Get
            lblName = "Height"
            Return _height
        End Get
        Set(value As Double)
            _height = value
        End Set
    End Property
    Public Property AddWidth As Double
        Get
            lblName = "Add Width"
            Return _AddWidth
        End Get
        Set(value As Double)
            _AddWidth = value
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
''' Holds a bottom distance and a top distance, both 0.5 by default, plus the shared script and cut
''' switches, stored under the "RecessTopBottom" suffix.
''' </summary>
<Serializable> Public Class RecessTopBottom
    Public Name As String = "Recess Top Bottom"
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    ''' <summary>
    ''' The two distances are independent: setting one does not change the other, and each has its
    ''' own key.
    ''' </summary>
    Private _BottomDis As Double = 0.5
    Private _TopDis As Double = 0.5
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Writes six keys; with cabinet type "Wall" the section is "WallRecessTopBottom".
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "BottomDis", _BottomDis, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "TopDis", _TopDis, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Reads the six keys back in the order SavesUB wrote them.
    ''' </summary>
    Public Function getSettings(CabType)
        _BottomDis = XMLReadSetting(CabType & SettingName, "BottomDis", _BottomDis, xmlCabSettingsFile)
        _TopDis = XMLReadSetting(CabType & SettingName, "TopDis", _TopDis, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    Public Property BottomDis As Double
        Get
            lblName = "Bottom Distance"
            Return _BottomDis
        End Get
        Set(value As Double)
            _BottomDis = value
        End Set
    End Property
    Public Property TopDis As Double
        Get
            lblName = "Top Distance"
            Return _TopDis
        End Get
        Set(value As Double)
            _TopDis = value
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
''' The class name and Name are spelled differently. Keys come from Name alone, so the section
''' suffix is "TopStretcher". A change to Name would strand stored values, while a rename of the
''' class would not.
''' </summary>
<Serializable> Public Class TopStrecher
    Public Name As String = "Top Stretcher"
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    Private _Width As Double = 4
    ''' <summary>
    ''' _IsVert and _FrontBack are plain Booleans, both False by default, saved under "IsVert" and
    ''' "FrontBack".
    ''' </summary>
    Private _IsVert As Boolean = False
    Private _FrontBack As Boolean = False
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Writes seven keys: Width, IsVert, FrontBack and the four shared script and cut keys.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "Width", _Width, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "IsVert", _IsVert, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "FrontBack", _FrontBack, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Loads the same seven keys. Width here is a separate field from BackDado's Width, because
    ''' each class reads only its own section.
    ''' </summary>
    Public Function getSettings(CabType)
        _Width = XMLReadSetting(CabType & SettingName, "Width", _Width, xmlCabSettingsFile)
        _IsVert = XMLReadSetting(CabType & SettingName, "IsVert", _IsVert, xmlCabSettingsFile)
        _FrontBack = XMLReadSetting(CabType & SettingName, "FrontBack", _FrontBack, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Defaults to 4, unlike BackDado's Width of 0.25; the two never share a value.
    ''' </summary>
    Public Property Width As Double
        Get
            lblName = "Width"
            Return _Width
        End Get
        Set(value As Double)
            _Width = value
        End Set
    End Property
    Public Property IsVert As Boolean
        Get
            lblName = "Is Vertical"
            Return _IsVert
        End Get
        Set(value As Boolean)
            _IsVert = value
        End Set
    End Property
    ''' <summary>
    ''' Captioned "Front Only", while the property and its key are both named FrontBack.
    ''' </summary>
    Public Property FrontBack As Boolean
        Get
            lblName = "Front Only"
            Return _FrontBack
        End Get
        Set(value As Boolean)
            _FrontBack = value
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
''' Keeps the shelf positions in two forms: the Heights text that is saved, and the parsed
''' lstHeights list. The two stay in step only through the Heights property setter.
''' </summary>
<Serializable> Public Class FixedShelf
    Public Name As String = "Fixed Shelves"
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    ''' <summary>Shelf heights from the top of the side, filled from Heights.</summary>
    Public lstHeights As New List(Of Double) From {12}
    ''' <summary>
    ''' _Heights and lstHeights start matched ("12" and {12}). Assigning _Heights directly skips the
    ''' parser and leaves the list stale.
    ''' </summary>
    Private _Heights As String = "12"
    Private _DadoDepth As Double = 0.25
    Private _DadoWidth As Double = 0.75
    Private _BlindStop As Double = 0.75
    Private _Allowance As Double = 0.02
    ''' <summary>
    ''' _Space defaults to 12 and is stored on its own; nothing in this class derives it from the
    ''' Heights list or the list from it.
    ''' </summary>
    Private _Space As Double = 12
    Private _LayerName As String = "2Inside"
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    Public Function SavesUB(Cabtype) As Boolean
        ' Only the text form is written; lstHeights is not saved to the XML file and is rebuilt
        ' from Heights on load.
        XMLWriteSettings(Cabtype & SettingName, "Heights", _Heights, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "DadoDepth", _DadoDepth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "DadoWidth", _DadoWidth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "BlindStop", _BlindStop, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Allowance", _Allowance, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Space", _Space, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Loads eleven keys, then rebuilds the height list as its last step before returning.
    ''' </summary>
    Public Function getSettings(CabType)
        _Heights = XMLReadSetting(CabType & SettingName, "Heights", _Heights, xmlCabSettingsFile)
        _DadoDepth = XMLReadSetting(CabType & SettingName, "DadoDepth", _DadoDepth, xmlCabSettingsFile)
        _DadoWidth = XMLReadSetting(CabType & SettingName, "DadoWidth", _DadoWidth, xmlCabSettingsFile)
        _BlindStop = XMLReadSetting(CabType & SettingName, "BlindStop", _BlindStop, xmlCabSettingsFile)
        _Allowance = XMLReadSetting(CabType & SettingName, "Allowance", _Allowance, xmlCabSettingsFile)
        _Space = XMLReadSetting(CabType & SettingName, "Space", _Space, xmlCabSettingsFile)
        _LayerName = XMLReadSetting(CabType & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        ' Re-assigning through the property is what refreshes lstHeights. Without this line, the
        ' list would keep the values from construction or an earlier load while _Heights held the
        ' newly read text.
        Heights = _Heights
        Return True
    End Function
    Public Property Heights As String
        Get
            lblName = "Heights (comma list)"
            Return _Heights
        End Get
        Set(value As String)
            _Heights = value
            ' Clearing first makes each assignment replace the list rather than append to it. An
            ' empty string leaves the list empty, and Nothing makes Split throw after the list has
            ' already been cleared.
            lstHeights.Clear()
            ' Example: "12, 24,abc,,36" splits into "12", " 24", "abc", "" and "36". IsNumeric
            ' rejects "abc" and the empty piece, and CDbl turns the rest into {12, 24, 36}, in the
            ' order given, with no sorting and duplicates kept.
            For Each h In value.Split(","c)
                If IsNumeric(h) Then lstHeights.Add(CDbl(h))
            Next
        End Set
    End Property
    ''' <summary>
    ''' These dado values are separate from BackDado's Depth and Width and are saved under the
    ''' FixedShelf section.
    ''' </summary>
    Public Property DadoDepth As Double
        Get
            lblName = "Dado Depth"
            Return _DadoDepth
        End Get
        Set(value As Double)
            _DadoDepth = value
        End Set
    End Property
    Public Property DadoWidth As Double
        Get
            lblName = "Dado Width"
            Return _DadoWidth
        End Get
        Set(value As Double)
            _DadoWidth = value
        End Set
    End Property
    Public Property BlindStop As Double
        Get
            lblName = "Blind Stop"
            Return _BlindStop
        End Get
        Set(value As Double)
            _BlindStop = value
        End Set
    End Property
    Public Property Allowance As Double
        Get
            lblName = "Allowance"
            Return _Allowance
        End Get
        Set(value As Double)
            _Allowance = value
        End Set
    End Property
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
    ''' Same default layer text as BackDado's LayerName, but an independent value with its own key.
    ''' </summary>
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
''' Has no measurements of its own, only the four keys useScript, useDefalut, ScriptName and Cut
''' under the "NoTop" suffix.
''' </summary>
<Serializable> Public Class NoTop
    Public Name As String = "No Top"
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Writes the four keys; with cabinet type "Base" the section is "BaseNoTop".
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Reads the four keys back; the True it returns is constant.
    ''' </summary>
    Public Function getSettings(CabType)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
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
''' Has the same four fields as NoTop. Only the "NoBack" suffix taken from Name keeps the two
''' options' stored values apart in the shared file.
''' </summary>
<Serializable> Public Class NoBack
    Public Name As String = "No Back"
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Writes the four keys under Cabtype &amp; "NoBack".
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    Public Function getSettings(CabType)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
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
''' Matches NoBack field for field; Name, and so the "NoBottom" suffix, is all that separates their
''' saved values.
''' </summary>
<Serializable> Public Class NoBottom
    Public Name As String = "No Bottom"
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Restores the four fields for the given cabinet type. Before this call they hold their
    ''' declared defaults, or whatever was set since construction.
    ''' </summary>
    Public Function getSettings(CabType)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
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
