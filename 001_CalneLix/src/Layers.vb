''' <summary>
''' Named layer strings for woods, plastics, steel and transparent layers, held as public,
''' assignable module fields; the steel layer's value is "Silver", not its field name.
''' </summary>
Public Module Layers
    Public LindbergWoodLayer As String = "LindbergWood"
    Public GrayOakLayer As String = "GrayOak"
    Public DarkOakLayer As String = "DarkOak"
    Public BrightOakLayer As String = "BrightOak"
    Public PlasticLayer As String = "Plastic"
    Public DarkPlasticLayer As String = "DarkPlastic"
    Public SteelLayer As String = "Silver"
    Public OpaqueSteelLayer As String = "OpaqueSteel"
    Public TransparentLayer As String = "TransparentLayer"
    Public TransparentCollidingLayer As String = "TransparentCollidingLayer"
End Module
