Public Class frmEditOwners

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmEditOwners_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Swap in the shared dataset so grid edits change the program's owners.
        objgarments = mGlobal.GobjGarments
        grdOwners.DataSource = mGlobal.GobjGarments.Owners

        Me.Top = CInt(GetSetting("IXVENOR", "StartupOwnerEdit", "Top", CStr(0)))
        Me.Left = CInt(GetSetting("IXVENOR", "StartupOwnerEdit", "Left", CStr(0)))
        ' First-run defaults of 0 are raised to the 256 by 160 minimum size.
        Me.Height = CInt(GetSetting("IXVENOR", "StartupOwnerEdit", "Height", CStr(0)))
        Me.Width = CInt(GetSetting("IXVENOR", "StartupOwnerEdit", "Width", CStr(0)))
        mGlobal.VerifyFormCanBeSeen(Me)
        ' Hooked only after restoring, so the restore itself saves nothing back.
        AddHandler Me.Move, AddressOf frmOwnerEdit_LateMove
        AddHandler Me.Resize, AddressOf frmOwnerEdit_LateResize
    End Sub

    Private Sub frmOwnerEdit_LateMove(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveSetting("IXVENOR", "StartupOwnerEdit", "Top", CStr(Me.Top))
        SaveSetting("IXVENOR", "StartupOwnerEdit", "Left", CStr(Me.Left))
    End Sub

    Private Sub frmOwnerEdit_LateResize(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveSetting("IXVENOR", "StartupOwnerEdit", "Height", CStr(Me.Height))
        SaveSetting("IXVENOR", "StartupOwnerEdit", "Width", CStr(Me.Width))
    End Sub

    Public Event EventOwnersChanged()

    Private Sub frmEditOwners_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' A cancelled close keeps this instance alive to be shown again. A dialog's close keeps it
        ' already, and under Mono a cancelled one leaves the other windows disabled.
        If Not Me.Modal Then
            Me.Hide()
            e.Cancel = True
        End If
        RaiseEvent EventOwnersChanged()
    End Sub
End Class
