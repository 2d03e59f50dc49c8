''' <summary>
''' A PictureBox that, after its normal refresh, outlines the color selection boxes saved for the
''' current garment, scaled to the displayed image. Rows come from the shared garments dataset,
''' filtered by the current garment id. Each row's type picks the pen color and dash style from
''' global settings, and the rectangles are drawn straight onto the control's surface.
''' </summary>
Public Class PictureboxWithSelections
    Inherits PictureBox

    Public Overrides Sub Refresh()

        MyBase.Refresh()

        ' Nothing is drawn while no garment rows are loaded.
        If mGlobal.GobjGarments.garment.Count > 0 Then
            Dim garmentselectionrecord As garments.ColorSelectionBoxRow
            Dim garmentselectionrows() As garments.ColorSelectionBoxRow

            Dim iHeight As Long
            Dim iWidth As Long

            ' With no image, the scale compares the client area with the control's own size.
            If Me.Image Is Nothing Then
                iHeight = Me.Height
                iWidth = Me.Width
            Else
                iHeight = Me.Image.Height
                iWidth = Me.Image.Width
            End If
            Dim scaleX As Double = Me.ClientSize.Width / iWidth
            Dim scaleY As Double = Me.ClientSize.Height / iHeight
            Dim scale As Double

            ' Taking the smaller ratio fits the whole image: an 800x600 image in a 400x400 client
            ' gives 0.5 and 0.667, so 0.5.
            If scaleX < scaleY Then
                scale = scaleX
            Else

                scale = scaleY
            End If
            Dim MyPen As New Pen(Color.Purple, 2)
            MyPen.Width = mGlobal.GselectPenSize
            garmentselectionrows = mGlobal.GobjGarments.ColorSelectionBox.Select("Garmentid = '" & mGlobal.GCurrentGarmentId & "'")
            Dim swidth As Integer
            Dim sheighth As Integer
            Dim sStartX As Integer
            Dim sstartY As Integer

            For Each garmentselectionrecord In garmentselectionrows
                With garmentselectionrecord
                    ' Stored coordinates are scaled, then rounded when assigned to Integer.
                    sstartY = .Top * scale
                    sStartX = .Left * scale
                    swidth = .Width * scale
                    sheighth = .Heighth * scale
                    ' Any other type keeps the previous row's pen, or purple and solid for the
                    ' first row.
                    If .Type = "P" Then
                        MyPen.Color = mGlobal.GselectPrimaryTypePenColor
                        MyPen.DashStyle = mGlobal.GselectPrimaryDashStyle
                    ElseIf .Type = "S" Then
                        MyPen.Color = mGlobal.GselectSecondaryTypePenColor
                        MyPen.DashStyle = mGlobal.GselectSecondaryDashStyle
                    ElseIf .Type = "C" Then
                        MyPen.Color = mGlobal.GselectCalibrateTypePenColor
                        MyPen.DashStyle = mGlobal.GselectCalibrateDashStyle
                    End If
                    ' Each rectangle gets its own Graphics, which Using disposes.
                    Using myGraphics As Graphics = Me.CreateGraphics
                        myGraphics.DrawRectangle(MyPen, sstartY, sStartX, sheighth, swidth)
                    End Using
                End With
            Next
            MyPen.Dispose()
        End If
    End Sub

End Class
