''' <summary>
''' Loads the layout and print settings from the XML settings file into the form's controls, and
''' writes changes back through XMLWriteSettings. The rotation combo, printer combo and print-order
''' box save as soon as they change. The DPI boxes save only when the form closes. Load sets
''' SelectedIndex and Checked in code, so their change handlers also fire during Load and write the
''' loaded values straight back to the file.
''' </summary>
Public Class frmSettings

    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '------------------------------------------------------------------------------------------
        Dim sText As String
        Dim s As System.Drawing.Printing.PrinterSettings.StringCollection
        '------------------------------------------------------------------------------------------


        '------------------------------------------------------------------------------------------
        'clear printer list
        cboPrinters.Items.Clear()
        '------------------------------------------------------------------------------------------

        '------------------------------------------------------------------------------------------
        For Each rot As RotateFlipType In [Enum].GetValues(GetType(RotateFlipType))
            ' Several RotateFlipType members share a value and give the same name from ToString,
            ' so this check adds each name only once.
            If cboRotate.Items.Contains(rot.ToString()) = False Then
                cboRotate.Items.Add(rot.ToString())
            End If
        Next
        ' If the settings file is missing, this read creates it with the default value stored.
        sText = XMLReadSetting("Layout", "Rotation", "RotateNoneFlipNone", "")
        Dim i As Integer = 0
        For i = 0 To cboRotate.Items.Count - 1
            If cboRotate.Items(i).ToString() = sText Then
                cboRotate.SelectedIndex = i
                Exit For
            End If
        Next
        '------------------------------------------------------------------------------------------
        txtDPIx.Text = XMLReadSetting("Layout", "DPIx", "300", "")
        txtDPIy.Text = XMLReadSetting("Layout", "DPIy", "150", "")
        '------------------------------------------------------------------------------------------
        'Fill combo box with installed printers
        s = System.Drawing.Printing.PrinterSettings.InstalledPrinters
        For Each sName As String In s
            cboPrinters.Items.Add(sName)
        Next

        ' The fallback is whatever text the printer combo shows at this point.
        sText = XMLReadSetting("Print", "Printer", cboPrinters.Text, "")

        ' If the saved printer is no longer installed, the first installed printer is selected
        ' instead, and the change handler then saves that name over the old one.
        If cboPrinters.Items.Contains(sText) = False AndAlso cboPrinters.Items.Count > 0 Then
            cboPrinters.SelectedIndex = 0
        End If

        For i = 0 To cboPrinters.Items.Count - 1
            If cboPrinters.Items(i).ToString() = sText Then
                cboPrinters.SelectedIndex = i
                Exit For
            End If
        Next

        ' The stored text is converted to Boolean. The default 1 converts to checked.
        chkPrintOrder.Checked = XMLReadSetting("Print", "PrinterOrder", 1, "")

        '------------------------------------------------------------------------------------------
    End Sub

    Private Sub cboRotate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboRotate.SelectedIndexChanged
        XMLWriteSettings("Layout", "Rotation", cboRotate.Text, "")
        XMLWriteSettings("Layout", "RotationIndex", CStr(cboRotate.SelectedIndex), "")

    End Sub

    Private Sub cboPrinters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPrinters.SelectedIndexChanged
        XMLWriteSettings("Print", "Printer", cboPrinters.Text, "")
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles chkPrintOrder.CheckedChanged
        XMLWriteSettings("Print", "PrinterOrder", chkPrintOrder.Checked, "")
    End Sub

    ''' <summary>
    ''' The DPI text is stored as typed, with no check that it is a number.
    ''' </summary>
    Private Sub frmSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        XMLWriteSettings("Layout", "DPIx", txtDPIx.Text, "")
        XMLWriteSettings("Layout", "DPIy", txtDPIy.Text, "")
    End Sub
End Class
