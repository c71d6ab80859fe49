Imports System.IO
Imports Xunit

''' <summary>
''' Drives a job through the main form: adding cabinets, making their part files, importing a
''' cabinet CSV and reading a parts CSV back through modNest.LoadParts.
''' </summary>
Public Class CabinetJobTests
    <Fact>
    Public Sub AddCabinetFromTheMainFormListsItInTheJob()
        Dim f = MainForm()
        ' The arguments after the form are type, width, height, depth and quantity, as the asserts
        ' below read them back: 30 wide, 36 high, 12 deep, 2 off.
        AddCabinet(f, "Wall", 30, 36, 12, 2)

        Assert.Equal(1, f.Cabinets.Count)
        Dim c = f.Cabinets(0)
        ' CabinetType is an index into lstCabinetTypes, so the type's name is read back through
        ' that list.
        Assert.Equal("Wall", c.lstCabinetTypes(c.CabinetType))
        Assert.Equal({30.0, 36.0, 12.0}, {c.Width, c.Height, c.Depth})
        Assert.Equal(2, c.Qty)
        Assert.Equal(1, c.DrawerStyle.DrawerCount)
        Assert.NotEmpty(c.DrawerBrand.lstGlide)
        ' The list entry begins with the cabinet's number counted from 1, then type, width x
        ' height x depth and quantity; StartsWith leaves anything after it unchecked.
        Assert.StartsWith("1: Wall  30 x 36 x 12  Qty 2", CStr(f.lstCabinets.Items(0)))
    End Sub

    <Fact>
    Public Sub MakePartsWritesDxfsAndACsvThatLoadPartsReadsBack()
        Dim f = MainForm()
        AddCabinet(f, "Base", 24, 30, 24, 1)
        AddCabinet(f, "Wall", 30, 36, 12, 3)

        ' MakeParts returns the CSV's path; each row's first column names a DXF file that sits in
        ' the same folder, which the loop below checks.
        Dim csvFile = f.MakeParts()
        Dim rows = File.ReadAllLines(csvFile).Select(Function(l) l.Split(","c)).ToList()
        ' The number after the underscore tells the two cabinets' parts apart, so each cabinet's
        ' left side has a file of its own.
        Assert.Contains(rows, Function(r) r(0) = "Left Side_1.dxf")
        Assert.Contains(rows, Function(r) r(0) = "Left Side_2.dxf")
        For Each r In rows
            Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(csvFile), r(0))), r(0))
        Next

        CalneLix.modNest.LoadParts(csvFile)
        Dim parts = CalneLix.modNest.Material.Values.SelectMany(Function(m) m.Parts).ToList()
        ' Column 7 is a row's quantity, and the loaded part count equals the sum of that column
        ' over all rows.
        Assert.Equal(rows.Sum(Function(r) CInt(r(7))), parts.Count)
        ' The wall cabinet's sides: its height long, its depth less the back wide, one per side per cabinet.
        Dim wallSide = f.Cabinets(1).Parts("Left Side")
        ' Unit_Number 2 is the wall cabinet, made 3 off, so its left side is loaded three times.
        Dim sides = parts.Where(Function(p) p.Part_Name = "Left Side" And p.Unit_Number = 2).ToList()
        Assert.Equal(3, sides.Count)
        ' A loaded part's Length is the sized part's Y and its Width its X; X is 36, the height
        ' given to AddCabinet.
        Assert.Equal(wallSide.Y, CDbl(sides(0).Length))
        Assert.Equal(wallSide.X, CDbl(sides(0).Width))
        Assert.Equal(36.0, wallSide.X)
    End Sub

    <Fact>
    Public Sub ImportingACabinetCsvAddsItsCabinets()
        Dim folder = Seed()
        Dim f = MainForm()
        ' The answers frmImport would give for each code, as a past import stored them.
        File.WriteAllText(folder & "/ImportTable.bin",
            "<?xml version=""1.0""?><ArrayOfClsImport>" &
            "<clsImport><realName>Base</realName><importName>B24</importName><drawerType>Standard</drawerType><drawerCount>1</drawerCount><PartName>Top</PartName></clsImport>" &
            "<clsImport><realName>Wall</realName><importName>W30</importName><drawerType>Standard</drawerType><drawerCount>1</drawerCount><PartName>Top</PartName></clsImport>" &
            "</ArrayOfClsImport>")
        Dim csv = Path.Combine(folder, "job.csv")
        ' A header row, then one row per cabinet; B24 and W30 are the importName codes in the
        ' table written above, which maps them to Base and Wall.
        File.WriteAllLines(csv, {"Code,Width,Height,Depth,Qty", "B24,24,34.5,24,2", "W30,30,30,12,1"})

        Dim imp As New CalneLix.clsImport
        ' readFile gets only the path, yet the cabinets it reads appear in f's list.
        imp.readFile(csv)

        Assert.Equal(2, f.Cabinets.Count)
        Assert.Equal("Base", f.Cabinets(0).lstCabinetTypes(f.Cabinets(0).CabinetType))
        Assert.Equal({24.0, 34.5, 24.0}, {f.Cabinets(0).Width, f.Cabinets(0).Height, f.Cabinets(0).Depth})
        Assert.Equal(2, f.Cabinets(0).Qty)
        Assert.Equal("Wall", f.Cabinets(1).lstCabinetTypes(f.Cabinets(1).CabinetType))
        Assert.Equal(30.0, f.Cabinets(1).Width)
    End Sub

    <Fact>
    Public Sub LoadPartsStopsWithAMessageOnALineTooShort()
        Dim folder = Seed()
        Dim csv = Path.Combine(folder, "short.csv")
        ' The second line has three fields, against nine in the first.
        File.WriteAllLines(csv, {"Top_1.dxf,Top,22.5,23.25,0.75,0.75 Maple,1,1, 0", "Back_1.dxf,Back,30"})

        ' Without the helper the message box would wait for a click and hold up the test.
        Dim shown = CloseMessageBoxDuring(Sub() CalneLix.modNest.LoadParts(csv))

        Assert.Equal("There is an issue with the selected CSV file", shown)
        ' The good first line was read before the short one stopped the load.
        Assert.Single(CalneLix.modNest.Material.Values.SelectMany(Function(m) m.Parts))
    End Sub

    ''' <summary>Runs an action that shows a MessageBox, closes the box when it shows and returns its text.</summary>
    Friend Shared Function CloseMessageBoxDuring(action As Action) As String
        ' Stays Nothing if no message box shows while the action runs.
        Dim text As String = Nothing
        ' A form Timer ticks on the UI thread, and its ticks still fire while the modal box runs
        ' its own message loop.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each frm As Form In Application.OpenForms
                                   If frm.GetType.Name.Contains("MessageBox") Then
                                       ' Mono's box draws its message itself and keeps it in a field.
                                       text = frm.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm)
                                       frm.Close()
                                       ' Only the first message box found is read and closed.
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        action()
        ' Stopped once the action returns, so the timer cannot close a box shown later.
        t.Stop()
        Return text
    End Function
End Class
