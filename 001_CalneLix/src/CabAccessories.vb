''' <summary>
''' Stores per-cabinet-type option sets for three cabinet accessories: blind dados, partitions and
''' shelf cuts. It saves and loads them through the XML cabinet settings file. Each class builds a
''' section name from the cabinet type it is given plus its own display name with spaces removed.
''' SavesUB writes every private setting under that section, and getSettings reads the same keys
''' back into the same fields. Properties expose the settings for editing, and each getter also
''' overwrites the shared lblName field with a caption, so reading a property and then lblName
''' yields that property's label. Both persistence methods return True whenever they finish.
''' </summary>
<Serializable()> Public Class BlindDado
    Public Name As String = "blind Dado"
    ''' <summary>
    ''' Field initializers run in declaration order, so Name is already set here: "blind Dado"
    ''' becomes "blindDado". Later changes to Name do not update this value. Because it is part of
    ''' every stored key, changing Name's default moves all saved settings to a different section.
    ''' </summary>
    Private SettingName As String = Name.Replace(" ", "")
    ''' <summary>
    ''' Holds the caption of whichever property getter ran last. It stays empty until some getter is
    ''' read.
    ''' </summary>
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = "BlindDados.jpg"
    Private _LayerName As String = "2Inside"
    Private _LayerNameBT As String = "2Inside"
    ''' <summary>
    ''' These defaults stay in effect on a new instance until getSettings loads stored values for a
    ''' cabinet type.
    ''' </summary>
    Private _Depth As Double = 0.375
    Private _Blind As Double = 1.5
    Private _BlindBack As Double = 1.5
    Private _Width As Double = 0.375
    Private _Allowance As Double = 0.02
    Private _useScript As Boolean = False 'used to call the script
    Private _useDefault As Boolean = False 'used to call the default
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = True

    ''' <summary>
    ''' Writes eleven values under the section Cabtype &amp; SettingName; for example, a Cabtype of
    ''' "Base" gives "BaseblindDado". Cabtype is untyped, and the &amp; operator turns it into text.
    ''' Every key name here must match the one used in getSettings, or a saved value will not be
    ''' found on load.
    ''' </summary>
    Public Function SavesUB(ByVal Cabtype) As Boolean

        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerNameBT", _LayerNameBT, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Blind", _Blind, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "BlindBack", _BlindBack, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Width", _Width, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Allowance", _Allowance, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)  'used to call the script
        ' The key "useDefalut" is spelled the same way here and in getSettings. Changing one side
        ' without the other would stop the flag from round-tripping.
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile) 'used to call the script
        Return True
    End Function

    ''' <summary>
    ''' Reads the same eleven keys from the same section, passing each field's current value into
    ''' the call and assigning the result back to that field. The return value is True boxed as
    ''' Object. Call this for a cabinet type before reading the properties, or they still show the
    ''' initializer defaults.
    ''' </summary>
    Public Function getSettings(ByVal CabType) As Object

        _LayerName = XMLReadSetting(CabType & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        _LayerNameBT = XMLReadSetting(CabType & SettingName, "LayerNameBT", _LayerNameBT, xmlCabSettingsFile)
        _Depth = XMLReadSetting(CabType & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        _Blind = XMLReadSetting(CabType & SettingName, "Blind", _Blind, xmlCabSettingsFile)
        _BlindBack = XMLReadSetting(CabType & SettingName, "BlindBack", _BlindBack, xmlCabSettingsFile)
        _Width = XMLReadSetting(CabType & SettingName, "Width", _Width, xmlCabSettingsFile)
        _Allowance = XMLReadSetting(CabType & SettingName, "Allowance", _Allowance, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)  'used to call the script
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile) 'used to call the script

        Return True
    End Function
    ''' <summary>
    ''' Every getter in this class has a side effect: it assigns lblName before returning the value.
    ''' Any read, including one made only for saving or data binding, therefore changes the caption.
    ''' </summary>
    Public Property LayerName As String
        Get
            lblName = "Layer Name"
            Return _LayerName
        End Get
        Set(ByVal value As String)
            _LayerName = value
        End Set
    End Property
    Public Property LayerNameBT As String
        Get
            lblName = "Layer Name Bottom Top"
            Return _LayerNameBT
        End Get
        Set(ByVal value As String)
            _LayerNameBT = value
        End Set
    End Property
    Public Property Blind As Double
        Get
            lblName = "Blind"
            Return _Blind
        End Get
        Set(ByVal value As Double)
            _Blind = value
        End Set
    End Property
    Public Property BlindBack As Double
        Get
            lblName = "Blind Back"
            Return _BlindBack
        End Get
        Set(ByVal value As Double)
            _BlindBack = value
        End Set
    End Property
    Public Property Width As Double
        Get
            lblName = "Width"
            Return _Width
        End Get
        Set(ByVal value As Double)
            _Width = value
        End Set
    End Property
    Public Property Depth As Double
        Get
            lblName = "Depth"
            Return _Depth
        End Get
        Set(ByVal value As Double)
            _Depth = value
        End Set
    End Property
    Public Property Allowance As Double
        Get
            lblName = "Allowance"
            Return _Allowance
        End Get
        Set(ByVal value As Double)
            _Allowance = value
        End Set
    End Property
    Public Property UseScript As Boolean
        Get
            lblName = "Use Script"
            Return _useScript
        End Get
        Set(ByVal value As Boolean)
            _useScript = value
        End Set
    End Property
    Public Property useDefault As Boolean
        Get
            lblName = "Also Default"
            Return _useDefault
        End Get
        Set(ByVal value As Boolean)
            _useDefault = value
        End Set
    End Property
    Public Property ScriptName As String
        Get
            lblName = "Script Name"
            Return _ScriptName
        End Get
        Set(ByVal value As String)
            _ScriptName = value
        End Set
    End Property
    Public Property Cut As Boolean
        Get
            lblName = "Cut"
            Return _Cut
        End Get
        Set(ByVal value As Boolean)
            _Cut = value
        End Set
    End Property
End Class
''' <summary>
''' Follows the same save/load pattern as BlindDado, with the section suffix "AddPartition". It
''' keeps one layer name instead of two, has no width setting, and adds an AddDados flag. Its
''' Allowance default is 0.03, compared with 0.02 in BlindDado.
''' </summary>
<Serializable()> Public Class AddPartition
    Public Name As String = "Add Partition"
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    ''' <summary>
    ''' Unlike the other two classes, this one starts with an empty image name.
    ''' </summary>
    Public Images As String = ""
    Private _Cut As Boolean = True
    Private _AddDados As Boolean = False
    Private _Depth As Double = 0.375
    Private _Blind As Double = 1.5
    Private _LayerName As String = "2Inside"
    Private _Allowance As Double = 0.03
    Private _useScript As Boolean = False  'used to call the script
    Private _useDefault As Boolean = False  'used to call the default
    Private _ScriptName As String = "none" 'used to call the script

    ''' <summary>
    ''' Writes nine keys under Cabtype &amp; "AddPartition". With a Cabtype of "Wall", the section
    ''' is "WallAddPartition", so each accessory's settings stay separate for the same cabinet type.
    ''' </summary>
    Public Function SavesUB(ByVal Cabtype) As Boolean

        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "AddDados", _AddDados, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Blind", _Blind, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Allowance", _Allowance, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)  'used to call the script
        ' Uses the same "useDefalut" key spelling as getSettings below, so the stored flag reads
        ' back into _useDefault.
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile) 'used to call the script
        Return True
    End Function

    ''' <summary>
    ''' Loads the nine keys written by SavesUB in the same order, each call receiving the field's
    ''' current value. A fresh instance passes its initializer defaults, such as 0.375 for depth.
    ''' </summary>
    Public Function getSettings(ByVal CabType) As Object

        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        _LayerName = XMLReadSetting(CabType & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        _AddDados = XMLReadSetting(CabType & SettingName, "AddDados", _AddDados, xmlCabSettingsFile)
        _Blind = XMLReadSetting(CabType & SettingName, "Blind", _Blind, xmlCabSettingsFile)
        _Depth = XMLReadSetting(CabType & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        _Allowance = XMLReadSetting(CabType & SettingName, "Allowance", _Allowance, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)  'used to call the script
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile) 'used to call the script

        Return True
    End Function

    ''' <summary>
    ''' Reading AddDados sets lblName to "Add Dados". A caller that needs a caption must read
    ''' lblName right after the property it belongs to.
    ''' </summary>
    Public Property AddDados As Boolean
        Get
            lblName = "Add Dados"
            Return _AddDados
        End Get
        Set(ByVal value As Boolean)
            _AddDados = value
        End Set
    End Property
    Public Property LayerName As String
        Get
            lblName = "Layer Name"
            Return _LayerName
        End Get
        Set(ByVal value As String)
            _LayerName = value
        End Set
    End Property
    Public Property Blind As Double
        Get
            lblName = "Blind"
            Return _Blind
        End Get
        Set(ByVal value As Double)
            _Blind = value
        End Set
    End Property
    Public Property Depth As Double
        Get
            lblName = "Depth"
            Return _Depth
        End Get
        Set(ByVal value As Double)
            _Depth = value
        End Set
    End Property
    Public Property Allowance As Double
        Get
            lblName = "Allowance"
            Return _Allowance
        End Get
        Set(ByVal value As Double)
            _Allowance = value
        End Set
    End Property
    Public Property UseScript As Boolean
        Get
            lblName = "Use Script"
            Return _useScript
        End Get
        Set(ByVal value As Boolean)
            _useScript = value
        End Set
    End Property
    Public Property useDefault As Boolean
        Get
            lblName = "Also Default"
            Return _useDefault
        End Get
        Set(ByVal value As Boolean)
            _useDefault = value
        End Set
    End Property
    Public Property ScriptName As String
        Get
            lblName = "Script Name"
            Return _ScriptName
        End Get
        Set(ByVal value As String)
            _ScriptName = value
        End Set
    End Property
    Public Property Cut As Boolean
        Get
            lblName = "Cut"
            Return _Cut
        End Get
        Set(ByVal value As Boolean)
            _Cut = value
        End Set
    End Property
End Class
''' <summary>
''' Same pattern again, with the section suffix "CutShelves". This class holds shelf spacing and
''' clearances instead of layer or depth settings, plus the shared cut and script options.
''' </summary>
<Serializable()> Public Class CutShelves
    Public Name As String = "Cut Shelves"
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = "CutShelves.jpg"
    Private _Cut As Boolean = True
    ''' <summary>
    ''' The default spacing of 12 applies until getSettings replaces it with a stored value.
    ''' </summary>
    Private _Space As Double = 12
    Private _FromFront As Double = 1.25
    Private _SideClear As Double = 0.03
    Private _useScript As Boolean = False  'used to call the script
    Private _useDefault As Boolean = False  'used to call the default
    Private _ScriptName As String = "none" 'used to call the script

    ''' <summary>
    ''' Writes seven keys under Cabtype &amp; "CutShelves"; for example, "Base" gives
    ''' "BaseCutShelves". Here too the key names must stay identical to those read in getSettings.
    ''' </summary>
    Public Function SavesUB(ByVal Cabtype) As Boolean

        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Space", _Space, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "FromFront", _FromFront, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "SideClear", _SideClear, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        Return True
    End Function

    ''' <summary>
    ''' Restores the seven keys saved by SavesUB into the matching fields. The result is True boxed
    ''' as Object, no matter what was read.
    ''' </summary>
    Public Function getSettings(ByVal CabType) As Object

        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        _Space = XMLReadSetting(CabType & SettingName, "Space", _Space, xmlCabSettingsFile)
        _FromFront = XMLReadSetting(CabType & SettingName, "FromFront", _FromFront, xmlCabSettingsFile)
        _SideClear = XMLReadSetting(CabType & SettingName, "SideClear", _SideClear, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        Return True
    End Function

    ''' <summary>
    ''' The caption "Space Between" differs from the property name, while the stored key stays
    ''' "Space".
    ''' </summary>
    Public Property Space As Double
        Get
            lblName = "Space Between"
            Return _Space
        End Get
        Set(ByVal value As Double)
            _Space = value
        End Set
    End Property
    ''' <summary>
    ''' This property is shown as "Depth Clearance" but is stored under the key "FromFront".
    ''' Renaming the caption does not affect saved data, whereas renaming the key does.
    ''' </summary>
    Public Property FromFront As Double
        Get
            lblName = "Depth Clearance"
            Return _FromFront
        End Get
        Set(ByVal value As Double)
            _FromFront = value
        End Set
    End Property
    ''' <summary>
    ''' The side clearance defaults to 0.03. Like the other numeric settings, it is stored without
    ''' range checks.
    ''' </summary>
    Public Property SideClear As Double
        Get
            lblName = "Side Clearance"
            Return _SideClear
        End Get
        Set(ByVal value As Double)
            _SideClear = value
        End Set
    End Property
    Public Property UseScript As Boolean
        Get
            lblName = "Use Script"
            Return _useScript
        End Get
        Set(ByVal value As Boolean)
            _useScript = value
        End Set
    End Property
    ''' <summary>
    ''' The "Also Default" caption and the _useDefault field are persisted under the "useDefalut"
    ''' key by both SavesUB and getSettings.
    ''' </summary>
    Public Property useDefault As Boolean
        Get
            lblName = "Also Default"
            Return _useDefault
        End Get
        Set(ByVal value As Boolean)
            _useDefault = value
        End Set
    End Property
    Public Property ScriptName As String
        Get
            lblName = "Script Name"
            Return _ScriptName
        End Get
        Set(ByVal value As String)
            _ScriptName = value
        End Set
    End Property
    ''' <summary>
    ''' Cut is saved first and read first by this class's persistence methods. Like every getter
    ''' here, it sets lblName before returning its value.
    ''' </summary>
    Public Property Cut As Boolean
        Get
            lblName = "Cut"
            Return _Cut
        End Get
        Set(ByVal value As Boolean)
            _Cut = value
        End Set
    End Property
End Class
