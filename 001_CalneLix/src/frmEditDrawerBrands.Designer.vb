<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditDrawerBrands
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnAddLength = New System.Windows.Forms.Button()
        Me.cboBrandcnt = New System.Windows.Forms.ComboBox()
        Me.btnEditBrand = New System.Windows.Forms.Button()
        Me.cboBrands = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnSaveToStyle = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnDelete)
        Me.GroupBox1.Controls.Add(Me.btnAddLength)
        Me.GroupBox1.Controls.Add(Me.cboBrandcnt)
        Me.GroupBox1.Controls.Add(Me.btnEditBrand)
        Me.GroupBox1.Controls.Add(Me.cboBrands)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 14)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(446, 108)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(357, 59)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(77, 32)
        Me.btnDelete.TabIndex = 11
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnAddLength
        '
        Me.btnAddLength.Location = New System.Drawing.Point(14, 59)
        Me.btnAddLength.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnAddLength.Name = "btnAddLength"
        Me.btnAddLength.Size = New System.Drawing.Size(120, 34)
        Me.btnAddLength.TabIndex = 5
        Me.btnAddLength.Text = "Add Length"
        Me.btnAddLength.UseVisualStyleBackColor = True
        '
        'cboBrandcnt
        '
        Me.cboBrandcnt.FormattingEnabled = True
        Me.cboBrandcnt.Location = New System.Drawing.Point(193, 24)
        Me.cboBrandcnt.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cboBrandcnt.Name = "cboBrandcnt"
        Me.cboBrandcnt.Size = New System.Drawing.Size(76, 28)
        Me.cboBrandcnt.TabIndex = 4
        '
        'btnEditBrand
        '
        Me.btnEditBrand.Location = New System.Drawing.Point(148, 59)
        Me.btnEditBrand.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnEditBrand.Name = "btnEditBrand"
        Me.btnEditBrand.Size = New System.Drawing.Size(120, 34)
        Me.btnEditBrand.TabIndex = 3
        Me.btnEditBrand.Text = "New"
        Me.btnEditBrand.UseVisualStyleBackColor = True
        '
        'cboBrands
        '
        Me.cboBrands.FormattingEnabled = True
        Me.cboBrands.Location = New System.Drawing.Point(14, 24)
        Me.cboBrands.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cboBrands.Name = "cboBrands"
        Me.cboBrands.Size = New System.Drawing.Size(162, 28)
        Me.cboBrands.TabIndex = 2
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(14, 175)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox3.Size = New System.Drawing.Size(447, 194)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        '
        'btnSaveToStyle
        '
        Me.btnSaveToStyle.Location = New System.Drawing.Point(328, 384)
        Me.btnSaveToStyle.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnSaveToStyle.Name = "btnSaveToStyle"
        Me.btnSaveToStyle.Size = New System.Drawing.Size(128, 36)
        Me.btnSaveToStyle.TabIndex = 7
        Me.btnSaveToStyle.Text = "Save"
        Me.btnSaveToStyle.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 148)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 20)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Front Hole"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(160, 148)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 20)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Back Hole"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(317, 148)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 20)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Actual Length"
        '
        'frmEditDrawerBrands
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(474, 481)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSaveToStyle)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "frmEditDrawerBrands"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmEditDrawerBrands"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btnEditBrand As Button
    Friend WithEvents cboBrands As ComboBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents btnSaveToStyle As Button
    Friend WithEvents cboBrandcnt As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents btnAddLength As Button
    Friend WithEvents btnDelete As Button
End Class
