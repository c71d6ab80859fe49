' Feature script: when a feature's UseScript is on and its ScriptName is MarkCorner, RunScript
' (ModCabinetSizing.Scripts.vb) calls Main with the name of the part being drawn. It adds a 1/8" mark hole,
' 1" in from the part's corner, to that part's DXF on layer ScriptMark.
Sub Main(PartName)
    XYZ1.X = 1
    XYZ1.Y = 1
    XYZ1.Z = -0.125
    XYZ1.Radius = 0.0625
    DXF.WriteCircle XYZ1, "ScriptMark", "T"
End Sub
