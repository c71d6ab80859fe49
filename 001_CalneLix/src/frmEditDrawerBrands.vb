' Lets the user edit drawer slide brands, each kept as an XML file in the Brands settings folder.
' Choosing a brand deserializes it into per and rebuilds three parallel lists of text boxes, one
' row per glide: front hole, rear hole and length. AddTxtBoxes rebuilds every row and resets
' PreTop, while btnAddLength appends one row below PreTop. Saving reads the rows back into a fresh
' clsDrawers, and deleting removes the file and reloads the brand list.
Imports System.IO
Imports System.Xml.Serialization

Public Class frmEditDrawerBrands
    ''' <summary>
    ''' lstFront, lstRearHole and lstLength are parallel, so index i in each list belongs to the
    ''' same glide row.
    ''' </summary>
    Private lstFront As New List(Of TextBox)
    Private lstRearHole As New List(Of TextBox)
    Private lstLength As New List(Of TextBox)
    ''' <summary>
    ''' Holds the last brand loaded, and myLoad shows its glide count.
    ''' </summary>
    Private per As New clsDrawers

    Private Sub frmEditDrawerBrands_Load(sender As Object, e As EventArgs) Handles Me.Load
        myLoad()
    End Sub
    Private Sub myLoad()
        cboBrandcnt.Items.Clear()
        For i = 0 To 12
            cboBrandcnt.Items.Add(i)
        Next
        cboBrands.Items.Clear()
        Dim files As String()
        ' Directory.GetFiles throws if the Brands folder does not exist.
        files = Directory.GetFiles(SettingsFolder & "\Drawers\Brands")
        For Each file As String In files
            If Path.GetExtension(file) = ".xml" Then
                cboBrands.Items.Add(Path.GetFileNameWithoutExtension(file))
            End If
        Next
        ' Selecting index 0 loads the first brand's file and builds its rows. It is skipped when no
        ' .xml brand file exists.
        If cboBrands.Items.Count > 0 Then cboBrands.SelectedIndex = 0
        ' The count combo lists 0 to 12; its text is set directly so that a brand with more slides
        ' still shows its count.
        cboBrandcnt.Text = per.lstGlide.Count.ToString()
    End Sub
    Private Sub AddTxtBoxes(cnt As Integer)
        Dim i As Integer
        Dim txtFront As New TextBox
        Dim txtHoles As New TextBox
        Dim txtLength As New TextBox
        PreTop = 15
        GroupBox3.Controls.Clear()
        ' GroupBox3.Controls.Clear only detaches the old boxes, so they are disposed here before
        ' the lists are emptied.
        For Each lst As List(Of TextBox) In {lstFront, lstRearHole, lstLength}
            For Each t As TextBox In lst
                t.Dispose()
            Next
        Next
        lstFront.Clear()
        lstRearHole.Clear()
        lstLength.Clear()
        ' Columns sit at Left 15, 90 and 165 (60 wide plus a 15 gap). With boxes 20 high, rows
        ' start at tops 15, 40 and 65.
        For i = 0 To cnt - 1
            txtFront = New TextBox
            txtFront.Top = PreTop
            txtFront.Width = 60
            txtFront.Left = 15
            ' New rows get defaults: front 1.35, rear 2 and lengths 0, 2, 4 and so on.
            txtFront.Text = 1.35
            txtHoles = New TextBox
            txtHoles.Top = PreTop
            txtHoles.Width = 60
            txtHoles.Left = txtFront.Left + txtFront.Width + 15
            txtHoles.Text = 2
            txtLength = New TextBox
            txtLength.Top = PreTop
            txtLength.Width = 60
            txtLength.Left = txtHoles.Left + txtHoles.Width + 15
            txtLength.Text = i * 2
            lstFront.Add(txtFront)
            GroupBox3.Controls.Add(txtFront)
            lstRearHole.Add(txtHoles)
            GroupBox3.Controls.Add(txtHoles)
            lstLength.Add(txtLength)
            GroupBox3.Controls.Add(txtLength)
            PreTop = txtFront.Top + txtFront.Height + 5
        Next
        ' After the loop these variables hold the last row. When cnt is 0 they hold the unplaced
        ' boxes created above, so the group box shrinks to one box height plus 20.
        Label1.Left = txtFront.Left
        Label2.Left = txtHoles.Left
        Label3.Left = txtLength.Left
        GroupBox3.Height = txtFront.Top + txtFront.Height + 20
        btnSaveToStyle.Top = GroupBox3.Height + GroupBox3.Top + 15
        Me.Height = btnSaveToStyle.Height + btnSaveToStyle.Top + 50
    End Sub
    Private Sub btnEditBrand_Click(sender As Object, e As EventArgs) Handles btnEditBrand.Click

        Dim cnt As Integer
        ' Text that is not a whole number leaves the rows alone. A valid count rebuilds every row
        ' with defaults and drops any typed values.
        If Integer.TryParse(cboBrandcnt.Text, cnt) Then AddTxtBoxes(cnt)

    End Sub

    Private Sub btnSaveToStyle_Click(sender As Object, e As EventArgs) Handles btnSaveToStyle.Click
        Dim i As Integer
        Dim k As New clsDrawers
        Dim m As New clsGlide
        k.BrandName = cboBrands.Text
        For i = 0 To lstFront.Count - 1
            ' A row is saved only when none of its three boxes is empty; rows with a blank box are
            ' skipped.
            If lstFront(i).Text > "" And lstRearHole(i).Text > "" And lstLength(i).Text > "" Then
                m = New clsGlide
                m.FrontHole = lstFront(i).Text
                m.RearHole = lstRearHole(i).Text
                m.Length = lstLength(i).Text
                k.addGlide(m)
            End If
        Next
        ' Glides are stored in ascending Length order, whatever order the rows were entered in.
        k.lstGlide.Sort(Function(x, y) x.Length.CompareTo(y.Length))
        k.Save(k)
    End Sub

    Private Sub cboBrands_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboBrands.SelectedIndexChanged
        Dim i As Integer
        ' The file name comes from the combo's text, so that text must match an existing brand
        ' file or ReadAllText throws.
        Dim sr As String = File.ReadAllText(SettingsFolder & "\Drawers\Brands\" & cboBrands.Text & ".xml")
        Dim x As New XmlSerializer(GetType(clsDrawers))
        Dim Reader As New StringReader(sr)
        per = New clsDrawers
        per = x.Deserialize(Reader)

        ' The rows must exist before the loop below writes into them by index.
        AddTxtBoxes(per.lstGlide.Count)

        For i = 0 To per.lstGlide.Count - 1
            lstFront(i).Text = per.lstGlide(i).FrontHole
            lstRearHole(i).Text = per.lstGlide(i).RearHole
            lstLength(i).Text = per.lstGlide(i).Length
        Next
        cboBrandcnt.Text = per.lstGlide.Count.ToString()
    End Sub
    ''' <summary>
    ''' Top position for the next row; AddTxtBoxes resets it to 15, and each added row moves it
    ''' down.
    ''' </summary>
    Private PreTop As Integer = 15
    Private Sub btnAddLength_Click(sender As Object, e As EventArgs) Handles btnAddLength.Click
        Dim i As Integer
        Dim txtFront As New TextBox
        Dim txtHoles As New TextBox
        Dim txtLength As New TextBox
        txtFront = New TextBox
        txtFront.Top = PreTop
        txtFront.Width = 60
        txtFront.Left = 15
        txtFront.Text = 1.35
        txtHoles = New TextBox
        txtHoles.Top = PreTop
        txtHoles.Width = 60
        txtHoles.Left = txtFront.Left + txtFront.Width + 15
        txtHoles.Text = 2
        txtLength = New TextBox
        txtLength.Top = PreTop
        txtLength.Width = 60
        txtLength.Left = txtHoles.Left + txtHoles.Width + 15
        ' i is never assigned here, so the new row's length starts at 0.
        txtLength.Text = i * 2
        lstFront.Add(txtFront)
        GroupBox3.Controls.Add(txtFront)
        lstRearHole.Add(txtHoles)
        GroupBox3.Controls.Add(txtHoles)
        lstLength.Add(txtLength)
        GroupBox3.Controls.Add(txtLength)
        PreTop = txtFront.Top + txtFront.Height + 5
        GroupBox3.Height = txtFront.Top + txtFront.Height + 20
        btnSaveToStyle.Top = GroupBox3.Height + GroupBox3.Top + 15
        Me.Height = btnSaveToStyle.Height + btnSaveToStyle.Top + 50
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        System.IO.File.Delete(SettingsFolder & "\Drawers\Brands\" & cboBrands.Text & ".xml")
        ' Reloading refreshes the brand list and selects the first remaining brand, if any.
        myLoad()
    End Sub
End Class
