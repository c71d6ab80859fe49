<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblCabinetType = New System.Windows.Forms.Label()
        Me.cboCabinetType = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pnFeatures = New System.Windows.Forms.Panel()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnMaterial = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCabinetType
        '
        Me.lblCabinetType.AutoSize = True
        Me.lblCabinetType.Location = New System.Drawing.Point(12, 15)
        Me.lblCabinetType.Name = "lblCabinetType"
        Me.lblCabinetType.Size = New System.Drawing.Size(70, 13)
        Me.lblCabinetType.TabIndex = 0
        Me.lblCabinetType.Text = "Cabinet Type"
        '
        'cboCabinetType
        '
        Me.cboCabinetType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCabinetType.FormattingEnabled = True
        Me.cboCabinetType.Location = New System.Drawing.Point(95, 12)
        Me.cboCabinetType.Name = "cboCabinetType"
        Me.cboCabinetType.Size = New System.Drawing.Size(200, 21)
        Me.cboCabinetType.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pnFeatures)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 42)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(330, 420)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Features"
        '
        'pnFeatures
        '
        Me.pnFeatures.AutoScroll = True
        Me.pnFeatures.Location = New System.Drawing.Point(6, 19)
        Me.pnFeatures.Name = "pnFeatures"
        Me.pnFeatures.Size = New System.Drawing.Size(318, 395)
        Me.pnFeatures.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(12, 470)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(100, 27)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnMaterial
        '
        Me.btnMaterial.Location = New System.Drawing.Point(118, 470)
        Me.btnMaterial.Name = "btnMaterial"
        Me.btnMaterial.Size = New System.Drawing.Size(100, 27)
        Me.btnMaterial.TabIndex = 4
        Me.btnMaterial.Text = "Material"
        Me.btnMaterial.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(354, 509)
        Me.Controls.Add(Me.btnMaterial)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cboCabinetType)
        Me.Controls.Add(Me.lblCabinetType)
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cabinet Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCabinetType As System.Windows.Forms.Label
    Friend WithEvents cboCabinetType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pnFeatures As System.Windows.Forms.Panel
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnMaterial As System.Windows.Forms.Button
End Class
