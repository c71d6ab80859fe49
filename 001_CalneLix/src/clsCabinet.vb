''' <summary>
''' One cabinet: its type, size and quantity, its parts (Parts, named in Partlist order) and its
''' features (FetureList, one object per feature key). Load_Features makes fresh parts and
''' features; LoadSettings reads the cabinet type's construction, MDF door styles and part
''' materials from xmlCabSettingsFile, and SavesUB stores the first two under the section cabinet
''' type plus "Cabinet" (for example "BaseCabinet").
''' </summary>
Public Class clsCabinet
    Private SettingName As String = "Cabinet"
    ''' <summary>
    ''' Cabinet type names; CabinetType is an index into this list. The sizing code finds
    ''' "DrawerBox" and "Extra_part" by name and also tests DrawerBox as index 8.
    ''' </summary>
    Public lstCabinetTypes As New List(Of String) From {
        "Base", "Wall", "Tall", "BaseCorner", "WallCorner", "BaseDrawer", "Vanity", "Closet", "DrawerBox", "Extra_part"}
    Public Partlist As New List(Of String) From {
        "Top", "Bottom", "Left Side", "Right Side", "Back", "Back2", "Shelf", "Fixed Shelves", "Partition",
        "Filler", "Back Nailer", "Toe Kick", "Doors", "Doors2", "Drawer Front", "Metal Bottom", "Metal Back"}
    Public Parts As New Dictionary(Of String, Part)
    Public FetureList As New Dictionary(Of String, Object)
    Public CabinetType As Integer
    ''' <summary>Index in clsConstructionOptions.Options (see ModGlobals.constTypes).</summary>
    Public constructionType As Integer
    Public Width As Double
    Public Height As Double
    Public Depth As Double
    Public Qty As Integer = 1
    ''' <summary>The part an "Extra_part" cabinet stands for.</summary>
    Public PartName As String = ""
    Public DrawerStyle As clsDrawerStyle
    Public DrawerBrand As clsDrawers
    ''' <summary>Drawer fronts keyed by drawer number ("0" is the top drawer).</summary>
    Public DrawerFronts As New Dictionary(Of String, Part)
    ''' <summary>Door style file in Doors for doors and drawer fronts; "" or "Slab" is none.</summary>
    Public MDFDoor As String = ""
    Public MDFDrawer As String = ""

    ''' <summary>
    ''' Replaces Parts (one per Partlist name) and FetureList (one new feature per key) with
    ''' fresh ones, each with its defaults.
    ''' </summary>
    Public Sub Load_Features()
        Parts.Clear()
        For Each n In Partlist
            Parts.Add(n, New Part With {.Name = n})
        Next
        FetureList.Clear()
        FetureList.Add("AddPartition", New AddPartition)
        FetureList.Add("BackDado", New BackDado)
        FetureList.Add("BackNailer", New BackNailer)
        FetureList.Add("BlindDado", New BlindDado)
        FetureList.Add("CamConector", New CamConector)
        FetureList.Add("ClosetCam", New ClosetCam)
        FetureList.Add("CutShelves", New CutShelves)
        FetureList.Add("Doors", New Doors)
        FetureList.Add("DrawerBox", New DrawerBox)
        FetureList.Add("DrawerHoles", New DrawerHoles)
        FetureList.Add("FixedShelves", New FixedShelf)
        FetureList.Add("HingeHoles", New HingeHoles)
        FetureList.Add("IsCornor", New IsCornor)
        FetureList.Add("MetalBox", New MetalBox)
        FetureList.Add("NoBack", New NoBack)
        FetureList.Add("NoBottom", New NoBottom)
        FetureList.Add("NoTop", New NoTop)
        FetureList.Add("PilotTopsBottom", New PilotTopsBottom)
        FetureList.Add("PocketHolesBack", New PocketHolesBack)
        FetureList.Add("PocketHolesTopsBottom", New PocketHolesTopsBottom)
        FetureList.Add("RecessTopBottom", New RecessTopBottom)
        FetureList.Add("ShelfHoles", New ShelfHoles)
        FetureList.Add("ToeKickHoles", New ToeKickHoles)
        FetureList.Add("ToeKickNotch", New ToeKickNotch)
        FetureList.Add("ToeKickplate", New ToeKickplate)
        FetureList.Add("TopStrecher", New TopStrecher)
    End Sub

    ''' <summary>
    ''' Reads the settings of cabinet type CabType; a key missing from the file leaves the value
    ''' as it is. Size, quantity, drawer style and features are not touched.
    ''' </summary>
    Public Sub LoadSettings(CabType As String)
        constructionType = XMLReadSetting(CabType & SettingName, "constructionType", constructionType, xmlCabSettingsFile)
        MDFDoor = XMLReadSetting(CabType & SettingName, "MDFDoor", MDFDoor, xmlCabSettingsFile)
        MDFDrawer = XMLReadSetting(CabType & SettingName, "MDFDrawer", MDFDrawer, xmlCabSettingsFile)
        For Each p In Parts.Values
            p.GetMaterial(CabType, p.Name.Replace(" ", ""))
        Next
    End Sub

    ''' <summary>
    ''' Writes the cabinet type's construction and MDF door styles; part materials are saved by
    ''' Part.SavesUB.
    ''' </summary>
    Public Function SavesUB(CabType As String) As Boolean
        XMLWriteSettings(CabType & SettingName, "constructionType", constructionType, xmlCabSettingsFile)
        XMLWriteSettings(CabType & SettingName, "MDFDoor", MDFDoor, xmlCabSettingsFile)
        XMLWriteSettings(CabType & SettingName, "MDFDrawer", MDFDrawer, xmlCabSettingsFile)
        Return True
    End Function
End Class
