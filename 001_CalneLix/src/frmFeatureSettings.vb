' Lets the user edit one cabinet feature's settings and previews a single cabinet part in 3D. A
' feature object's public properties are filled by reflection from input controls whose Tag names
' the property. The result is stored back on frmSettings and, unless frmSettings is editing, saved
' for one or every cabinet type. makePart builds a temporary cabinet from frmMain's entries, sizes
' _Part3D from the chosen part, and hands it to Design1 as background work. When that work
' completes, Design1 zooms to fit the result.
Imports System.IO
Imports devDept.Eyeshot
Imports devDept.Graphics
Imports devDept.Geometry
Imports devDept.Eyeshot.Control
Imports devDept.Eyeshot.Entities


Public Class frmFeatureSettings
    ''' <summary>
    ''' Feature being edited; every save and script handler reads its properties, so it must be set
    ''' before those events fire.
    ''' </summary>
    Public Featrue
    ''' <summary>
    ''' Input controls paired to properties by Tag; a Boolean property's control must be a CheckBox,
    ''' because btnSave_Click casts it to one.
    ''' </summary>
    Public txtBox As New List(Of System.Windows.Forms.Control)
    ''' <summary>
    ''' Work object reused by every preview build; makePart overwrites its size and name each time.
    ''' </summary>
    Private _Part3D As New clsMake3DPart

    Private Sub frmFeatureSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim c As New clsCabinet

        CenterToParent()

        pnTxtboxes.Location = New System.Drawing.Point(15, 30)
        pnTxtboxes.Height = GroupBox1.Height - 35
        pnTxtboxes.Width = GroupBox1.Width - 30
        ' Script choices are the file names without extension from the Scripts folder, after a
        ' leading "none" entry.
        Dim files = Directory.GetFiles(modMyini.SettingsFolder & "\Scripts")

        cboScriptNames.Items.Clear()
        cboScriptNames.Items.Add("none")
        For Each file In files
            cboScriptNames.Items.Add(Path.GetFileNameWithoutExtension(file))
        Next

        cboPartName.Items.Clear()
        For i = 0 To c.Partlist.Count - 1
            cboPartName.Items.Add(c.Partlist(i))
        Next

        ' Changing SelectedIndex from its initial -1 raises cboPartName_SelectedIndexChanged, so
        ' the first part is built here and again by the call below.
        cboPartName.SelectedIndex = 0
        Dim H = Me.Width
        Dim w = CInt(Me.CreateGraphics.DpiX)

        makePart(cboPartName.Text)

        myResize()
    End Sub

    Private Sub frmFeatureSettings_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        myResize()
    End Sub

    Private Sub myResize()
        gbCad.Width = Me.Width - gbCad.Left - 30
        ' GroupBox3 sits under the CAD box, so its height is taken off the CAD box's height; the
        ' fixed numbers are margins.
        gbCad.Height = Me.Height - gbCad.Top - GroupBox3.Height - 60

        GroupBox1.Height = Me.Height - gbCad.Top - GroupBox2.Height - 80

        GroupBox2.Top = GroupBox1.Height + 10
        pnTxtboxes.Height = GroupBox1.Height - pnTxtboxes.Top - 10
        GroupBox3.Top = gbCad.Top + gbCad.Height

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        ' Cut and Save are skipped by the general copy, and Cut is taken from chkCut instead;
        ' indexed properties are skipped because SetValue is called without an index.
        For Each p As Reflection.PropertyInfo In Featrue.GetType.GetProperties

            Console.WriteLine(p.GetType)
            If p.Name = "Cut" Then
                p.SetValue(Featrue, chkCut.Checked)
            End If

            If p.Name <> "Cut" And p.Name <> "Save" Then
                If p.GetIndexParameters.Length = 0 Then
                    For n = 0 To txtBox.Count - 1

                        ' A control is matched to a property by comparing its Tag with the
                        ' property name; controls with no matching property are ignored.
                        If txtBox(n).Tag = p.Name Then
                            Dim c = p.GetType
                            If p.PropertyType.Name = "Double" Or p.PropertyType.Name = "Int32" Then
                                If IsNumeric(txtBox(n).Text) Then

                                    If p.PropertyType.Name = "Int32" Then
                                        p.SetValue(Featrue, Convert.ToInt32(txtBox(n).Text))
                                    ElseIf p.PropertyType.Name = "Double" Then
                                        p.SetValue(Featrue, CDbl(txtBox(n).Text))
                                    End If
                                    If frmSettings.Editing Then
                                    End If
                                Else

                                    ' Returning here leaves any properties already copied in this
                                    ' pass on the feature, and nothing is stored on frmSettings or
                                    ' saved.
                                    MessageBox.Show("The value of " & txtBox(n).Tag & " Needs to be a number.")
                                    txtBox(n).Focus()
                                    Return
                                End If
                            Else
                                If p.PropertyType.Name = "Boolean" Then
                                    Console.Write("yes")
                                    Dim cb As CheckBox
                                    cb = CType(txtBox(n), CheckBox)
                                    p.SetValue(Featrue, cb.Checked)
                                Else

                                    p.SetValue(Featrue, CType(txtBox(n).Text, String))
                                End If
                            End If

                        End If
                    Next
                End If
            End If
        Next

        frmSettings.editFeature = Featrue

        ' When frmSettings is not editing, the feature is saved under frmSettings.CabType; the
        ' preview is rebuilt either way.
        If Not frmSettings.Editing Then
            Featrue.SavesUB(frmSettings.CabType)
        End If

        makePart(cboPartName.Text)

    End Sub

    ''' <summary>
    ''' Same copy as btnSave_Click, but only number values are checked for numbers, and Boolean
    ''' properties keep their current value.
    ''' </summary>
    Private Sub btnSaveAll_Click(sender As Object, e As EventArgs) Handles btnSaveAll.Click
        For Each p As Reflection.PropertyInfo In Featrue.GetType.GetProperties

            If p.Name = "Cut" Then
                p.SetValue(Featrue, chkCut.Checked)
            End If

            If p.Name <> "Cut" And p.Name <> "Save" Then
                If p.GetIndexParameters.Length = 0 Then
                    For n = 0 To txtBox.Count - 1

                        If txtBox(n).Tag = p.Name Then
                            Dim c = p.GetType

                            If p.PropertyType.Name = "Double" Or p.PropertyType.Name = "Int32" Then
                                If IsNumeric(txtBox(n).Text) Then

                                    ' The text goes through Double first and is then converted to
                                    ' the property type; for an Int32 property, Convert.ChangeType
                                    ' rounds half to even, so "2.5" stores 2 and "3.5" stores 4.
                                    p.SetValue(Featrue, Convert.ChangeType(CDbl(txtBox(n).Text), p.PropertyType))
                                    If frmSettings.Editing Then
                                    End If
                                Else
                                    MessageBox.Show("The value of " & txtBox(n).Tag & " Needs to be a number.")
                                    txtBox(n).Focus()
                                    Return
                                End If
                            Else

                                If p.PropertyType.Name = "Boolean" Then
                                Else
                                    p.SetValue(Featrue, CType(txtBox(n).Text, String))

                                End If
                            End If

                        End If
                    Next

                End If
            End If
        Next

        frmSettings.editFeature = Featrue
        If Not frmSettings.Editing Then
            ' The same feature is saved once per entry in frmSettings' cabinet-type list; the
            ' preview is not rebuilt here.
            For n = 0 To frmSettings.cboCabinetType.Items.Count - 1
                Featrue.Cut = chkCut.Checked
                Featrue.SavesUB(frmSettings.cboCabinetType.Items(n))
            Next
        End If

    End Sub

    Private Sub chkCut_CheckedChanged(sender As Object, e As EventArgs) Handles chkCut.CheckedChanged
        ' Keeps the matching item in frmSettings.lstFeatures, keyed by chkCut's Tag, in step with
        ' the checkbox.
        frmSettings.lstFeatures(CStr(chkCut.Tag)).Checked = chkCut.Checked
    End Sub

    Private Sub cboScriptNames_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboScriptNames.SelectedIndexChanged
        ' The copy into the ScriptName control does not depend on the current property, so the
        ' result equals a single pass; each pass through the loop also writes Cut from chkCut.
        For Each p As Reflection.PropertyInfo In Featrue.GetType.GetProperties
            Console.WriteLine(p.GetType)
            If p.Name = "Cut" Then
                p.SetValue(Featrue, chkCut.Checked)
            End If

            If p.Name <> "Cut" And p.Name <> "Save" Then
                If p.GetIndexParameters.Length = 0 Then
                    For n = 0 To txtBox.Count - 1

                        If txtBox(n).Tag = "ScriptName" Then
                            txtBox(n).Text = cboScriptNames.Text
                        End If
                    Next
                End If
            End If
        Next
    End Sub

    Private Sub makePart(partname)
        Dim c As New clsCabinet
        Dim cabType As String
        Dim dr As New Doors

        c.CabinetType = frmSettings.cboCabinetType.SelectedIndex
        cabType = frmSettings.cboCabinetType.Text

        ' All three frmMain entries must be numeric, or the preview falls back to a 30 x 30 x 12
        ' cabinet; for example, width "24" with an empty height uses 30, 30, 12.
        If _
            IsNumeric(frmMain.txtEntry(0).Text) And
            IsNumeric(frmMain.txtEntry(1).Text) And
                IsNumeric(frmMain.txtEntry(2).Text) Then

            c.Width = CDbl(frmMain.txtEntry(0).Text)
            c.Height = CDbl(frmMain.txtEntry(1).Text)
            c.Depth = CDbl(frmMain.txtEntry(2).Text)
        Else
            c.Width = 30
            c.Height = 30
            c.Depth = 12

        End If


        c.Qty = 1

        c.Load_Features()
        ' Settings are loaded before the per-feature settings, and again at 245 after the drawer
        ' style and brand are set.
        c.LoadSettings(cabType)

        c.PartName = frmMain.cboParts.Text
        Dim key = c.FetureList.Keys.ToList
        For r = 0 To c.FetureList.Count - 1
            Dim f = c.FetureList(key(r))
            f.getSettings(cabType)

            If f.name = "Add Doors" Then

                dr = c.FetureList("Doors")
            End If
        Next

        c.DrawerStyle = modMisc.getDrawerStyleControl(frmMain.cboStyles.Text)
        c.DrawerStyle.DrawerCount = frmMain.cboDrawerCount.Text
        c.DrawerBrand = modMisc.getDrawerBrandControl(c.DrawerStyle.GlideName)

        c.LoadSettings(cabType)

        ' makeDXF runs before c.Parts is read, since the part dimensions below come from that
        ' cabinet.
        Call makeDXF(c, 0)

        ' The part's Y becomes the 3D width and its X the length; the name must be a key of
        ' c.Parts.
        _Part3D.Width = c.Parts(partname).Y
        _Part3D.Length = c.Parts(partname).X
        _Part3D.ThickNess = c.Parts(partname).MaterialThickness

        ' AddLayerMat skips layers that already exist, so calling this on every rebuild adds no
        ' duplicate layers or materials.
        Call LoadMaterials()
        _Part3D.Initialize = True
        _Part3D.PartName = partname

        Try
            ' StartWork runs _Part3D as background work; the view is fitted only later, in
            ' Design1_WorkCompleted, and an exception thrown by the call itself is discarded.
            Design1.StartWork(_Part3D)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Design1_WorkCompleted(sender As Object, e As devDept.WorkCompletedEventArgs) Handles Design1.WorkCompleted
        Design1.ZoomFit()
        Design1.Refresh()

    End Sub

    Private Sub AddLayerMat(ByVal name As String, ByVal col As Color, Optional mat As Material = Nothing)
        ' An existing layer is left as it is, including its material, even if a different color or
        ' material is passed.
        If Design1.Layers.Contains(name) Then Return
        Design1.Layers.Add(name, col)
        If Not (mat Is Nothing) Then
            Design1.Materials.Add(mat)
            Design1.Layers(name).MaterialName = mat.Name
        End If
    End Sub

    Private Function ImageMat(ByVal name As String, ByVal texture As Bitmap) As Material
        ' Builds a textured material from the bitmap, using fixed colors, inch and pound units, a
        ' density and a texture length.
        Dim m As Material = texture.CreateMaterial(name, Color.FromArgb(100, 100, 100), Color.White)
        m.LinearUnits = linearUnitsType.Inches
        m.MassUnits = massUnitsType.Pound
        m.Density = 0.0000006
        m.TextureLength = 300.0F
        m.Environment = 0.01F
        Return m
    End Function

    Private Sub LoadMaterials()

        Dim lindbergoakmat As devDept.Eyeshot.Material
        Dim plasticmat As devDept.Eyeshot.Material
        ' The oak texture is read from the Images folder under the settings folder on each call.
        Dim woodbmap = New Bitmap(File.OpenRead(modMyini.SettingsFolder.ToString & "\Images\Lindberg oak.jpg"))

        lindbergoakmat = ImageMat(Layers.LindbergWoodLayer, woodbmap)


        AddLayerMat(Layers.LindbergWoodLayer, Color.FromArgb(168, 147, 142), lindbergoakmat)
        plasticmat = New devDept.Eyeshot.Material("Plastic", Color.White) With {
                .Density = 0.0000006,
                .Environment = 0.02F,
                .Shininess = 1.0F,
                    .MassUnits = massUnitsType.Pound
                 }

        AddLayerMat(Layers.PlasticLayer, Color.Black, plasticmat)

    End Sub

    Private Sub InitMaterials()


        Dim part As Entity = _Part3D.GetTopBlock.Entities(0)

    End Sub

    Private Sub Design1_Click(sender As Object, e As EventArgs) Handles Design1.Click

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub

    Private Sub cboPartName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPartName.SelectedIndexChanged
        makePart(cboPartName.Text)
        ' The part is rebuilt first, then the active viewport is switched to a preset view.
        Design1.ActiveViewport.SetView(CType(30, viewType))
    End Sub
End Class
