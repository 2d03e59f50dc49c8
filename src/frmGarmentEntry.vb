''' <summary>
''' Edits the garment rows of the shared dataset GobjGarments on a form whose controls are bound to
''' the garment table, and one binding manager for (objGarments, "garment") supplies the current
''' row. The navigation, add, delete and save paths move or edit that manager's position and then
''' call objgarments_PositionChanged. That method publishes the row id in GCurrentGarmentId, loads
''' and scales the picture, hands it to GfrmEnlargerdPicture and refreshes the primary and secondary
''' color labels from the color tables. Load must bind the controls before the first refresh, and
''' the color labels are built only afterwards, so AddColorLables refreshes the colors itself.
''' Saving commits with AcceptChanges and GSaveXML, and closing either saves or reloads through
''' GLoadXML and raises the matching event. Dropped picture files can replace the row's picture, and
''' the export button writes the current garment as XML into a property item of a JPEG copy of its
''' picture.
''' </summary>
Public Class frmGarmentEntry
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Tooltips naming the color of each visible color label; AddToolTips clears and refills them
    ''' whenever the labels change.
    ''' </summary>
    Dim myToolTips As New ToolTip
    ''' <summary>
    ''' Separate tooltips giving H, S and L on a 0 to 240 scale for the same labels; UpdateColors
    ''' clears them before each refill.
    ''' </summary>
    Dim ColorToolTips As New ToolTip
    ''' <summary>
    ''' Raised at the end of btnSave_Click, after GSaveXML, including when the closing prompt is
    ''' answered Yes.
    ''' </summary>
    Friend Event eventEditsAccepted()
    ''' <summary>
    ''' Raised on close when the user declines to save, after GLoadXML has reloaded the data and the
    ''' owner list has been rebuilt.
    ''' </summary>
    Friend Event eventEditsReverted()

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Discards the uncommitted control edits of the current row through the shared garment binding
    ''' manager, then refreshes picture, colors and label so they match the restored values.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim oBindingManager As BindingManagerBase
        oBindingManager = Me.BindingContext.Item(objGarments, "garment")
        oBindingManager.CancelCurrentEdit()
        objgarments_PositionChanged()
    End Sub
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        ' At least one row must remain, because objgarments_PositionChanged always reads the row
        ' at the current position.
        If Me.BindingContext.Item(objGarments, "garment").Count > 1 Then
            Dim oBindingManager As BindingManagerBase
            Dim Position As Integer

            oBindingManager = Me.BindingContext.Item(objGarments, "garment")
            ' The target is chosen before removal, preferring the previous row or, on the first
            ' row, the next one, which takes the first place once the row is removed.
            Position = oBindingManager.Position - 1
            ' Example: deleting position 2 of 3 targets position 1; deleting position 0 gives -1,
            ' so the target stays 0.
            If Position < 0 Then
                Position = oBindingManager.Position
            End If

            oBindingManager.RemoveAt(oBindingManager.Position)
            oBindingManager.Position = Position
            ' AcceptChanges commits every pending change in the dataset, not only this removal, so
            ' RejectChanges in btnCancelAll_Click can no longer bring the row back.
            Me.objGarments.AcceptChanges()

            objgarments_PositionChanged()
        Else
            MsgBox("The last garment can not be removed, you may update it to another garment", MsgBoxStyle.OKOnly)
        End If
    End Sub
    ''' <summary>
    ''' The new id is one more than findMaxId returns, as a string, so a table whose largest id is
    ''' 41 gets "42"; the row is appended and is therefore selected by moving to the last index.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Dim i As Integer
        GfrmEnlargerdPicture.EvaluateColors()
        i = findMaxId()
        i = i + 1
        ' The twelve remaining columns start as empty strings rather than DBNull, so the DBNull
        ' checks in objgarments_PositionChanged do not clear the combos, and they are blanked by
        ' hand below.
        objGarments.garment.AddgarmentRow(i.ToString, "", "", "", "", "", "", "", "", "", "", "", "")
        Me.BindingContext.Item(objGarments, "garment").Position = objGarments.Tables("garment").Rows.Count - 1
        Me.cboOwner.Text = Nothing
        Me.cboCategory.Text = Nothing
        Me.cboPattern.Text = Nothing
        Me.cboSize.Text = Nothing
        Me.cboFabricType.Text = Nothing
        ' editpictureLocation's Text is bound to pictureLocation; both its Tag and Text start
        ' empty for the new row.
        Me.editpictureLocation.Tag = Nothing
        Me.editpictureLocation.Text = Nothing
        ' The panel is reset to its empty-picture size here, because objgarments_PositionChanged
        ' resizes it only when a picture path is present and the new row's path is empty.
        Me.panGarmentPicture.Height = 112
        Me.panGarmentPicture.Width = 144
        objgarments_PositionChanged()
    End Sub

    ''' <summary>
    ''' Moves to the first row and refreshes only when not already there.
    ''' </summary>
    Private Sub btnNavFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNavFirst.Click
        GfrmEnlargerdPicture.EvaluateColors()
        If Me.BindingContext.Item(objGarments, "garment").Position > 0 Then
            Me.BindingContext.Item(objGarments, "garment").Position = 0
            objgarments_PositionChanged()
        End If
    End Sub
    ''' <summary>
    ''' Counts the rows that come before the first row whose id equals ID and moves there; the count
    ''' equals the binding position only while the binding list follows the table's row order. When
    ''' no id matches, index ends at the row count, one past the last row. Unlike the navigation
    ''' buttons it does not call EvaluateColors first.
    ''' </summary>
    Friend Sub GotoID(ByVal ID As String)
        Dim CurrentRow As garments.garmentRow
        Dim index As Integer = 0
        For Each CurrentRow In Me.objGarments.garment
            If CurrentRow.id = ID Then
                Exit For
            Else
                index += 1
            End If
        Next
        Me.BindingContext.Item(objGarments, "garment").Position = index

        objgarments_PositionChanged()
    End Sub
    ''' <summary>
    ''' Moves to the last row only when not already there, taking the row count from the table.
    ''' </summary>
    Private Sub btnLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLast.Click
        GfrmEnlargerdPicture.EvaluateColors()
        If Me.BindingContext.Item(objGarments, "garment").Position < Me.objGarments.Tables("garment").Rows.Count() - 1 Then
            Me.BindingContext.Item(objGarments, "garment").Position = Me.objGarments.Tables("garment").Rows.Count() - 1
            objgarments_PositionChanged()
        End If
    End Sub

    ''' <summary>
    ''' Steps back one row and does nothing on the first row, so the position never goes negative.
    ''' </summary>
    Private Sub btnNavPrev_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNavPrev.Click
        GfrmEnlargerdPicture.EvaluateColors()
        If Me.BindingContext.Item(objGarments, "garment").Position > 0 Then
            Me.BindingContext.Item(objGarments, "garment").Position = Me.BindingContext.Item(objGarments, "garment").Position - 1
            objgarments_PositionChanged()
        End If
    End Sub

    ''' <summary>
    ''' Steps forward one row and does nothing on the last row.
    ''' </summary>
    Private Sub btnNavNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNavNext.Click
        GfrmEnlargerdPicture.EvaluateColors()
        If Me.BindingContext.Item(objGarments, "garment").Position < Me.objGarments.Tables("garment").Rows.Count() - 1 Then
            Me.BindingContext.Item(objGarments, "garment").Position = Me.BindingContext.Item(objGarments, "garment").Position + 1
            objgarments_PositionChanged()

        End If
    End Sub

    ''' <summary>
    ''' Refresh run after each position change in this form; it reads the row at the binding
    ''' position by table index.
    ''' </summary>
    Friend Sub objgarments_PositionChanged()
        Dim picHeight, picWidth As Long
        Dim scale As Double

        ' Example: position 2 of 10 rows shows "3 of  10", with two spaces.
        lblNavLocation.text = (Me.BindingContext.Item(objGarments, "garment").Position + 1).ToString _
                                                   & " of  " & Me.BindingContext.Item(objGarments, "garment").Count.ToString()
        ' GCurrentGarmentId must be set before UpdateColors, which filters the color tables by it.
        GCurrentGarmentId = objGarments.garment(Me.BindingContext.Item(objGarments, "garment").Position).id
        ' The LastWorn column is not among the bindings made in Load, so it is copied into its
        ' text box on each move.
        Me.editlastWornDate.Text = objGarments.garment(Me.BindingContext.Item(objGarments, "garment").Position).Item("LastWorn")
        Me.UpdateColors()

        ' The picture box Tag is bound to pictureLocation; a null or empty path hides the box and
        ' leaves the panel at its current size.
        If IsDBNull(Me.pbGarmentPicture.Tag) Then
            Me.pbGarmentPicture.Image = Nothing
            pbGarmentPicture.Visible = False
        ElseIf Me.pbGarmentPicture.Tag = "" Then
            Me.pbGarmentPicture.Image = Nothing
            pbGarmentPicture.Visible = False
        Else
            Try
                Me.pbGarmentPicture.Image = System.Drawing.Image.FromFile(Me.pbGarmentPicture.Tag)
            Catch
                ' Any load failure is replaced by a 640 by 480 bitmap stating the missing path, so
                ' the scaling below always has an image.
                Dim myBitmap As New System.Drawing.Bitmap(640, 480)
                Dim myFont As New System.Drawing.Font("Ariel", 20, FontStyle.Regular, GraphicsUnit.Pixel)
                Dim MyText As String = ("The picture at location:" & vbCrLf & Me.pbGarmentPicture.Tag & vbCrLf & "is missing")
                Dim myg As Graphics
                myg = System.Drawing.Graphics.FromImage(myBitmap)
                myg.DrawString(MyText, myFont, Brushes.Black, 100, 100)
                myg.Dispose()
                myFont.Dispose()
                Me.pbGarmentPicture.Image = myBitmap
            End Try
            picHeight = Me.pbGarmentPicture.Image.Height
            picWidth = Me.pbGarmentPicture.Image.Width

            ' Scales so the longer side becomes 144 pixels: 800 wide by 600 high gives scale
            ' 800/144 ≈ 5.56 and a 144 by 108 box; 600 wide by 900 high gives scale 6.25 and a 96
            ' by 144 box.
            If picHeight > picWidth Then
                scale = picHeight
                scale = scale / 144
            Else
                scale = picWidth
                scale = scale / 144
            End If

            Me.pbGarmentPicture.Height = picHeight / scale
            Me.pbGarmentPicture.Width = picWidth / scale

            ' The panel takes the same size as the picture box, so the drop area matches the shown
            ' picture.
            Me.panGarmentPicture.Height = picHeight / scale
            Me.panGarmentPicture.Width = picWidth / scale
            pbGarmentPicture.Visible = True
        End If

        ' The enlarger form gets the same image, which is Nothing for a row without a picture.
        GfrmEnlargerdPicture.pbEnlargedPicture.Image = Me.pbGarmentPicture.Image
        GfrmEnlargerdPicture.newPicture()

        ' A combo whose bound Tag holds DBNull has its text cleared, so a null column shows as an
        ' empty box.
        If IsDBNull(Me.cboOwner.Tag) Then
            Me.cboOwner.Text = Nothing
        End If
        If IsDBNull(Me.cboCategory.Tag) Then
            Me.cboCategory.Text = Nothing
        End If
        If IsDBNull(Me.cboPattern.Tag) Then
            Me.cboPattern.Text = Nothing
        End If
        If IsDBNull(Me.cboSize.Tag) Then
            Me.cboSize.Text = Nothing
        End If
        If IsDBNull(Me.cboFabricType.Tag) Then
            Me.cboFabricType.Text = Nothing
        End If

    End Sub
    ''' <summary>
    ''' RejectChanges rolls the whole dataset back to its last AcceptChanges, which save and delete
    ''' both call.
    ''' </summary>
    Private Sub btnCancelAll_Click(ByVal sender As Object, ByVal e As EventArgs)
        objGarments.RejectChanges()
    End Sub

    ''' <summary>
    ''' Order matters: the owner list is filled before its SelectedItem binding, objGarments is
    ''' pointed at the shared GobjGarments before any binding, and the first refresh runs only after
    ''' all bindings exist.
    ''' </summary>
    Private Sub frmGarmentEntry_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim tt As New System.Windows.Forms.ToolTip

        ' gExportOn is compared as the text "True".
        If gExportOn = "True" Then
            Me.btnExportToFile.Visible = True
        Else
            Me.btnExportToFile.Visible = False
        End If
        AddOwnersToCBO()
        objGarments = GobjGarments

        ' Each combo is bound three times to one column; the Tag binding is the one
        ' objgarments_PositionChanged tests for DBNull.
        Me.pbGarmentPicture.DataBindings.Add("TAG", objGarments, "garment.pictureLocation")
        Me.cboOwner.DataBindings.Add("Tag", objGarments, "garment.owner")
        Me.cboOwner.DataBindings.Add("Text", objGarments, "garment.owner")
        Me.cboOwner.DataBindings.Add("SelectedItem", objGarments, "garment.owner")
        Me.cboCategory.DataBindings.Add("Tag", objGarments, "garment.category")
        Me.cboCategory.DataBindings.Add("Text", objGarments, "garment.category")
        Me.cboCategory.DataBindings.Add("SelectedItem", objGarments, "garment.category")
        Me.cboPattern.DataBindings.Add("Tag", objGarments, "garment.pattern")
        Me.cboPattern.DataBindings.Add("Text", objGarments, "garment.pattern")
        Me.cboPattern.DataBindings.Add("SelectedItem", objGarments, "garment.pattern")
        Me.cboSize.DataBindings.Add("Tag", objGarments, "garment.size")
        Me.cboSize.DataBindings.Add("Text", objGarments, "garment.size")
        Me.cboSize.DataBindings.Add("SelectedItem", objGarments, "garment.size")
        Me.cboFabricType.DataBindings.Add("Tag", objGarments, "garment.fabrictype")
        Me.cboFabricType.DataBindings.Add("Text", objGarments, "garment.fabrictype")
        Me.cboFabricType.DataBindings.Add("SelectedItem", objGarments, "garment.fabrictype")
        Me.editbrand.DataBindings.Add("text", objGarments, "garment.brand")
        Me.editcleanInstructions.DataBindings.Add("text", objGarments, "garment.cleanInstructions")
        Me.editpurchaseLocation.DataBindings.Add("text", objGarments, "garment.purchaseLocation")
        Me.editpurchaseDate.DataBindings.Add("text", objGarments, "garment.purchaseDate")
        Me.editstorageLocation.DataBindings.Add("text", objGarments, "garment.storageLocation")
        Me.editlastWashedDate.DataBindings.Add("text", objGarments, "garment.lastWashedDate")
        Me.editid.DataBindings.Add("text", objGarments, "garment.id")
        Me.editpictureLocation.DataBindings.Add("text", objGarments, "garment.pictureLocation")

        ' The first row is shown and then refreshed explicitly, as on every other move.
        Me.BindingContext.Item(objGarments, "garment").Position = 0
        objgarments_PositionChanged()

        ' The color labels are created only after the first refresh, and AddColorLables ends with
        ' UpdateColors, so they are filled at once.
        AddColorLables()
        AddToolTips()
        tt.SetToolTip(Me.pbGarmentPicture, "Click to enlarge and edit colors or Drop a picture")
        ' This handler is removed again in frmGarmentEntry_Closing; both calls must name
        ' ColorsChannged.
        AddHandler GfrmEnlargerdPicture.evntColorChanged, AddressOf ColorsChannged

        VerifyFormCanBeSeen(Me)
    End Sub
    ''' <summary>
    ''' EndCurrentEdit writes the control values into the row before AcceptChanges marks them
    ''' committed, and GSaveXML runs after that; the form then shows the next row.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Me.BindingContext.Item(objGarments, "garment").EndCurrentEdit()
        Me.BindingContext.Item(objGarments, "garment").Position = Me.BindingContext.Item(objGarments, "garment").Position + 1
        objgarments_PositionChanged()
        Me.objGarments.AcceptChanges()


        GSaveXML()
        RaiseEvent eventEditsAccepted()
    End Sub
    ''' <summary>
    ''' Toggles a flag in a 36-character string held in editPrimaryColors: the sender's Tag is a
    ''' zero-based index and Mid is one-based, so Tag 5 sets character 6; an "X" on the sender marks
    ''' the flag as set.
    ''' </summary>
    Private Sub btnPC_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As Control
        btn = sender
        ' Any shorter text, including an empty one, is first replaced by 36 zeros, so Mid always
        ' has a character to overwrite.
        If editPrimaryColors.Text.Length < 36 Then
            editPrimaryColors.Text = "000000000000000000000000000000000000"
        End If
        If btn.Text = "" Then
            btn.Text = "X"
            Mid(editPrimaryColors.Text, btn.Tag + 1, 1) = "1"
        Else
            btn.Text = ""
            Mid(editPrimaryColors.Text, btn.Tag + 1, 1) = "0"
        End If
    End Sub
    ''' <summary>
    ''' Fills the color labels for GCurrentGarmentId in the order they sit in each group box, so the
    ''' nth label takes the Color of the nth matching row.
    ''' </summary>
    Private Sub UpdateColors()
        Dim foundRows() As garments.PrimaryColorsRow
        Dim counter As Integer
        Dim foundSecondaryRows() As garments.SecondaryColorsRow
        Dim tmpControl As Label
        Dim tmpint As Integer

        ColorToolTips.RemoveAll()

        ' The id is quoted into the Select filter as a string literal.
        foundRows = CType(GobjGarments.PrimaryColors.Select("Garmentid = '" & GCurrentGarmentId & "'"), garments.PrimaryColorsRow())
        counter = 0
        ' lblAddColors stays visible only when no primary label received a color.
        Me.lblAddColors.Visible = True
        For Each tmpControl In Me.grPrimaryColors.Controls
            If tmpControl IsNot Me.lblAddColors Then
                Try
                    ' Color holds hex digits read through Val with an "&H" prefix; once counter
                    ' passes the last matching row the index throws, and the label is hidden with
                    ' the previous tmpint as its unseen color.
                    tmpint = CInt(Val("&H" & foundRows(counter).Color))
                    tmpControl.Visible = True
                    Me.lblAddColors.Visible = False
                Catch
                    tmpControl.Visible = False
                End Try
                tmpControl.BackColor = Color.FromArgb(tmpint)
                AddColorToolTip(tmpControl, tmpint)
                counter += 1
            End If
        Next
        foundSecondaryRows = CType(GobjGarments.SecondaryColors.Select("Garmentid = '" & GCurrentGarmentId & "'"), garments.SecondaryColorsRow())

        counter = 0
        ' Secondary labels follow the same rule, with no placeholder label to skip.
        For Each tmpControl In Me.grSecondaryColors.Controls
            Try
                tmpint = CInt(Val("&H" & foundSecondaryRows(counter).Color))
                tmpControl.Visible = True
            Catch
                tmpControl.Visible = False
            End Try
            tmpControl.BackColor = Color.FromArgb(tmpint)
            AddColorToolTip(tmpControl, tmpint)
            counter += 1
        Next

        ' Name tooltips are rebuilt last, because AddToolTips tips only the visible labels.
        AddToolTips()
    End Sub
    ''' <summary>
    ''' Gives each visible label its BackColor name, which for a color built from an integer is its
    ''' ARGB value in hex.
    ''' </summary>
    Private Sub AddToolTips()
        myToolTips.RemoveAll()
        Dim tmpPrimaryControl, tmpsecondaryControl As Control
        For Each tmpPrimaryControl In Me.grPrimaryColors.Controls
            If tmpPrimaryControl.Visible Then
                myToolTips.SetToolTip(tmpPrimaryControl, tmpPrimaryControl.BackColor.Name)
            End If
        Next
        For Each tmpsecondaryControl In Me.grSecondaryColors.Controls
            If tmpsecondaryControl.Visible Then
                myToolTips.SetToolTip(tmpsecondaryControl, tmpsecondaryControl.BackColor.Name)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds 23 primary and 45 secondary 10-pixel labels in rows of 11, spaced 12 pixels apart;
    ''' the label count caps how many colors can show, and extra rows are never read.
    ''' </summary>
    Private Sub AddColorLables()
        Dim mylabel As Label
        Dim counter As Integer


        counter = 0
        Do
            mylabel = New Label
            With mylabel
                .Name = "PC" & counter
                ' Example: counter 13 lands in row 1, column 2, at Top 32 and Left 34.
                .Top = 20 + (12 * Math.Floor(counter / 11))
                .Left = 10 + (12 * (counter Mod 11))
                .Height = 10
                .Width = 10
                .BorderStyle = BorderStyle.FixedSingle
                .Visible = True
            End With

            Me.grPrimaryColors.Controls.Add(mylabel)
            counter += 1
        Loop Until (counter = 23)

        counter = 0
        Do
            mylabel = New Label
            With mylabel
                .Name = "SC" & counter
                .Top = 20 + (12 * Math.Floor(counter / 11))
                .Left = 10 + (12 * (counter Mod 11))
                .Height = 10
                .Width = 10
                .BorderStyle = BorderStyle.FixedSingle
                .Visible = True
            End With

            Me.grSecondaryColors.Controls.Add(mylabel)
            counter += 1
        Loop Until (counter = 45)

        UpdateColors()
    End Sub
    Private Sub btnSC_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Same toggle as btnPC_Click, applied to the 36-character string in editSecondaryColor.
    ''' </summary>
    Private Sub lblSC_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As Label
        btn = sender
        If editSecondaryColor.Text.Length < 36 Then
            editSecondaryColor.Text = "000000000000000000000000000000000000"
        End If
        If btn.Text = "" Then
            btn.Text = "X"
            Mid(editSecondaryColor.Text, btn.Tag + 1, 1) = "1"
        Else
            btn.Text = ""
            Mid(editSecondaryColor.Text, btn.Tag + 1, 1) = "0"
        End If

    End Sub
    ''' <summary>
    ''' Called when GfrmEnlargerdPicture raises evntColorChanged, so color edits made there reappear
    ''' here.
    ''' </summary>
    Private Sub ColorsChannged()
        UpdateColors()
    End Sub

    ''' <summary>
    ''' Uses only the first dropped file. A row whose path is DBNull just takes the file; a row with
    ''' another path also runs gImportVCLImage on the picture and copies any imported garment data
    ''' onto the form. Dropping the row's own file does nothing.
    ''' </summary>
    Private Sub panGarmentPicture_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles panGarmentPicture.DragDrop
        Dim FileList As Object
        Dim GarmentObject As garments
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            FileList = e.Data.GetData(DataFormats.FileDrop)
            If IsDBNull(Me.pbGarmentPicture.Tag) Then
                If Not IsDuplicate(FileList(0)) Then
                    Me.editpictureLocation.Text = FileList(0)
                    Me.pbGarmentPicture.Tag = FileList(0)
                    Me.pbGarmentPicture.Image = System.Drawing.Image.FromFile(FileList(0))
                    gStoreText(Me, Me.editpictureLocation)
                    Me.BindingContext.Item(objGarments, "garment").EndCurrentEdit()
                    objgarments_PositionChanged()
                    Me.pbGarmentPicture.Visible = True
                    Exit Sub
                End If
                ' The user declined the reused picture, and a row without picture has no file to
                ' compare with.
                Exit Sub
            End If
            ' Rows from btnAdd_Click hold an empty path rather than DBNull, so they take this
            ' branch.
            If FileList(0) <> Me.pbGarmentPicture.Tag Then
                If Not IsDuplicate(FileList(0)) Then
                    Me.editpictureLocation.Text = FileList(0)
                    Me.pbGarmentPicture.Tag = FileList(0)
                    Me.pbGarmentPicture.Image = System.Drawing.Image.FromFile(FileList(0))
                    GarmentObject = New garments
                    ' The import goes into a fresh dataset, and the form is changed only when that
                    ' dataset holds at least one garment row.
                    gImportVCLImage(Me.pbGarmentPicture.Image, GarmentObject)
                    If GarmentObject.garment.Rows.Count > 0 Then
                        gCopyGarmentInfoToForm(Me, GarmentObject)
                    End If
                    gStoreText(Me, Me.editpictureLocation)
                    ' EndCurrentEdit pushes the new path from editpictureLocation into the row
                    ' before the refresh reloads the picture from it.
                    Me.BindingContext.Item(objGarments, "garment").EndCurrentEdit()
                    objgarments_PositionChanged()
                    Me.pbGarmentPicture.Visible = True
                    Exit Sub
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Every drag is accepted as a move; DragDrop then ignores data that is not a file list.
    ''' </summary>
    Private Sub panGarmentPicture_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles panGarmentPicture.DragOver
        e.Effect = DragDropEffects.Move
    End Sub
    ''' <summary>
    ''' Rebuilds the owner choices from the Owners table sorted by the Owner column: " Edit" first,
    ''' then each owner, then an empty entry so a blank owner stays selectable.
    ''' </summary>
    Private Sub AddOwnersToCBO()
        Dim tmp As String
        Dim counter As Integer
        Dim MyOwnerDataView As DataView

        MyOwnerDataView = New DataView(GobjGarments.Owners, "", "Owner", DataViewRowState.CurrentRows)
        Me.cboOwner.Items.Clear()
        Me.cboOwner.Items.Add(" Edit")
        For counter = 0 To MyOwnerDataView.Count - 1
            tmp = MyOwnerDataView(counter).Item("owner")
            Me.cboOwner.Items.Add(tmp)
        Next
        Me.cboOwner.Items.Add("")
    End Sub

    ''' <summary>
    ''' Choosing " Edit" opens the owners dialog modally, rebuilds the list with any changes, and
    ''' selects the entry matching the combo's text.
    ''' </summary>
    Private Sub cboOwner_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOwner.SelectionChangeCommitted
        If Me.cboOwner.SelectedItem = " Edit" Then
            GfrmEditOwners.ShowDialog()
            AddOwnersToCBO()
            Me.cboOwner.SelectedItem = Me.cboOwner.Text
        End If
    End Sub

    ''' <summary>
    ''' Shows the enlarger with this picture, or only brings it forward when it is already visible.
    ''' </summary>
    Private Sub pbGarmentPicture_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbGarmentPicture.Click
        If Not GfrmEnlargerdPicture.Visible Then

            GfrmEnlargerdPicture.Show()
            GfrmEnlargerdPicture.pbEnlargedPicture.Image = Me.pbGarmentPicture.Image
        Else
            GfrmEnlargerdPicture.BringToFront()
        End If

    End Sub

    ''' <summary>
    ''' The close is never cancelled: Yes runs the full save path, and No reloads through GLoadXML
    ''' and rebuilds the owner list. Either way the color handler added in Load is removed and the
    ''' global GarmentEntryForm reference is cleared.
    ''' </summary>
    Private Sub frmGarmentEntry_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        GfrmEnlargerdPicture.Hide()
        Dim wishToSave As MsgBoxResult
        wishToSave = MsgBox("Would you like to save your changes?", MsgBoxStyle.YesNo, "Save?")
        If wishToSave = MsgBoxResult.Yes Then
            btnSave_Click(sender, e)
        Else
            GLoadXML()
            AddOwnersToCBO()
            RaiseEvent eventEditsReverted()
        End If
        Me.Hide()
        RemoveHandler GfrmEnlargerdPicture.evntColorChanged, AddressOf ColorsChannged
        GarmentEntryForm = Nothing
        System.GC.Collect()
    End Sub
    ''' <summary>
    ''' Returns True only when some row already uses sItem as its pictureLocation and the user
    ''' answers No; DefaultButton2 makes No the default. The rows come from GobjGarments, the same
    ''' dataset as objGarments after Load.
    ''' </summary>
    Friend Function IsDuplicate(ByVal sItem As String) As Boolean
        IsDuplicate = False
        Dim ResponseFromMessageBox As MsgBoxResult
        Dim MyGarment As garments.garmentRow
        Dim pl As String = ""
        ' On Error Resume Next keeps the scan going when reading a row's pictureLocation raises an
        ' error.
        On Error Resume Next
        For Each MyGarment In GobjGarments.garment
            pl = MyGarment.pictureLocation.ToString
            If pl = sItem Then
                IsDuplicate = True
                Exit For
            End If
        Next
        If IsDuplicate Then
            ResponseFromMessageBox = MsgBox("This picture is used to support another item, do you wish to continue?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Reuesed!")
            If ResponseFromMessageBox = vbYes Then
                IsDuplicate = False
            End If
        End If
    End Function
    ''' <summary>
    ''' Shows the HSL of the integer color as a tooltip, scaling each component of RGB2HSL's result
    ''' by 240; h 0.5 shows as 120.
    ''' </summary>
    Private Sub AddColorToolTip(ByVal mylabel As Control, ByVal j As Integer)
        Dim hslColor As HSLtype
        RGB2HSL(j, hslColor)

        Me.ColorToolTips.SetToolTip(mylabel, "H:" & CType(hslColor.h * 240, Integer) & " S:" & CType(hslColor.s * 240, Integer) & " L:" & CType(hslColor.l * 240, Integer))
    End Sub


    ''' <summary>
    ''' Every keystroke jumps, so typing "12" first goes to id "1" and then to "12".
    ''' </summary>
    Private Sub txtGoToId_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGoToId.TextChanged
        GotoID(sender.text)
    End Sub

    ''' <summary>
    ''' Exports the current garment as a JPEG in ./exports named by a new GUID, carrying an XML copy
    ''' of the row in the picture's metadata.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToFile.Click
        Dim newstream As New System.IO.MemoryStream
        Dim FileWriter As New System.IO.BinaryWriter(newstream)
        Dim MyNewGarment As garments
        Dim CurrentSelectionBox As garments.ColorSelectionBoxRow
        Dim NewSelectionBox As garments.ColorSelectionBoxRow
        Dim CurrentGarment, NewGarment As garments.garmentRow
        Dim DrawingBitmap As System.Drawing.Image
        Dim myProp As System.Drawing.Imaging.PropertyItem
        Dim guid As System.Guid
        Dim counter As Integer
        Dim CurrentRowIndex As Integer
        Dim BoxRows() As Data.DataRow
        Dim myReader As System.IO.BinaryReader


        guid = guid.NewGuid
        ' BinaryWriter writes sVCL_GUID length-prefixed at the start of the stream, and the
        ' dataset XML follows it.
        FileWriter.Write(sVCL_GUID)

        MyNewGarment = New garments
        CurrentRowIndex = Me.BindingContext.Item(objGarments, "garment").Position
        CurrentGarment = objGarments.garment(CurrentRowIndex)
        NewGarment = CType(MyNewGarment.garment.NewRow, garments.garmentRow)

        ' Only descriptive fields are copied; personal fields become "tbd", and the id becomes the
        ' new GUID, which also keys the copied selection boxes.
        NewGarment.brand = CurrentGarment.brand
        NewGarment.category = CurrentGarment.category
        NewGarment.cleanInstructions = CurrentGarment.cleanInstructions
        NewGarment.FabricType = CurrentGarment.FabricType
        NewGarment.pattern = CurrentGarment.pattern
        NewGarment.size = CurrentGarment.size
        NewGarment.owner = "tbd"
        NewGarment.purchaseDate = "tbd"
        NewGarment.purchaseLocation = "tbd"
        NewGarment.id = "tbd"
        NewGarment.storageLocation = "tbd"
        NewGarment.id = guid.ToString

        MyNewGarment.T_Version.AddT_VersionRow("1.0", "")
        MyNewGarment.garment.AddgarmentRow(NewGarment)

        ' ColorSelectionBox rows of the source garment are copied with GarmentId rewritten to the
        ' GUID.
        BoxRows = objGarments.ColorSelectionBox.Select("GarmentId = '" & CurrentGarment.id & "'")
        For counter = 0 To BoxRows.Length() - 1
            CurrentSelectionBox = CType(BoxRows(counter), garments.ColorSelectionBoxRow)
            NewSelectionBox = CType(MyNewGarment.ColorSelectionBox.NewRow, garments.ColorSelectionBoxRow)
            NewSelectionBox.GarmentId = guid.ToString
            NewSelectionBox.Top = CurrentSelectionBox.Top
            NewSelectionBox.Left = CurrentSelectionBox.Left
            NewSelectionBox.Heighth = CurrentSelectionBox.Heighth
            NewSelectionBox.Type = CurrentSelectionBox.Type
            NewSelectionBox.Width = CurrentSelectionBox.Width
            MyNewGarment.ColorSelectionBox.AddColorSelectionBoxRow(NewSelectionBox)
        Next
        MyNewGarment.AcceptChanges()

        MyNewGarment.WriteXml(newstream)
        ' The stream is rewound so the reader takes the marker and the XML from the start.
        newstream.Position = 0

        DrawingBitmap = System.Drawing.Image.FromFile(CurrentGarment.pictureLocation)
        ' An existing property item is reused as the template; a picture that carries none gets a
        ' new one.
        If DrawingBitmap.PropertyItems.Length > 0 Then
            myProp = DrawingBitmap.PropertyItems(0)
        Else
            ' PropertyItem has no public constructor, so an uninitialized instance is created when
            ' the picture has no item to reuse.
            myProp = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(System.Drawing.Imaging.PropertyItem)), System.Drawing.Imaging.PropertyItem)
        End If
        ' Tag 270 is the TIFF/EXIF ImageDescription tag, and type 2 is ASCII text; Len is the byte
        ' count of the whole stream.
        myProp.Id = 270
        myProp.Type = 2                                             ' 2 = string
        myProp.Len = newstream.Length
        myReader = New System.IO.BinaryReader(newstream)
        myProp.Value = myReader.ReadBytes(myReader.BaseStream.Length)

        If Array.BinarySearch(DrawingBitmap.PropertyIdList, 270) > 0 Then
            DrawingBitmap.RemovePropertyItem(270)
        End If
        DrawingBitmap.SetPropertyItem(myProp)
        ' The exports folder is relative to the current directory and is created on first use.
        If System.IO.Directory.Exists("./exports") Then
        Else
            System.IO.Directory.CreateDirectory("./exports")

        End If
        DrawingBitmap.Save("./exports/" & guid.ToString & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        DrawingBitmap.Dispose()

        newstream.Close()
        System.GC.Collect()
    End Sub

    Private Sub frmGarmentEntry_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

    End Sub

End Class
