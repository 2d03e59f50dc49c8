Public Class frmChooseOwners

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Unlike the owner editor, this form restores and saves no position.
    ''' </summary>
    Private Sub frmChooseOwners_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mGlobal.VerifyFormCanBeSeen(Me)
    End Sub
End Class
