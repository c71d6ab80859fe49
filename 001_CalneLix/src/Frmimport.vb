' A dialog that asks the user to classify the name in lookingfor by picking a cabinet type, drawer
' style, drawer count and part. On load it fills the lists from clsCabinet features and the style
' XML files. Choosing a style reads that style to set the drawer-count choices. OK copies the
' selections into the public properties for the caller to read.
Option Explicit On

Public Class frmImport
    Public Property lookingfor As String
    Public Property CabType As String
    Public Property DrawerType As String
    Public Property DrawerCount As Integer
    Public Property PartName As String

    Private Sub frmImport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ci As New clsCabinet
        ci.Load_Features()
        ' Filling the styles selects one, which fires the style handler and fills the drawer
        ' counts before the dialog shows.
        GetStyles()
        For I = 0 To ci.lstCabinetTypes.Count - 1
            cboCabinetType.Items.Add(ci.lstCabinetTypes(I))
        Next
        cboCabinetType.SelectedIndex = 0
        For i = 0 To ci.Partlist.Count - 1
            cboParts.Items.Add(ci.Partlist(i))
        Next
        cboParts.SelectedIndex = 0
        ' Added after SelectedIndex is set, so "Skip This" is the last entry and never the
        ' default.
        cboCabinetType.Items.Add("Skip This")
        Label1.Text = "Please tell me what a " & Chr(34) & lookingfor & Chr(34) & " is"
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        CabType = cboCabinetType.Text
        DrawerType = cboStyles.Text
        DrawerCount = cboDrawerCount.Text
        PartName = cboParts.Text
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel clears only CabType and leaves the other properties as they were.
        CabType = Nothing
        Me.DialogResult = DialogResult.Cancel
    End Sub
    Private Sub GetStyles()
        cboStyles.Items.Clear()
        Dim criticalDocumentDirs() As String = System.IO.Directory.GetFiles(SettingsFolder & "\Drawers\Styles")
        For Each dir As String In criticalDocumentDirs
            If System.IO.Path.GetExtension(dir) = ".xml" Then
                cboStyles.Items.Add(System.IO.Path.GetFileNameWithoutExtension(dir))
            End If
        Next
        ' Restores the saved style index, with 0 as the default.
        cboStyles.SelectedIndex = XMLReadSetting("Main", "DrawerStyle", 0, xmlCabSettingsFile)
    End Sub

    Private Sub cboStyles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboStyles.SelectedIndexChanged
        Dim ds As clsDrawerStyle
        Dim fileContents As String = IO.File.ReadAllText(SettingsFolder & "\Drawers\Styles\" & cboStyles.Text & ".xml")
        Dim s As New System.Xml.Serialization.XmlSerializer(GetType(clsDrawerStyle))
        Dim r As System.IO.TextReader = New System.IO.StringReader(fileContents)
        ds = CType(s.Deserialize(r), clsDrawerStyle)

        cboDrawerCount.Items.Clear()
        ' The count list runs from 1 to the number of drawer types, so three types give 1, 2 and
        ' 3.
        For i = 0 To ds.lstDrawerTypes.Count - 1
            cboDrawerCount.Items.Add(i + 1)
        Next
        cboDrawerCount.SelectedIndex = 0
        ' Saves the chosen index so GetStyles restores it next time.
        XMLWriteSettings("Main", "DrawerStyle", cboStyles.SelectedIndex, xmlCabSettingsFile)
    End Sub

    Private Sub cboDrawerCount_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDrawerCount.SelectedIndexChanged

    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub
End Class
