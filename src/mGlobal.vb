Imports System.Drawing.Drawing2D

''' <summary>
''' State shared by all windows: the data set and its file, the reused windows, the region pens,
''' the colour matching tolerances, and the calls that load, save, measure and import garments.
''' </summary>
Module mGlobal
    Friend GobjGarments As New garments
    Friend gDataBaseName As String
    ''' <summary>
    ''' Created on demand; set to Nothing when it closes.
    ''' </summary>
    Friend GarmentEntryForm As frmGarmentEntry
    Friend GfrmEnlargerdPicture As New frmEnlargedPicture
    Friend GfrmEditOwners As New frmEditOwners
    Friend GCurrentGarmentId As String
    Friend gExportOn As String
    Friend gXMLweatherLocation As String
    Friend GCategories As New Collection
    Friend GarrCheckedOwners() As String

    Friend GselectPenSize As Integer = 2
    Friend GselectPrimaryTypePenColor As Color = Color.Magenta
    Friend GselectPrimaryDashStyle As DashStyle = DashStyle.Solid
    Friend GselectSecondaryTypePenColor As Color = Color.Blue
    Friend GselectSecondaryDashStyle As DashStyle = DashStyle.Dash
    Friend GselectCalibrateTypePenColor As Color = Color.Lime
    Friend GselectCalibrateDashStyle As DashStyle = DashStyle.Dot

    ''' <summary>
    ''' Heads the garment data in a picture's description tag and in a .vc2 file.
    ''' </summary>
    Friend Const sVCL_GUID As String = "{F877BEE7-59C7-4502-8CA2-4CB653C77E2B}"

    ''' <summary>
    ''' Tolerances of the matches in mColors: an RGB distance (0 to about 441), hue distances and a
    ''' saturation on the 0..1 scale. mMaxPictures is the number of pictures in a row.
    ''' </summary>
    Friend Class FasionBias
        Friend mAcceptableColorDistance As Double = 60
        Friend mJeansMatch As Boolean = True
        Friend mGrayStartSaturation As Double = 0.15
        Friend mComplementMatchDistance As Double = 0.05
        Friend mTriadMatchDistance As Double = 0.05
        Friend mMaxPictures As Integer = 10
    End Class
    Friend myFasionBias As New FasionBias

    Friend Structure struGarmentInfo
        Dim arrPrimaryColors() As String
        Dim arrSecondaryColors() As String
    End Structure

    Friend Structure struPictureInfo
        Dim pb As PictureBox
        Dim MatchResult As Integer
        Dim LastWorn As Date
    End Structure

    ''' <summary>
    ''' Reads gDataBaseName into the shared set, which stays the same object. A file that does not
    ''' exist yet is a new database with one blank garment.
    ''' </summary>
    Friend Sub GLoadXML()
        GobjGarments.Clear()
        If IO.File.Exists(gDataBaseName) Then
            GobjGarments.ReadXml(gDataBaseName, XmlReadMode.IgnoreSchema)
        Else
            GobjGarments.garment.AddgarmentRow("1", "", "", "", "", "", "", "", "", "", "", "", "")
        End If
        GobjGarments.AcceptChanges()
    End Sub

    Friend Sub GSaveXML()
        GobjGarments.WriteXml(gDataBaseName)
    End Sub

    ''' <summary>
    ''' The largest numeric garment id, 0 with none.
    ''' </summary>
    Friend Function findMaxId() As Integer
        Dim maxId As Integer = 0
        For Each row As garments.garmentRow In GobjGarments.garment
            If row.RowState <> DataRowState.Deleted AndAlso IsNumeric(row("id")) AndAlso CInt(row("id")) > maxId Then maxId = CInt(row("id"))
        Next
        Return maxId
    End Function

    ''' <summary>
    ''' Brings a window whose saved position lies off every screen back onto the primary screen, and
    ''' one restored smaller than its minimum size (a first start restores 0) up to that size.
    ''' </summary>
    Friend Sub VerifyFormCanBeSeen(ByVal frm As Form)
        frm.Size = New Size(Math.Max(frm.Width, frm.MinimumSize.Width), Math.Max(frm.Height, frm.MinimumSize.Height))
        For Each myScreen As Screen In Screen.AllScreens
            If myScreen.WorkingArea.IntersectsWith(frm.Bounds) Then Return
        Next
        frm.Location = Screen.PrimaryScreen.WorkingArea.Location
    End Sub

    ''' <summary>
    ''' When dirty and the garment has primary or secondary regions, replaces its colours with the
    ''' average colour of each such region of the bitmap, sets newColors and clears dirty.
    ''' Calibration regions give no garment colour.
    ''' </summary>
    Friend Sub gEvaluateColors(ByRef dirty As Boolean, ByVal myBitmap As Bitmap, ByRef newColors As Boolean, ByVal garmentId As String)
        If Not dirty Then Return
        dirty = False
        Dim boxes() As DataRow = GobjGarments.ColorSelectionBox.Select("GarmentId = '" & garmentId & "' and Type in ('P','S')")
        If boxes.Length = 0 Then Return
        For Each colors As DataTable In New DataTable() {GobjGarments.PrimaryColors, GobjGarments.SecondaryColors}
            For Each oldColor As DataRow In colors.Select("Garmentid = '" & garmentId & "'")
                colors.Rows.Remove(oldColor)
            Next
        Next
        For Each box As garments.ColorSelectionBoxRow In boxes
            Dim region As Rectangle = Rectangle.Intersect(New Rectangle(box.Top, box.Left, box.Heighth, box.Width), New Rectangle(Point.Empty, myBitmap.Size))
            If region.Width > 0 AndAlso region.Height > 0 Then
                Dim red As Long = 0, green As Long = 0, blue As Long = 0
                For x As Integer = region.Left To region.Right - 1
                    For y As Integer = region.Top To region.Bottom - 1
                        Dim pixel As Color = myBitmap.GetPixel(x, y)
                        red += pixel.R
                        green += pixel.G
                        blue += pixel.B
                    Next
                Next
                Dim count As Long = CLng(region.Width) * region.Height
                ' Hex of the opaque colour, so Val("&H" & text) gives it back with its alpha.
                Dim sColor As String = Hex(Color.FromArgb(CInt(red \ count), CInt(green \ count), CInt(blue \ count)).ToArgb())
                If box.Type = "P" Then
                    GobjGarments.PrimaryColors.Rows.Add(garmentId, sColor)
                Else
                    GobjGarments.SecondaryColors.Rows.Add(garmentId, sColor)
                End If
                newColors = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads the garment data that Export to File puts in a picture's description tag (270): the
    ''' BinaryWriter string sVCL_GUID, then the XML of a garments set. Another tag leaves the set
    ''' empty.
    ''' </summary>
    Friend Sub gImportVCLImage(ByVal myImage As Image, ByVal garmentsSet As garments)
        If Array.IndexOf(myImage.PropertyIdList, 270) < 0 Then Return
        Dim myReader As New IO.BinaryReader(New IO.MemoryStream(myImage.GetPropertyItem(270).Value))
        Try
            If myReader.ReadString() <> sVCL_GUID Then Return
        Catch ex As IO.EndOfStreamException
            Return
        End Try
        ' A text tag may end in NUL characters, which are no part of the XML.
        Dim sXml As String = System.Text.Encoding.UTF8.GetString(myReader.ReadBytes(CInt(myReader.BaseStream.Length))).TrimEnd(ChrW(0))
        garmentsSet.ReadXml(New IO.StringReader(sXml), XmlReadMode.IgnoreSchema)
    End Sub

    ''' <summary>
    ''' Puts an imported garment's descriptive fields into the editor's controls, for the
    ''' EndCurrentEdit that follows to store them.
    ''' </summary>
    Friend Sub gCopyGarmentInfoToForm(ByVal myForm As frmGarmentEntry, ByVal garmentsSet As garments)
        With garmentsSet.garment(0)
            myForm.cboCategory.Text = .category
            myForm.cboPattern.Text = .pattern
            myForm.editbrand.Text = .brand
            myForm.editcleanInstructions.Text = .cleanInstructions
            myForm.cboSize.Text = .size
            myForm.cboFabricType.Text = .FabricType
        End With
        gStoreText(myForm, myForm.cboCategory, myForm.cboPattern, myForm.editbrand, myForm.editcleanInstructions, myForm.cboSize, myForm.cboFabricType)
    End Sub

    ''' <summary>
    ''' Stores the text of the editor's controls in its current garment, as .NET's EndCurrentEdit
    ''' does and Mono's does not (nor does a binding there write from a control never shown).
    ''' </summary>
    Friend Sub gStoreText(ByVal myForm As frmGarmentEntry, ByVal ParamArray controls() As Control)
        Dim current As DataRowView = CType(myForm.BindingContext.Item(myForm.objGarments, "garment").Current, DataRowView)
        For Each myControl As Control In controls
            For Each myBinding As Binding In myControl.DataBindings
                If myBinding.PropertyName.ToLower() = "text" Then current(myBinding.BindingMemberInfo.BindingField) = myControl.Text
            Next
        Next
    End Sub

    ''' <summary>
    ''' Reads a .vc2 file as frmImportForm does: sVCL_GUID and the image position as written by
    ''' Write, the JPEG, then the XML of a garments set. The picture is written next to the file
    ''' and named in each garment's pictureLocation.
    ''' </summary>
    Friend Sub gImportVC2file(ByVal sPath As String, ByVal garmentsSet As garments)
        Dim sHeader As String = ""
        Dim lImagePosition As Long
        Dim iFile As Integer = FreeFile()
        FileOpen(iFile, sPath, OpenMode.Input)
        Input(iFile, sHeader)
        If sHeader = sVCL_GUID Then Input(iFile, lImagePosition)
        FileClose(iFile)
        If sHeader <> sVCL_GUID Then Return
        Dim bytes() As Byte = IO.File.ReadAllBytes(sPath)
        Dim iStart As Integer = sHeader.Length + lImagePosition.ToString.Length + 4
        Dim iEnd As Integer = CInt(lImagePosition) + lImagePosition.ToString.Length + 1
        Dim sPicture As String = IO.Path.ChangeExtension(sPath, ".jpg")
        Using myPicture As New IO.FileStream(sPicture, IO.FileMode.Create)
            myPicture.Write(bytes, iStart, iEnd - iStart)
        End Using
        garmentsSet.ReadXml(New IO.MemoryStream(bytes, iEnd, bytes.Length - iEnd), XmlReadMode.IgnoreSchema)
        For Each row As garments.garmentRow In garmentsSet.garment
            row.pictureLocation = sPicture
        Next
    End Sub

    ''' <summary>
    ''' The owner's three temperature limits as frmWeatherRange saves them: slots 1-3 hold the low
    ''' one, 4-6 the middle, 7-9 the high. An owner with none saved gets 40, 55 and 70.
    ''' </summary>
    Friend Sub GetTempaturesFor(ByVal Owner As String, ByRef LowTemp As Integer, ByRef MidTemp As Integer, ByRef HighTemp As Integer)
        LowTemp = 40
        MidTemp = 55
        HighTemp = 70
        For Each row As garments.T_Categories_TempatureRow In GobjGarments.T_Categories_Tempature.Select("Owner = '" & Replace(Owner, "'", "''") & "'")
            Select Case CInt(Val(row.Location))
                Case 1 To 3
                    LowTemp = CInt(Val(row.HighTempature))
                Case 4 To 6
                    MidTemp = CInt(Val(row.HighTempature))
                Case 7 To 9
                    HighTemp = CInt(Val(row.HighTempature))
            End Select
        Next
    End Sub
End Module
