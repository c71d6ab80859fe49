''' <summary>
''' Holds the parameters used for shelf holes on one cabinet type (diameter, depth, spacing, insets,
''' top and bottom distances, layer and script options) and moves them to and from the shared XML
''' settings file named by xmlCabSettingsFile. SavesUB writes every private field under a section
''' made of the cabinet type followed by SettingName, and getSettings reads the same keys back into
''' the same fields, so the two methods must list identical key strings. Each property getter also
''' records a readable caption in lblName before returning, so a caller can read a property and then
''' pick up its label. The three classes below repeat this layout for pilot holes and pocket holes.
''' </summary>
<Serializable> Public Class ShelfHoles
    Public Name As String = "Shelf Holes"
    ''' <summary>
    ''' Built from Name when the instance is created, so "Shelf Holes" becomes "ShelfHoles", and
    ''' with a cabinet type of "Base" every setting lands in section "BaseShelfHoles". Field
    ''' initializers run top to bottom, so Name must stay declared above this line; moving it below
    ''' would hand Replace a Nothing string and throw during construction. Assigning a new Name
    ''' later does not update this value.
    ''' </summary>
    Private SettingName As String = Name.Replace(" ", "")
    ''' <summary>
    ''' Caption of the most recently read property. Only the getters below assign it, so it is empty
    ''' until a property is read and afterwards depends on which one was read last.
    ''' </summary>
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    Private _Diameter As Double = 0.197
    Private _Depth As Double = 0.375
    Private _Spacing As Double = 1.26
    Private _InsetFront As Double = 1.5
    Private _InsetBack As Double = 1.5
    Private _disTop As Double = 6
    Private _disBottom As Double = 6
    Private _LayerName As String = "0Drill5mm"
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Writes all twelve fields under the section Cabtype &amp; SettingName. Cabtype is untyped, so
    ''' the &amp; operator turns any value into text, and a Nothing cabinet type adds an empty
    ''' prefix. The method returns True no matter what XMLWriteSettings does, so the result says
    ''' nothing about success.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "Diameter", _Diameter, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Spacing", _Spacing, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "InsetFront", _InsetFront, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "InsetBack", _InsetBack, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "disTop", _disTop, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "disBottom", _disBottom, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        ' The key is spelled "useDefalut" both here and in getSettings. Both sides must keep the
        ' identical spelling: renaming it in only one place would split save and load onto
        ' different keys, and renaming it in both would leave values already stored under the old
        ' key unread.
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Reloads every field from the same section and keys that SavesUB writes, in the same order.
    ''' The declaration has no As clause, so it returns Object, holding a boxed True. Each call
    ''' passes the field's current value to XMLReadSetting; on a fresh instance that is the
    ''' initializer default, and after an earlier load or property set it is that newer value.
    ''' </summary>
    Public Function getSettings(CabType)
        ' The result is assigned straight into a typed field, so Visual Basic converts it at run
        ' time. A stored value that cannot become a Double (or a Boolean for the flags) raises
        ' InvalidCastException here, and the fields after it are not read.
        _Diameter = XMLReadSetting(CabType & SettingName, "Diameter", _Diameter, xmlCabSettingsFile)
        _Depth = XMLReadSetting(CabType & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        _Spacing = XMLReadSetting(CabType & SettingName, "Spacing", _Spacing, xmlCabSettingsFile)
        _InsetFront = XMLReadSetting(CabType & SettingName, "InsetFront", _InsetFront, xmlCabSettingsFile)
        _InsetBack = XMLReadSetting(CabType & SettingName, "InsetBack", _InsetBack, xmlCabSettingsFile)
        _disTop = XMLReadSetting(CabType & SettingName, "disTop", _disTop, xmlCabSettingsFile)
        _disBottom = XMLReadSetting(CabType & SettingName, "disBottom", _disBottom, xmlCabSettingsFile)
        _LayerName = XMLReadSetting(CabType & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    Public Property Diameter As Double
        Get
            ' Every getter in this class follows the same pattern: it overwrites lblName with a
            ' display caption and then returns the field. Reading therefore has a side effect, so
            ' reading Diameter and then Depth leaves lblName = "Depth".
            lblName = "Diameter"
            Return _Diameter
        End Get
        Set(value As Double)
            ' Setters store the value as given, with no range check, and leave lblName unchanged.
            ' Nothing is persisted until SavesUB is called.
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
    Public Property Spacing As Double
        Get
            lblName = "Spacing"
            Return _Spacing
        End Get
        Set(value As Double)
            _Spacing = value
        End Set
    End Property
    Public Property InsetFront As Double
        Get
            lblName = "Inset Front"
            Return _InsetFront
        End Get
        Set(value As Double)
            _InsetFront = value
        End Set
    End Property
    Public Property InsetBack As Double
        Get
            lblName = "Inset Back"
            Return _InsetBack
        End Get
        Set(value As Double)
            _InsetBack = value
        End Set
    End Property
    Public Property disTop As Double
        Get
            lblName = "Distance Top"
            Return _disTop
        End Get
        Set(value As Double)
            _disTop = value
        End Set
    End Property
    Public Property disBottom As Double
        Get
            lblName = "Distance Bottom"
            Return _disBottom
        End Get
        Set(value As Double)
            _disBottom = value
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
            ' The caption "Also Default" differs from the property name useDefault, so code that
            ' matches on lblName sees the caption, not the name.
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
''' Uses the same persistence and caption scheme as ShelfHoles, for pilot holes. It adds a group of
''' edge-hole settings (UseEdgeHoles, EdgeDepth, EdgeLayerName) stored alongside the main ones.
''' </summary>
<Serializable> Public Class PilotTopsBottom
    Public Name As String = "Pilot Tops Bottom"
    ''' <summary>
    ''' Yields "PilotTopsBottom", so with cabinet type "Wall" the section is "WallPilotTopsBottom".
    ''' Keep Name above this line for the same initializer-order reason as in ShelfHoles.
    ''' </summary>
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    Private _Diameter As Double = 0.125
    Private _Depth As Double = 0.75
    Private _Inset As Double = 2
    Private _Space As Double = 6
    Private _LayerName As String = "1Pilot"
    ''' <summary>
    ''' The edge group has its own depth (default 1) and layer ("1PilotEdge"), separate from the
    ''' main Depth and LayerName. This flag only stores whether the group is enabled; nothing in
    ''' this class reads it to change other values.
    ''' </summary>
    Private _UseEdgeHoles As Boolean = False
    Private _EdgeDepth As Double = 1
    Private _EdgeLayerName As String = "1PilotEdge"
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Writes twelve keys, including the three edge-hole keys, under Cabtype &amp; SettingName, and
    ''' always returns True.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "Diameter", _Diameter, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Inset", _Inset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Space", _Space, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "UseEdgeHoles", _UseEdgeHoles, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "EdgeDepth", _EdgeDepth, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "EdgeLayerName", _EdgeLayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        ' Uses the same "useDefalut" spelling as getSettings below and as the other classes; keep
        ' them identical.
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Mirror of SavesUB. Its key list must stay in step with SavesUB, because a key added to only
    ''' one method is either never saved or never restored. Like ShelfHoles.getSettings, it returns
    ''' Object holding True.
    ''' </summary>
    Public Function getSettings(CabType)
        _Diameter = XMLReadSetting(CabType & SettingName, "Diameter", _Diameter, xmlCabSettingsFile)
        _Depth = XMLReadSetting(CabType & SettingName, "Depth", _Depth, xmlCabSettingsFile)
        _Inset = XMLReadSetting(CabType & SettingName, "Inset", _Inset, xmlCabSettingsFile)
        _Space = XMLReadSetting(CabType & SettingName, "Space", _Space, xmlCabSettingsFile)
        _LayerName = XMLReadSetting(CabType & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        ' A stored value that does not convert to Boolean throws here at run time, before the edge
        ' depth and edge layer are read.
        _UseEdgeHoles = XMLReadSetting(CabType & SettingName, "UseEdgeHoles", _UseEdgeHoles, xmlCabSettingsFile)
        _EdgeDepth = XMLReadSetting(CabType & SettingName, "EdgeDepth", _EdgeDepth, xmlCabSettingsFile)
        _EdgeLayerName = XMLReadSetting(CabType & SettingName, "EdgeLayerName", _EdgeLayerName, xmlCabSettingsFile)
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
    Public Property Space As Double
        Get
            lblName = "Space"
            Return _Space
        End Get
        Set(value As Double)
            _Space = value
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
    Public Property UseEdgeHoles As Boolean
        Get
            lblName = "Use Edge Holes"
            Return _UseEdgeHoles
        End Get
        Set(value As Boolean)
            _UseEdgeHoles = value
        End Set
    End Property
    Public Property EdgeDepth As Double
        Get
            lblName = "Edge Depth"
            Return _EdgeDepth
        End Get
        Set(value As Double)
            _EdgeDepth = value
        End Set
    End Property
    Public Property EdgeLayerName As String
        Get
            lblName = "Edge Layer Name"
            Return _EdgeLayerName
        End Get
        Set(value As String)
            _EdgeLayerName = value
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
''' Settings for the "Pocket Holes Back" pocket-hole operation, following the ShelfHoles pattern.
''' Unlike PocketHolesTopsBottom, it carries two placement flags, OnSides and OnTopBottom, both True
''' by default.
''' </summary>
<Serializable> Public Class PocketHolesBack
    Public Name As String = "Pocket Holes Back"
    ''' <summary>
    ''' Becomes "PocketHolesBack", so cabinet type "Base" gives section "BasePocketHolesBack".
    ''' </summary>
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    Private _Inset As Double = 0.5
    Private _CornerInset As Double = 2
    Private _Length As Double = 1.5
    Private _Space As Double = 6
    ''' <summary>
    ''' These two flags are stored and restored like any other field. Both can be True at once, and
    ''' nothing here stops both from being False.
    ''' </summary>
    Private _OnSides As Boolean = True
    Private _OnTopBottom As Boolean = True
    Private _LayerName As String = "1Pocket"
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Writes eleven keys, the two placement flags included, and always returns True.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "Inset", _Inset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "CornerInset", _CornerInset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Length", _Length, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Space", _Space, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "OnSides", _OnSides, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "OnTopBottom", _OnTopBottom, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Restores the same eleven keys in the same order as SavesUB. The value passed to each read is
    ''' the field's present value.
    ''' </summary>
    Public Function getSettings(CabType)
        _Inset = XMLReadSetting(CabType & SettingName, "Inset", _Inset, xmlCabSettingsFile)
        _CornerInset = XMLReadSetting(CabType & SettingName, "CornerInset", _CornerInset, xmlCabSettingsFile)
        _Length = XMLReadSetting(CabType & SettingName, "Length", _Length, xmlCabSettingsFile)
        _Space = XMLReadSetting(CabType & SettingName, "Space", _Space, xmlCabSettingsFile)
        ' A value that cannot convert to Boolean throws here, and the later fields, from
        ' OnTopBottom onward, keep their previous values.
        _OnSides = XMLReadSetting(CabType & SettingName, "OnSides", _OnSides, xmlCabSettingsFile)
        _OnTopBottom = XMLReadSetting(CabType & SettingName, "OnTopBottom", _OnTopBottom, xmlCabSettingsFile)
        _LayerName = XMLReadSetting(CabType & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    Public Property Inset As Double
        Get
            lblName = "Inset"
            Return _Inset
        End Get
        Set(value As Double)
            _Inset = value
        End Set
    End Property
    Public Property CornerInset As Double
        Get
            lblName = "Corner Inset"
            Return _CornerInset
        End Get
        Set(value As Double)
            _CornerInset = value
        End Set
    End Property
    Public Property Length As Double
        Get
            lblName = "Length"
            Return _Length
        End Get
        Set(value As Double)
            _Length = value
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
    Public Property OnSides As Boolean
        Get
            ' The caption differs from the property name only by a space ("On Sides"), as with the
            ' other two-word properties.
            lblName = "On Sides"
            Return _OnSides
        End Get
        Set(value As Boolean)
            _OnSides = value
        End Set
    End Property
    Public Property OnTopBottom As Boolean
        Get
            lblName = "On Top Bottom"
            Return _OnTopBottom
        End Get
        Set(value As Boolean)
            _OnTopBottom = value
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
''' Settings for the "Pocket Holes Tops Bottom" operation. Its fields match PocketHolesBack except
''' that it has no OnSides or OnTopBottom flags, so it writes and reads nine keys.
''' </summary>
<Serializable> Public Class PocketHolesTopsBottom
    Public Name As String = "Pocket Holes Tops Bottom"
    ''' <summary>
    ''' Becomes "PocketHolesTopsBottom". Because SettingName differs, this class and PocketHolesBack
    ''' keep separate sections even though several key names (Inset, CornerInset, Length, Space) are
    ''' the same.
    ''' </summary>
    Private SettingName As String = Name.Replace(" ", "")
    Public lblName As String = ""
    Public HasButton As Boolean = True
    Public Images As String = ""
    Private _Inset As Double = 0.5
    Private _CornerInset As Double = 2
    Private _Length As Double = 1.5
    Private _Space As Double = 6
    Private _LayerName As String = "1Pocket"
    Private _useScript As Boolean = False
    Private _useDefault As Boolean = False
    Private _ScriptName As String = "none"
    Private _Cut As Boolean = False

    ''' <summary>
    ''' Writes nine keys under Cabtype &amp; SettingName and always returns True. Calling it with
    ''' several cabinet types stores a separate copy of the same in-memory values under each
    ''' section.
    ''' </summary>
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & SettingName, "Inset", _Inset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "CornerInset", _CornerInset, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Length", _Length, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Space", _Space, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        XMLWriteSettings(Cabtype & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' Reads the nine keys back from the section for CabType. Values are held per section, so
    ''' loading with a different CabType replaces the in-memory values with that type's, and
    ''' whatever was loaded last is what SavesUB writes next.
    ''' </summary>
    Public Function getSettings(CabType)
        _Inset = XMLReadSetting(CabType & SettingName, "Inset", _Inset, xmlCabSettingsFile)
        _CornerInset = XMLReadSetting(CabType & SettingName, "CornerInset", _CornerInset, xmlCabSettingsFile)
        _Length = XMLReadSetting(CabType & SettingName, "Length", _Length, xmlCabSettingsFile)
        _Space = XMLReadSetting(CabType & SettingName, "Space", _Space, xmlCabSettingsFile)
        _LayerName = XMLReadSetting(CabType & SettingName, "LayerName", _LayerName, xmlCabSettingsFile)
        _useScript = XMLReadSetting(CabType & SettingName, "useScript", _useScript, xmlCabSettingsFile)
        _useDefault = XMLReadSetting(CabType & SettingName, "useDefalut", _useDefault, xmlCabSettingsFile)
        _ScriptName = XMLReadSetting(CabType & SettingName, "ScriptName", _ScriptName, xmlCabSettingsFile)
        _Cut = XMLReadSetting(CabType & SettingName, "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    Public Property Inset As Double
        Get
            lblName = "Inset"
            Return _Inset
        End Get
        Set(value As Double)
            _Inset = value
        End Set
    End Property
    Public Property CornerInset As Double
        Get
            lblName = "Corner Inset"
            Return _CornerInset
        End Get
        Set(value As Double)
            _CornerInset = value
        End Set
    End Property
    Public Property Length As Double
        Get
            lblName = "Length"
            Return _Length
        End Get
        Set(value As Double)
            _Length = value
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
    ''' <summary>
    ''' ScriptName defaults to "none" and UseScript to False. The two are stored under separate
    ''' keys, and this class never checks one against the other.
    ''' </summary>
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
    ''' As with every getter here, reading Cut sets lblName to "Cut" before returning the stored
    ''' flag.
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
