<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboCabinetType = New System.Windows.Forms.ComboBox()
        Me.cboStyles = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboDrawerCount = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboParts = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(226, 175)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 46)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(299, 175)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(86, 46)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 21)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(197, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Please tell me what a "" ""  is"
        '
        'cboCabinetType
        '
        Me.cboCabinetType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCabinetType.FormattingEnabled = True
        Me.cboCabinetType.Location = New System.Drawing.Point(37, 59)
        Me.cboCabinetType.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cboCabinetType.Name = "cboCabinetType"
        Me.cboCabinetType.Size = New System.Drawing.Size(349, 28)
        Me.cboCabinetType.TabIndex = 3
        '
        'cboStyles
        '
        Me.cboStyles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStyles.FormattingEnabled = True
        Me.cboStyles.Location = New System.Drawing.Point(37, 130)
        Me.cboStyles.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cboStyles.Name = "cboStyles"
        Me.cboStyles.Size = New System.Drawing.Size(156, 28)
        Me.cboStyles.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(34, 108)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 20)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "DrawerStyle"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(212, 108)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 20)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Drawer Count"
        '
        'cboDrawerCount
        '
        Me.cboDrawerCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDrawerCount.FormattingEnabled = True
        Me.cboDrawerCount.Location = New System.Drawing.Point(215, 130)
        Me.cboDrawerCount.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cboDrawerCount.Name = "cboDrawerCount"
        Me.cboDrawerCount.Size = New System.Drawing.Size(100, 28)
        Me.cboDrawerCount.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(34, 173)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 20)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Part Name"
        '
        'cboParts
        '
        Me.cboParts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParts.FormattingEnabled = True
        Me.cboParts.Location = New System.Drawing.Point(37, 195)
        Me.cboParts.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cboParts.Name = "cboParts"
        Me.cboParts.Size = New System.Drawing.Size(156, 28)
        Me.cboParts.TabIndex = 8
        '
        'frmImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(428, 241)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboParts)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboDrawerCount)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboStyles)
        Me.Controls.Add(Me.cboCabinetType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmImport"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboCabinetType As System.Windows.Forms.ComboBox
    Friend WithEvents cboStyles As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboDrawerCount As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboParts As System.Windows.Forms.ComboBox
End Class
