''' <summary>
''' Holds the cam-connector drilling settings for one cabinet type and moves them to and from the
''' XML cabinet settings file. SavesUB writes each backing field under a section made of the cabinet
''' type followed by SettingName. getSettings reads the same keys back into the fields, so the two
''' methods must keep identical section and key strings. The public properties wrap those fields,
''' and each getter also stores a caption in lblName, so lblName holds the caption of whichever
''' property was read last.
''' </summary>
<Serializable> Public Class CamConector
    Public Name As String = "Cam Connector"
    ''' <summary>
    ''' Field initializers run in declaration order, so Name is already set here and this yields
    ''' "CamConnector"; placed above Name it would call Replace on Nothing. It is computed once at
    ''' construction, so assigning Name later does not move the settings section.
    ''' </summary>
    Private SettingName As String = Name.Replace(" ", "")
    ''' <summary>
    ''' Stays empty until a property getter runs; every getter overwrites it with its own caption,
    ''' and no setter touches it.
    ''' </summary>
    Public lblName As String = ""
    Public HasButton As Boolean = True
    ''' <summary>
    ''' Only an image file name; nothing in this class opens or reads it.
    ''' </summary>
    Public Images As String = "CamHoles.jpg"
    Private _Cut As Boolean = False
    Private _LayerName As String = "0Drill8mm"
    ''' <summary>
    ''' Dimension defaults that stay in effect until getSettings loads stored values or a setter
    ''' replaces them.
    ''' </summary>
    Private _CamHoleDiameter As Double = 0.315R
    Private _CamHoleDepth As Double = 0.375R
    Private _EdgeInset As Double = 0.625R
    Private _FrontBackInst As Double = 1.5R
    Private _Spacing As Double = 6.0R
    Private _LayerNamePeg As String = "0Drill5mm"
    Private _PegHoleDiameter As String = 0.19
    Private _PegHoleDepth As String = 0.5
    Private _PegHoleInset As Double = 0.375R
    ''' <summary>
    ''' The script flags and name are saved and loaded with the dimensions, but nothing in this
    ''' class acts on them.
    ''' </summary>
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    ''' <summary>
    ''' Writes every backing field, one key each, to the section Cabtype &amp; SettingName; with
    ''' Cabtype "Base" the section is "BaseCamConnector". Cabtype is untyped, so &amp; turns any
    ''' value into text, and Nothing gives the bare "CamConnector". It always returns True, whatever
    ''' the writes do.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        ' getSettings reads this exact key text, "useDefalut", so both places must change together
        ' or stored values stop loading.
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "CamHoleDiameter", _CamHoleDiameter, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "CamHoleDepth", _CamHoleDepth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "EdgeInset", _EdgeInset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "FrontBackInst", _FrontBackInst, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Spacing", _Spacing, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerNamePeg", _LayerNamePeg, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "PegHoleDiameter", _PegHoleDiameter, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "PegHoleDepth", _PegHoleDepth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "PegHoleInset", _PegHoleInset, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Reloads each field SavesUB writes, from the same section and keys, and overwrites values
    ''' already set through the properties. Each read passes the field's current value as the third
    ''' argument, so on a fresh instance that argument is the initializer default. No return type is
    ''' declared, so the result is an Object, always True.
    ''' </summary>
    Public Function getSettings(CabType)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        _LayerName = XMLReadSetting(CabType & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _CamHoleDiameter = XMLReadSetting(CabType & SettingName, "CamHoleDiameter", _CamHoleDiameter, xmlCabSettingsFile)
        _CamHoleDepth = XMLReadSetting(CabType & SettingName, "CamHoleDepth", _CamHoleDepth, xmlCabSettingsFile)
        _EdgeInset = XMLReadSetting(CabType & SettingName, "EdgeInset", _EdgeInset, xmlCabSettingsFile)
        _FrontBackInst = XMLReadSetting(CabType & SettingName, "FrontBackInst", _FrontBackInst, xmlCabSettingsFile)
        _Spacing = XMLReadSetting(CabType & SettingName, "Spacing", _Spacing, xmlCabSettingsFile)
        _LayerNamePeg = XMLReadSetting(CabType & SettingName, "LayerNamePeg", _LayerNamePeg, xmlCabSettingsFile)
        _PegHoleDiameter = XMLReadSetting(CabType & SettingName, "PegHoleDiameter", _PegHoleDiameter, xmlCabSettingsFile)
        _PegHoleDepth = XMLReadSetting(CabType & SettingName, "PegHoleDepth", _PegHoleDepth, xmlCabSettingsFile)
        _PegHoleInset = XMLReadSetting(CabType & SettingName, "PegHoleInset", _PegHoleInset, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Every property below follows this pattern: the getter sets lblName before returning the
    ''' field, so just reading a property changes lblName.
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
    Public Property CamHoleDiameter As Double
        Get
            lblName = "Cam Diameter"
            Return _CamHoleDiameter
        End Get
        Set(value As Double)
            _CamHoleDiameter = value
        End Set
    End Property
    Public Property CamHoleDepth As Double
        Get
            lblName = "Cam Depth"
            Return _CamHoleDepth
        End Get
        Set(value As Double)
            _CamHoleDepth = value
        End Set
    End Property
    Public Property EdgeInset As Double
        Get
            lblName = "Edge Inset"
            Return _EdgeInset
        End Get
        Set(value As Double)
            _EdgeInset = value
        End Set
    End Property
    Public Property FrontBackInst As Double
        Get
            lblName = "Front Back inset"
            Return _FrontBackInst
        End Get
        Set(value As Double)
            _FrontBackInst = value
        End Set
    End Property
    Public Property Spacing As Double
        Get
            lblName = "Spacing"
            Return _Spacing
        End Get
        Set(value As Double)
            _Spacing = value
        End Set
    End Property
    Public Property LayerNamePeg As String
        Get
            lblName = "Peg Layername"
            Return _LayerNamePeg
        End Get
        Set(value As String)
            _LayerNamePeg = value
        End Set
    End Property
    Public Property PegHoleDiameter As Double
        Get
            lblName = "Peg Diameter"
            Return _PegHoleDiameter
        End Get
        Set(value As Double)
            _PegHoleDiameter = value
        End Set
    End Property
    Public Property PegHoleDepth As Double
        Get
            lblName = "Peg Depth"
            Return _PegHoleDepth
        End Get
        Set(value As Double)
            _PegHoleDepth = value
        End Set
    End Property
    Public Property PegHoleInset As Double
        Get
            lblName = "Peg Hole Inset"
            Return _PegHoleInset
        End Get
        Set(value As Double)
            _PegHoleInset = value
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
