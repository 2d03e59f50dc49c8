Partial Class frmEnlargedPicture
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
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuDeleteAllSelections As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProcess As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProcessClose As System.Windows.Forms.MenuItem

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEnlargedPicture))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuProcess = New System.Windows.Forms.MenuItem
        Me.mnuProcessClose = New System.Windows.Forms.MenuItem
        Me.mnuDeleteAllSelections = New System.Windows.Forms.MenuItem
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuProcess, Me.mnuProcessClose, Me.mnuDeleteAllSelections})
        '
        'mnuProcess
        '
        Me.mnuProcess.Index = 0
        Me.mnuProcess.Text = "Process"
        '
        'mnuProcessClose
        '
        Me.mnuProcessClose.Index = 1
        Me.mnuProcessClose.Text = "Process-Close"
        '
        'mnuDeleteAllSelections
        '
        Me.mnuDeleteAllSelections.Index = 2
        Me.mnuDeleteAllSelections.Text = "Delete All Regions"
        '
        'frmEnlargedPicture
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(648, 545)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(100, 100)
        Me.Name = "frmEnlargedPicture"
        Me.Text = "Zoomed Garment"

    End Sub

End Class
