''' <summary>
''' Shows one outfit, top, middle and bottom, each picture box's Tag holding its garment id.
''' Created once by its owner and shown again and again, so closing only hides it.
''' </summary>
Public Class frmOutfit

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Stacks the three pictures in thirds of the window, each scaled to fit its third.
    ''' </summary>
    Friend Sub newPicture()
        Dim slotHeight As Integer = Me.ClientSize.Height \ 3
        Dim counter As Integer = 0
        For Each pb As PictureBox In New PictureBox() {pbTop, pbMiddle, pbBottom}
            pb.Size = Size.Empty
            If pb.Image IsNot Nothing Then
                Dim scale As Double = Math.Min(slotHeight / pb.Image.Height, Me.ClientSize.Width / pb.Image.Width)
                pb.Size = New Size(CInt(pb.Image.Width * scale), CInt(pb.Image.Height * scale))
            End If
            pb.Location = New Point((Me.ClientSize.Width - pb.Width) \ 2, counter * slotHeight)
            counter += 1
        Next
    End Sub

    ''' <summary>
    ''' Records the outfit shown as worn today by each garment's owner, top first, and saves.
    ''' </summary>
    Private Sub mnuChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChoose.Click
        For Each pb As PictureBox In New PictureBox() {pbTop, pbMiddle, pbBottom}
            Dim drs() As garments.garmentRow = CType(GobjGarments.garment.Select("id = '" & pb.Tag & "'"), garments.garmentRow())
            If drs.Length > 0 Then GobjGarments.datesWorn.Rows.Add(drs(0).id, drs(0).owner, Today)
        Next
        GSaveXML()
    End Sub

    Friend Sub DisableChooseMenu()
        mnuChoose.Enabled = False
    End Sub

    Private Sub frmOutfit_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        newPicture()
    End Sub

    Private Sub frmOutfit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Hide()
        e.Cancel = True
    End Sub
End Class
