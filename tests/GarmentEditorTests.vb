''' <summary>
''' Exercises the garment entry form opened from the main window's MenuItem3: navigation by buttons
''' and by typed id, adding, deleting, saving, the save question on close, and the owner list's Edit
''' entry. Wardrobe gives three Ann pants with navy pictures and two owners. Only garment 2 has
''' colours, so moving between garments shows whether the swatch groups and the add-colours label
''' follow the current garment. Saved results are checked by reading the database file back into a
''' new set with IgnoreSchema.
''' </summary>
Public Class GarmentEditorTests
    Private Shared Function Wardrobe(ByVal folder As String) As garments
        Dim db As New garments
        db.Owners.Rows.Add("Ann", "T")
        db.Owners.Rows.Add("Bob", "T")
        For Each id As String In {"1", "2", "3"}
            AddGarment(db, id, "Ann", "Pants", MakePicture(folder & "/" & id & ".png", Color.Navy))
        Next
        ' Colours are stored as hex text of the ARGB value; two primaries and one secondary on
        ' garment 2 fix the swatch counts the test expects there.
        db.PrimaryColors.Rows.Add("2", Hex(Color.Navy.ToArgb()))
        db.PrimaryColors.Rows.Add("2", Hex(Color.Orange.ToArgb()))
        db.SecondaryColors.Rows.Add("2", Hex(Color.White.ToArgb()))
        Return db
    End Function

    Private Shared Function OpenEditor(ByVal main As frmGenOutfit) As frmGarmentEntry
        main.MenuItem3.PerformClick()
        Pump()
        ' The menu click sets the global GarmentEntryForm, which StartMain cleared; Pump lets the
        ' form load first.
        Return GarmentEntryForm
    End Function

    Private Shared Function Swatches(ByVal group As GroupBox) As Color()
        Return group.Controls.Cast(Of Control).Where(Function(c) c.Visible AndAlso c.Name <> "lblAddColors").Select(Function(c) c.BackColor).ToArray()
    End Function

    <Fact>
    Public Sub EditGarmentsNavigatesAddsDeletesAndSaves()
        OnUi(Sub()
                 Dim main As frmGenOutfit = StartMain(Wardrobe(NewWorkFolder()))
                 Dim editor As frmGarmentEntry = OpenEditor(main)
                 Assert.Equal("1", editor.editid.Text)
                 Assert.True(editor.lblAddColors.Visible)
                 editor.btnNavNext.PerformClick()
                 Assert.Equal("2", editor.editid.Text)
                 ' Garment 2's two primaries appear in the order they were stored: navy, then
                 ' orange.
                 Assert.Equal({Color.Navy.ToArgb(), Color.Orange.ToArgb()}, Swatches(editor.grPrimaryColors).Select(Function(c) c.ToArgb()))
                 Assert.Equal({Color.White.ToArgb()}, Swatches(editor.grSecondaryColors).Select(Function(c) c.ToArgb()))
                 ' With colours present the add-colours label is hidden; garment 1, which has
                 ' none, showed it.
                 Assert.False(editor.lblAddColors.Visible)
                 Assert.True(editor.pbGarmentPicture.Visible)
                 ' The owner list holds " Edit" first, then the owners, then an empty entry.
                 Assert.Equal({" Edit", "Ann", "Bob", ""}, editor.cboOwner.Items.Cast(Of String))

                 editor.btnNavNext.PerformClick()
                 Assert.Equal("3", editor.editid.Text)
                 editor.btnNavPrev.PerformClick()
                 Assert.Equal("2", editor.editid.Text)
                 ' Setting the id box's text moves straight to that garment, with no button click.
                 editor.txtGoToId.Text = "3"
                 Assert.Equal("3", editor.editid.Text)

                 editor.btnAdd.PerformClick()
                 Assert.Equal("4", editor.editid.Text)
                 ' The location reads "4 of  4", with two spaces, for the fourth of four garments.
                 Assert.Equal("4 of  4", editor.lblNavLocation.Text)
                 TypeInto(editor.editbrand, "Acme")
                 TypeInto(editor.cboOwner, "Bob")
                 ' Focus leaves the edited field before navigating, as it does when a user clicks
                 ' the button.
                 editor.btnNavFirst.Focus()
                 editor.btnNavFirst.PerformClick()
                 ' Deleting garment 1 leaves three garments, and the form shows garment 2 at
                 ' position 1.
                 editor.btnDelete.PerformClick()
                 Assert.Equal("1 of  3", editor.lblNavLocation.Text)
                 Assert.Equal("2", editor.editid.Text)
                 editor.btnSave.PerformClick()

                 Dim saved As New garments
                 saved.ReadXml(DatabasePath(), XmlReadMode.IgnoreSchema)
                 ' The file holds garments 2, 3 and 4, and the added garment, at index 2, keeps
                 ' its typed brand and owner.
                 Assert.Equal({"2", "3", "4"}, saved.garment.Cast(Of garments.garmentRow).Select(Function(g) g.id))
                 Assert.Equal("Acme", saved.garment(2).brand)
                 Assert.Equal("Bob", saved.garment(2).owner)
                 AnswerDialogs(ClickButton("No"))
                 editor.Close()
                 main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub TheLastGarmentIsNeverDeleted()
        OnUi(Sub()
                 NewWorkFolder()
                 Dim main As frmGenOutfit = StartMain(Nothing)
                 Dim editor As frmGarmentEntry = OpenEditor(main)
                 Assert.Equal("1", editor.editid.Text)
                 ' An empty database gives one garment, id 1; trying to delete it brings up a
                 ' message that OK answers, and the garment stays.
                 AnswerDialogs(ClickButton("OK"))
                 editor.btnDelete.PerformClick()
                 Assert.Equal(1, GobjGarments.garment.Count)
                 AnswerDialogs(ClickButton("No"))
                 editor.Close()
                 main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub ClosingAsksToSaveAndYesSaves()
        OnUi(Sub()
                 Dim main As frmGenOutfit = StartMain(Wardrobe(NewWorkFolder()))
                 Dim editor As frmGarmentEntry = OpenEditor(main)
                 TypeInto(editor.editbrand, "Kept")
                 ' Yes to the save question writes the typed brand to garment 0 in the file, and
                 ' the closed editor leaves GarmentEntryForm as Nothing.
                 AnswerDialogs(ClickButton("Yes"))
                 editor.Close()
                 Dim saved As New garments
                 saved.ReadXml(DatabasePath(), XmlReadMode.IgnoreSchema)
                 Assert.Equal("Kept", saved.garment(0).brand)
                 Assert.Null(GarmentEntryForm)
                 main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub EditInTheOwnerListOpensEditOwnersWhoseClosingReloadsTheOwnerMenu()
        OnUi(Sub()
                 Dim main As frmGenOutfit = StartMain(Wardrobe(NewWorkFolder()))
                 Dim editor As frmGarmentEntry = OpenEditor(main)
                 ' The owners window is modal, so this answer runs while it is shown: it checks
                 ' the grid is bound to the global Owners table, adds Cy and closes the window.
                 AnswerDialogs(Sub(owners)
                                   Assert.Same(GfrmEditOwners, owners)
                                   Assert.Same(GobjGarments.Owners, GfrmEditOwners.grdOwners.DataSource)
                                   GobjGarments.Owners.Rows.Add("Cy", "F")
                                   owners.Close()
                               End Sub)
                 editor.cboOwner.SelectedItem = " Edit"
                 ' The handler is protected; calling OnSelectionChangeCommitted acts as a user
                 ' committing the " Edit" choice.
                 CallMember(editor.cboOwner, "OnSelectionChangeCommitted", EventArgs.Empty)
                 Assert.False(GfrmEditOwners.Visible)
                 ' Once the owners window closes, Cy appears before the empty entry in the
                 ' editor's list and third in the main window's owner menu.
                 Assert.Equal({" Edit", "Ann", "Bob", "Cy", ""}, editor.cboOwner.Items.Cast(Of String))
                 Assert.Equal("Cy", main.mnuChooseOwners.MenuItems(2).Text)
                 AnswerDialogs(ClickButton("No"))
                 editor.Close()
                 main.Close()
             End Sub)
    End Sub
End Class
