Imports System.IO

''' <summary>
''' Main form: the job's cabinets (type, size, drawer style and count, extra part), making their part DXFs and
''' parts CSV, importing a cabinet list, loading a parts CSV for nesting, and the settings forms.
''' </summary>
Public Class frmMain
    ''' <summary>Width, Height, Depth and Qty of the next cabinet.</summary>
    Public txtEntry() As TextBox
    ''' <summary>The job: every cabinet added, in order; cabinet n writes its files under number n + 1.</summary>
    Public Cabinets As New List(Of clsCabinet)
    ''' <summary>The job cabinet whose settings frmSettings edits when its Editing is True.</summary>
    Public ChangedSettings As clsCabinet
    ''' <summary>Drawer boxes that makeDXF adds while making a cabinet's parts; they are made after the cabinets.</summary>
    Public DrawerBoxes As New List(Of clsCabinet)

    Public Sub New()
        InitializeComponent()
        txtEntry = {txtWidth, txtHeight, txtDepth, txtQty}
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim c As New clsCabinet
        c.Load_Features()
        cboCabinetType.Items.Clear()
        For i = 0 To c.lstCabinetTypes.Count - 1
            cboCabinetType.Items.Add(c.lstCabinetTypes(i))
        Next
        If cboCabinetType.Items.Count > 0 Then cboCabinetType.SelectedIndex = 0
        cboParts.Items.Clear()
        For i = 0 To c.Partlist.Count - 1
            cboParts.Items.Add(c.Partlist(i))
        Next
        If cboParts.Items.Count > 0 Then cboParts.SelectedIndex = 0
        txtQty.Text = "1"
        GetStyles()
    End Sub

    Private Sub GetStyles()
        cboStyles.Items.Clear()
        For Each f As String In Directory.GetFiles(SettingsFolder & "\Drawers\Styles")
            If Path.GetExtension(f) = ".xml" Then
                cboStyles.Items.Add(Path.GetFileNameWithoutExtension(f))
            End If
        Next
        If cboStyles.Items.Count > 0 Then
            cboStyles.SelectedIndex = Math.Min(CInt(XMLReadSetting("Main", "DrawerStyle", 0, xmlCabSettingsFile)), cboStyles.Items.Count - 1)
        End If
    End Sub

    Private Sub cboStyles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboStyles.SelectedIndexChanged
        Dim ds As clsDrawerStyle = getDrawerStyleControl(cboStyles.Text)
        cboDrawerCount.Items.Clear()
        For i = 0 To ds.lstDrawerTypes.Count - 1
            cboDrawerCount.Items.Add(i + 1)
        Next
        If cboDrawerCount.Items.Count > 0 Then cboDrawerCount.SelectedIndex = 0
        XMLWriteSettings("Main", "DrawerStyle", cboStyles.SelectedIndex, xmlCabSettingsFile)
    End Sub

    ''' <summary>
    ''' Adds a cabinet built from the form's entries to the job: type, size and quantity, the type's saved
    ''' settings and features, the extra part, drawer style and count, and the style's drawer brand.
    ''' </summary>
    Public Sub Cabinet_Add()
        Dim c As New clsCabinet
        Dim cabType As String = cboCabinetType.Text

        For i = 0 To txtEntry.Length - 1
            If Not IsNumeric(txtEntry(i).Text) Then
                MessageBox.Show("Width, Height, Depth and Qty need to be numbers.")
                txtEntry(i).Focus()
                Return
            End If
        Next
        c.CabinetType = cboCabinetType.SelectedIndex
        c.Width = CDbl(txtEntry(0).Text)
        c.Height = CDbl(txtEntry(1).Text)
        c.Depth = CDbl(txtEntry(2).Text)
        c.Qty = CInt(txtEntry(3).Text)

        c.Load_Features()
        c.LoadSettings(cabType)
        c.PartName = cboParts.Text
        For Each f In c.FetureList.Values
            f.getSettings(cabType)
        Next
        c.DrawerStyle = getDrawerStyleControl(cboStyles.Text)
        c.DrawerStyle.DrawerCount = cboDrawerCount.Text
        c.DrawerBrand = getDrawerBrandControl(c.DrawerStyle.GlideName)
        c.LoadSettings(cabType)

        Cabinets.Add(c)
        lstCabinets.Items.Add(CabinetText(c))
    End Sub

    Private Function CabinetText(c As clsCabinet) As String
        Dim s As String = Cabinets.IndexOf(c) + 1 & ": " & c.lstCabinetTypes(c.CabinetType) & "  " &
            c.Width & " x " & c.Height & " x " & c.Depth & "  Qty " & c.Qty
        If c.lstCabinetTypes(c.CabinetType) = "Extra_part" Then s &= "  " & c.PartName
        If c.DrawerStyle IsNot Nothing Then s &= "  " & c.DrawerStyle.StyleName & " " & c.DrawerStyle.DrawerCount
        Return s
    End Function

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Cabinet_Add()
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        Dim n As Integer = lstCabinets.SelectedIndex
        If n < 0 Then Return
        Cabinets.RemoveAt(n)
        lstCabinets.Items.Clear()
        For Each c In Cabinets
            lstCabinets.Items.Add(CabinetText(c))
        Next
    End Sub

    ''' <summary>Opens the cabinet settings on the chosen job cabinet only (nothing is saved to file).</summary>
    Private Sub btnEditCabinet_Click(sender As Object, e As EventArgs) Handles btnEditCabinet.Click
        If lstCabinets.SelectedIndex < 0 Then Return
        ChangedSettings = Cabinets(lstCabinets.SelectedIndex)
        frmSettings.Editing = True
        frmSettings.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Makes every job cabinet's part DXFs in SettingsFolder\DXF, then the drawer boxes they add, and writes
    ''' all their rows to Parts.csv beside the DXFs. Returns the CSV file's path.
    ''' </summary>
    Public Function MakeParts() As String
        Dim partsCsv As String = ""
        Dim csvFile As String = SettingsFolder & "\DXF\Parts.csv"
        Directory.CreateDirectory(SettingsFolder & "\DXF")
        DrawerBoxes.Clear()
        For n = 0 To Cabinets.Count - 1
            partsCsv &= makeDXF(Cabinets(n), n + 1)
        Next
        ' Only the boxes of the job's cabinets are made, so a box cannot add boxes of its own.
        Dim boxes = DrawerBoxes.ToList()
        For n = 0 To boxes.Count - 1
            partsCsv &= makeDXF(boxes(n), Cabinets.Count + n + 1)
        Next
        File.WriteAllText(csvFile, partsCsv)
        lblStatus.Text = "Parts written to " & csvFile
        Return csvFile
    End Function

    Private Sub btnMakeParts_Click(sender As Object, e As EventArgs) Handles btnMakeParts.Click
        MakeParts()
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Using ofile As New OpenFileDialog With {.Filter = "comma separated values (*.csv)|*.csv|All files (*.*)|*.*"}
            If ofile.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim imp As New clsImport
            imp.readFile(ofile.FileName)
        End Using
    End Sub

    Private Sub btnLoadParts_Click(sender As Object, e As EventArgs) Handles btnLoadParts.Click
        LoadParts()
        lblStatus.Text = Material.Count & " materials, " & Material.Values.Sum(Function(m) m.Parts.Count) & " parts loaded for nesting"
    End Sub

    Private Sub btnCabinetSettings_Click(sender As Object, e As EventArgs) Handles btnCabinetSettings.Click
        frmSettings.Editing = False
        frmSettings.ShowDialog(Me)
    End Sub

    Private Sub btnDrawerSetup_Click(sender As Object, e As EventArgs) Handles btnDrawerSetup.Click
        Dim f As New frmDrawerSetup
        f.ShowDialog(Me)
        GetStyles()
    End Sub

    Private Sub btnDoorSetup_Click(sender As Object, e As EventArgs) Handles btnDoorSetup.Click
        Using f As New frmDoorSetup
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnGlobalSettings_Click(sender As Object, e As EventArgs) Handles btnGlobalSettings.Click
        Using f As New frmGlobalSettings
            f.ShowDialog(Me)
        End Using
    End Sub
End Class
