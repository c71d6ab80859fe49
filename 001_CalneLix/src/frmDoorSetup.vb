Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Public Class frmDoorSetup

    ''' <summary>
    ''' Four parallel lists hold one entry per row, so index i in each list is the same offset row;
    ''' Load_TextBoxes keeps their lengths equal.
    ''' </summary>
    Dim lstTopBottom As New List(Of TextBox), lstRightLeft As New List(Of TextBox), lstDepth As New List(Of TextBox), lstLayerName As New List(Of TextBox)
    Private Sub frmDoorSetup_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim Files() As String, File As String, Extension As String
        Files = Directory.GetFiles(SettingsFolder & "\Doors")
        cboStyleName.Items.Clear()
        For Each File In Files
            Console.WriteLine(File)
            Extension = Path.GetExtension(File)
            ' Only .bin files are listed, and the combo shows the name without its extension,
            ' which the load and save handlers append again.
            If Extension = ".bin" Then
                cboStyleName.Items.Add(Path.GetFileNameWithoutExtension(File))
            End If
        Next
        Panel1.Top = Label3.Top + Label3.Height
        Load_TextBoxes()
    End Sub
    Sub Load_TextBoxes()
        Dim i As Integer, intCount As Integer, Top As Integer = 10, Left As Integer = 5, Left2 As Integer = 1
        Dim txtTopBottom As TextBox, txtRightLeft As TextBox, txtDepth As TextBox, txtLayerName As TextBox
        Panel1.Controls.Clear()
        lstDepth.Clear()
        lstRightLeft.Clear()
        lstTopBottom.Clear()
        lstLayerName.Clear()
        ' If the count is not numeric, intCount stays 0, so the panel is left empty after the
        ' message.
        If IsNumeric(txtOffsetCount.Text) Then
            intCount = CInt(txtOffsetCount.Text)
        Else
            MessageBox.Show("Offset count needs to be a number")
        End If
        For i= 0 to intCount - 1
            txtTopBottom = New TextBox
            txtRightLeft = New TextBox
            txtDepth = New TextBox
            txtLayerName = New TextBox
            Left2 = Left2 + 1
            txtTopBottom.Width = 60
            txtRightLeft.Width = 60
            txtDepth.Width = 60
            ' Each row sits at a fixed left of 10, with 10 pixels between boxes; Top moves down by
            ' one box height plus 5, so rows stack without overlap.
            txtTopBottom.Location = New Point(10, Top)
            txtRightLeft.Location = New Point(txtTopBottom.Left + txtTopBottom.Width + 10, Top)
            txtDepth.Location = New Point(txtRightLeft.Left + txtRightLeft.Width + 10, Top)
            txtLayerName.Location = New Point(txtDepth.Left + txtDepth.Width + 10, Top)
            Top = txtTopBottom.Top + txtTopBottom.Height + 5
            Panel1.Controls.Add(txtTopBottom)
            Panel1.Controls.Add(txtRightLeft)
            Panel1.Controls.Add(txtDepth)
            Panel1.Controls.Add(txtLayerName)
            lstTopBottom.Add(txtTopBottom)
            lstRightLeft.Add(txtRightLeft)
            lstDepth.Add(txtDepth)
            lstLayerName.Add(txtLayerName)
            
        Next
    End Sub

    Private Sub cboStyleName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboStyleName.SelectedIndexChanged
        Dim bFormatter As New BinaryFormatter, dwbStyle As New clsDoorStyle, path As String, filestream As FileStream, i As Integer
        path = SettingsFolder & "\Doors\" & cboStyleName.Text & ".bin"

        ' FileMode.Open throws if the style file is missing, for example when the combo text was
        ' typed rather than picked.
        filestream = New FileStream(path, FileMode.Open)
        Try
            dwbStyle = CType(
                    bFormatter.Deserialize(filestream),
                    clsDoorStyle)
        Finally
            filestream.Close()
        End Try
        ' Setting the count raises TextChanged, which already rebuilds the rows; the explicit call
        ' below makes sure the boxes exist before they are indexed.
        txtOffsetCount.Text = dwbStyle.lstDoorOffsets.Count
        Load_TextBoxes() 
        For i = 0 to dwbStyle.lstDoorOffsets.Count - 1
            lstTopBottom(i).Text = dwbStyle.lstDoorOffsets(i).TopBottom
            lstRightLeft(i).Text = dwbStyle.lstDoorOffsets(i).RightLeft
            lstDepth(i).Text = dwbStyle.lstDoorOffsets(i).Depth
            lstLayerName(i).Text = dwbStyle.lstDoorOffsets(i).LayerName
        Next
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim lstDoors As New clsDoorStyle, lstOffset As New DoorOffsets, i As Integer, intCount As Integer,
                path As String = SettingsFolder & "\Doors\" & cboStyleName.Text & ".bin"
        If cboStyleName.Text = "" Then
            MessageBox.Show("Please enter a door style name")
            Exit Sub
        End If
        ' With a non-numeric count, intCount stays 0, so the loop is skipped and the style is
        ' saved with no offsets.
        If IsNumeric(txtOffsetCount.Text) Then
            intCount = CInt(txtOffsetCount.Text)
        Else
            MessageBox.Show("Offset count needs to be a number")
        End If
        For i = 0 To intCount - 1
            ' Only the three distance boxes must be numeric; the layer name is saved as typed,
            ' even if empty.
            If Not (IsNumeric(lstTopBottom(i).Text) AndAlso IsNumeric(lstRightLeft(i).Text) AndAlso IsNumeric(lstDepth(i).Text)) Then
                MessageBox.Show("Offsets need to be numbers")
                Exit Sub
            End If
            lstOffset = New DoorOffsets
            lstOffset.TopBottom = CDbl(lstTopBottom(i).Text)
            lstOffset.RightLeft = CDbl(lstRightLeft(i).Text)
            lstOffset.Depth = CDbl(lstDepth(i).Text)
            lstOffset.LayerName = lstLayerName(i).Text
            lstDoors.AddOffset(lstOffset)
        Next
        lstDoors.DoorName = cboStyleName.Text

        ' FileMode.Create overwrites any existing file of the same style name.
        Dim fileStream As New FileStream(path, FileMode.Create)
        Dim bFormatter As New BinaryFormatter

        bFormatter.Serialize(fileStream, lstDoors)
        fileStream.Close()
        ' New style names are added to the combo so they can be picked later without reloading the
        ' form.
        If Not cboStyleName.Items.Contains(cboStyleName.Text) Then
            cboStyleName.Items.Add(cboStyleName.Text)
        End If
    End Sub

    Private Sub txtOffsetCount_TextChanged(sender As Object, e As EventArgs) Handles txtOffsetCount.TextChanged
        ' Every edit of the count clears and rebuilds all rows, so values typed into the old rows
        ' are lost.
        Load_TextBoxes()
    End Sub
End Class
