''' <summary>
''' Keeps the minimum-option settings for a cabinet type: a Cut flag, a layer name and the script
''' choices. SavesUB writes these five values under the cabinet type plus SettingName, and
''' getSettings reads the same five keys back. Each property getter sets lblName to a caption before
''' returning its field.
''' </summary>
<Serializable>
Public Class Onlyminimum
    Public Name As String = "Min"
    ''' <summary>
    ''' Name has no spaces, so this is "Min" and sections look like "BaseMin". Like Name-derived
    ''' keys elsewhere, it must stay below Name so that Name is set first.
    ''' </summary>
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    Private _Cut As Boolean = False
    Private _LayerName As String = "1TKHoles"
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"

    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        ' The key text "useDefalut" matches the read in getSettings, so both must change together.
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)

        Return True
    End Function
    ''' <summary>
    ''' Reads the five keys SavesUB writes and passes each field's current value as the third
    ''' argument. It returns True as an untyped Object.
    ''' </summary>
    Public Function getSettings(CabType)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        _LayerName = XMLReadSetting(CabType & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        Return True
    End Function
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
