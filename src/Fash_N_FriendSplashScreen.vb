''' <summary>
''' Fixed 252 by 34 client area, centered on screen, designer settings only.
''' </summary>
Public Class Fash_N_FriendSplashScreen

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
