''' <summary>
''' Holds the editable settings for three toe-kick features of a cabinet (a notch, a plate and
''' holes), each as a serializable class that saves and reloads its values through the shared
''' XMLWriteSettings and XMLReadSetting helpers against xmlCabSettingsFile. Each class forms its
''' section name by appending its space-free Name to a cabinet type passed in, so one settings file
''' keeps separate values per cabinet type and per feature. SavesUB writes every backing field under
''' a fixed key and getSettings reads the same keys back, so the two lists must stay in step. Every
''' property getter also sets lblName to a display caption.
''' </summary>
<Serializable> Public Class ToeKickNotch
    Public Name As String = "Toe Kick Notch"
    ''' <summary>
    ''' Field initializers run in declaration order, so Name is already set here; spaces are
    ''' stripped to form the section suffix, e.g. "Toe Kick Notch" becomes "ToeKickNotch". Assigning
    ''' a new Name later leaves this value unchanged, so sections keep the original suffix.
    ''' </summary>
    Private SettingName As String = Name.Replace(" ", "")
    ''' <summary>
    ''' Holds the caption of whichever property getter ran most recently; it stays empty until some
    ''' getter runs.
    ''' </summary>
    Public lblName As String = ""
    ''' <summary>
    ''' HasButton and Images are plain public fields that neither SavesUB nor getSettings touches,
    ''' so they are not kept in the settings file, though they are still part of the serialized
    ''' object.
    ''' </summary>
    Public HasButton As Boolean = True
    Public Images As String = ""
    Private _height As Double = 4
    Private _Depth As Double = 3
    Private _FullLengthBack As Boolean = False
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Cabtype has no declared type, and the &amp; operator turns it into text before joining, so a
    ''' Cabtype of "Base" gives the section "BaseToeKickNotch". The result is True on every path
    ''' through the method.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "height", _height, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "FullLengthBack", _FullLengthBack, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        ' getSettings reads this flag with the same key text "useDefalut"; renaming it in only one
        ' method would stop the stored flag from being found, and renaming it in both would leave
        ' values saved under the old key unread.
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Mirrors SavesUB key for key, passing each field's current value in with the key and storing
    ''' what comes back in that same field. No return type is declared, so the method returns an
    ''' Object holding True.
    ''' </summary>
    Public Function getSettings(CabType)
        ' Call with the same CabType given to SavesUB; a different type names a different section,
        ' e.g. "Wall" reads "WallToeKickNotch" rather than "BaseToeKickNotch".
        _height = XMLReadSetting(CabType & SettingName, "height", _height, xmlCabSettingsFile)
        _Depth = XMLReadSetting(CabType & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        _FullLengthBack = XMLReadSetting(CabType & SettingName, "FullLengthBack", _FullLengthBack, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Reading any property overwrites lblName, so a caller wanting the caption must read lblName
    ''' after the property, not before; reading a second property replaces the first caption.
    ''' </summary>
    Public Property height As Double
        Get
            lblName = "Height"
            Return _height
        End Get
        Set(value As Double)
            ' Setters store the value without checks and leave lblName as it was.
            _height = value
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
    Public Property FullLengthBack As Boolean
        Get
            lblName = "Full Length Back"
            Return _FullLengthBack
        End Get
        Set(value As Boolean)
            _FullLengthBack = value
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
''' Follows the same save, load and caption pattern as ToeKickNotch, with dado settings and a layer
''' name in place of the notch dimensions.
''' </summary>
<Serializable> Public Class ToeKickplate
    Public Name As String = "Toe Kick plate"
    ''' <summary>
    ''' The suffix here is "ToeKickplate" with a lowercase p taken from Name, so a "Base" cabinet
    ''' type uses the section "BaseToeKickplate".
    ''' </summary>
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    Private _AddDado As Boolean = False
    Private _DadoDepth As Double = 0.25
    Private _DadoWidth As Double = 0.75
    Private _LayerName As String = "2Inside"
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Eight keys are written here and getSettings reads the same eight; a new field has to be
    ''' added to both methods with identical key text or it will not round-trip.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "AddDado", _AddDado, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "DadoDepth", _DadoDepth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "DadoWidth", _DadoWidth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Each of the eight reads replaces its field with the value returned for that key under
    ''' CabType &amp; SettingName.
    ''' </summary>
    Public Function getSettings(CabType)
        _AddDado = XMLReadSetting(CabType & SettingName, "AddDado", _AddDado, xmlCabSettingsFile)
        _DadoDepth = XMLReadSetting(CabType & SettingName, "DadoDepth", _DadoDepth, xmlCabSettingsFile)
        _DadoWidth = XMLReadSetting(CabType & SettingName, "DadoWidth", _DadoWidth, xmlCabSettingsFile)
        _LayerName = XMLReadSetting(CabType & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' AddDado and the two dado sizes are stored independently; nothing here ties DadoDepth or
    ''' DadoWidth to whether AddDado is set.
    ''' </summary>
    Public Property AddDado As Boolean
        Get
            lblName = "Add Dado"
            Return _AddDado
        End Get
        Set(value As Boolean)
            _AddDado = value
        End Set
    End Property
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
    ''' <summary>
    ''' LayerName is kept as free text and saved under the key "LayerName"; nothing here checks it
    ''' against any list of layers.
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
''' The same pattern again for hole settings, with eleven keys and the section suffix
''' "ToeKickHoles"; its defaults differ from the other two classes, e.g. LayerName starts as
''' "1TKHoles".
''' </summary>
<Serializable> Public Class ToeKickHoles
    Public Name As String = "Toe Kick Holes"
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    Private _Diameter As Double = 0.315
    Private _Depth As Double = 0.5
    Private _SideInset As Double = 2
    Private _FrontInset As Double = 2
    Private _BackInset As Double = 2
    Private _CenterHole As Double = 30
    Private _LayerName As String = "1TKHoles"
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Writes eleven keys; getSettings reads the same eleven, so a key added or renamed here must
    ''' be changed there too.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "Diameter", _Diameter, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "SideInset", _SideInset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "FrontInset", _FrontInset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "BackInset", _BackInset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "CenterHole", _CenterHole, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Reads back the eleven keys SavesUB writes, each result replacing its own field, so all
    ''' eleven properties report the values returned for this CabType afterwards.
    ''' </summary>
    Public Function getSettings(CabType)
        _Diameter = XMLReadSetting(CabType & SettingName, "Diameter", _Diameter, xmlCabSettingsFile)
        _Depth = XMLReadSetting(CabType & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        _SideInset = XMLReadSetting(CabType & SettingName, "SideInset", _SideInset, xmlCabSettingsFile)
        _FrontInset = XMLReadSetting(CabType & SettingName, "FrontInset", _FrontInset, xmlCabSettingsFile)
        _BackInset = XMLReadSetting(CabType & SettingName, "BackInset", _BackInset, xmlCabSettingsFile)
        _CenterHole = XMLReadSetting(CabType & SettingName, "CenterHole", _CenterHole, xmlCabSettingsFile)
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
    ''' <summary>
    ''' SideInset, FrontInset and BackInset are three separate values, each saved under its own key,
    ''' so changing one leaves the other two as they were.
    ''' </summary>
    Public Property SideInset As Double
        Get
            lblName = "Side Inset"
            Return _SideInset
        End Get
        Set(value As Double)
            _SideInset = value
        End Set
    End Property
    Public Property FrontInset As Double
        Get
            lblName = "Front Inset"
            Return _FrontInset
        End Get
        Set(value As Double)
            _FrontInset = value
        End Set
    End Property
    Public Property BackInset As Double
        Get
            lblName = "Back Inset"
            Return _BackInset
        End Get
        Set(value As Double)
            _BackInset = value
        End Set
    End Property
    Public Property CenterHole As Double
        Get
            ' The caption differs from the property and key name: lblName shows "Center Hole from
            ' Width", while the value is saved and loaded under "CenterHole".
            lblName = "Center Hole from Width"
            Return _CenterHole
        End Get
        Set(value As Double)
            _CenterHole = value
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
    ''' Like every getter in these classes, this one overwrites lblName, here with "Cut"; its
    ''' backing field goes to and from the settings file under the key "Cut".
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
