Partial Class frmOutfit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuChoose As System.Windows.Forms.MenuItem
    Friend WithEvents pbTop As System.Windows.Forms.PictureBox
    Friend WithEvents pbMiddle As System.Windows.Forms.PictureBox
    Friend WithEvents pbBottom As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuChoose = New System.Windows.Forms.MenuItem
        Me.pbTop = New System.Windows.Forms.PictureBox
        Me.pbMiddle = New System.Windows.Forms.PictureBox
        Me.pbBottom = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuChoose})
        '
        'mnuChoose
        '
        Me.mnuChoose.Index = 0
        Me.mnuChoose.Text = "Choose"
        '
        'pbTop
        '
        Me.pbTop.Name = "pbTop"
        Me.pbTop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbTop.TabStop = False
        '
        'pbMiddle
        '
        Me.pbMiddle.Name = "pbMiddle"
        Me.pbMiddle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbMiddle.TabStop = False
        '
        'pbBottom
        '
        Me.pbBottom.Name = "pbBottom"
        Me.pbBottom.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbBottom.TabStop = False
        '
        'frmOutfit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(200, 450)
        Me.Controls.Add(Me.pbBottom)
        Me.Controls.Add(Me.pbMiddle)
        Me.Controls.Add(Me.pbTop)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmOutfit"
        Me.Text = "Outfit"
        Me.ResumeLayout(False)

    End Sub

End Class
