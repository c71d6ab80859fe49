<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGlobalSettings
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
        Me.txtBitAllowance = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPerimeterLayer = New System.Windows.Forms.TextBox()
        Me.chkAutoSave = New System.Windows.Forms.CheckBox()
        Me.chkLongerY = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'txtBitAllowance
        '
        Me.txtBitAllowance.Location = New System.Drawing.Point(333, 45)
        Me.txtBitAllowance.Margin = New System.Windows.Forms.Padding(5, 7, 5, 7)
        Me.txtBitAllowance.Name = "txtBitAllowance"
        Me.txtBitAllowance.Size = New System.Drawing.Size(109, 31)
        Me.txtBitAllowance.TabIndex = 0
        Me.txtBitAllowance.Text = ".125"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(91, 45)
        Me.Label1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 25)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Bit Allowance"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(333, 246)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(5, 7, 5, 7)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(139, 43)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(33, 99)
        Me.Label2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(258, 25)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Perimeter Cut layer Name"
        '
        'txtPerimeterLayer
        '
        Me.txtPerimeterLayer.Location = New System.Drawing.Point(333, 93)
        Me.txtPerimeterLayer.Margin = New System.Windows.Forms.Padding(5, 7, 5, 7)
        Me.txtPerimeterLayer.Name = "txtPerimeterLayer"
        Me.txtPerimeterLayer.Size = New System.Drawing.Size(109, 31)
        Me.txtPerimeterLayer.TabIndex = 3
        Me.txtPerimeterLayer.Text = "Cut"
        '
        'chkAutoSave
        '
        Me.chkAutoSave.AutoSize = True
        Me.chkAutoSave.Location = New System.Drawing.Point(53, 208)
        Me.chkAutoSave.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkAutoSave.Name = "chkAutoSave"
        Me.chkAutoSave.Size = New System.Drawing.Size(250, 29)
        Me.chkAutoSave.TabIndex = 5
        Me.chkAutoSave.Text = "Auto Save Toolpaths "
        Me.chkAutoSave.UseVisualStyleBackColor = True
        Me.chkAutoSave.Visible = False
        '
        'chkLongerY
        '
        Me.chkLongerY.AutoSize = True
        Me.chkLongerY.Location = New System.Drawing.Point(53, 159)
        Me.chkLongerY.Margin = New System.Windows.Forms.Padding(4)
        Me.chkLongerY.Name = "chkLongerY"
        Me.chkLongerY.Size = New System.Drawing.Size(179, 29)
        Me.chkLongerY.TabIndex = 6
        Me.chkLongerY.Text = "Longer Y Axis"
        Me.chkLongerY.UseVisualStyleBackColor = True
        '
        'frmGlobalSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(192.0!, 192.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(518, 310)
        Me.Controls.Add(Me.chkLongerY)
        Me.Controls.Add(Me.chkAutoSave)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtPerimeterLayer)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtBitAllowance)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(5, 7, 5, 7)
        Me.Name = "frmGlobalSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Global Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtBitAllowance As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnSave As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents txtPerimeterLayer As TextBox
    Friend WithEvents chkAutoSave As CheckBox
    Friend WithEvents chkLongerY As CheckBox
End Class
