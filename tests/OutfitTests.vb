''' <summary>
''' Drives the outfit generator's main window through simulated clicks and menu commands, inside
''' OnUi, against a small wardrobe built in memory. Each test builds a garments dataset, starts the
''' main window on it with StartMain, and pumps window messages after each action. It then checks
''' the outfit window, the order and tooltips of the middle row, the garment editor, the saved
''' database and the history calendar. Private form fields are read by reflection through GetField.
''' Dialogs the program will raise are answered in advance with AnswerDialogs.
''' </summary>
Public Class OutfitTests
    ''' <summary>
    ''' Stores a primary colour as the hexadecimal text of its ARGB value; Color.Red's ARGB of
    ''' -65536 gives "FFFF0000".
    ''' </summary>
    Private Shared Sub AddColor(ByVal db As garments, ByVal id As String, ByVal primary As Color)
        db.PrimaryColors.Rows.Add(id, Hex(primary.ToArgb()))
    End Sub

    ''' <summary>
    ''' A red top; a green middle (red's complement), a grey one as light as the red, and a blue
    ''' one that matches nothing and was worn longest ago; a red-and-black pair of shoes.
    ''' </summary>
    Private Shared Function Wardrobe(ByVal folder As String) As garments
        Dim db As New garments
        db.Owners.Rows.Add("Ann", "T")
        AddGarment(db, "1", "Ann", "T Shirt", MakePicture(folder & "/1.png", Color.Red))
        AddGarment(db, "2", "Ann", "Pants", MakePicture(folder & "/2.png", Color.Lime))
        AddGarment(db, "3", "Ann", "Pants", MakePicture(folder & "/3.png", Color.FromArgb(128, 128, 128)))
        AddGarment(db, "4", "Ann", "Pants", MakePicture(folder & "/4.png", Color.Blue))
        AddGarment(db, "5", "Ann", "Shoes", MakePicture(folder & "/5.png", Color.Red))
        AddColor(db, "1", Color.Red)
        AddColor(db, "2", Color.Lime)
        AddColor(db, "3", Color.FromArgb(128, 128, 128))
        AddColor(db, "4", Color.Blue)
        ' Wear dates one, two and nine days back. With nothing selected, the middle row is
        ' expected to run longest unworn first: 4, 3, then 2.
        db.datesWorn.Rows.Add("2", "Ann", Today.AddDays(-1))
        db.datesWorn.Rows.Add("3", "Ann", Today.AddDays(-2))
        db.datesWorn.Rows.Add("4", "Ann", Today.AddDays(-9))
        Return db
    End Function

    <Fact>
    Public Sub LeftClickSelectsTheGarmentShowsItInTheOutfitAndSortsTheOtherRowsByMatch()
        OnUi(Sub()
                 Dim main As frmGenOutfit = StartMain(Wardrobe(NewWorkFolder()))
                 ' Garment 4 comes first because it was worn nine days ago, then 3 at two days and
                 ' 2 at one day.
                 Assert.Equal({"4", "3", "2"}, RowIds(main.pMiddle))
                 Dim top As PictureBox = CType(main.pTop.Controls(0), PictureBox)
                 MouseClick(top, MouseButtons.Left)
                 ' Lets the queued window messages run, so the selection border, the outfit window
                 ' and the re-sort exist before they are checked.
                 Pump()

                 Assert.Equal(BorderStyle.FixedSingle, top.BorderStyle)
                 ' The outfit window is held only in a private field of the main window, so
                 ' reflection is the way to reach it.
                 Dim outfit As frmOutfit = CType(GetField(main, "frmOutfitView"), frmOutfit)
                 Assert.True(outfit.Visible)
                 Assert.Equal("1", outfit.pbTop.Tag)
                 ' The outfit window is expected to show the very Image object of the clicked box,
                 ' not a copy of it.
                 Assert.Same(top.Image, outfit.pbTop.Image)
                 ' Complement first, then black/white only, then no match.
                 Assert.Equal({"2", "3", "4"}, RowIds(main.pMiddle))
                 Dim tips As ToolTip = CType(GetField(main, "MiddlePictureToolTips"), ToolTip)
                 Dim green As PictureBox = main.pMiddle.Controls.Cast(Of PictureBox).First(Function(pb) CStr(pb.Tag) = "2")
                 ' The prefix must match the tooltip text exactly, spelling included.
                 Assert.StartsWith("Complementry", tips.GetToolTip(green))
                 ' The complement mark is the second cell of the bottom row of the corner.
                 Assert.Equal(Color.Black.ToArgb(), CType(green.Image, Bitmap).GetPixel(12, 28).ToArgb())
                 Assert.Equal(Color.White.ToArgb(), CType(green.Image, Bitmap).GetPixel(4, 28).ToArgb())
                 Dim blue As PictureBox = main.pMiddle.Controls.Cast(Of PictureBox).First(Function(pb) CStr(pb.Tag) = "4")
                 Assert.StartsWith("No Match", tips.GetToolTip(blue))
                 outfit.Hide()
                 main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub RightClickOpensTheGarmentEditorAtThatGarment()
        OnUi(Sub()
                 Dim main As frmGenOutfit = StartMain(Wardrobe(NewWorkFolder()))
                 ' Controls(1) is the second middle box; in the starting order 4, 3, 2 that is
                 ' garment 3, which is the id the editor must show.
                 MouseClick(main.pMiddle.Controls(1), MouseButtons.Right)
                 Pump()
                 Assert.True(GarmentEntryForm.Visible)
                 Assert.Equal("3", GarmentEntryForm.editid.Text)
                 ' The editor asks a question when it closes, so the No answer is queued before
                 ' Close is called.
                 AnswerDialogs(ClickButton("No"))
                 GarmentEntryForm.Close()
                 ' The shared GarmentEntryForm reference is expected to be cleared once the editor
                 ' closes.
                 Assert.Null(GarmentEntryForm)
                 main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub ChooseRecordsTheOutfitAsWornTodayAndTheCalendarShowsIt()
        OnUi(Sub()
                 Dim main As frmGenOutfit = StartMain(Wardrobe(NewWorkFolder()))
                 Dim outfit As frmOutfit = CType(GetField(main, "frmOutfitView"), frmOutfit)
                 MouseClick(main.pTop.Controls(0), MouseButtons.Left)
                 ' Picks top 1, middle 4 and bottom 5, the only shoes, so choosing records exactly
                 ' these three garments for today.
                 MouseClick(main.pMiddle.Controls.Cast(Of Control).First(Function(pb) CStr(pb.Tag) = "4"), MouseButtons.Left)
                 MouseClick(main.pBottom.Controls(0), MouseButtons.Left)
                 outfit.mnuChoose.PerformClick()

                 Dim saved As New garments
                 saved.ReadXml(DatabasePath(), XmlReadMode.IgnoreSchema)
                 ' The filter compares Date with Today's string form, which matches the rows
                 ' written for today's date.
                 Dim worn() As DataRow = saved.datesWorn.Select("Date = '" & Today & "'")
                 Assert.Equal({"1", "4", "5"}, worn.Select(Function(r) CStr(r("Garmentid"))))
                 Assert.All(worn, Sub(r) Assert.Equal("Ann", r("ByWho")))
                 main.mnuUnfilter.PerformClick()
                 ' Once worn today, garment 4 becomes the most recently worn, so the oldest-first
                 ' order moves it from first to last: 3, 2, 4.
                 Assert.Equal("4", RowIds(main.pMiddle).Last())
                 outfit.Hide()

                 ' History opens on the latest day before today, which is yesterday. Only garment
                 ' 2 was worn then, so it fills the first slot and the middle slot stays empty.
                 Dim history As New HistoricalOutfit
                 history.SpecifyOwner("Ann")
                 history.Show()
                 Pump()
                 Dim shown As frmOutfit = CType(GetField(history, "frmMyOutfit"), frmOutfit)
                 ' In history the outfit window cannot record the shown outfit again.
                 Assert.False(shown.mnuChoose.Enabled)
                 Assert.Equal(Today.AddDays(-1), history.MonthCalendar1.SelectionStart)
                 Assert.Equal("2", shown.pbTop.Tag)
                 Assert.Null(shown.pbMiddle.Image)
                 ' Button1 steps forward to today's outfit, and Button2 steps back to yesterday's,
                 ' leaving the middle slot empty again.
                 history.Button1.PerformClick()
                 Assert.Equal({"1", "4", "5"}, {shown.pbTop.Tag, shown.pbMiddle.Tag, shown.pbBottom.Tag})
                 Assert.NotNull(shown.pbBottom.Image)
                 history.Button2.PerformClick()
                 Assert.Null(shown.pbMiddle.Image)
                 history.Close()
                 ' Closing history is expected to hide the outfit window it owns.
                 Assert.False(shown.Visible)
                 main.Close()
             End Sub)
    End Sub
End Class
