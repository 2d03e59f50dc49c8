Partial Class frmEditOwners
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
    Friend WithEvents grdOwners As System.Windows.Forms.DataGrid
    Friend WithEvents objgarments As IXVENOR.garments
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEditOwners))
        Me.objgarments = New IXVENOR.garments
        Me.grdOwners = New System.Windows.Forms.DataGrid
        CType(Me.objgarments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdOwners, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'objgarments
        '
        Me.objgarments.DataSetName = "garments"
        Me.objgarments.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'grdOwners
        '
        Me.grdOwners.DataMember = ""
        Me.grdOwners.DataSource = Me.objgarments.Owners
        Me.grdOwners.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdOwners.Location = New System.Drawing.Point(8, 8)
        Me.grdOwners.Name = "grdOwners"
        Me.grdOwners.Size = New System.Drawing.Size(230, 109)
        Me.grdOwners.TabIndex = 1
        '
        'frmEditOwners
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(248, 126)
        Me.Controls.Add(Me.grdOwners)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(256, 160)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(256, 160)
        Me.Name = "frmEditOwners"
        Me.Text = "Edit Owners"
        CType(Me.objgarments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdOwners, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
