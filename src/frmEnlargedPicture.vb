' Shows a garment picture in a resizable window, stretched into a picture box that is sized to fit
' the client area without changing the image's proportions, and lets the user drag rectangles on
' it with the left, right or middle button, or with space plus left. MouseDown records the start
' point and picks a pen, MouseMove draws a rubber-band box, and MouseUp converts that box to image
' pixels and adds a row for the current garment to the shared ColorSelectionBox table. Paint
' redraws the stored boxes for that garment. EvaluateColors hands a copy of the image to
' gEvaluateColors and raises evntColorChanged when new colours are reported. Closing only hides
' the form, and the window's position and size are kept between runs.
Imports System.Drawing.Drawing2D
Public Class frmEnlargedPicture

    ''' <summary>
    ''' Raised by EvaluateColors only when gEvaluateColors leaves bThereWereNewColors True.
    ''' </summary>
    Public Event evntColorChanged()

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

    End Sub

    Private EnlargedPictureToolTips As New System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Set on every mouse release over a loaded image and passed to gEvaluateColors; nothing in
    ''' this form sets it back to False.
    ''' </summary>
    Friend ImDirty As Boolean = False
    ''' <summary>
    ''' Section under which GetSetting and SaveSetting keep this window's Top, Left, Height and
    ''' Width.
    ''' </summary>
    Private sSettingName As String = "StartupEnlargedPicture"

    Friend WithEvents pbEnlargedPicture As New PictureboxWithSelections

    'Pen object for drawing select box
    Public selectPen As Pen

    'Used to set mouse cursor appearance
    Public c As Cursors

    ''' <summary>
    ''' Drag start and size in picture-box pixels, written by MouseDown and MouseMove and read by
    ''' MouseUp; width and height become negative when the drag goes up or left.
    ''' </summary>
    Private selectX As Integer
    Private selectY As Integer
    Private selectWidth As Integer
    Private selectHeight As Integer

    Private Sub frmEnlargedPicture_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Position and size are restored before the Move and Resize handlers are attached below,
        ' so restoring them does not write the same values straight back.
        Me.Top = GetSetting("IXVENOR", sSettingName, "Top", 50)
        Me.Left = GetSetting("IXVENOR", sSettingName, "Left", 50)
        Me.Height = GetSetting("IXVENOR", sSettingName, "Height", 640)
        Me.Width = GetSetting("IXVENOR", sSettingName, "Width", 480)

        Call VerifyFormCanBeSeen(Me)
        ' StretchImage plus the box size set by newPicture keep the shown image proportional,
        ' which the pixel conversion in MouseUp relies on.
        pbEnlargedPicture.SizeMode = PictureBoxSizeMode.StretchImage
        Me.Controls.Add(pbEnlargedPicture)
        AddHandler MyBase.Move, AddressOf Me.frmLateMove
        AddHandler MyBase.Resize, AddressOf Me.frmLateResize
        'set up the tool tips
        Dim sMSG As String = "Left select to define a Primary region." & vbCrLf
        sMSG &= "Right select to define a Secondary Region." & vbCrLf
        sMSG &= "Middle select to define a Calibration region." & vbCrLf
        sMSG &= "SpaceBar + Left select can be used in place of the middle mouse button."
        EnlargedPictureToolTips.SetToolTip(pbEnlargedPicture, sMSG)
        ' Fits the box to the restored window once; later resizes refit it through frmLateResize.
        newPicture()
    End Sub

    Private Sub frmLateMove(ByVal sender As Object, ByVal e As System.EventArgs)
        SaveSetting("IXVENOR", sSettingName, "Top", Me.Top.ToString)
        SaveSetting("IXVENOR", sSettingName, "Left", Me.Left.ToString)
    End Sub

    Private Sub frmLateResize(ByVal sender As Object, ByVal e As System.EventArgs)
        SaveSetting("IXVENOR", sSettingName, "Height", Me.Height.ToString)
        SaveSetting("IXVENOR", sSettingName, "Width", Me.Width.ToString)
        newPicture()
    End Sub

    ''' <summary>
    ''' Cancelling the close keeps the form and its picture for reuse; colours are evaluated first,
    ''' so closing the window has the same effect as Process and Close.
    ''' </summary>
    Private Sub frmEnlargedPicture_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        EvaluateColors()
        Me.Hide()
        e.Cancel = True
    End Sub


    ''' <summary>
    ''' Fits the picture box by the smaller of the two scale factors. Example: a client area of
    ''' 800x600 with a 400x400 image gives rwidth 2 and rheight 1.5, so ratio is 1.5 and the box
    ''' becomes 600x600. With no image, the form's outer Height and Width are used as the image
    ''' size, which gives a box a little smaller than the client area.
    ''' </summary>
    Sub newPicture()
        Dim newHeight As Long
        Dim newWidth As Long
        Dim ratio As Double
        Dim rheight As Double
        Dim rwidth As Double

        If pbEnlargedPicture.Image Is Nothing Then
            newHeight = Me.Height
            newWidth = Me.Width
        Else

            newHeight = pbEnlargedPicture.Image.Height
            newWidth = pbEnlargedPicture.Image.Width
        End If

        rwidth = Me.ClientSize.Width / newWidth
        rheight = Me.ClientSize.Height / newHeight
        If rwidth < rheight Then
            ratio = rwidth
        Else
            ratio = rheight
        End If

        pbEnlargedPicture.Width = CInt(newWidth * ratio)
        pbEnlargedPicture.Height = CInt(newHeight * ratio)

        pbEnlargedPicture.Refresh()
    End Sub

    Private Sub pbEnlargedPicture_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbEnlargedPicture.MouseDown
        Dim bSpaceDown As Boolean = False
        ' &H20 is the space key; the high bit &H8000 of the returned state is set while the key is
        ' held, so the result is True only when space is down.
        bSpaceDown = (GetAsyncKeyState(&H20) And &H8000)
        Try
            ' A press without a drag leaves no size from an earlier drag.
            selectWidth = 0
            selectHeight = 0
            ' Middle is tested first, so space plus left counts as Calibration rather than
            ' Primary. Any other button keeps the earlier start point and pen.
            If e.Button = MouseButtons.Middle Or (e.Button = MouseButtons.Left And bSpaceDown) Then

                selectX = e.X
                selectY = e.Y

                'Setup the selection pen
                selectPen = New Pen(GselectCalibrateTypePenColor, GselectPenSize)
                selectPen.DashStyle = GselectCalibrateDashStyle
                Me.Cursor = Cursors.Cross
            ElseIf e.Button = MouseButtons.Right Then

                selectX = e.X
                selectY = e.Y

                'Setup the selection pen
                selectPen = New Pen(GselectSecondaryTypePenColor, GselectPenSize)
                selectPen.DashStyle = GselectSecondaryDashStyle
                Me.Cursor = Cursors.Cross
            ElseIf e.Button = MouseButtons.Left Then

                selectX = e.X
                selectY = e.Y
                'Setup the selection pen
                selectPen = New Pen(GselectPrimaryTypePenColor, GselectPenSize)
                selectPen.DashStyle = GselectPrimaryDashStyle
                Me.Cursor = Cursors.Cross

            End If
            ' Clears any rubber-band box still drawn from an earlier drag.
            pbEnlargedPicture.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message, " Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub pbEnlargedPicture_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbEnlargedPicture.MouseUp
        Dim selectBoxType As String
        Dim drGarments() As garments.garmentRow

        Dim regionY As Long
        Dim regionX As Long
        Dim newHeight As Long
        Dim newWidth As Long
        Dim rheight As Double
        Dim rwidth As Double
        Dim ratio As Double
        Dim regionHeight As Integer
        Dim regionWidth As Integer

        Dim bSpaceDown As Boolean = False
        ' Space is read again at release, so the stored type follows the keys held at release,
        ' while the pen colour followed the keys held at press.
        bSpaceDown = (GetAsyncKeyState(&H20) And &H8000)

        Try
            Me.Cursor = Cursors.Default
            If pbEnlargedPicture.Image Is Nothing Then
                Return
            End If
            ImDirty = True


            If e.Button = MouseButtons.Middle Or (e.Button = MouseButtons.Left And bSpaceDown) Then
                selectBoxType = "C"
            ElseIf e.Button = MouseButtons.Right Then
                selectBoxType = "S"
            ElseIf e.Button = MouseButtons.Left Then
                selectBoxType = "P"
            End If

            ' Uses the same ratio as newPicture, in reverse, to turn picture-box pixels into image
            ' pixels. With ratio 1.5, a drag from (150,90) that is 60x30 becomes a region at
            ' (100,60) that is 40x20.
            newHeight = pbEnlargedPicture.Image.Height
            newWidth = pbEnlargedPicture.Image.Width
            rwidth = Me.ClientSize.Width / newWidth
            rheight = Me.ClientSize.Height / newHeight
            If rwidth < rheight Then
                ratio = rwidth
            Else
                ratio = rheight
            End If

            regionX = CInt(selectX / ratio)
            regionY = CInt(selectY / ratio)

            regionHeight = CInt(selectHeight / ratio)
            regionWidth = CInt(selectWidth / ratio)

            ' A click without a drag (size 0), or a drag up or left (negative size), adds no row.
            ' If no garment row matches GCurrentGarmentId, drGarments(0) throws and the catch
            ' below shows the message.
            If regionHeight > 0 And regionWidth > 0 Then
                'Get Parent Garment
                drGarments = CType(GobjGarments.garment.Select("id = '" & GCurrentGarmentId & "'"), garments.garmentRow())
                GobjGarments.ColorSelectionBox.AddColorSelectionBoxRow(regionX, regionY, regionWidth, regionHeight, selectBoxType, drGarments(0))
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, " Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub pbEnlargedPicture_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbEnlargedPicture.MouseMove
        Try
            If pbEnlargedPicture.Image Is Nothing Then
                Return
            End If
            ' Refresh erases the previous rubber band before the new one is drawn on the box, so
            ' only the latest rectangle stays visible; the size is kept in picture-box pixels for
            ' MouseUp to convert.
            If e.Button = MouseButtons.Left Or e.Button = MouseButtons.Right Or e.Button = MouseButtons.Middle Then
                pbEnlargedPicture.Refresh()
                selectWidth = e.X - selectX
                selectHeight = e.Y - selectY
                Using myGraphics As Graphics = pbEnlargedPicture.CreateGraphics
                    myGraphics.DrawRectangle(selectPen, selectX, selectY, selectWidth, selectHeight)
                End Using
            End If
            System.GC.Collect()
        Catch ex As Exception
            ' Errors whose Err.Number is 5 are dropped without a message; every other error is
            ' shown.
            If Err.Number = 5 Then
                Return
            End If
            MessageBox.Show(ex.Message, " Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuDeleteAllSelections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteAllSelections.Click
        ' Select returns an array of the matching rows, so removing rows from the table inside the
        ' loop does not change the array being walked.
        Dim drSelectionBoxRows() As garments.ColorSelectionBoxRow = CType(GobjGarments.ColorSelectionBox.Select("Garmentid = '" & GCurrentGarmentId & "'"), garments.ColorSelectionBoxRow())
        Dim row As garments.ColorSelectionBoxRow
        For Each row In drSelectionBoxRows
            GobjGarments.ColorSelectionBox.RemoveColorSelectionBoxRow(row)
        Next
        pbEnlargedPicture.Refresh()
    End Sub

    Private Sub mnuProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProcess.Click
        EvaluateColors()
    End Sub
    Friend Sub EvaluateColors()
        Me.Cursor = Cursors.WaitCursor
        Dim bThereWereNewColors As Boolean
        ' Works on a same-sized Bitmap copy of the image, which is disposed once gEvaluateColors
        ' returns; with no image nothing is evaluated and no event is raised.
        If Not pbEnlargedPicture.Image Is Nothing Then
            Dim myBM As New Bitmap(pbEnlargedPicture.Image, pbEnlargedPicture.Image.Width, pbEnlargedPicture.Image.Height)
            gEvaluateColors(ImDirty, myBM, bThereWereNewColors, GCurrentGarmentId)
            myBM.Dispose()
            If bThereWereNewColors Then
                RaiseEvent evntColorChanged()
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Writes one Debug line per pixel, column by column, in the form "X= 3 Y= 7 R= 255 G= 0 B=
    ''' 12".
    ''' </summary>
    Private Sub dbugprint(ByVal myBM As Bitmap)
        For ix As Integer = 0 To myBM.Width - 1 Step 1
            For iy As Integer = 0 To myBM.Height - 1 Step 1
                Dim debugline(9) As String
                debugline(0) = "X= "
                debugline(1) = ix.ToString
                debugline(2) = " Y= "
                debugline(3) = iy.ToString
                debugline(4) = " R= "
                debugline(5) = myBM.GetPixel(ix, iy).R.ToString
                debugline(6) = " G= "
                debugline(7) = myBM.GetPixel(ix, iy).G.ToString
                debugline(8) = " B= "
                debugline(9) = myBM.GetPixel(ix, iy).B.ToString
                Debug.WriteLine(String.Concat(debugline))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Redraws the stored boxes for the current garment, scaling image pixels to the screen by the
    ''' same ratio newPicture uses; nothing is drawn while the garment table is empty.
    ''' </summary>
    Private Sub frmEnlargedPicture_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim incommingPen As Pen
        Dim drColorSelectionBoxes() As garments.ColorSelectionBoxRow
        Dim drColorSelectionBox As garments.ColorSelectionBoxRow

        Dim thisWidth As Integer
        Dim thisHeight As Integer
        Dim thisXCoord As Integer
        Dim thisYCoord As Integer

        Dim newHeight As Long
        Dim newWidth As Long
        Dim rheight As Double
        Dim rwidth As Double
        Dim ratio As Double
        pbEnlargedPicture.Refresh()
        If GobjGarments.garment.Count <= 0 Then
            Return
        End If
        If pbEnlargedPicture.Image Is Nothing Then
            newHeight = Me.Height
            newWidth = Me.Width
        Else
            newHeight = pbEnlargedPicture.Image.Height
            newWidth = pbEnlargedPicture.Image.Width
        End If

        ' A single pen is reused for every box, and its colour and dash style are reset for each
        ' row in the loop.
        incommingPen = New Pen(Color.Purple, 2)
        incommingPen.Width = GselectPenSize

        drColorSelectionBoxes = CType(GobjGarments.ColorSelectionBox.Select("Garmentid = '" & GCurrentGarmentId & "'"), garments.ColorSelectionBoxRow())
        rwidth = Me.ClientSize.Width / newWidth
        rheight = Me.ClientSize.Height / newHeight
        If rwidth < rheight Then
            ratio = rwidth
        Else
            ratio = rheight
        End If
        For Each drColorSelectionBox In drColorSelectionBoxes
            thisYCoord = CInt(drColorSelectionBox.Top * ratio)
            thisXCoord = CInt(drColorSelectionBox.Left * ratio)
            thisWidth = CInt(drColorSelectionBox.Width * ratio)
            thisHeight = CInt(drColorSelectionBox.Heighth * ratio)
            ' Only type "P" gets the primary style; every other type, "C" included, is drawn with
            ' the secondary colour and dash style.
            If drColorSelectionBox.Type = "P" Then
                incommingPen.Color = GselectPrimaryTypePenColor
                incommingPen.DashStyle = GselectPrimaryDashStyle
            Else
                incommingPen.Color = GselectSecondaryTypePenColor
                incommingPen.DashStyle = GselectSecondaryDashStyle

            End If
            Me.CreateGraphics.DrawRectangle(incommingPen, thisYCoord, thisXCoord, thisHeight, thisWidth)
        Next
    End Sub

    ''' <summary>
    ''' Does the same as Process, then hides the form directly instead of going through the Closing
    ''' handler.
    ''' </summary>
    Private Sub mnuProcessClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProcessClose.Click
        EvaluateColors()
        Me.Hide()
    End Sub
End Class
