''' <summary>
''' Loads four GlobalSettings values into the form's controls when the form opens, and writes the
''' controls' current values back under the same section and keys when Save is clicked, so the names
''' in both handlers must match.
''' </summary>
Public Class frmGlobalSettings


    Private Sub frmGlobalSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtBitAllowance.Text = XMLReadSetting("GlobalSettings", "BitAllowance", ".125", "")
        txtPerimeterLayer.Text = XMLReadSetting("GlobalSettings", "PerimeterLayer", "Cut", "")
        chkAutoSave.Checked = XMLReadSetting("GlobalSettings", "AutoSave", False, "")
        chkLongerY.Checked = XMLReadSetting("GlobalSettings", "LongerY", False, "")
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        XMLWriteSettings("GlobalSettings", "BitAllowance", txtBitAllowance.Text, "")
        XMLWriteSettings("GlobalSettings", "PerimeterLayer", txtPerimeterLayer.Text, "")
        ' The box is hidden, so saving writes back the value that was loaded.
        XMLWriteSettings("GlobalSettings", "AutoSave", chkAutoSave.Checked, "")
        ' Check boxes are written as their Boolean Checked state, which matches the Boolean
        ' defaults passed when loading.
        XMLWriteSettings("GlobalSettings", "LongerY", chkLongerY.Checked, "")
    End Sub
End Class
