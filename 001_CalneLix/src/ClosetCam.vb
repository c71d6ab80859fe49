''' <summary>
''' Keeps the closet cam-hole settings for a cabinet type and saves or loads them from the XML
''' cabinet settings file under the fixed section suffix "Closet_Cam". SavesUB and getSettings
''' handle the same nine keys, so a key renamed in one place must be renamed in the other. The
''' properties wrap the fields, and each getter sets lblName to its caption first.
''' </summary>
<Serializable>
Public Class ClosetCam
    ''' <summary>
    ''' Used only for display; the settings section comes from the literal "Closet_Cam", not from
    ''' this value.
    ''' </summary>
    Public Name As String = "Closet Cam"
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = "Shelf CamHoles.jpg"
    Private _Cut As Boolean = False
    'CamHole
    Private _Diameter As Double = 0.787R
    ''' <summary>
    ''' VB's / operator always divides as floating point, so this is 0.5 rather than integer 0, and
    ''' the next line gives 0.25.
    ''' </summary>
    Private _CamDepth As Double = 1 / 2
    Private _Inset As Double = 1 / 4
    Private _PegInset As Double = 0.625#
    Private _LayerName As String = "CamHole"
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"


    ''' <summary>
    ''' Writes all nine fields to the section Cabtype &amp; "Closet_Cam"; for example, Cabtype
    ''' "Wall" gives "WallCloset_Cam". It always returns True.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & "Closet_Cam", "Cut", _Cut, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & "Closet_Cam", "Diameter", _Diameter, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & "Closet_Cam", "CamDepth", _CamDepth, xmlCabSettingsFile)
        ' The key is lowercase "inset", and getSettings reads the same lowercase spelling.
        XMLWriteSettings(Cabtype & "Closet_Cam", "inset", _Inset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & "Closet_Cam", "PegInset", _PegInset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & "Closet_Cam", "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & "Closet_Cam", "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & "Closet_Cam", "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & "Closet_Cam", "ScriptName", _ScriptName, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Reads back the nine keys SavesUB writes and overwrites the current fields. It returns True
    ''' as an untyped Object.
    ''' </summary>
    Public Function getSettings(CabType)
        ' Unlike the other reads, this passes a literal False rather than the current field, so a
        ' Cut value set before the call is not what goes in as the third argument.
        _Cut = XMLReadSetting(CabType & "Closet_Cam", "Cut", False, xmlCabSettingsFile)
        _Diameter = XMLReadSetting(CabType & "Closet_Cam", "Diameter", _Diameter, xmlCabSettingsFile)
        _CamDepth = XMLReadSetting(CabType & "Closet_Cam", "CamDepth", _CamDepth, xmlCabSettingsFile)
        _Inset = XMLReadSetting(CabType & "Closet_Cam", "inset", _Inset, xmlCabSettingsFile)
        _PegInset = XMLReadSetting(CabType & "Closet_Cam", "PegInset", _PegInset, xmlCabSettingsFile)
        _LayerName = XMLReadSetting(CabType & "Closet_Cam", "LayerName", _LayerName, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & "Closet_Cam", "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & "Closet_Cam", "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & "Closet_Cam", "ScriptName", _ScriptName, xmlCabSettingsFile)

        Return True
    End Function
    Public Property Cut As Boolean
        Get
            lblName = "Cut"
            Return _Cut
        End Get
        Set(value As Boolean)
            _Cut = value
        End Set
    End Property
    Public Property LayerName As String
        Get
            lblName = "Cam Layername"
            Return _LayerName
        End Get
        Set(value As String)
            _LayerName = value
        End Set
    End Property
    Public Property Diameter As Double
        Get
            lblName = "Cam Diameter"
            Return _Diameter
        End Get
        Set(value As Double)
            _Diameter = value
        End Set
    End Property
    Public Property CamDepth As Double
        Get
            lblName = "Cam Depth"
            Return _CamDepth
        End Get
        Set(value As Double)
            _CamDepth = value
        End Set
    End Property
    Public Property Inset As Double
        Get
            lblName = "Cam Inset"
            Return _Inset
        End Get
        Set(value As Double)
            _Inset = value
        End Set
    End Property
    Public Property PegInset As Double
        Get
            lblName = "Peg Inset"
            Return _PegInset
        End Get
        Set(value As Double)
            _PegInset = value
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
End Class
