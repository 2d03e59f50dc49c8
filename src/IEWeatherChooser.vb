' Lets the user browse in an embedded web browser that always fills the form's client area, and
' reports the page the browser ends on back through an event when the form closes.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SHDocVw
Public Class IEWeatherChooser
	Inherits System.Windows.Forms.Form
	
	Friend Event evnLocationSet(ByVal sNewLocation As String)
	
	Private Sub IEWeatherChooser_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		ieBrowser.Navigate("http://weather.yahoo.com")
		VerifyFormCanBeSeen(Me)
		
	End Sub
	
	Private Sub IEWeatherChooser_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		
		ieBrowser.Height = Me.ClientSize.Height
		ieBrowser.Width = Me.ClientSize.Width
		
	End Sub
	
    Private Sub IEWeatherChooser_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		
		' The event carries the raw URL the browser shows at close time, so any location must be
		' taken out of it by the listener.
		RaiseEvent evnLocationSet(ieBrowser.LocationURL)
		
	End Sub
End Class
