' Turns one cabinet into cut files and a parts list. makeDXF first sizes the cabinet's parts. For
' an "Extra_part" it sets only the one named panel and its drawer fronts instead. It then visits
' the parts in a fixed order. For each part that is switched on and has a positive size, it draws
' the outline into the shared DXF object, adds holes, dados and notches, writes a .dxf file and
' appends one comma-separated row to the module-level csv string. Any text left in ErrorMessage is
' shown once at the end, and the accumulated csv text is returned.
Partial Module ModCabinetSizing

    Function makeDXF(ByVal cb As clsCabinet, ByVal Number As Integer)
        Dim PartName As String
        Dim Face As Boolean
        ' csv and ErrorMessage are module-level, so clearing them here keeps rows and messages
        ' from the previous call out of this cabinet's result.
        csv = ""
        PartName = ""
        Face = False
        ErrorMessage = ""
        ' One fresh DXF object is created per cabinet and reused by every part's drawing routines
        ' and WriteDXF calls below.
        DXF = New clsDXF
        ' The outline layer name is read from the GlobalSettings section, with "Cut" passed as the
        ' fallback value.
        CutLayer = XMLReadSetting("GlobalSettings", "PerimeterLayer", "Cut")
        ' Full cabinets run every sizing function. Each function returns the updated cabinet and
        ' cb is reassigned, so later functions see earlier results. The X > 0 tests below depend
        ' on these sizes being set first.
        If cb.lstCabinetTypes(cb.CabinetType) <> "Extra_part" Then
            cb = ToeKickSize(cb)
            cb = BackNailerSize(cb)
            cb = TopSize(cb)
            cb = BottomSize(cb)
            cb = SideSize(cb)
            cb = BackSize(cb)
            cb = ShelfSize(cb)
            cb = DoorSize(cb)
            cb = FixedShelfSize(cb)
            cb = MetalBoxDrawer(cb)
            cb = PartitionSize(cb)
        Else
            ' For an extra part, the panel named by cb.PartName takes Height as X and Depth as Y,
            ' so that panel passes the X > 0 test below. Other parts keep whatever size they
            ' already had.
            cb.Parts(cb.PartName).X = cb.Height
            cb.Parts(cb.PartName).Y = cb.Depth
            cb = DrawerFrontSize(cb)
        End If
        ' start of  cabinet parts
        ' Filler

        If cb.Parts("Filler").X > 0 Then
            ' Every part block follows the same order: outline, machining, file, then CSV row. The
            ' row's columns are file name, part name, Y then X, thickness, thickness with material
            ' name, cabinet number, quantity, the fixed text " 0, 0, F," and edge banding.
            FillerDXF(cb)
            PartName = "Filler"
            ' Files go into the DXF subfolder of SettingsFolder, named by part and cabinet number.
            ' For example, Number 4 gives "Filler_4.dxf", and another call with the same number
            ' writes to the same path.
            DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & ".dxf")
            ' Quantity is the part's per-cabinet count times the cabinet count. For example, 2 per
            ' cabinet with cb.Qty 3 gives 6.
            csv &= PartName & "_" & Number & ".dxf" & "," & PartName & "," & cb.Parts(PartName).Y & "," & cb.Parts(PartName).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Parts(PartName).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf
        End If
        ' Partition
        If cb.FetureList("AddPartition").Cut And cb.Parts("Partition").X > 0 Then
            ' The partition gets shelf holes from the same ShelfHoles routine used on the sides.
            PartitionDXF(cb)
            ShelfHoles(cb, "Partition")
            PartName = "Partition"
            DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & ".dxf")
            csv &= PartName & "_" & Number & ".dxf" & "," & PartName & "," & cb.Parts(PartName).Y & "," & cb.Parts(PartName).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Parts(PartName).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf
        End If
        'Shelf
        If cb.FetureList("CutShelves").Cut And cb.Parts("Shelf").X > 0 Then
            ShelfDXF(cb)
            PartName = "Shelf"
            DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & ".dxf")
            csv &= PartName & "_" & Number & ".dxf" & "," & PartName & "," & cb.Parts(PartName).Y & "," & cb.Parts(PartName).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Parts(PartName).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf
        End If
        'Fixed Shelf
        If cb.FetureList("FixedShelves").Cut And cb.Parts("Fixed Shelves").X > 0 Then

            ' Rabbet and closet cam holes are added after the outline and before writing, so all
            ' three sets of geometry end up in the one file.
            FixedShelfDXF(cb)
            FixedShelfRabit(cb)
            ClosetCamHole(cb, "Fixed Shelves")

            PartName = "Fixed Shelves"
            DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & ".dxf")
            csv &= PartName & "_" & Number & ".dxf" & "," & PartName & "," & cb.Parts(PartName).Y & "," & cb.Parts(PartName).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Parts(PartName).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf

        End If
        'Back
        If cb.FetureList("NoBack").Cut = False And cb.Parts("Back").X > 0 Then
            ' The back is cut unless NoBack is on. A corner cabinet also gets
            ' ShelfHolesCornerBack, called with "Left Side" as the part name.
            BackDXF(cb)
            PartName = "Back"
            BackDadoBacks(cb)
            BackPocketHoles(cb)
            If cb.FetureList("IsCornor").Cut = True Then ShelfHolesCornerBack(cb, "Left Side")

            DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & ".dxf")
            csv &= PartName & "_" & Number & ".dxf" & "," & PartName & "," & cb.Parts(PartName).Y & "," & cb.Parts(PartName).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Parts(PartName).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf
            ' Back2 is checked only inside the Back block, so it is never written when NoBack is
            ' on or Back has no width. Its corner shelf holes are added without the corner test.
            If cb.Parts("Back2").X > 0 Then
                Back2DXF(cb)
                PartName = "Back2"
                BackDadoBacks2(cb)
                BackPocketHoles(cb)
                ShelfHolesCornerBack(cb, "Left Side")
                DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & ".dxf")
                csv &= PartName & "_" & Number & ".dxf" & "," & PartName & "," & cb.Parts(PartName).Y & "," & cb.Parts(PartName).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Parts(PartName).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf
            End If
        End If
        If cb.FetureList("MetalBox").Cut = True Then
            ' Metal box bottoms receive Number directly and append no CSV row in this function.
            MetalBottomDXF(cb, Number)
        End If
        'Side
        If cb.Parts("Right Side").X > 0 Then
            ' For an extra part, Left Side briefly takes Height and Depth, because the row written
            ' below reports Left Side's values.
            If cb.lstCabinetTypes(cb.CabinetType) = "Extra_part" Then
                cb.Parts("Left Side").X = cb.Height
                cb.Parts("Left Side").Y = cb.Depth
            End If
            PartName = "Right Side"
            SideRightDXF(cb)
            ' Both side blocks run the same ten machining routines, each given the current side's
            ' name.
            ShelfHoles(cb, PartName)
            HingeHoles(cb, PartName)
            DrawerHoles(cb, PartName)
            BlindDadoSides(cb, PartName)
            BackDadoSides(cb, PartName)
            BlindDadoShelves(cb, PartName)
            PilotHolesTopBottom(cb, PartName)
            CamHolesSides(cb, PartName)
            ToeKickDadoSides(cb, PartName)
            ClosetCamHoleSides(cb, PartName)

            ' PartName switches to Left Side before writing. The file name and the row's size,
            ' material and quantity therefore come from the Left Side part, while the geometry
            ' above was built with Right Side's name.
            PartName = "Left Side"
            DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & ".dxf")
            csv &= PartName & "_" & Number & ".dxf" & "," & PartName & "," & cb.Parts(PartName).Y & "," & cb.Parts(PartName).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Parts(PartName).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf
            ' Zeroing Left Side again means an extra part sized as Right Side fails the Left Side
            ' test below, so it produces one file instead of two.
            If cb.lstCabinetTypes(cb.CabinetType) = "Extra_part" Then
                cb.Parts("Left Side").X = 0
                cb.Parts("Left Side").Y = 0
            End If

        End If
        If cb.Parts("Left Side").X > 0 Then
            ' This mirrors the block above: for an extra part, Right Side borrows Height and Depth
            ' only long enough for the row below, then is zeroed.
            If cb.lstCabinetTypes(cb.CabinetType) = "Extra_part" Then
                cb.Parts("Right Side").X = cb.Height
                cb.Parts("Right Side").Y = cb.Depth
            End If
            PartName = "Left Side"
            SideLeftDXF(cb)
            ShelfHoles(cb, PartName)
            HingeHoles(cb, PartName)
            DrawerHoles(cb, PartName)
            BlindDadoSides(cb, PartName)
            BackDadoSides(cb, PartName)
            BlindDadoShelves(cb, PartName)
            PilotHolesTopBottom(cb, PartName)
            CamHolesSides(cb, PartName)
            ToeKickDadoSides(cb, PartName)
            ClosetCamHoleSides(cb, PartName)
            ' As in the first side block, the file and row use the opposite side's name and
            ' values.
            PartName = "Right Side"
            DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & ".dxf")
            csv &= PartName & "_" & Number & ".dxf" & "," & PartName & "," & cb.Parts(PartName).Y & "," & cb.Parts(PartName).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Parts(PartName).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf
            If cb.lstCabinetTypes(cb.CabinetType) = "Extra_part" Then
                cb.Parts("Right Side").X = 0
                cb.Parts("Right Side").Y = 0
            End If
        End If
        'Bottom
        If cb.FetureList("NoBottom").Cut = False And cb.Parts("Bottom").X > 0 Then
            ' The bottom is cut unless NoBottom is on. It gets the widest set of machining,
            ' including toe-kick holes and partition dados. All of it must be added before
            ' WriteDXF for it to appear in the file.
            BottomDXF(cb)
            BlindDadoBottomTop(cb, "Bottom")
            BackDadoBottom(cb)
            PocketHolesTopBottom(cb, "Bottom")
            ToeKickHoles(cb)
            CamHolesTops(cb, "Bottom")
            BottomEdgeholes(cb, "Bottom")
            PartionDado(cb, "Bottom")
            ClosetCamHole(cb, "Bottom")
            ' Only cabinet type 8 gets the drawer back notch and hole on its bottom. The console
            ' line just echoes that this branch ran.
            If cb.CabinetType = 8 Then
                Console.WriteLine("Yes")
                DrawerBackNotch(cb)
                DrawerBackHole(cb)
            End If
            PartName = "Bottom"

            DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & ".dxf")
            csv &= PartName & "_" & Number & ".dxf" & "," & PartName & "," & cb.Parts(PartName).Y & "," & cb.Parts(PartName).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Parts(PartName).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf
        End If
        'Top
        If cb.FetureList("NoTop").Cut = False And cb.Parts("Top").X > 0 Then
            ' The top repeats the bottom's sequence without the toe-kick holes and the type 8
            ' drawer features.
            TopDXF(cb)
            BlindDadoBottomTop(cb, "Top")
            BackDadoTop(cb)
            PocketHolesTopBottom(cb, "Top")
            CamHolesTops(cb, "Top")
            BottomEdgeholes(cb, "Top")
            PartionDado(cb, "Top")
            ClosetCamHole(cb, "Top")
            PartName = "Top"
            DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & ".dxf")
            csv &= PartName & "_" & Number & ".dxf" & "," & PartName & "," & cb.Parts(PartName).Y & "," & cb.Parts(PartName).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Parts(PartName).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf

        End If
        'Back Nailer
        If cb.FetureList("BackNailer").Cut And cb.Parts("Back Nailer").X > 0 Then
            ' The back nailer needs the BackNailer feature and a positive width. It gets its
            ' outline only, with no machining.
            BackNailerDXF(cb)
            PartName = "Back Nailer"
            DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & ".dxf")
            csv &= PartName & "_" & Number & ".dxf" & "," & PartName & "," & cb.Parts(PartName).Y & "," & cb.Parts(PartName).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Parts(PartName).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf
        End If
        'Toe Kick
        If cb.FetureList("ToeKickplate").Cut And cb.Parts("Toe Kick").X > 0 Then
            ' The toe kick plate gets its dado before the file is written.
            ToeKickDXF(cb)
            ToeKickPlateDado(cb)
            PartName = "Toe Kick"
            DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & ".dxf")
            csv &= PartName & "_" & Number & ".dxf" & "," & PartName & "," & cb.Parts(PartName).Y & "," & cb.Parts(PartName).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Parts(PartName).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf
        End If
        'Door
        If cb.Parts("Doors").Y > 0 And cb.Parts("Doors").X > 0 Then
            ' Doors need both dimensions positive. Unlike Doors2 and the drawer fronts, they do
            ' not check the Doors feature flag.
            If (cb.Parts("Doors").Y > 0) Then
                PartName = "Doors"
                DoorsDXF(cb)
                DoorsMDF(cb, PartName)
                DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & ".dxf")
                csv &= PartName & "_" & Number & ".dxf" & "," & PartName & "," & cb.Parts(PartName).Y & "," & cb.Parts(PartName).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Parts(PartName).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf
            End If
        End If
        ' The second door set needs the Doors feature and both Doors2 dimensions positive.
        If cb.FetureList("Doors").Cut And cb.Parts("Doors2").X > 0 Then
            If (cb.Parts("Doors2").Y > 0) Then
                PartName = "Doors2"
                DoorsDXF2(cb)
                DoorsMDF(cb, PartName)
                DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & ".dxf")
                csv &= PartName & "_" & Number & ".dxf" & "," & PartName & "," & cb.Parts(PartName).Y & "," & cb.Parts(PartName).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Parts(PartName).Qty * cb.Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf
            End If
        End If
        'Drawer Front
        If cb.FetureList("Doors").Cut And cb.DrawerFronts.Count > 0 Then
            ' Drawer fronts also need the DrawerHoles feature. The loop runs
            ' DrawerStyle.DrawerCount times, and not at all for a count of 0. It reads
            ' DrawerFronts(i) on each pass, so the list must hold at least that many entries.
            If cb.FetureList("DrawerHoles").cut = True Then
                Dim i As Integer
                For i = 0 To cb.DrawerStyle.DrawerCount - 1
                    DrawersDXF(cb, i)
                    DrawersMDF(cb, i)
                    PartName = "Drawer Front"
                    ' Each front gets its own file with the drawer index appended. For example,
                    ' cabinet 3 with two drawers gives "Drawer Front_3_0.dxf" and "Drawer
                    ' Front_3_1.dxf".
                    DXF.WriteDXF(SettingsFolder & "\DXF\" & PartName & "_" & Number & "_" & i & ".dxf")
                    ' Size and quantity come from each individual front. Thickness, material and
                    ' edge banding come from the shared "Drawer Front" part.
                    csv &= PartName & "_" & Number & "_" & i & ".dxf" & "," & PartName & "," & cb.DrawerFronts(i).Y & "," & cb.DrawerFronts(i).X & "," & cb.Parts(PartName).MaterialThickness & "," & cb.Parts(PartName).MaterialThickness & " " & cb.Parts(PartName).MaterialName & "," & Number & "," & cb.Qty * cb.DrawerFronts(i).Qty & ", 0, 0, F," & cb.Parts(PartName).EdgeBanding & vbCrLf
                Next
            End If
        End If
        ' Drawer boxes come last, only for non-extra cabinets with the DrawerBox feature. They
        ' append no row in this function.
        If cb.lstCabinetTypes(cb.CabinetType) <> "Extra_part" Then
            If cb.FetureList("DrawerBox").Cut = True Then Call DrawerBoxs(cb)
        End If
        ' Any messages gathered in ErrorMessage during the call appear together in one box, after
        ' all files are written.
        If ErrorMessage > "" Then
            MessageBox.Show(ErrorMessage)
        End If
        ' The returned text holds the rows appended during this call, each ending in CRLF. It is
        ' empty if no part qualified.
        Return csv
    End Function
End Module
