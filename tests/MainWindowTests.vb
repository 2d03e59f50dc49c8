''' <summary>
''' Checks the main outfit window. Its top, middle and bottom picture rows are filled from the
''' checked owners' garments in the categories ticked in each row's list. The tests also cover the
''' owner menu that toggles whose garments are shown, the sliding category lists, the mnuUnfilter
''' reordering by dates, and what closing saves for the next start. Wardrobe sets dates worn so that
''' row order can be read with RowIds, which sorts a row's pictures by left edge and returns their
''' tags, the garment ids.
''' </summary>
Public Class MainWindowTests
    ''' <summary>
    ''' Ann (checked) has three tops worn 3 days ago, yesterday and never, a middle and a bottom;
    ''' Bob (not checked) has a top, D'Arcy (not checked) shoes; a belt is in no ticked category.
    ''' </summary>
    Private Shared Function Wardrobe(ByVal folder As String) As garments
        Dim db As New garments
        db.Owners.Rows.Add("Ann", "T")
        db.Owners.Rows.Add("Bob", "F")
        db.Owners.Rows.Add("D'Arcy", "F")
        For Each id As String In {"1", "2", "3"}
            ' Garments 1 to 3 are Ann's tops; the dates below make 1 worn three days ago and 2
            ' yesterday, and leave 3 never worn.
            AddGarment(db, id, "Ann", "T Shirt", MakePicture(folder & "/" & id & ".png", Color.Red))
        Next
        AddGarment(db, "4", "Bob", "T Shirt", MakePicture(folder & "/4.png", Color.Red))
        AddGarment(db, "5", "Ann", "Pants", MakePicture(folder & "/5.png", Color.Blue))
        AddGarment(db, "6", "Ann", "Shoes", MakePicture(folder & "/6.png", Color.Black))
        ' Belt is ticked in no list at start, so garment 7 appears only once a test ticks Belt.
        AddGarment(db, "7", "Ann", "Belt", MakePicture(folder & "/7.png", Color.Black))
        AddGarment(db, "8", "D'Arcy", "Shoes", MakePicture(folder & "/8.png", Color.Black))
        db.datesWorn.Rows.Add("1", "Ann", Today.AddDays(-3))
        db.datesWorn.Rows.Add("2", "Ann", Today.AddDays(-1))
        Return db
    End Function

    <Fact>
    Public Sub StartShowsTheCheckedOwnersGarmentsLeastRecentlyWornFirst()
        OnUi(Sub()
                 Dim main As frmGenOutfit = StartMain(Wardrobe(NewWorkFolder()))

                 ' Never-worn 3 comes first, then 1, worn three days ago, then 2, worn yesterday;
                 ' Bob's 4 is left out because Bob is unchecked.
                 Assert.Equal({"3", "1", "2"}, RowIds(main.pTop))
                 Assert.Equal({"5"}, RowIds(main.pMiddle))
                 ' Only Ann's shoes, garment 6, appear; D'Arcy's 8 needs D'Arcy to be checked.
                 Assert.Equal({"6"}, RowIds(main.pBottom))
                 Assert.Equal({"Ann", "Bob", "D'Arcy"}, main.mnuChooseOwners.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
                 Assert.True(main.mnuChooseOwners.MenuItems(0).Checked)
                 Assert.False(main.mnuChooseOwners.MenuItems(1).Checked)
                 Assert.True(main.clbTop.GetItemChecked(main.clbTop.FindStringExact("T Shirt")))
                 Assert.False(main.clbTop.GetItemChecked(main.clbTop.FindStringExact("Belt")))
                 main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub ARowShowsAtMostMaxPicturesAndANoticeForAMissingPicture()
        OnUi(Sub()
                 Dim folder As String = NewWorkFolder()
                 Dim db As New garments
                 db.Owners.Rows.Add("Ann", "T")
                 ' This adds two more garments than the limit, each pointing at a picture file
                 ' that does not exist.
                 For id As Integer = 1 To myFasionBias.mMaxPictures + 2
                     AddGarment(db, id.ToString, "Ann", "Pants", folder & "/missing" & id & ".png")
                 Next
                 ' A picture less than half the row high is shown too.
                 Using small As New Bitmap(60, 40)
                     small.Save(folder & "/small.png", Imaging.ImageFormat.Png)
                 End Using
                 AddGarment(db, "small", "Ann", "Shoes", folder & "/small.png")
                 Dim main As frmGenOutfit = StartMain(db)
                 ' The middle row stops at mMaxPictures controls, and a missing picture shows as a
                 ' 640x480 notice image.
                 Assert.Equal(myFasionBias.mMaxPictures, main.pMiddle.Controls.Count)
                 Dim notice As Bitmap = CType(CType(main.pMiddle.Controls(0), PictureBox).Image, Bitmap)
                 Assert.Equal(New Size(640, 480), notice.Size)
                 Assert.Equal({"small"}, RowIds(main.pBottom))
                 main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingAnOwnerTogglesItAndReloadsTheRows()
        OnUi(Sub()
                 Dim main As frmGenOutfit = StartMain(Wardrobe(NewWorkFolder()))
                 main.mnuChooseOwners.MenuItems(1).PerformClick()
                 Assert.True(main.mnuChooseOwners.MenuItems(1).Checked)
                 ' With Bob checked, his never-worn 4 joins Ann's tops: the never-worn 3 and 4
                 ' lead, then 1 and 2 by date.
                 Assert.Equal({"3", "4", "1", "2"}, RowIds(main.pTop))
                 main.mnuChooseOwners.MenuItems(0).PerformClick()
                 ' Unchecking Ann leaves only Bob's top, and the middle row, which held only Ann's
                 ' garments, is empty.
                 Assert.Equal({"4"}, RowIds(main.pTop))
                 Assert.Empty(RowIds(main.pMiddle))
                 main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub ACategoryListSlidesOutAndItsRowReloadsOnLeaving()
        OnUi(Sub()
                 Dim main As frmGenOutfit = StartMain(Wardrobe(NewWorkFolder()))
                 CallMember(main.clbTop, "OnMouseEnter", EventArgs.Empty)
                 ' Entering the list slides it out to a Left of -1; entering the row again puts it
                 ' back at -120.
                 Assert.Equal(-1, main.clbTop.Left)
                 main.clbTop.SetItemChecked(main.clbTop.FindStringExact("Belt"), True)
                 ' Ticking Belt does not reload the top row at once; the row reloads when the
                 ' pointer enters it.
                 Assert.Equal({"3", "1", "2"}, RowIds(main.pTop))
                 CallMember(main.pTop, "OnMouseEnter", EventArgs.Empty)
                 Assert.Equal(-120, main.clbTop.Left)
                 ' After the reload the never-worn belt, 7, is in the row, and 1 and 2 still end
                 ' it in date order.
                 Assert.Equal({"1", "2"}, RowIds(main.pTop).Skip(2))
                 Assert.Contains("7", RowIds(main.pTop))
                 main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub ArrangeByDatesReloadsTheRowsAndClosingSavesCategoriesOwnersAndDataForTheNextStart()
        OnUi(Sub()
                 Dim main As frmGenOutfit = StartMain(Wardrobe(NewWorkFolder()))
                 ' Garment 3 is now worn today, so after the mnuUnfilter click the tops run 1, 2,
                 ' 3 by last worn.
                 GobjGarments.datesWorn.Rows.Add("3", "Ann", Today)
                 main.mnuUnfilter.PerformClick()
                 Assert.Equal({"1", "2", "3"}, RowIds(main.pTop))

                 main.clbMiddle.SetItemChecked(main.clbMiddle.FindStringExact("Belt"), True)
                 main.clbBottom.SetItemChecked(main.clbBottom.FindStringExact("Belt"), True)
                 ' Checking D'Arcy adds D'Arcy's shoes, garment 8, to the bottom row.
                 main.mnuChooseOwners.MenuItems(2).PerformClick()
                 Assert.Contains("8", RowIds(main.pBottom))
                 ' The file is deleted before Close, so whatever is read afterwards was written by
                 ' closing.
                 IO.File.Delete(DatabasePath())
                 main.Close()
                 ' The bottom categories are saved as one comma-joined setting, here Belt and then
                 ' Shoes.
                 Assert.Equal("Belt,Shoes", GetSetting("IXVENOR", "Startup", "BottomCategories"))
                 Dim saved As New garments
                 saved.ReadXml(DatabasePath(), XmlReadMode.IgnoreSchema)
                 Assert.Equal("T", saved.Owners(2).Checked)
                 ' There are three dates worn: the two from Wardrobe and the one added in this
                 ' test.
                 Assert.Equal(3, saved.datesWorn.Count)

                 ' StartMain makes no new folder, so the saved settings remain, and the second
                 ' start restores Belt in the middle list and shows belt 7 there.
                 Dim again As frmGenOutfit = StartMain(saved)
                 Assert.True(again.clbMiddle.GetItemChecked(again.clbMiddle.FindStringExact("Belt")))
                 Assert.Contains("7", RowIds(again.pMiddle))
                 again.Close()
             End Sub)
    End Sub
End Class
