<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShowResultColors
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents lbl4 As System.Windows.Forms.Label
    Friend WithEvents lbl3 As System.Windows.Forms.Label
    Friend WithEvents lbl8 As System.Windows.Forms.Label
    Friend WithEvents lbl7 As System.Windows.Forms.Label
    Friend WithEvents lbl6 As System.Windows.Forms.Label
    Friend WithEvents lbl5 As System.Windows.Forms.Label
    Friend WithEvents lbl11 As System.Windows.Forms.Label
    Friend WithEvents lbl10 As System.Windows.Forms.Label
    Friend WithEvents lbl9 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbl1 = New System.Windows.Forms.Label
        Me.lbl2 = New System.Windows.Forms.Label
        Me.lbl4 = New System.Windows.Forms.Label
        Me.lbl3 = New System.Windows.Forms.Label
        Me.lbl8 = New System.Windows.Forms.Label
        Me.lbl7 = New System.Windows.Forms.Label
        Me.lbl6 = New System.Windows.Forms.Label
        Me.lbl5 = New System.Windows.Forms.Label
        Me.lbl11 = New System.Windows.Forms.Label
        Me.lbl10 = New System.Windows.Forms.Label
        Me.lbl9 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lbl1
        '
        Me.lbl1.Location = New System.Drawing.Point(16, 16)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(32, 32)
        Me.lbl1.TabIndex = 0
        '
        'lbl2
        '
        Me.lbl2.Location = New System.Drawing.Point(56, 16)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(32, 32)
        Me.lbl2.TabIndex = 1
        '
        'lbl4
        '
        Me.lbl4.Location = New System.Drawing.Point(136, 16)
        Me.lbl4.Name = "lbl4"
        Me.lbl4.Size = New System.Drawing.Size(32, 32)
        Me.lbl4.TabIndex = 3
        '
        'lbl3
        '
        Me.lbl3.Location = New System.Drawing.Point(96, 16)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(32, 32)
        Me.lbl3.TabIndex = 2
        '
        'lbl8
        '
        Me.lbl8.Location = New System.Drawing.Point(296, 16)
        Me.lbl8.Name = "lbl8"
        Me.lbl8.Size = New System.Drawing.Size(32, 32)
        Me.lbl8.TabIndex = 7
        '
        'lbl7
        '
        Me.lbl7.Location = New System.Drawing.Point(256, 16)
        Me.lbl7.Name = "lbl7"
        Me.lbl7.Size = New System.Drawing.Size(32, 32)
        Me.lbl7.TabIndex = 6
        '
        'lbl6
        '
        Me.lbl6.Location = New System.Drawing.Point(216, 16)
        Me.lbl6.Name = "lbl6"
        Me.lbl6.Size = New System.Drawing.Size(32, 32)
        Me.lbl6.TabIndex = 5
        '
        'lbl5
        '
        Me.lbl5.Location = New System.Drawing.Point(176, 16)
        Me.lbl5.Name = "lbl5"
        Me.lbl5.Size = New System.Drawing.Size(32, 32)
        Me.lbl5.TabIndex = 4
        '
        'lbl11
        '
        Me.lbl11.Location = New System.Drawing.Point(416, 16)
        Me.lbl11.Name = "lbl11"
        Me.lbl11.Size = New System.Drawing.Size(32, 32)
        Me.lbl11.TabIndex = 10
        '
        'lbl10
        '
        Me.lbl10.Location = New System.Drawing.Point(376, 16)
        Me.lbl10.Name = "lbl10"
        Me.lbl10.Size = New System.Drawing.Size(32, 32)
        Me.lbl10.TabIndex = 9
        '
        'lbl9
        '
        Me.lbl9.Location = New System.Drawing.Point(336, 16)
        Me.lbl9.Name = "lbl9"
        Me.lbl9.Size = New System.Drawing.Size(32, 32)
        Me.lbl9.TabIndex = 8
        '
        'frmShowResultColors
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(472, 70)
        Me.Controls.Add(Me.lbl11)
        Me.Controls.Add(Me.lbl10)
        Me.Controls.Add(Me.lbl9)
        Me.Controls.Add(Me.lbl8)
        Me.Controls.Add(Me.lbl7)
        Me.Controls.Add(Me.lbl6)
        Me.Controls.Add(Me.lbl5)
        Me.Controls.Add(Me.lbl4)
        Me.Controls.Add(Me.lbl3)
        Me.Controls.Add(Me.lbl2)
        Me.Controls.Add(Me.lbl1)
        Me.Name = "frmShowResultColors"
        Me.Text = "frmShowResultColors"
        Me.ResumeLayout(False)

    End Sub

End Class
