Imports System.IO
Imports System.Windows.Forms
Partial Module ModCabinetSizing

    ''' <summary>
    ''' Runs a VBScript file against one cabinet. The script sees the DXF object, two fresh XYZ
    ''' objects, the cabinet as CB, a clsScript instance as PartInfo, one PI_ object per part and
    ''' each named feature. Its Main procedure is called with PartName.
    ''' </summary>
    Private Sub RunScript(ScriptFile As String, cb As clsCabinet, PartName As String)
        Dim ssc As String
        Dim EndChainLine As Double
        Dim x As Integer
        Dim TotalCabinetTypes As Double
        Dim ScriptCode As String


        If ScriptFile = "" Then Exit Sub

        Dim ScriptControl As New MSScriptControl.ScriptControl
        ScriptControl.Language = "VBScript"
        ' The caller passes only the script's base name: "Base" becomes
        ' SettingsFolder\Scripts\Base.vbs.
        ScriptFile = SettingsFolder & "\Scripts\" & ScriptFile & ".vbs"
        ' The final True passed to each AddObject also exposes that object's members at the
        ' script's global scope.
        ScriptControl.AddObject("DXF", DXF, True)
        Dim XYZ1 As New XYZ
        ScriptControl.AddObject("XYZ1", XYZ1, True)
        Dim XYZ2 As New XYZ
        ScriptControl.AddObject("XYZ2", XYZ2, True)
        ScriptControl.AddObject("CB", cb, True)
        Dim RearPanel As New BackDado
        TotalCabinetTypes = cb.lstCabinetTypes.Count
        RearPanel = cb.FetureList("BackDado")


        ScriptControl.AddObject("PartInfo", New clsScript, True)
        For x = 0 To cb.Partlist.Count - 1
            ' Spaces are stripped from the name so it forms a valid VBScript identifier. A part
            ' listed as "Left Side" is reachable as PI_LeftSide, while its object is still looked
            ' up in cb.Parts under the spaced name.
            ScriptControl.AddObject("PI_" & cb.Partlist(x).Replace(" ", ""), cb.Parts.Item(cb.Partlist(x)), True)
        Next
        ' Each feature object is fetched from FetureList by a fixed key, and scripts must use
        ' these exact names.
        ScriptControl.AddObject("ShelfHoles", cb.FetureList("ShelfHoles"), True)
        ScriptControl.AddObject("CutShelves", cb.FetureList("CutShelves"), True)
        ScriptControl.AddObject("FixedShelves", cb.FetureList("FixedShelves"), True)
        ScriptControl.AddObject("HingeHoles", cb.FetureList("HingeHoles"), True)
        ScriptControl.AddObject("DrawerHoles", cb.FetureList("DrawerHoles"), True)
        ScriptControl.AddObject("PilotTopsBottom", cb.FetureList("PilotTopsBottom"), True)
        ScriptControl.AddObject("BlindDado", cb.FetureList("BlindDado"), True)
        ScriptControl.AddObject("BackDado", cb.FetureList("BackDado"), True)
        ScriptControl.AddObject("ToeKickNotch", cb.FetureList("ToeKickNotch"), True)
        ScriptControl.AddObject("ToeKickHoles", cb.FetureList("ToeKickHoles"), True)
        ScriptControl.AddObject("ToeKickplate", cb.FetureList("ToeKickplate"), True)
        ScriptControl.AddObject("BackNailer", cb.FetureList("BackNailer"), True)
        ScriptControl.AddObject("TopStrecher", cb.FetureList("TopStrecher"), True)
        ScriptControl.AddObject("RecessTopBottom", cb.FetureList("RecessTopBottom"), True)
        ScriptControl.AddObject("Doors", cb.FetureList("Doors"), True)
        ScriptControl.AddObject("DrawerBox", cb.FetureList("DrawerBox"), True)
        ScriptControl.AddObject("MetalBox", cb.FetureList("MetalBox"), True)
        ScriptControl.AddObject("NoBottom", cb.FetureList("NoBottom"), True)
        ScriptControl.AddObject("NoTop", cb.FetureList("NoTop"), True)
        ScriptControl.AddObject("NoBack", cb.FetureList("NoBack"), True)
        ScriptControl.AddObject("PocketHolesBack", cb.FetureList("PocketHolesBack"), True)
        ScriptControl.AddObject("PocketHolesTopsBottom", cb.FetureList("PocketHolesTopsBottom"), True)
        ScriptControl.AddObject("CamConector", cb.FetureList("CamConector"), True)
        ' Timeout is in milliseconds, so a script may run for 40 seconds before the control stops
        ' it.
        ScriptControl.Timeout = 40000
        ' The file is read outside the Try blocks, so a missing script file raises to the caller
        ' instead of showing a message.
        ScriptCode = File.ReadAllText(ScriptFile)

        ' A compile error is only shown to the user. Execution still goes on to Run, which then
        ' reports its own error.
        Try
            ScriptControl.AddCode(ScriptCode)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Try
            ' Runtime errors in Main, including a timeout, are shown in a message box rather than
            ' raised.
            ScriptControl.Run("Main", PartName)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        ' Reset discards the loaded code and every added object, so the control keeps no reference
        ' to cb after the call.
        ScriptControl.Reset()

    End Sub

End Module
