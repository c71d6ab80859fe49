<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDrawerSetup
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
        Me.btnEditBrand = New System.Windows.Forms.Button()
        Me.cboBrands = New System.Windows.Forms.ComboBox()
        Me.cboStyles = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkAllEqual = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboDrawerCount = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnSaveToStyle = New System.Windows.Forms.Button()
        Me.btnAddType = New System.Windows.Forms.Button()
        Me.DirectoryEntry1 = New System.DirectoryServices.DirectoryEntry()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnEditBrand)
        Me.GroupBox1.Controls.Add(Me.cboBrands)
        Me.GroupBox1.Controls.Add(Me.cboStyles)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 14)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(446, 108)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'btnEditBrand
        '
        Me.btnEditBrand.Location = New System.Drawing.Point(310, 18)
        Me.btnEditBrand.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnEditBrand.Name = "btnEditBrand"
        Me.btnEditBrand.Size = New System.Drawing.Size(120, 39)
        Me.btnEditBrand.TabIndex = 3
        Me.btnEditBrand.Text = "Edit Brands"
        Me.btnEditBrand.UseVisualStyleBackColor = True
        '
        'cboBrands
        '
        Me.cboBrands.FormattingEnabled = True
        Me.cboBrands.Location = New System.Drawing.Point(313, 66)
        Me.cboBrands.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cboBrands.Name = "cboBrands"
        Me.cboBrands.Size = New System.Drawing.Size(120, 28)
        Me.cboBrands.TabIndex = 2
        '
        'cboStyles
        '
        Me.cboStyles.FormattingEnabled = True
        Me.cboStyles.Location = New System.Drawing.Point(34, 66)
        Me.cboStyles.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cboStyles.Name = "cboStyles"
        Me.cboStyles.Size = New System.Drawing.Size(199, 28)
        Me.cboStyles.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 30)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(271, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select a Style or enter in a new name"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkAllEqual)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cboDrawerCount)
        Me.GroupBox2.Location = New System.Drawing.Point(14, 133)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox2.Size = New System.Drawing.Size(448, 125)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        '
        'chkAllEqual
        '
        Me.chkAllEqual.AutoSize = True
        Me.chkAllEqual.Location = New System.Drawing.Point(143, 35)
        Me.chkAllEqual.Name = "chkAllEqual"
        Me.chkAllEqual.Size = New System.Drawing.Size(97, 24)
        Me.chkAllEqual.TabIndex = 5
        Me.chkAllEqual.Text = "All Equal"
        Me.chkAllEqual.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(299, 74)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(129, 43)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Drawer box height"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(161, 74)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(129, 43)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Distance hole is up from the bottom of front"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(19, 74)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 43)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Drawer Front heights from top to bottom"
        '
        'cboDrawerCount
        '
        Me.cboDrawerCount.FormattingEnabled = True
        Me.cboDrawerCount.Location = New System.Drawing.Point(32, 31)
        Me.cboDrawerCount.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cboDrawerCount.Name = "cboDrawerCount"
        Me.cboDrawerCount.Size = New System.Drawing.Size(73, 28)
        Me.cboDrawerCount.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(15, 272)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox3.Size = New System.Drawing.Size(447, 230)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        '
        'btnSaveToStyle
        '
        Me.btnSaveToStyle.Location = New System.Drawing.Point(188, 520)
        Me.btnSaveToStyle.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnSaveToStyle.Name = "btnSaveToStyle"
        Me.btnSaveToStyle.Size = New System.Drawing.Size(254, 36)
        Me.btnSaveToStyle.TabIndex = 6
        Me.btnSaveToStyle.Text = "Save Type to selected Style"
        Me.btnSaveToStyle.UseVisualStyleBackColor = True
        '
        'btnAddType
        '
        Me.btnAddType.Location = New System.Drawing.Point(15, 520)
        Me.btnAddType.Name = "btnAddType"
        Me.btnAddType.Size = New System.Drawing.Size(131, 36)
        Me.btnAddType.TabIndex = 5
        Me.btnAddType.Text = "Add Type"
        Me.btnAddType.UseVisualStyleBackColor = True
        '
        'frmDrawerSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(482, 577)
        Me.Controls.Add(Me.btnSaveToStyle)
        Me.Controls.Add(Me.btnAddType)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDrawerSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Drawer Type"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents cboStyles As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents cboDrawerCount As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents btnSaveToStyle As Button
    Friend WithEvents btnAddType As Button
    Friend WithEvents chkAllEqual As CheckBox
    Friend WithEvents cboBrands As ComboBox
    Friend WithEvents btnEditBrand As Button
    Friend WithEvents DirectoryEntry1 As System.DirectoryServices.DirectoryEntry
End Class
