<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Me.txtDPIy = New System.Windows.Forms.TextBox()
        Me.txtDPIx = New System.Windows.Forms.TextBox()
        Me.chkPrintOrder = New System.Windows.Forms.CheckBox()
        Me.cboRotate = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboPrinters = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtDPIy)
        Me.GroupBox1.Controls.Add(Me.txtDPIx)
        Me.GroupBox1.Controls.Add(Me.chkPrintOrder)
        Me.GroupBox1.Controls.Add(Me.cboRotate)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cboPrinters)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(68, 13)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(664, 425)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'txtDPIy
        '
        Me.txtDPIy.Location = New System.Drawing.Point(212, 228)
        Me.txtDPIy.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDPIy.Name = "txtDPIy"
        Me.txtDPIy.Size = New System.Drawing.Size(420, 31)
        Me.txtDPIy.TabIndex = 6
        Me.txtDPIy.Text = "150"
        '
        'txtDPIx
        '
        Me.txtDPIx.Location = New System.Drawing.Point(212, 176)
        Me.txtDPIx.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDPIx.Name = "txtDPIx"
        Me.txtDPIx.Size = New System.Drawing.Size(420, 31)
        Me.txtDPIx.TabIndex = 5
        Me.txtDPIx.Text = "300"
        '
        'chkPrintOrder
        '
        Me.chkPrintOrder.AutoSize = True
        Me.chkPrintOrder.Location = New System.Drawing.Point(41, 360)
        Me.chkPrintOrder.Margin = New System.Windows.Forms.Padding(4)
        Me.chkPrintOrder.Name = "chkPrintOrder"
        Me.chkPrintOrder.Size = New System.Drawing.Size(346, 29)
        Me.chkPrintOrder.TabIndex = 4
        Me.chkPrintOrder.Text = "Add print order number on label"
        Me.chkPrintOrder.UseVisualStyleBackColor = True
        '
        'cboRotate
        '
        Me.cboRotate.FormattingEnabled = True
        Me.cboRotate.Location = New System.Drawing.Point(200, 106)
        Me.cboRotate.Margin = New System.Windows.Forms.Padding(4)
        Me.cboRotate.Name = "cboRotate"
        Me.cboRotate.Size = New System.Drawing.Size(433, 33)
        Me.cboRotate.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(36, 110)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 25)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Orientation"
        '
        'cboPrinters
        '
        Me.cboPrinters.FormattingEnabled = True
        Me.cboPrinters.Location = New System.Drawing.Point(200, 51)
        Me.cboPrinters.Margin = New System.Windows.Forms.Padding(4)
        Me.cboPrinters.Name = "cboPrinters"
        Me.cboPrinters.Size = New System.Drawing.Size(433, 33)
        Me.cboPrinters.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(36, 55)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Printer Name"
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(785, 468)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmSettings"
        Me.Text = "frmSettings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txtDPIy As TextBox
    Friend WithEvents txtDPIx As TextBox
    Friend WithEvents chkPrintOrder As CheckBox
    Friend WithEvents cboRotate As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cboPrinters As ComboBox
    Friend WithEvents Label1 As Label
End Class
