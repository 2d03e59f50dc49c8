Partial Class frmChooseOwners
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents clbSelectedOwners As System.Windows.Forms.CheckedListBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.clbSelectedOwners = New System.Windows.Forms.CheckedListBox
        Me.SuspendLayout()
        '
        'clbSelectedOwners
        '
        Me.clbSelectedOwners.Location = New System.Drawing.Point(8, 8)
        Me.clbSelectedOwners.Name = "clbSelectedOwners"
        Me.clbSelectedOwners.Size = New System.Drawing.Size(144, 139)
        Me.clbSelectedOwners.TabIndex = 0
        '
        'frmChooseOwners
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.clbSelectedOwners)
        Me.Name = "frmChooseOwners"
        Me.Text = "Choose Owners to display"
        Me.ResumeLayout(False)

    End Sub

End Class
