<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.picSheet = New System.Windows.Forms.PictureBox()
        Me.picLabel = New System.Windows.Forms.PictureBox()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnPrintAll = New System.Windows.Forms.Button()
        Me.cboMaterial = New System.Windows.Forms.ComboBox()
        Me.upSheetcnt = New System.Windows.Forms.NumericUpDown()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.btnSettings = New System.Windows.Forms.Button()
        CType(Me.picSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.upSheetcnt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(34, 27)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(192, 72)
        Me.btnOpen.TabIndex = 0
        Me.btnOpen.Text = "Open"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'picSheet
        '
        Me.picSheet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSheet.Location = New System.Drawing.Point(34, 139)
        Me.picSheet.Name = "picSheet"
        Me.picSheet.Size = New System.Drawing.Size(1028, 492)
        Me.picSheet.TabIndex = 1
        Me.picSheet.TabStop = False
        '
        'picLabel
        '
        Me.picLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picLabel.Location = New System.Drawing.Point(34, 662)
        Me.picLabel.Name = "picLabel"
        Me.picLabel.Size = New System.Drawing.Size(444, 196)
        Me.picLabel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLabel.TabIndex = 2
        Me.picLabel.TabStop = False
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(509, 662)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(156, 74)
        Me.btnPrint.TabIndex = 3
        Me.btnPrint.Text = "Print Label"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnPrintAll
        '
        Me.btnPrintAll.Location = New System.Drawing.Point(683, 662)
        Me.btnPrintAll.Name = "btnPrintAll"
        Me.btnPrintAll.Size = New System.Drawing.Size(156, 68)
        Me.btnPrintAll.TabIndex = 4
        Me.btnPrintAll.Text = "Print all For This sheet"
        Me.btnPrintAll.UseVisualStyleBackColor = True
        '
        'cboMaterial
        '
        Me.cboMaterial.FormattingEnabled = True
        Me.cboMaterial.Location = New System.Drawing.Point(267, 27)
        Me.cboMaterial.Name = "cboMaterial"
        Me.cboMaterial.Size = New System.Drawing.Size(210, 33)
        Me.cboMaterial.TabIndex = 5
        '
        'upSheetcnt
        '
        Me.upSheetcnt.Location = New System.Drawing.Point(268, 68)
        Me.upSheetcnt.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.upSheetcnt.Name = "upSheetcnt"
        Me.upSheetcnt.Size = New System.Drawing.Size(210, 31)
        Me.upSheetcnt.TabIndex = 6
        Me.upSheetcnt.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnSettings
        '
        Me.btnSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSettings.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnSettings.Location = New System.Drawing.Point(1157, 13)
        Me.btnSettings.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(69, 61)
        Me.btnSettings.TabIndex = 12
        Me.btnSettings.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1294, 1116)
        Me.Controls.Add(Me.btnSettings)
        Me.Controls.Add(Me.upSheetcnt)
        Me.Controls.Add(Me.cboMaterial)
        Me.Controls.Add(Me.btnPrintAll)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.picLabel)
        Me.Controls.Add(Me.picSheet)
        Me.Controls.Add(Me.btnOpen)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "Print Label"
        CType(Me.picSheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.upSheetcnt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOpen As Button
    Friend WithEvents picSheet As PictureBox
    Friend WithEvents picLabel As PictureBox
    Friend WithEvents btnPrint As Button
    Friend WithEvents btnPrintAll As Button
    Friend WithEvents cboMaterial As ComboBox
    Friend WithEvents upSheetcnt As NumericUpDown
    Friend WithEvents PrintDocument1 As Printing.PrintDocument
    Friend WithEvents btnSettings As Button
End Class
