<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmImportForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pbImport = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'pbImport
        '
        Me.pbImport.Location = New System.Drawing.Point(8, 8)
        Me.pbImport.Name = "pbImport"
        Me.pbImport.Size = New System.Drawing.Size(200, 176)
        Me.pbImport.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbImport.TabIndex = 0
        Me.pbImport.TabStop = False
        '
        'frmImportForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.pbImport)
        Me.Name = "frmImportForm"
        Me.Text = "ImportForm"
        Me.ResumeLayout(False)

    End Sub
#End Region 
	Private components As System.ComponentModel.IContainer
	Friend WithEvents pbImport As System.Windows.Forms.PictureBox
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

End Class
