Imports System.IO

''' <summary>
''' Cabinet-type settings: lists the cabinet types and, for the chosen one, its construction, MDF door and drawer
''' styles, and each feature with its Cut check and a button that opens frmFeatureSettings on it. With Editing False
''' the type's defaults are edited and saved to Cabinets.xml; with Editing True the job cabinet
''' frmMain.ChangedSettings is edited and nothing is saved to file.
''' </summary>
Public Class frmSettings
    Public Editing As Boolean
    ''' <summary>Settings section prefix of the chosen cabinet type.</summary>
    Public CabType As String = ""
    ''' <summary>The feature that frmFeatureSettings hands back when it saves.</summary>
    Public editFeature As Object
    ''' <summary>One Cut check per feature, by feature key.</summary>
    Public lstFeatures As New Dictionary(Of String, CheckBox)
    Private _features As Dictionary(Of String, Object)
    ''' <summary>The cabinet whose construction and MDF styles are shown: the job cabinet, or the type's.</summary>
    Private _cabinet As clsCabinet

    Private Sub frmSettings_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Return
        Dim c As New clsCabinet
        c.Load_Features()
        cboCabinetType.Items.Clear()
        For i = 0 To c.lstCabinetTypes.Count - 1
            cboCabinetType.Items.Add(c.lstCabinetTypes(i))
        Next
        cboCabinetType.Enabled = Not Editing
        Dim index As Integer = If(Editing, frmMain.ChangedSettings.CabinetType, 0)
        If cboCabinetType.SelectedIndex = index Then
            LoadFeatures()
        Else
            cboCabinetType.SelectedIndex = index
        End If
    End Sub

    Private Sub cboCabinetType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCabinetType.SelectedIndexChanged
        LoadFeatures()
    End Sub

    ''' <summary>Lists the features and styles: the job cabinet's own, or a new cabinet's read from the type's settings.</summary>
    Private Sub LoadFeatures()
        CabType = cboCabinetType.Text
        If Editing Then
            _cabinet = frmMain.ChangedSettings
            _features = frmMain.ChangedSettings.FetureList
        Else
            Dim c As New clsCabinet
            c.Load_Features()
            c.LoadSettings(CabType)
            _cabinet = c
            _features = c.FetureList
            For Each f In _features.Values
                f.getSettings(CabType)
            Next
        End If

        LoadStyles()
        pnFeatures.Controls.Clear()
        lstFeatures.Clear()
        Dim top As Integer = 5
        For Each key In _features.Keys
            Dim f = _features(key)
            Dim chk As New CheckBox With {.Text = f.Name, .Tag = key, .Checked = f.Cut, .Left = 5, .Top = top, .Width = 200}
            AddHandler chk.CheckedChanged, AddressOf chkFeature_CheckedChanged
            pnFeatures.Controls.Add(chk)
            lstFeatures.Add(key, chk)
            If f.HasButton Then
                Dim btn As New Button With {.Text = "Settings", .Tag = key, .Left = 210, .Top = top - 2, .Width = 80}
                AddHandler btn.Click, AddressOf btnFeature_Click
                pnFeatures.Controls.Add(btn)
            End If
            top += 28
        Next
    End Sub

    ''' <summary>Shows the cabinet's construction option and its MDF door and drawer styles: "Slab" or a style in Doors.</summary>
    Private Sub LoadStyles()
        cboConstruction.Items.Clear()
        cboConstruction.Items.AddRange(New clsConstructionOptions().Options().ToArray())
        cboConstruction.SelectedIndex = _cabinet.constructionType
        For Each cbo In {cboMDFDoor, cboMDFDrawer}
            cbo.Items.Clear()
            cbo.Items.Add("Slab")
            For Each f In Directory.GetFiles(SettingsFolder & "\Doors", "*.bin")
                cbo.Items.Add(Path.GetFileNameWithoutExtension(f))
            Next
        Next
        cboMDFDoor.SelectedItem = If(_cabinet.MDFDoor = "", "Slab", _cabinet.MDFDoor)
        cboMDFDrawer.SelectedItem = If(_cabinet.MDFDrawer = "", "Slab", _cabinet.MDFDrawer)
    End Sub

    Private Sub cboConstruction_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboConstruction.SelectedIndexChanged
        If cboConstruction.SelectedIndex >= 0 Then _cabinet.constructionType = cboConstruction.SelectedIndex
    End Sub

    Private Sub cboMDFDoor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMDFDoor.SelectedIndexChanged
        If cboMDFDoor.SelectedIndex >= 0 Then _cabinet.MDFDoor = CStr(cboMDFDoor.SelectedItem)
    End Sub

    Private Sub cboMDFDrawer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMDFDrawer.SelectedIndexChanged
        If cboMDFDrawer.SelectedIndex >= 0 Then _cabinet.MDFDrawer = CStr(cboMDFDrawer.SelectedItem)
    End Sub

    Private Sub chkFeature_CheckedChanged(sender As Object, e As EventArgs)
        _features(CStr(sender.Tag)).Cut = CType(sender, CheckBox).Checked
    End Sub

    Private Sub btnFeature_Click(sender As Object, e As EventArgs)
        Using frm = FeatureForm(CStr(sender.Tag))
            frm.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' A frmFeatureSettings on one feature: a labelled box per property (a CheckBox for a Boolean) tagged with the
    ''' property name, the Cut check tagged with the feature key, and the feature's picture.
    ''' </summary>
    Public Function FeatureForm(key As String) As frmFeatureSettings
        Dim f = _features(key)
        Dim frm As New frmFeatureSettings
        frm.Featrue = f
        editFeature = Nothing
        Dim top As Integer = 5
        For Each p As Reflection.PropertyInfo In f.GetType.GetProperties
            If p.Name = "Cut" Or p.Name = "Save" Or p.GetIndexParameters.Length > 0 Then Continue For
            Dim value = p.GetValue(f)
            Dim lbl As New Label With {.Text = f.lblName, .Left = 5, .Top = top + 3, .Width = 150}
            Dim ctl As Control
            If p.PropertyType Is GetType(Boolean) Then
                ctl = New CheckBox With {.Checked = value}
            Else
                ctl = New TextBox With {.Text = CStr(value)}
            End If
            ctl.Tag = p.Name
            ctl.Left = 160
            ctl.Top = top
            ctl.Width = 150
            frm.pnTxtboxes.Controls.Add(lbl)
            frm.pnTxtboxes.Controls.Add(ctl)
            frm.txtBox.Add(ctl)
            top += 26
        Next
        frm.chkCut.Tag = key
        frm.chkCut.Checked = f.Cut
        Dim image As String = SettingsFolder & "\Images\" & f.Images
        If f.Images <> "" AndAlso File.Exists(image) Then
            frm.PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            frm.PictureBox1.Image = Drawing.Image.FromStream(File.OpenRead(image))
        End If
        Return frm
    End Function

    ''' <summary>
    ''' Saves the type's construction and MDF styles and every feature, with its Cut check; while editing a job cabinet
    ''' nothing is saved.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Editing Then Return
        _cabinet.SavesUB(CabType)
        For Each f In _features.Values
            f.SavesUB(CabType)
        Next
    End Sub

    Private Sub btnMaterial_Click(sender As Object, e As EventArgs) Handles btnMaterial.Click
        Using frm As New frmMaterial
            frm.ShowDialog(Me)
        End Using
    End Sub
End Class
