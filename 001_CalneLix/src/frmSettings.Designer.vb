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
        Me.lblConstruction = New System.Windows.Forms.Label()
        Me.cboConstruction = New System.Windows.Forms.ComboBox()
        Me.lblMDFDoor = New System.Windows.Forms.Label()
        Me.cboMDFDoor = New System.Windows.Forms.ComboBox()
        Me.lblMDFDrawer = New System.Windows.Forms.Label()
        Me.cboMDFDrawer = New System.Windows.Forms.ComboBox()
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
        'lblConstruction
        '
        Me.lblConstruction.AutoSize = True
        Me.lblConstruction.Location = New System.Drawing.Point(12, 42)
        Me.lblConstruction.Name = "lblConstruction"
        Me.lblConstruction.Size = New System.Drawing.Size(66, 13)
        Me.lblConstruction.TabIndex = 5
        Me.lblConstruction.Text = "Construction"
        '
        'cboConstruction
        '
        Me.cboConstruction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConstruction.DropDownWidth = 480
        Me.cboConstruction.FormattingEnabled = True
        Me.cboConstruction.Location = New System.Drawing.Point(95, 39)
        Me.cboConstruction.Name = "cboConstruction"
        Me.cboConstruction.Size = New System.Drawing.Size(247, 21)
        Me.cboConstruction.TabIndex = 6
        '
        'lblMDFDoor
        '
        Me.lblMDFDoor.AutoSize = True
        Me.lblMDFDoor.Location = New System.Drawing.Point(12, 69)
        Me.lblMDFDoor.Name = "lblMDFDoor"
        Me.lblMDFDoor.Size = New System.Drawing.Size(56, 13)
        Me.lblMDFDoor.TabIndex = 7
        Me.lblMDFDoor.Text = "MDF Door"
        '
        'cboMDFDoor
        '
        Me.cboMDFDoor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMDFDoor.FormattingEnabled = True
        Me.cboMDFDoor.Location = New System.Drawing.Point(95, 66)
        Me.cboMDFDoor.Name = "cboMDFDoor"
        Me.cboMDFDoor.Size = New System.Drawing.Size(200, 21)
        Me.cboMDFDoor.TabIndex = 8
        '
        'lblMDFDrawer
        '
        Me.lblMDFDrawer.AutoSize = True
        Me.lblMDFDrawer.Location = New System.Drawing.Point(12, 96)
        Me.lblMDFDrawer.Name = "lblMDFDrawer"
        Me.lblMDFDrawer.Size = New System.Drawing.Size(66, 13)
        Me.lblMDFDrawer.TabIndex = 9
        Me.lblMDFDrawer.Text = "MDF Drawer"
        '
        'cboMDFDrawer
        '
        Me.cboMDFDrawer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMDFDrawer.FormattingEnabled = True
        Me.cboMDFDrawer.Location = New System.Drawing.Point(95, 93)
        Me.cboMDFDrawer.Name = "cboMDFDrawer"
        Me.cboMDFDrawer.Size = New System.Drawing.Size(200, 21)
        Me.cboMDFDrawer.TabIndex = 10
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pnFeatures)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 123)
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
        Me.btnSave.Location = New System.Drawing.Point(12, 551)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(100, 27)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnMaterial
        '
        Me.btnMaterial.Location = New System.Drawing.Point(118, 551)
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
        Me.ClientSize = New System.Drawing.Size(354, 590)
        Me.Controls.Add(Me.cboMDFDrawer)
        Me.Controls.Add(Me.lblMDFDrawer)
        Me.Controls.Add(Me.cboMDFDoor)
        Me.Controls.Add(Me.lblMDFDoor)
        Me.Controls.Add(Me.cboConstruction)
        Me.Controls.Add(Me.lblConstruction)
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
    Friend WithEvents lblConstruction As System.Windows.Forms.Label
    Friend WithEvents cboConstruction As System.Windows.Forms.ComboBox
    Friend WithEvents lblMDFDoor As System.Windows.Forms.Label
    Friend WithEvents cboMDFDoor As System.Windows.Forms.ComboBox
    Friend WithEvents lblMDFDrawer As System.Windows.Forms.Label
    Friend WithEvents cboMDFDrawer As System.Windows.Forms.ComboBox
End Class
