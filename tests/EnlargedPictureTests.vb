''' <summary>
''' Drives the enlarged-picture window from the garment editor. OpenEnlarged builds a two-garment
''' database, opens the editor on garment 1 and clicks its picture to show GfrmEnlargerdPicture.
''' Drag sends mouse down, move and up at points given in image pixels, and Regions reads back a
''' garment's ColorSelectionBox rows. The tests check that each mouse button marks a region of its
''' own type, and that Process, closing the window or moving to another garment measures region
''' colours into the editor's swatch groups. They also check that deleting all selections clears
''' only the shown garment's regions.
''' </summary>
Public Class EnlargedPictureTests
    ''' <summary>
    ''' Garment 1 is red on the left half and blue on the right; garment 2 has a region already.
    ''' </summary>
    Private Shared Function OpenEnlarged() As frmGarmentEntry
        Dim folder As String = NewWorkFolder()
        Dim db As New garments
        db.Owners.Rows.Add("Ann", "T")
        AddGarment(db, "1", "Ann", "Pants", MakePicture(folder & "/1.png", Color.Red, Color.Blue))
        AddGarment(db, "2", "Ann", "Pants", MakePicture(folder & "/2.png", Color.Green))
        ' Garment 2 starts with one type P region; the deletion test expects it to survive, and
        ' the navigation test expects no colour to be measured for it.
        db.ColorSelectionBox.AddColorSelectionBoxRow(10, 10, 50, 50, "P", db.garment(1))
        StartMain(db).MenuItem3.PerformClick()
        Pump()
        GarmentEntryForm.btnNavFirst.PerformClick()
        ' OnClick is protected, so CallMember reaches it by reflection; the Pump that follows lets
        ' the enlarged window finish showing.
        CallMember(GarmentEntryForm.pbGarmentPicture, "OnClick", EventArgs.Empty)
        Pump()
        Return GarmentEntryForm
    End Function

    ''' <summary>
    ''' Drags from one point of the picture to another, in image pixels, with a mouse button.
    ''' </summary>
    Private Shared Sub Drag(ByVal button As MouseButtons, ByVal fromX As Integer, ByVal fromY As Integer, ByVal toX As Integer, ByVal toY As Integer)
        Dim picture As PictureboxWithSelections = GfrmEnlargerdPicture.pbEnlargedPicture
        ' The picture is 640x480, so the scale is the smaller of the two window ratios. For
        ' example, a 960x600 client area gives min(1.5, 1.25) = 1.25, and image point (40, 40) is
        ' sent at (50, 50).
        Dim ratio As Double = Math.Min(GfrmEnlargerdPicture.ClientSize.Width / 640, GfrmEnlargerdPicture.ClientSize.Height / 480)
        CallMember(picture, "OnMouseDown", New MouseEventArgs(button, 1, CInt(fromX * ratio), CInt(fromY * ratio), 0))
        CallMember(picture, "OnMouseMove", New MouseEventArgs(button, 0, CInt(toX * ratio), CInt(toY * ratio), 0))
        CallMember(picture, "OnMouseUp", New MouseEventArgs(button, 1, CInt(toX * ratio), CInt(toY * ratio), 0))
    End Sub

    Private Shared Function Regions(ByVal id As String) As String()
        ' Rows are filtered on the GarmentId column, and each becomes
        ' "Type:Top,Left,Heighth,Width", the format the assertions split at the colon and commas.
        Return GobjGarments.ColorSelectionBox.Select("GarmentId = '" & id & "'").Cast(Of garments.ColorSelectionBoxRow) _
            .Select(Function(r) r.Type & ":" & r.Top & "," & r.Left & "," & r.Heighth & "," & r.Width).ToArray()
    End Function

    Private Shared Function Visible(ByVal group As GroupBox) As Control()
        ' Only visible controls count as shown swatches, and lblAddColors is left out because it
        ' is not one.
        Return group.Controls.Cast(Of Control).Where(Function(c) c.Visible AndAlso c.Name <> "lblAddColors").ToArray()
    End Function

    <Fact>
    Public Sub DragsMarkRegionsAndProcessMeasuresTheirColoursIntoTheSwatches()
        OnUi(Sub()
                 Dim editor As frmGarmentEntry = OpenEnlarged()
                 Assert.True(GfrmEnlargerdPicture.Visible)
                 Assert.Same(editor.pbGarmentPicture.Image, GfrmEnlargerdPicture.pbEnlargedPicture.Image)
                 Assert.True(editor.lblAddColors.Visible)

                 ' Left, right and middle drags mark regions that the assertions below read as
                 ' types P, S and C, in that order.
                 Drag(MouseButtons.Left, 40, 40, 240, 440)
                 Drag(MouseButtons.Right, 400, 40, 600, 440)
                 Drag(MouseButtons.Middle, 300, 0, 340, 20)
                 ' A click without a drag marks nothing.
                 MouseClick(GfrmEnlargerdPicture.pbEnlargedPicture, MouseButtons.Left, 300, 300)
                 Dim boxes() As String = Regions("1")
                 Assert.Equal({"P", "S", "C"}, boxes.Select(Function(b) b.Substring(0, 1)))
                 ' x, y, width and height in image pixels, as far as the window's scale allows.
                 Dim expected(,) As Integer = {{40, 40, 200, 400}, {400, 40, 200, 400}, {300, 0, 40, 20}}
                 For box As Integer = 0 To 2
                     Dim values() As String = boxes(box).Substring(2).Split(","c)
                     For value As Integer = 0 To 3
                         ' Two pixels either side allow for CInt rounding when points are scaled
                         ' by ratio and then scaled back to image pixels.
                         Assert.InRange(CInt(values(value)), expected(box, value) - 2, expected(box, value) + 2)
                     Next
                 Next

                 ' The left drag lies over the red half and the right drag over the blue half, so
                 ' processing gives one red primary swatch and one blue secondary swatch.
                 GfrmEnlargerdPicture.mnuProcess.PerformClick()
                 Assert.Equal({Color.Red.ToArgb()}, Visible(editor.grPrimaryColors).Select(Function(c) c.BackColor.ToArgb()))
                 Assert.Equal({Color.Blue.ToArgb()}, Visible(editor.grSecondaryColors).Select(Function(c) c.BackColor.ToArgb()))
                 Assert.False(editor.lblAddColors.Visible)
                 Dim tips As ToolTip = CType(GetField(editor, "ColorToolTips"), ToolTip)
                 ' The swatch tooltip gives hue, saturation and lightness; pure red reads as H:0
                 ' S:240 L:120.
                 Assert.Equal("H:0 S:240 L:120", tips.GetToolTip(Visible(editor.grPrimaryColors)(0)))

                 ' Only garment 1's regions go; garment 2's single region stays.
                 GfrmEnlargerdPicture.mnuDeleteAllSelections.PerformClick()
                 Assert.Empty(Regions("1"))
                 Assert.Single(Regions("2"))
                 ' The queued No answers the question that closing the editor raises.
                 AnswerDialogs(ClickButton("No"))
                 editor.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub ClosingOrMovingToAnotherGarmentMeasuresPendingRegions()
        OnUi(Sub()
                 Dim editor As frmGarmentEntry = OpenEnlarged()
                 Drag(MouseButtons.Right, 40, 40, 240, 440)
                 ' Closing with a right-drag region pending measures it, and the region over the
                 ' red half becomes a red secondary swatch.
                 GfrmEnlargerdPicture.Close()
                 Assert.False(GfrmEnlargerdPicture.Visible)
                 Assert.Equal({Color.Red.ToArgb()}, Visible(editor.grSecondaryColors).Select(Function(c) c.BackColor.ToArgb()))

                 ' Clicking the picture again reopens the enlarged window for garment 1.
                 CallMember(editor.pbGarmentPicture, "OnClick", EventArgs.Empty)
                 Drag(MouseButtons.Left, 400, 40, 600, 440)
                 ' Moving to garment 2 measures garment 1's pending left region, which lies over
                 ' the blue half, into PrimaryColors.
                 editor.btnNavNext.PerformClick()
                 Assert.Equal("2", editor.editid.Text)
                 Dim primary() As DataRow = GobjGarments.PrimaryColors.Select("Garmentid = '1'")
                 ' The colour is stored as hex text, and Val("&H" & text) turns it back into the
                 ' ARGB integer.
                 Assert.Equal(Color.Blue.ToArgb(), CInt(Val("&H" & primary.Single()("Color"))))
                 ' Moving on measured nothing for the garment shown now: its region is not new.
                 Assert.Empty(GobjGarments.PrimaryColors.Select("Garmentid = '2'"))
                 AnswerDialogs(ClickButton("No"))
                 editor.Close()
             End Sub)
    End Sub
End Class
