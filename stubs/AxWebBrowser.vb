' Stand-in for the Internet Explorer browser control (AxSHDocVw.AxWebBrowser), which this machine
' does not have. It loads no page: it is an address box that shows the address navigated to and
' lets the user type another; LocationURL is the address it shows.
Namespace AxSHDocVw
    Public Class AxWebBrowser
        Inherits TextBox
        Implements System.ComponentModel.ISupportInitialize

        Public Property OcxState As AxHost.State

        Public ReadOnly Property LocationURL As String
            Get
                Return Me.Text
            End Get
        End Property

        Public Sub Navigate(ByVal URL As String)
            Me.Text = URL
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
