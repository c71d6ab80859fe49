<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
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
        Me.lblWidth = New System.Windows.Forms.Label()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.lblHeight = New System.Windows.Forms.Label()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.lblDepth = New System.Windows.Forms.Label()
        Me.txtDepth = New System.Windows.Forms.TextBox()
        Me.lblQty = New System.Windows.Forms.Label()
        Me.txtQty = New System.Windows.Forms.TextBox()
        Me.lblCabinetType = New System.Windows.Forms.Label()
        Me.cboCabinetType = New System.Windows.Forms.ComboBox()
        Me.lblStyles = New System.Windows.Forms.Label()
        Me.cboStyles = New System.Windows.Forms.ComboBox()
        Me.lblDrawerCount = New System.Windows.Forms.Label()
        Me.cboDrawerCount = New System.Windows.Forms.ComboBox()
        Me.lblParts = New System.Windows.Forms.Label()
        Me.cboParts = New System.Windows.Forms.ComboBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnEditCabinet = New System.Windows.Forms.Button()
        Me.lstCabinets = New System.Windows.Forms.ListBox()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnMakeParts = New System.Windows.Forms.Button()
        Me.btnLoadParts = New System.Windows.Forms.Button()
        Me.btnCabinetSettings = New System.Windows.Forms.Button()
        Me.btnDrawerSetup = New System.Windows.Forms.Button()
        Me.btnDoorSetup = New System.Windows.Forms.Button()
        Me.btnGlobalSettings = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblWidth
        '
        Me.lblWidth.AutoSize = True
        Me.lblWidth.Location = New System.Drawing.Point(12, 12)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(70, 13)
        Me.lblWidth.TabIndex = 0
        Me.lblWidth.Text = "Width"
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(12, 30)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(70, 20)
        Me.txtWidth.TabIndex = 1
        '
        'lblHeight
        '
        Me.lblHeight.AutoSize = True
        Me.lblHeight.Location = New System.Drawing.Point(92, 12)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(70, 13)
        Me.lblHeight.TabIndex = 2
        Me.lblHeight.Text = "Height"
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(92, 30)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(70, 20)
        Me.txtHeight.TabIndex = 3
        '
        'lblDepth
        '
        Me.lblDepth.AutoSize = True
        Me.lblDepth.Location = New System.Drawing.Point(172, 12)
        Me.lblDepth.Name = "lblDepth"
        Me.lblDepth.Size = New System.Drawing.Size(70, 13)
        Me.lblDepth.TabIndex = 4
        Me.lblDepth.Text = "Depth"
        '
        'txtDepth
        '
        Me.txtDepth.Location = New System.Drawing.Point(172, 30)
        Me.txtDepth.Name = "txtDepth"
        Me.txtDepth.Size = New System.Drawing.Size(70, 20)
        Me.txtDepth.TabIndex = 5
        '
        'lblQty
        '
        Me.lblQty.AutoSize = True
        Me.lblQty.Location = New System.Drawing.Point(252, 12)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(70, 13)
        Me.lblQty.TabIndex = 6
        Me.lblQty.Text = "Qty"
        '
        'txtQty
        '
        Me.txtQty.Location = New System.Drawing.Point(252, 30)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(70, 20)
        Me.txtQty.TabIndex = 7
        '
        'lblCabinetType
        '
        Me.lblCabinetType.AutoSize = True
        Me.lblCabinetType.Location = New System.Drawing.Point(12, 60)
        Me.lblCabinetType.Name = "lblCabinetType"
        Me.lblCabinetType.Size = New System.Drawing.Size(70, 13)
        Me.lblCabinetType.TabIndex = 8
        Me.lblCabinetType.Text = "Cabinet Type"
        '
        'cboCabinetType
        '
        Me.cboCabinetType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCabinetType.Location = New System.Drawing.Point(12, 78)
        Me.cboCabinetType.Name = "cboCabinetType"
        Me.cboCabinetType.Size = New System.Drawing.Size(150, 21)
        Me.cboCabinetType.TabIndex = 9
        '
        'lblStyles
        '
        Me.lblStyles.AutoSize = True
        Me.lblStyles.Location = New System.Drawing.Point(172, 60)
        Me.lblStyles.Name = "lblStyles"
        Me.lblStyles.Size = New System.Drawing.Size(70, 13)
        Me.lblStyles.TabIndex = 10
        Me.lblStyles.Text = "Drawer Style"
        '
        'cboStyles
        '
        Me.cboStyles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStyles.Location = New System.Drawing.Point(172, 78)
        Me.cboStyles.Name = "cboStyles"
        Me.cboStyles.Size = New System.Drawing.Size(150, 21)
        Me.cboStyles.TabIndex = 11
        '
        'lblDrawerCount
        '
        Me.lblDrawerCount.AutoSize = True
        Me.lblDrawerCount.Location = New System.Drawing.Point(332, 60)
        Me.lblDrawerCount.Name = "lblDrawerCount"
        Me.lblDrawerCount.Size = New System.Drawing.Size(70, 13)
        Me.lblDrawerCount.TabIndex = 12
        Me.lblDrawerCount.Text = "Drawers"
        '
        'cboDrawerCount
        '
        Me.cboDrawerCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDrawerCount.Location = New System.Drawing.Point(332, 78)
        Me.cboDrawerCount.Name = "cboDrawerCount"
        Me.cboDrawerCount.Size = New System.Drawing.Size(60, 21)
        Me.cboDrawerCount.TabIndex = 13
        '
        'lblParts
        '
        Me.lblParts.AutoSize = True
        Me.lblParts.Location = New System.Drawing.Point(402, 60)
        Me.lblParts.Name = "lblParts"
        Me.lblParts.Size = New System.Drawing.Size(70, 13)
        Me.lblParts.TabIndex = 14
        Me.lblParts.Text = "Extra Part"
        '
        'cboParts
        '
        Me.cboParts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParts.Location = New System.Drawing.Point(402, 78)
        Me.cboParts.Name = "cboParts"
        Me.cboParts.Size = New System.Drawing.Size(150, 21)
        Me.cboParts.TabIndex = 15
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(12, 110)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(100, 27)
        Me.btnAdd.TabIndex = 16
        Me.btnAdd.Text = "Add Cabinet"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(118, 110)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(100, 27)
        Me.btnRemove.TabIndex = 17
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnEditCabinet
        '
        Me.btnEditCabinet.Location = New System.Drawing.Point(224, 110)
        Me.btnEditCabinet.Name = "btnEditCabinet"
        Me.btnEditCabinet.Size = New System.Drawing.Size(150, 27)
        Me.btnEditCabinet.TabIndex = 18
        Me.btnEditCabinet.Text = "Edit Cabinet Settings"
        Me.btnEditCabinet.UseVisualStyleBackColor = True
        '
        'lstCabinets
        '
        Me.lstCabinets.Location = New System.Drawing.Point(12, 145)
        Me.lstCabinets.Name = "lstCabinets"
        Me.lstCabinets.Size = New System.Drawing.Size(540, 225)
        Me.lstCabinets.TabIndex = 19
        Me.lstCabinets.FormattingEnabled = True
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(570, 12)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(160, 27)
        Me.btnImport.TabIndex = 20
        Me.btnImport.Text = "Import Cabinet CSV"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnMakeParts
        '
        Me.btnMakeParts.Location = New System.Drawing.Point(570, 45)
        Me.btnMakeParts.Name = "btnMakeParts"
        Me.btnMakeParts.Size = New System.Drawing.Size(160, 27)
        Me.btnMakeParts.TabIndex = 21
        Me.btnMakeParts.Text = "Make Parts"
        Me.btnMakeParts.UseVisualStyleBackColor = True
        '
        'btnLoadParts
        '
        Me.btnLoadParts.Location = New System.Drawing.Point(570, 78)
        Me.btnLoadParts.Name = "btnLoadParts"
        Me.btnLoadParts.Size = New System.Drawing.Size(160, 27)
        Me.btnLoadParts.TabIndex = 22
        Me.btnLoadParts.Text = "Load Parts for Nesting"
        Me.btnLoadParts.UseVisualStyleBackColor = True
        '
        'btnCabinetSettings
        '
        Me.btnCabinetSettings.Location = New System.Drawing.Point(570, 145)
        Me.btnCabinetSettings.Name = "btnCabinetSettings"
        Me.btnCabinetSettings.Size = New System.Drawing.Size(160, 27)
        Me.btnCabinetSettings.TabIndex = 23
        Me.btnCabinetSettings.Text = "Cabinet Settings"
        Me.btnCabinetSettings.UseVisualStyleBackColor = True
        '
        'btnDrawerSetup
        '
        Me.btnDrawerSetup.Location = New System.Drawing.Point(570, 178)
        Me.btnDrawerSetup.Name = "btnDrawerSetup"
        Me.btnDrawerSetup.Size = New System.Drawing.Size(160, 27)
        Me.btnDrawerSetup.TabIndex = 24
        Me.btnDrawerSetup.Text = "Drawer Setup"
        Me.btnDrawerSetup.UseVisualStyleBackColor = True
        '
        'btnDoorSetup
        '
        Me.btnDoorSetup.Location = New System.Drawing.Point(570, 211)
        Me.btnDoorSetup.Name = "btnDoorSetup"
        Me.btnDoorSetup.Size = New System.Drawing.Size(160, 27)
        Me.btnDoorSetup.TabIndex = 25
        Me.btnDoorSetup.Text = "Door Setup"
        Me.btnDoorSetup.UseVisualStyleBackColor = True
        '
        'btnGlobalSettings
        '
        Me.btnGlobalSettings.Location = New System.Drawing.Point(570, 244)
        Me.btnGlobalSettings.Name = "btnGlobalSettings"
        Me.btnGlobalSettings.Size = New System.Drawing.Size(160, 27)
        Me.btnGlobalSettings.TabIndex = 26
        Me.btnGlobalSettings.Text = "Global Settings"
        Me.btnGlobalSettings.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(12, 380)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(718, 13)
        Me.lblStatus.TabIndex = 27
        Me.lblStatus.Text = ""
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(745, 405)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnGlobalSettings)
        Me.Controls.Add(Me.btnDoorSetup)
        Me.Controls.Add(Me.btnDrawerSetup)
        Me.Controls.Add(Me.btnCabinetSettings)
        Me.Controls.Add(Me.btnLoadParts)
        Me.Controls.Add(Me.btnMakeParts)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.lstCabinets)
        Me.Controls.Add(Me.btnEditCabinet)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.cboParts)
        Me.Controls.Add(Me.lblParts)
        Me.Controls.Add(Me.cboDrawerCount)
        Me.Controls.Add(Me.lblDrawerCount)
        Me.Controls.Add(Me.cboStyles)
        Me.Controls.Add(Me.lblStyles)
        Me.Controls.Add(Me.cboCabinetType)
        Me.Controls.Add(Me.lblCabinetType)
        Me.Controls.Add(Me.txtQty)
        Me.Controls.Add(Me.lblQty)
        Me.Controls.Add(Me.txtDepth)
        Me.Controls.Add(Me.lblDepth)
        Me.Controls.Add(Me.txtHeight)
        Me.Controls.Add(Me.lblHeight)
        Me.Controls.Add(Me.txtWidth)
        Me.Controls.Add(Me.lblWidth)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CalneLix"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblWidth As System.Windows.Forms.Label
    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents txtHeight As System.Windows.Forms.TextBox
    Friend WithEvents lblDepth As System.Windows.Forms.Label
    Friend WithEvents txtDepth As System.Windows.Forms.TextBox
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents lblCabinetType As System.Windows.Forms.Label
    Friend WithEvents cboCabinetType As System.Windows.Forms.ComboBox
    Friend WithEvents lblStyles As System.Windows.Forms.Label
    Friend WithEvents cboStyles As System.Windows.Forms.ComboBox
    Friend WithEvents lblDrawerCount As System.Windows.Forms.Label
    Friend WithEvents cboDrawerCount As System.Windows.Forms.ComboBox
    Friend WithEvents lblParts As System.Windows.Forms.Label
    Friend WithEvents cboParts As System.Windows.Forms.ComboBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnEditCabinet As System.Windows.Forms.Button
    Friend WithEvents lstCabinets As System.Windows.Forms.ListBox
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnMakeParts As System.Windows.Forms.Button
    Friend WithEvents btnLoadParts As System.Windows.Forms.Button
    Friend WithEvents btnCabinetSettings As System.Windows.Forms.Button
    Friend WithEvents btnDrawerSetup As System.Windows.Forms.Button
    Friend WithEvents btnDoorSetup As System.Windows.Forms.Button
    Friend WithEvents btnGlobalSettings As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
End Class
