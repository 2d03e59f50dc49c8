<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class IEWeatherChooser
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(IEWeatherChooser))
        Me.ieBrowser = New AxSHDocVw.AxWebBrowser
        CType(Me.ieBrowser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ieBrowser
        '
        Me.ieBrowser.Enabled = True
        Me.ieBrowser.Location = New System.Drawing.Point(0, 0)
        Me.ieBrowser.OcxState = CType(resources.GetObject("ieBrowser.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ieBrowser.Size = New System.Drawing.Size(576, 568)
        Me.ieBrowser.TabIndex = 0
        '
        'IEWeatherChooser
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(592, 582)
        Me.Controls.Add(Me.ieBrowser)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "IEWeatherChooser"
        Me.Text = "Navigate to your area. Then Close the window."
        CType(Me.ieBrowser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
	Private components As System.ComponentModel.IContainer
	
	Friend WithEvents ieBrowser As AxSHDocVw.AxWebBrowser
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
