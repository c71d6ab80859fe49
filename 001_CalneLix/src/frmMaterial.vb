' Builds a form for editing each cabinet part's material thickness and material name, and saves
' the values. Load_TextBoxes fills a scrolling panel with one label and two text boxes per part,
' and records the boxes in two dictionaries keyed by part key. While frmSettings is editing, parts
' come from frmMain.ChangedSettings and saving rebuilds that collection. Otherwise a fresh cabinet
' is loaded, each part reads its material for the chosen cabinet type, and saving writes back per
' type. Save All writes the same values under every type listed in frmSettings' combo box.
Imports devDept.Eyeshot
Public Class frmMaterial
    Private lstMaterialThick As New Dictionary(Of String, TextBox)
    Private lstMaterialName As New Dictionary(Of String, TextBox)

    Private Sub frmMaterial_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        pnMaterial.Location = New Point(10, 10)
        ' Places this form 60 pixels right of and 30 pixels below frmSettings' top-left corner.
        Dim top As Integer = My.Forms.frmSettings.Top + 30
        Dim left As Integer = My.Forms.frmSettings.Left + 60

        pnMaterial.Size = New Point(GroupBox1.Width - 20, GroupBox1.Height - 20)
        Me.Location = New Point(left, top)
        ' Ends the form 60 pixels below the Save button.
        Me.Height = btnSave.Top + btnSave.Height + 60
        Load_TextBoxes()

    End Sub
    Public Sub Load_TextBoxes()
        Dim i As Integer
        Dim cab As New clsCabinet
        Dim y As Integer = 10
        Dim j As Integer = 1
        Dim spread As Integer = 20
        ' Clears the panel and both dictionaries first, so a repeated call does not add duplicate
        ' keys, which would throw.
        pnMaterial.Controls.Clear()
        lstMaterialName.Clear()
        lstMaterialThick.Clear()

        If My.Forms.frmSettings.Editing Then
            cab = My.Forms.frmMain.ChangedSettings
        Else
            cab.Load_Features
        End If
        For i = 0 To cab.Parts.Count - 1
            Dim txt As TextBox = New TextBox
            Dim txt2 As TextBox = New TextBox
            Dim lbl As Label = New Label
            Dim p As New Part
            ' This value is replaced below by the part at position i in Parts' own key order.
            p = cab.Parts(cab.Partlist(i))
            j = j + 1
            ' The new label still has its default width, so the thickness box starts just past
            ' where the label sits.
            txt.Location = New Point(lbl.Width, spread)
            txt.Width = 60
            txt2.Location = New Point(txt.Left + txt.Width + 10, spread)
            lbl.Location = New Point(4, spread)
            ' Each row moves down by one text box height plus 5 pixels.
            spread = txt.Top + txt.Height + 5
            p = cab.Parts(cab.Parts.Keys(i))
            ' The Tag keeps the Part so the save handlers can write the edited values back to it.
            txt.Tag = p
            If My.Forms.frmSettings.Editing = False Then
                ' Part names lose their spaces when used as the lookup name, so "Side Panel"
                ' becomes "SidePanel".
                p.GetMaterial(My.Forms.frmSettings.CabType, p.Name.Replace(" ", ""))
            End If
            txt.Text = p.MaterialThickness
            txt2.Text = p.MaterialName
            lbl.Text = p.Name
            pnMaterial.Controls.Add(txt)
            pnMaterial.Controls.Add(txt2)
            pnMaterial.Controls.Add(lbl)
            lstMaterialThick.Add(cab.Parts.Keys(i), txt)
            lstMaterialName.Add(cab.Parts.Keys(i), txt2)
        Next

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim i As Integer
        Dim Cab As New clsCabinet
        If My.Forms.frmSettings.Editing Then
            Cab = My.Forms.frmMain.ChangedSettings
        Else
            Cab.Load_Features
        End If
        If My.Forms.frmSettings.Editing Then
            ' The parts are re-added below under Partlist(i), which assumes Partlist follows the
            ' same order as the text boxes.
            My.Forms.frmMain.ChangedSettings.Parts.Clear
        End If
        For i = 0 To lstMaterialName.Count - 1
            Dim p As New Part
            p = lstMaterialThick(lstMaterialThick.Keys(i)).Tag
            p.MaterialThickness = lstMaterialThick(lstMaterialThick.Keys(i)).Text
            p.MaterialName = lstMaterialName(lstMaterialThick.Keys(i)).Text
            If My.Forms.frmSettings.Editing Then
                My.Forms.frmMain.ChangedSettings.Parts.Add(My.Forms.frmMain.ChangedSettings.Partlist(i), p)
            Else
                p.SavesUB(My.Forms.frmSettings.CabType, p.Name.Replace(" ", ""))
            End If
        Next
    End Sub

    Private Sub btnSaveAll_Click(sender As Object, e As EventArgs) Handles btnSaveAll.Click
        Dim i As Integer
        Dim x As Integer
        Dim TempBaseName As String
        Dim Cab As New clsCabinet
        If My.Forms.frmSettings.Editing Then
            Cab = My.Forms.frmMain.ChangedSettings
        Else
            Cab.Load_Features
        End If
        ' Each combo entry is used as the cabinet type name, so every type gets the same
        ' materials.
        For x = 0 To My.Forms.frmSettings.cboCabinetType.Items.Count - 1
            TempBaseName = My.Forms.frmSettings.cboCabinetType.Items(x)
            For i = 0 To lstMaterialName.Count - 1
                Dim p As New Part
                p = lstMaterialThick(lstMaterialThick.Keys(i)).Tag
                p.MaterialThickness = lstMaterialThick(lstMaterialThick.Keys(i)).Text
                p.MaterialName = lstMaterialName(lstMaterialThick.Keys(i)).Text
                p.SavesUB(TempBaseName, p.Name.Replace(" ", ""))
            Next

        Next
    End Sub
End Class
