''' <summary>
''' Tests turning picture files into garments. It covers importing a folder of pictures, reading the
''' garment data a picture carries in its EXIF image description, dropping a picture on the garment
''' editor, and exporting a garment as a picture. Exported builds the dataset that such a picture
''' carries. MakeTaggedPicture writes that dataset into a JPEG, and either gImportVCLImage or the
''' folder import reads it back. Most tests work on the program's shared GobjGarments dataset, which
''' StartMain fills and which the assertions read afterwards.
''' </summary>
Public Class PictureTests
    ''' <summary>
    ''' A garment as Export to File leaves it in a picture: descriptive fields and one primary
    ''' region over the left half.
    ''' </summary>
    Private Shared Function Exported() As garments
        Dim tagged As New garments
        ' After import only category, pattern, brand, cleaning, size and fabric are checked
        ' against these values. The garment's id and owner come from the importing side, not from
        ' here.
        Dim row As garments.garmentRow = tagged.garment.AddgarmentRow("c0ffee", "tbd", "Skirt (Long)", "Plaid", "Acme", "Dry clean", "", "tbd", "", "tbd", "tbd", "Small", "Denim")
        ' Marks rectangle 10,10 to 300,460 as the primary region. The importer is expected to
        ' measure the primary colour from the picture inside it.
        tagged.ColorSelectionBox.AddColorSelectionBoxRow(10, 10, 300, 460, "P", row)
        Return tagged
    End Function

    <Fact>
    Public Sub ProcessDirAddsAGarmentPerNewPictureWithItsTaggedDataAndOpensTheEditor()
        OnUi(Sub()
                 Dim folder As String = NewWorkFolder()
                 ' The folder name contains an apostrophe, so the import has to cope with quote
                 ' characters in paths.
                 Dim pictures As String = IO.Directory.CreateDirectory(folder & "/Ann's pictures").FullName
                 Dim db As New garments
                 db.Owners.Rows.Add("Ann", "F")
                 db.Owners.Rows.Add("Bob", "T")
                 ' The folder holds four files: a picture that is already a garment, a plain
                 ' picture, a tagged picture and a text file. Only the plain and the tagged
                 ' picture should become new garments.
                 AddGarment(db, "7", "Ann", "Pants", MakePicture(pictures & "/stored.png", Color.Gray))
                 MakePicture(pictures & "/plain.png", Color.Yellow)
                 MakeTaggedPicture(pictures & "/tagged.jpg", Color.Green, Exported())
                 IO.File.WriteAllText(pictures & "/notes.txt", "not a picture")
                 Dim main As frmGenOutfit = StartMain(db)
                 main.FBDProcessDir.SelectedPath = pictures
                 Dim messages As New List(Of String)
                 Dim readMessage As Action(Of Form) = Sub(box)
                                                          messages.Add(MessageText(box))
                                                          ClickButton("OK")(box)
                                                      End Sub
                 ' Three dialogs are answered in order: the first with OK, and the next two by
                 ' keeping their text before clicking OK.
                 AnswerDialogs(ClickButton("OK"), readMessage, readMessage)
                 main.mnuImportDir.PerformClick()
                 Pump()

                 ' The count is 3: the existing garment 7 plus the plain and the tagged picture.
                 ' The text file and the already stored picture add nothing.
                 Assert.Equal(3, GobjGarments.garment.Count)
                 Assert.Contains(messages, Function(m) m.Contains("already be Imported"))
                 Assert.Contains(messages, Function(m) m.Contains("Please verify"))
                 Dim plain As garments.garmentRow = GobjGarments.garment.Cast(Of garments.garmentRow).Single(Function(g) g.pictureLocation.EndsWith("plain.png"))
                 ' A picture without tagged data gets None for owner, category and pattern.
                 Assert.Equal({"None", "None", "None"}, {plain.owner, plain.category, plain.pattern})
                 Dim tagged As garments.garmentRow = GobjGarments.garment.Cast(Of garments.garmentRow).Single(Function(g) g.pictureLocation.EndsWith("tagged.jpg"))
                 ' The stored location is the full path built by Path.Combine, so its separator
                 ' follows the platform, not the forward slash used to create the folder.
                 Assert.Equal(IO.Path.Combine(pictures, "tagged.jpg"), tagged.pictureLocation)
                 ' The tagged garment is expected to take the second owner row, not the owner text
                 ' carried in the picture.
                 Assert.Equal({"Bob", "Skirt (Long)", "Plaid", "Acme", "Dry clean", "Small", "Denim"}, {tagged.owner, tagged.category, tagged.pattern, tagged.brand, tagged.cleanInstructions, tagged.size, tagged.FabricType})
                 Assert.Single(GobjGarments.ColorSelectionBox.Select("GarmentId = '" & tagged.id & "'"))
                 ' Color.Green is (0, 128, 0). JPEG compression shifts the values, so the checks
                 ' allow a green between 120 and 135 and a red plus blue of at most 10.
                 Dim measured As Color = Color.FromArgb(CInt(Val("&H" & GobjGarments.PrimaryColors.Select("Garmentid = '" & tagged.id & "'").Single()("Color"))))
                 Assert.InRange(CInt(measured.G), 120, 135)
                 Assert.InRange(CInt(measured.R) + measured.B, 0, 10)
                 Assert.True(GarmentEntryForm.Visible)
                 ' After the import the editor opens at the first new garment, id 8, one past the
                 ' existing 7.
                 Assert.Equal("8", GarmentEntryForm.editid.Text)

                 messages.Clear()
                 ' On the second run all three pictures are already garments. That gives three
                 ' "already be Imported" messages and a final "No items were found to import",
                 ' four messages after the opening OK.
                 AnswerDialogs(ClickButton("OK"), readMessage, readMessage, readMessage, readMessage)
                 main.mnuImportDir.PerformClick()
                 Assert.Equal(3, messages.Where(Function(m) m.Contains("already be Imported")).Count())
                 Assert.Contains("No items were found to import", messages.Last())
                 AnswerDialogs(ClickButton("No"))
                 GarmentEntryForm.Close()
                 main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub APictureWithoutTheTagOrWithAnotherHeadingGivesNoGarment()
        OnUi(Sub()
                 Dim folder As String = NewWorkFolder()
                 Dim imported As New garments
                 ' A picture without the tag adds no garment and raises no error.
                 gImportVCLImage(Image.FromFile(MakePicture(folder & "/plain.png", Color.Red)), imported)
                 Assert.Equal(0, imported.garment.Count)
                 gImportVCLImage(Image.FromFile(MakeTaggedPicture(folder & "/tagged.jpg", Color.Red, Exported())), imported)
                 Assert.Equal("Plaid", imported.garment(0).pattern)
                 Dim other As Image = Image.FromFile(folder & "/tagged.jpg")
                 ' Property 270 is the EXIF ImageDescription tag. Replacing its text with another
                 ' heading, NUL-terminated as EXIF ASCII values are, must make the import ignore
                 ' the picture.
                 Dim item As Imaging.PropertyItem = other.GetPropertyItem(270)
                 item.Value = Text.Encoding.ASCII.GetBytes("Camera description" & ChrW(0))
                 other.SetPropertyItem(item)
                 ' A fresh dataset, so the count reflects only the import of the altered image.
                 imported = New garments
                 gImportVCLImage(other, imported)
                 Assert.Equal(0, imported.garment.Count)
             End Sub)
    End Sub

    <Fact>
    Public Sub DroppingAPictureSetsTheGarmentsPictureAndItsTaggedFields()
        OnUi(Sub()
                 Dim folder As String = NewWorkFolder()
                 Dim db As New garments
                 db.Owners.Rows.Add("Ann", "T")
                 AddGarment(db, "1", "Ann", "Pants", MakePicture(folder & "/1.png", Color.Red))
                 AddGarment(db, "2", "Ann", "Pants", MakePicture(folder & "/2.png", Color.Red))
                 ' Garment 3 has no picture at all. It covers the case of a garment without a
                 ' picture taking one that another garment already uses.
                 AddGarment(db, "3", "Ann", "Belt")("pictureLocation") = DBNull.Value
                 Dim main As frmGenOutfit = StartMain(db)
                 ' Opens the editor at the first garment; Next then moves to garment 2, which is
                 ' row index 1.
                 main.MenuItem3.PerformClick()
                 Dim editor As frmGarmentEntry = GarmentEntryForm
                 editor.btnNavNext.PerformClick()
                 Dim dropped As String = MakeTaggedPicture(folder & "/dropped.jpg", Color.Blue, Exported())
                 ' Calls the protected OnDragDrop directly with a FileDrop data object, as a real
                 ' drop would deliver it.
                 CallMember(editor.panGarmentPicture, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {dropped}), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
                 editor.btnSave.PerformClick()
                 Assert.Equal(dropped, GobjGarments.garment(1).pictureLocation)
                 Assert.Equal({"Skirt (Long)", "Plaid", "Acme", "Small", "Denim"}, {GobjGarments.garment(1).category, GobjGarments.garment(1).pattern, GobjGarments.garment(1).brand, GobjGarments.garment(1).size, GobjGarments.garment(1).FabricType})

                 ' A picture another garment uses is taken only when the user says so, also by a
                 ' garment without a picture.
                 editor.btnLast.PerformClick()
                 ' The editor asks whether to take a picture that another garment uses; No must
                 ' leave garment 3 without it.
                 AnswerDialogs(ClickButton("No"))
                 CallMember(editor.panGarmentPicture, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {dropped}), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
                 Assert.NotEqual(dropped, GobjGarments.garment(2)("pictureLocation").ToString())
                 editor.btnNavFirst.PerformClick()
                 ' For garment 1, No keeps its own picture and Yes replaces it with the dropped
                 ' one.
                 AnswerDialogs(ClickButton("No"))
                 CallMember(editor.panGarmentPicture, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {dropped}), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
                 Assert.Equal(folder & "/1.png", GobjGarments.garment(0).pictureLocation)
                 AnswerDialogs(ClickButton("Yes"))
                 CallMember(editor.panGarmentPicture, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {dropped}), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
                 Assert.Equal(dropped, GobjGarments.garment(0).pictureLocation)
                 ' Answers the question the editor asks on close.
                 AnswerDialogs(ClickButton("No"))
                 editor.Close()
                 main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub ExportToFileWritesThePictureUnderExports()
        OnUi(Sub()
                 Dim folder As String = NewWorkFolder()
                 ' SaveSetting keeps the value in the user's VB program settings, and ExportOn is
                 ' what makes the export button visible.
                 SaveSetting("IXVENOR", "Startup", "ExportOn", "True")
                 Dim db As New garments
                 AddGarment(db, "1", "Ann", "Pants", MakeTaggedPicture(folder & "/1.jpg", Color.Red, Exported()))
                 ' A JPEG without EXIF data, which carries no property items.
                 Using plain As New Bitmap(64, 48)
                     plain.Save(folder & "/2.jpg", Imaging.ImageFormat.Jpeg)
                 End Using
                 AddGarment(db, "2", "Ann", "Pants", folder & "/2.jpg")
                 Dim main As frmGenOutfit = StartMain(db)
                 main.MenuItem3.PerformClick()
                 Dim editor As frmGarmentEntry = GarmentEntryForm
                 Assert.True(editor.btnExportToFile.Visible)
                 editor.btnExportToFile.PerformClick()
                 Dim written() As String = IO.Directory.GetFiles(folder & "/exports")
                 ' The file is named by a lower-case GUID with hyphens, 36 characters long, under
                 ' an exports folder in the picture's folder.
                 Assert.Matches("/[0-9a-f-]{36}\.jpg$", written.Single())
                 ' The export is expected to be 640 by 480, whatever the size of the source
                 ' picture.
                 Assert.Equal(New Size(640, 480), Image.FromFile(written.Single()).Size)
                 editor.btnNavNext.PerformClick()
                 ' A JPEG without property items still exports, adding a second file.
                 editor.btnExportToFile.PerformClick()
                 Assert.Equal(2, IO.Directory.GetFiles(folder & "/exports").Length)
                 AnswerDialogs(ClickButton("No"))
                 editor.Close()
                 main.Close()
             End Sub)
    End Sub
End Class
