' Edits drawer styles kept as XML files under SettingsFolder's Drawers\Styles folder, with glide
' brands listed from Drawers\Brands. Picking a style deserializes it into drawerStyle and adds one
' count entry per drawer type. Picking an entry rebuilds one row of three text boxes per drawer
' and fills them from that type. The three text box lists are shared by the fill, add and save
' paths, and are always rebuilt together. Saving writes the rows back into the loaded style, or
' creates a one-drawer style when the typed name is not listed, while adding appends a type with
' one more drawer and default sizes.
Imports System.IO
Imports System.Xml.Serialization
Public Class frmDrawerSetup
    ''' <summary>
    ''' Index i in each list is drawer i of the selected type; AddTxtBoxes clears and refills all
    ''' three at once, so their counts stay equal.
    ''' </summary>
    Dim lstFront As New List(Of TextBox)
    Dim lstHole As New List(Of TextBox)
    Dim lstBoxHeight As New List(Of TextBox)
    ''' <summary>
    ''' Replaced on each style selection and changed in place by AddType and the save path, so a
    ''' save writes whatever this holds.
    ''' </summary>
    Dim drawerStyle As New clsDrawerStyle
    Private Sub frmDrawerSetup_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Me.Dispose()
    End Sub
    Private Sub frmDrawerSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        ' GroupBox3 sits directly under GroupBox2, and AddTxtBoxes grows it and the controls below
        ' it from that top.
        GroupBox3.Top = GroupBox2.Top + GroupBox2.Height
        GetStyles()
    End Sub
    ''' <summary>
    ''' Builds cnt rows of three 60-pixel boxes spaced 15 apart, so the left edges are 15, 90 and
    ''' 165. Each row starts 5 pixels below the previous one, and the first row starts at 15.
    ''' </summary>
    Private Sub AddTxtBoxes(ByVal cnt As Integer)
        Dim i As Integer
        ' These start values let the sizing after the loop run when cnt is zero; it then uses this
        ' unplaced box.
        Dim txtfront As New TextBox
        Dim txthole As New TextBox
        Dim txtBoxheight As New TextBox
        Dim intTop As Integer
        intTop = 15
        GroupBox3.Controls.Clear()
        lstFront.Clear()
        lstHole.Clear()
        lstBoxHeight.Clear()
        For i = 0 To cnt - 1
            txtfront = New TextBox() With {.Top = intTop, .Width = 60, .Left = 15}
            txthole = New TextBox() With {.Top = intTop, .Width = 60, .Left = txtfront.Left + txtfront.Width + 15}
            txtBoxheight = New TextBox() With {.Top = intTop, .Width = 60, .Left = txthole.Left + txthole.Width + 15}
            lstFront.Add(txtfront)

            GroupBox3.Controls.Add(txtfront)
            lstHole.Add(txthole)
            GroupBox3.Controls.Add(txthole)
            lstBoxHeight.Add(txtBoxheight)
            GroupBox3.Controls.Add(txtBoxheight)
            intTop = txtfront.Top + txtfront.Height + 5
        Next
        ' The group box ends 20 below the last row, the buttons sit 15 below it, and the form ends
        ' 50 below the buttons.
        GroupBox3.Height = txtfront.Top + txtfront.Height + 20
        btnAddType.Top = GroupBox3.Height + GroupBox3.Top + 15
        btnSaveToStyle.Top = GroupBox3.Height + GroupBox3.Top + 15
        Me.Height = btnSaveToStyle.Height + btnSaveToStyle.Top + 50
    End Sub

    Private Sub GetStyles()
        Dim drawerFiles As String()
        drawerFiles = Directory.GetFiles(SettingsFolder & "\Drawers\Styles")
        cboStyles.Items.Clear()
        For Each file In drawerFiles
            ' Only .xml files are listed, by bare name, which cboStyles_SelectedIndexChanged joins
            ' back into a path.
            If System.IO.Path.GetExtension(file) = ".xml" Then
                cboStyles.Items.Add(System.IO.Path.GetFileNameWithoutExtension(file))
            End If
        Next
        cboBrands.Items.Clear()

        drawerFiles = Directory.GetFiles(SettingsFolder & "\Drawers\Brands")
        For Each file In drawerFiles
            If System.IO.Path.GetExtension(file) = ".xml" Then
                cboBrands.Items.Add(System.IO.Path.GetFileNameWithoutExtension(file))
            End If
        Next
    End Sub

    Private Sub cboStyles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboStyles.SelectedIndexChanged
        Dim styleXml As String
        ' The path is rebuilt from the combo text, so the entry must match a file name without its
        ' extension.
        styleXml = System.IO.File.ReadAllText(SettingsFolder & "\Drawers\Styles\" & cboStyles.Text & ".xml")
        Dim serializer As New XmlSerializer(GetType(clsDrawerStyle))
        Dim reader As New StringReader(styleXml)
        Dim loadedStyle As Object
        loadedStyle = serializer.Deserialize(reader)
        drawerStyle = loadedStyle
        Dim i As Integer
        cboDrawerCount.Items.Clear()
        ' Entry number i+1 stands for type index i and is also the row count used for that type.
        For i = 0 To drawerStyle.lstDrawerTypes.Count - 1
            cboDrawerCount.Items.Add(i + 1)
        Next
        ' Setting the index raises cboDrawerCount_SelectedIndexChanged, which reads drawerStyle, so drawerStyle
        ' must be assigned first. A style with no types makes this throw.
        cboDrawerCount.SelectedIndex = 0

        For i = 0 To cboBrands.Items.Count - 1
            ' If no brand name equals GlideName, the brand selection is left as it was.
            If cboBrands.Items(i) = drawerStyle.GlideName Then
                cboBrands.SelectedIndex = i
                Exit For
            End If
        Next

    End Sub

    Private Sub cboDrawerCount_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDrawerCount.SelectedIndexChanged
        ' Entry n builds n rows, then type n-1's drawers 0 to n-1 fill them.
        AddTxtBoxes(cboDrawerCount.Text)
        Dim i As Integer

        For i = 0 To lstFront.Count - 1
            lstFront(i).Text = drawerStyle.lstDrawerTypes(cboDrawerCount.Text - 1).lstDrawerType(i).FrontHeight
            lstHole(i).Text = drawerStyle.lstDrawerTypes(cboDrawerCount.Text - 1).lstDrawerType(i).DistanceUpFromBottom
            lstBoxHeight(i).Text = drawerStyle.lstDrawerTypes(cboDrawerCount.Text - 1).lstDrawerType(i).BoxHeight
            ' Set once per row, so the check box ends with the last drawer's AllEqual value.
            chkAllEqual.Checked = drawerStyle.lstDrawerTypes(cboDrawerCount.Text - 1).lstDrawerType(i).AllEqual
        Next
    End Sub

    Private Sub btnSaveToStyle_Click(sender As Object, e As EventArgs) Handles btnSaveToStyle.Click
        Dim lstType As clsListType
        Dim newStyle As clsDrawerStyle
        Dim drType As clsDrawerType
        Dim i As Integer
        Dim blnFound As Boolean
        blnFound = False
        For i = 0 To cboStyles.Items.Count - 1
            ' A typed name that is not in the list takes the new-style branch below.
            If cboStyles.Text = cboStyles.Items(i) Then
                blnFound = True
                Exit For
            End If
        Next
        If blnFound Then
            ' If entry 3 is selected but the style has only 2 types, nothing is saved.
            If drawerStyle.lstDrawerTypes.Count < cboDrawerCount.Text Then
                Exit Sub
            End If

            For i = 0 To lstFront.Count - 1
                ' Row i is written to drawer i of the selected type; the single check box value
                ' goes to every drawer.
                drawerStyle.lstDrawerTypes(cboDrawerCount.Text - 1).lstDrawerType(i).FrontHeight = lstFront(i).Text
                drawerStyle.lstDrawerTypes(cboDrawerCount.Text - 1).lstDrawerType(i).DistanceUpFromBottom = lstHole(i).Text
                drawerStyle.lstDrawerTypes(cboDrawerCount.Text - 1).lstDrawerType(i).BoxHeight = lstBoxHeight(i).Text
                drawerStyle.lstDrawerTypes(cboDrawerCount.Text - 1).lstDrawerType(i).AllEqual = chkAllEqual.Checked
            Next
            drawerStyle.GlideName = cboBrands.Text
            drawerStyle.Save(drawerStyle)
        Else
            newStyle = New clsDrawerStyle
            lstType = New clsListType
            drType = New clsDrawerType
            ' A new style starts with one type "1DB" holding one drawer: front 6.1875, hole 3, box
            ' 4.
            drType.BoxHeight = 4
            drType.DrawerCount = 1
            drType.DrawerPostion = 1
            drType.TypeName = "1DB"
            drType.FrontHeight = 6.1875
            drType.DistanceUpFromBottom = 3
            lstType.addType(drType)
            newStyle.addType(lstType, 1)
            lstType = New clsListType
            newStyle.StyleName = cboStyles.Text
            newStyle.GlideName = cboBrands.Text
            newStyle.Save(newStyle)
            ' The new style is listed and loaded, so the next save writes the edits into it.
            cboStyles.SelectedIndex = cboStyles.Items.Add(newStyle.StyleName)
        End If
    End Sub

    Private Sub AddType()
        Dim lsttype As New clsListType
        Dim drawerType As New clsDrawerType
        ' With n entries, this builds n+1 rows and a type of n+1 drawers. For example, 3 entries
        ' give 4 drawers named "4DB", at positions 1 to 4.
        AddTxtBoxes(cboDrawerCount.Items.Count + 1)
        Dim i As Integer
        ' Runs Count+1 times, which matches the rows just built.
        For i = 0 To cboDrawerCount.Items.Count
            drawerType = New clsDrawerType()
            drawerType.BoxHeight = 4
            drawerType.DrawerCount = cboDrawerCount.Items.Count + 1
            drawerType.DrawerPostion = i + 1
            drawerType.TypeName = (cboDrawerCount.Items.Count + 1) & "DB"
            drawerType.FrontHeight = 6.1875
            drawerType.DistanceUpFromBottom = 3
            drawerType.AllEqual = False
            lsttype.addType(drawerType)

            lstFront(i).Text = drawerType.FrontHeight
            lstHole(i).Text = drawerType.DistanceUpFromBottom
            lstBoxHeight(i).Text = drawerType.BoxHeight
        Next

        ' Count+1 is read before the new item is added. drawerStyle must hold the type before the
        ' selection change below reloads the rows from it.
        drawerStyle.addType(lsttype, cboDrawerCount.Items.Count + 1)
        cboDrawerCount.Items.Add(cboDrawerCount.Items.Count + 1)
        ' The new type lives only in drawerStyle until btnSaveToStyle writes the style.
        cboDrawerCount.SelectedIndex = cboDrawerCount.Items.Count - 1
        lsttype = New clsListType

    End Sub


    Private Sub btnAddType_Click(sender As Object, e As EventArgs) Handles btnAddType.Click
        AddType()
    End Sub

    Private Sub btnEditBrand_Click(sender As Object, e As EventArgs) Handles btnEditBrand.Click
        ' Opens the brand editor modally; cboBrands is filled only in GetStyles, which runs on
        ' load.
        frmEditDrawerBrands.ShowDialog()
    End Sub
End Class
