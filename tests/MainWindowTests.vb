Public Class MainWindowTests
    <Fact>
    Public Sub StartShowsTheCheckedOwnersGarmentsLeastRecentlyWornFirst()
        OnUi(Sub()
                 Dim folder As String = NewWorkFolder()
                 Dim db As New garments
                 db.Owners.Rows.Add("Ann", "T")
                 db.Owners.Rows.Add("Bob", "F")
                 For Each id As String In {"1", "2", "3"}
                     AddGarment(db, id, "Ann", "T Shirt", MakePicture(folder & "/" & id & ".png", Color.Red))
                 Next
                 AddGarment(db, "4", "Bob", "T Shirt", MakePicture(folder & "/4.png", Color.Red))
                 AddGarment(db, "5", "Ann", "Pants", MakePicture(folder & "/5.png", Color.Blue))
                 AddGarment(db, "6", "Ann", "Shoes", MakePicture(folder & "/6.png", Color.Black))
                 AddGarment(db, "7", "Ann", "Belt", MakePicture(folder & "/7.png", Color.Black))
                 db.datesWorn.Rows.Add("1", "Ann", Today.AddDays(-3))
                 db.datesWorn.Rows.Add("2", "Ann", Today.AddDays(-1))

                 Dim main As frmGenOutfit = StartMain(db)

                 Assert.Equal({"3", "1", "2"}, RowIds(main.pTop))
                 Assert.Equal({"5"}, RowIds(main.pMiddle))
                 Assert.Equal({"6"}, RowIds(main.pBottom))
                 Assert.Equal({"Ann", "Bob"}, main.mnuChooseOwners.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
                 Assert.True(main.mnuChooseOwners.MenuItems(0).Checked)
                 Assert.False(main.mnuChooseOwners.MenuItems(1).Checked)
                 IO.File.Delete(DatabasePath())
                 main.Close()
                 Assert.True(IO.File.Exists(DatabasePath()))
             End Sub)
    End Sub
End Class
