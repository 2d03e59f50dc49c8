''' <summary>
''' Checks that the database file survives a round trip. One test writes a garments set to a file
''' and opens it with the main window's Open menu, then makes a file with New; it checks the Startup
''' Database setting, the middle row and the owner menu. The other test fills every table of the
''' global set, saves with GSaveXML, clears the set, reloads with GLoadXML and compares a row
''' snapshot. Each dialog answer is queued with AnswerDialogs before the click, because a modal
''' dialog keeps the click from returning until it closes.
''' </summary>
Public Class DatabaseTests
    <Fact>
    Public Sub OpenAndNewLoadAnotherDatabaseAndRememberIt()
        OnUi(Sub()
                 Dim folder As String = NewWorkFolder()
                 Dim other As New garments
                 other.Owners.Rows.Add("Cy", "T")
                 AddGarment(other, "5", "Cy", "Pants", MakePicture(folder & "/5.png", Color.Red))
                 other.WriteXml(folder & "/other.vcl")
                 Dim main As frmGenOutfit = StartMain(Nothing)
                 Assert.Empty(RowIds(main.pMiddle))

                 ' The file name is set on the open dialog before the menu click, and the queued
                 ' response presses its Open button, so the dialog returns this path.
                 main.OFDOpen.FileName = folder & "/other.vcl"
                 AnswerDialogs(ClickButton("Open"))
                 main.mnuOpen.PerformClick()
                 Assert.Equal(folder & "/other.vcl", GetSetting("IXVENOR", "Startup", "Database"))
                 Assert.Equal({"5"}, RowIds(main.pMiddle))
                 Assert.Equal("Cy", main.mnuChooseOwners.MenuItems(0).Text)

                 main.OFDOpen.FileName = folder & "/new.vcl"
                 AnswerDialogs(ClickButton("Open"))
                 main.MnuNew.PerformClick()
                 Assert.Equal(folder & "/new.vcl", GetSetting("IXVENOR", "Startup", "Database"))
                 ' After New, the set holds exactly one garment, with id 1, and the owner menu is
                 ' empty.
                 Assert.Equal("1", GobjGarments.garment.Cast(Of garments.garmentRow).Single().id)
                 Assert.Equal(0, main.mnuChooseOwners.MenuItems.Count)
                 main.Close()
                 ' The file is checked after Close, so it is there once the main window has
                 ' closed.
                 Assert.True(IO.File.Exists(folder & "/new.vcl"))
             End Sub)
    End Sub

    <Fact>
    Public Sub ADatabaseSavedAndLoadedAgainGivesBackEveryTable()
        OnUi(Sub()
                 NewWorkFolder()
                 gDataBaseName = "saved.vcl"
                 GLoadXML()
                 ' The new folder has no saved.vcl, and the loaded set's highest id is 1.
                 Assert.Equal(1, findMaxId())
                 Dim garment As garments.garmentRow = GobjGarments.garment.AddgarmentRow("12", "Ann", "Pants", "Plaid", "Acme", "Wash", "p.png", "Shelf", "Monday", "Shop", "Today", "Small", "Denim")
                 ' This garment has a non-numeric id and empty fields; findMaxId still gives 12
                 ' later, so this row does not raise the maximum.
                 GobjGarments.garment.AddgarmentRow("x", "", "", "", "", "", "", "", "", "", "", "", "")
                 GobjGarments.Owners.Rows.Add("Ann", "T")
                 GobjGarments.ColorSelectionBox.AddColorSelectionBoxRow(1, 2, 3, 4, "S", garment)
                 GobjGarments.PrimaryColors.Rows.Add("12", "FFFF0000")
                 GobjGarments.SecondaryColors.Rows.Add("12", "FF0000FF")
                 GobjGarments.datesWorn.Rows.Add("12", "Ann", #12/1/2026#)
                 GobjGarments.T_Categories_Tempature.Rows.Add("Ann", "4", "55", "Pants", True)
                 Dim before As String = Snapshot()
                 GSaveXML()
                 GobjGarments.Clear()
                 GLoadXML()
                 Assert.Equal(before, Snapshot())
                 Assert.Equal(12, findMaxId())
                 ' After the reload, the garment at index 1 is the row that the dates-worn entry
                 ' links to, and its LastWorn holds that entry's date.
                 Assert.Equal(#12/1/2026#, GobjGarments.garment(1)("LastWorn"))
                 Assert.Same(GobjGarments.garment(1), CType(GobjGarments.datesWorn(0), garments.datesWornRow).garmentRow)
             End Sub)
    End Sub

    Private Shared Function Snapshot() As String
        ' Each row of each table becomes its table name, a colon and its item values joined by
        ' commas, e.g. "T:a,b". For the garment table the last two columns are left out, so the
        ' string matches only when all the other stored values match.
        Return String.Join("|", GobjGarments.Tables.Cast(Of DataTable).SelectMany(Function(t) t.Rows.Cast(Of DataRow).Select(Function(r) t.TableName & ":" & String.Join(",", r.ItemArray.Take(t.Columns.Count - If(t Is GobjGarments.garment, 2, 0))))))
    End Function
End Class
