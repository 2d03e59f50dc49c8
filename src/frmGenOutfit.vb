' Shows a wardrobe's garment pictures in three stacked rows: tops, middles and bottoms. Each row
' is filtered by the owners checked in a menu and by the categories checked in a slide-out list
' beside it. At start the database named on the command line or in saved settings is read, then
' OrderedLoadPicturesPanel fills each row from the shared garment table, least recently worn
' first, with each box's Tag holding the garment id. A left click puts that garment into one
' outfit view and reorders the other two rows by how well they match it, while a right click opens
' the shared garment editor, whose accept and revert events reload the rows. A background weather
' fetch sets the title and the day's high, which the weather-preference menu turns into category
' checks, and window placement, checked categories and checked owners are saved on move, resize
' and close.
Imports System.Xml
Imports System.Xml.XPath
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Data.DataView
Imports System.ComponentModel

''' <summary>
''' Works on state held at module level: GobjGarments holds the data tables, GarmentEntryForm is the
''' single editor window, and gDataBaseName, gXMLweatherLocation and GarrCheckedOwners carry values
''' set here.
''' </summary>
Public Class frmGenOutfit
    Inherits System.Windows.Forms.Form

    ' Define Event as per MS 4th
    ' Define Event Handler as per MS 4th
    Dim WithEvents myWeatherStuff As New clWeatherStuff()
    Dim WithEvents ImportForm As New frmImportForm()
    ''' <summary>
    ''' One outfit window lasts as long as this form; each left click replaces one of its three
    ''' pictures and shows it again.
    ''' </summary>
    Dim frmOutfitView As New frmOutfit()
    Dim clbCategoryChanged() As Boolean = {False, False, False, False} ' Depreiacted to tagged number
    Dim dsClothes As DataSet
    Dim PictureToolTips As New ToolTip
    ''' <summary>
    ''' Each row has its own ToolTip, so reloading or reordering one row can clear its tips with
    ''' RemoveAll without touching the other rows.
    ''' </summary>
    Dim TopPictureToolTips As New ToolTip
    Dim MiddlePictureToolTips As New ToolTip
    Dim BottomPictureToolTips As New ToolTip
    ''' <summary>
    ''' Written by GetWeatherInformation on its worker thread from the first forecast row's high,
    ''' and read by ApplyWeatherFilter only once CurrentHighTempAssigned is True.
    ''' </summary>
    Dim CurrentHighTemp As Integer = 0
    Dim CurrentHighTempAssigned As Boolean = False
    Dim arrPicinfo() As mGlobal.struPictureInfo
    Dim arrSortKey() As String
    ''' <summary>
    ''' Holds the Tag, which is the garment id, of the last picture left-clicked in any row.
    ''' </summary>
    Dim PreviousId As String = Nothing

    ''' <summary>
    ''' Windows Forms needs the single-threaded apartment on the UI thread; Application.Run keeps
    ''' the message loop going until this form closes.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New frmGenOutfit())
    End Sub 'Main

    Public Sub New()
        InitializeComponent()

    End Sub

#Region " Owner Menu "
    ''' <summary>
    ''' Owner items toggle independently, so several owners can be shown at once; the rows are
    ''' cleared and refilled so the new owner filter built by GetOwnerCategoryFilterString takes
    ''' effect.
    ''' </summary>
    Private Sub mnuOwner_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mnuMenuItem As MenuItem = CType(sender, MenuItem)
        mnuMenuItem.Checked = Not mnuMenuItem.Checked
        pTop.Controls.Clear()
        pMiddle.Controls.Clear()
        pBottom.Controls.Clear()
        LoadPictures3()
    End Sub
    Private Sub frmGenOutfit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim splashScreen As New Fash_N_FriendSplashScreen
        splashScreen.Show()
        ' The first command-line argument, when present, names the database; otherwise the file
        ' last saved by Open or New is used, with the sample file as the default.
        If System.Environment.GetCommandLineArgs.Length > 1 _
        Then gDataBaseName = System.Environment.GetCommandLineArgs(1) _
        Else gDataBaseName = GetSetting("IXVENOR", "Startup", "Database", "./Sample.vcl")
        gExportOn = GetSetting("IXVENOR", "Startup", "ExportOn", "False")
        ' Categories are checked before GarmentsEdited, so the first fill of the rows already
        ' filters by the saved choices.
        LoadCategories()
        GarmentsEdited()
        AddPictureBoxes()
        ' Position and height are restored before the Move and Resize handlers are attached, so
        ' these assignments don't write the settings back one at a time.
        Me.Top = GetSetting("IXVENOR", "Startup", "Top", 0)
        Me.Left = GetSetting("IXVENOR", "Startup", "Left", 0)
        Me.Height = GetSetting("IXVENOR", "Startup", "Height", 0)
        Dim sTempXMLweatherLocation As String = GetSetting("IXVENOR", "Startup", "WatherLocation", "UNSET")
        ' A saved feed address starts a weather download right away; "UNSET" means none has been
        ' chosen yet.
        If sTempXMLweatherLocation <> "UNSET" _
        Then myWeatherStuff.GetXmlWeatherLocation2(sTempXMLweatherLocation)
        AddHandler Me.Move, AddressOf frmMain_LateMove
        AddHandler Me.Resize, AddressOf frmMain_LateResize
        ' Width is restored after the Resize handler is attached, so when it changes the width,
        ' frmMain_LateResize lays out the rows and lists for the restored size.
        Me.Width = GetSetting("IXVENOR", "Startup", "Width", 0)
        VerifyFormCanBeSeen(Me)
        ' The owner editor's change event rebuilds the owner menu through LoadOwners.
        AddHandler GfrmEditOwners.EventOwnersChanged, AddressOf Me.LoadOwners
        ' Restoring checks in LoadCategories raised ItemCheck and set these flags; clearing them
        ' stops CloseCheckedListBoxes from refilling rows that were just filled.
        clbCategoryChanged(0) = False
        clbCategoryChanged(1) = False
        clbCategoryChanged(2) = False
        clbCategoryChanged(3) = False
        AddOwnersToHistoricalMenu()
        AddOwnersToWeatherPrefMenu()
        ' The day's high that the saved weather filter needs is known here only if the fetch
        ' started above finished within evnHandSetWeather's ten-second wait.
        AddOwnersTomnuWeatherPrefs()
        SetUpCategories()
        splashScreen.Hide()
        splashScreen = Nothing
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Reloads the data file, rebuilds the owner menu whose checks feed the filter, then refills
    ''' all three rows, in that order; the garment editor's accept event also calls it.
    ''' </summary>
    Private Sub GarmentsEdited()
        GLoadXML()
        LoadOwners()
        LoadPictures3()
    End Sub


    Private Sub AddPictureBoxes()
        ' Load new Picture boxes dynamically
        Me.AddPictureBoxPanel(pTop, AddressOf pbTopClick)
        Me.AddPictureBoxPanel(pMiddle, AddressOf pbMiddleClick)
        Me.AddPictureBoxPanel(pBottom, AddressOf pbBottomClick)
    End Sub
    ''' <summary>
    ''' Creates mMaxPictures + 1 hidden boxes, since the loop bound is inclusive, each sized from a
    ''' 640 x 480 frame scaled to the top row. With pTop 120 high the factor is CInt(480 / 120) = 4,
    ''' giving boxes 90 high and 130 wide placed 5 pixels apart. Each box gets the row's MouseDown
    ''' handler.
    ''' </summary>
    Private Sub AddPictureBoxPanel(ByRef pan As Panel, ByVal ClickHandler As MouseEventHandler)
        Dim intCounter, myFactor, myLeft As Integer
        For intCounter = 0 To myFasionBias.mMaxPictures
            Dim pbNew As New PictureBox
            With pbNew
                .SizeMode = PictureBoxSizeMode.StretchImage
                .Top = 5
                myFactor = CInt(480 / pTop.Height)
                .Height = CInt(480 / myFactor - 30)
                .Width = CInt(640 / myFactor - 30)
                .Left = myLeft
                .Visible = False
                AddHandler .MouseDown, ClickHandler
                myLeft = myLeft + .Width + 5
            End With
        Next
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles MyBase.Resize
    End Sub

    Private Sub myFrmMain_Resize()

    End Sub

    Private Sub pBottom_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pBottom.Paint

    End Sub

    ''' <summary>
    ''' Hides every control, then lays out only PictureBoxes again at a size scaled from each
    ''' image's height to the top row's height; other controls stay hidden, and nothing is shown
    ''' while pTop has no height.
    ''' </summary>
    Private Sub ResizePanel(ByVal sender As Panel)
        Dim ctl As Control
        For Each ctl In sender.Controls
            ctl.Visible = False
        Next
        For Each ctl In sender.Controls
            If pTop.Height > 0 Then
                If ctl.GetType Is GetType(PictureBox) Then
                    Dim pb As PictureBox = CType(ctl, PictureBox)
                    ' myLeft has no initializer, so VB keeps its value between passes of the loop
                    ' and each box starts 5 pixels after the one before it.
                    Dim myLeft As Long
                    With pb
                        ' Example: a 640 x 480 image with pTop 130 high gives a factor of 3.7, so
                        ' the box becomes CInt(480 / 3.7 - 30) = 100 high and CInt(640 / 3.7 - 30)
                        ' = 143 wide.
                        Dim myScale As Double = determineScaleFactor(.Image.Height, pTop.Height)
                        .Height = CInt(.Image.Height / myScale - 30)
                        .Width = CInt(.Image.Width / myScale - 30)
                        .Left = myLeft
                        myLeft = myLeft + .Width + 5
                        .Visible = True
                    End With
                Else
                    ctl.Visible = False
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the height ratio rounded to one decimal place: 480 / 130 is 3.69..., times 10 is
    ''' 36.9, converted to 37, so the result is 3.7. A zero new height makes the ratio infinite or
    ''' undefined, the conversion to Long overflows, and the Catch returns 1.
    ''' </summary>
    Private Function determineScaleFactor(ByVal iCurrentHeight As Integer, ByVal iNewHeight As Integer) As Double
        Dim myHeight As Long
        Try
            myHeight = CType((iCurrentHeight / iNewHeight) * 10, Long)
        Catch ex As Exception
            Return 1
        End Try
        Return myHeight / 10
    End Function
    ''' <summary>
    ''' A right click opens the shared garment editor at this picture's garment; any other button
    ''' selects the garment into the outfit view.
    ''' </summary>
    Private Sub pbTopClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button() = Windows.Forms.MouseButtons.Right Then
            ' The editor's events are attached only when it is created, so reopening it doesn't
            ' add a second handler for each event.
            If GarmentEntryForm Is Nothing Then
                GarmentEntryForm = New frmGarmentEntry()
                AddHandler GarmentEntryForm.eventEditsReverted, AddressOf Me.LoadOwners
                AddHandler GarmentEntryForm.eventEditsAccepted, AddressOf Me.GarmentsEdited
            End If
            GarmentEntryForm.Show()
            GarmentEntryForm.GotoID(CType(sender.tag, String))
        Else
            MarkSelected(CType(sender, PictureBox))
            ' The image passed is the box's current bitmap, which carries any match icons DrawIcon
            ' has drawn on it.
            frmOutfitView.pbTop.Image = sender.image
            frmOutfitView.pbTop.Tag = sender.tag
            frmOutfitView.newPicture()
            frmOutfitView.Show()
            PreviousId = sender.tag
            ' The other two rows are reordered so garments that match this top come first; the
            ' clicked row keeps its order.
            IconMatchPanel(sender.tag, clbBottom, pBottom, BottomPictureToolTips)
            IconMatchPanel(sender.tag, clbMiddle, pMiddle, MiddlePictureToolTips)
        End If
    End Sub
    ''' <summary>
    ''' Works like pbTopClick for the middle row; here the bottom and top rows are the ones
    ''' reordered.
    ''' </summary>
    Private Sub pbMiddleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button() = Windows.Forms.MouseButtons.Right Then
            If GarmentEntryForm Is Nothing Then
                GarmentEntryForm = New frmGarmentEntry()
                AddHandler GarmentEntryForm.eventEditsReverted, AddressOf Me.LoadOwners
                AddHandler GarmentEntryForm.eventEditsAccepted, AddressOf Me.GarmentsEdited
            End If
            GarmentEntryForm.Show()
            GarmentEntryForm.GotoID(CType(sender.tag, String))
        Else
            MarkSelected(CType(sender, PictureBox))
            frmOutfitView.pbMiddle.Image = sender.image
            frmOutfitView.pbMiddle.Tag = sender.tag
            frmOutfitView.newPicture()
            frmOutfitView.Show()
            PreviousId = sender.tag
            IconMatchPanel(sender.tag, clbBottom, pBottom, BottomPictureToolTips)
            IconMatchPanel(sender.tag, clbTop, pTop, TopPictureToolTips)
        End If
    End Sub

    ''' <summary>
    ''' Works like pbTopClick for the bottom row; here the top and middle rows are the ones
    ''' reordered.
    ''' </summary>
    Private Sub pbBottomClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button() = Windows.Forms.MouseButtons.Right Then
            If GarmentEntryForm Is Nothing Then
                GarmentEntryForm = New frmGarmentEntry()
                AddHandler GarmentEntryForm.eventEditsReverted, AddressOf Me.LoadOwners
                AddHandler GarmentEntryForm.eventEditsAccepted, AddressOf Me.GarmentsEdited
            End If
            GarmentEntryForm.Show()
            GarmentEntryForm.GotoID(CType(sender.tag, String))
        Else
            MarkSelected(CType(sender, PictureBox))
            frmOutfitView.pbBottom.Image = sender.image
            frmOutfitView.pbBottom.Tag = sender.tag
            frmOutfitView.newPicture()
            frmOutfitView.Show()
            PreviousId = sender.tag
            IconMatchPanel(sender.tag, clbTop, pTop, TopPictureToolTips)
            IconMatchPanel(sender.tag, clbMiddle, pMiddle, MiddlePictureToolTips)
        End If
    End Sub

    ''' <summary>
    ''' Clearing every border in all three rows before setting one keeps a single highlighted
    ''' picture across the window.
    ''' </summary>
    Private Sub MarkSelected(ByVal selectedPB As PictureBox)
        Dim ctl As Control
        For Each ctl In pTop.Controls
            If ctl.GetType Is GetType(PictureBox) Then CType(ctl, PictureBox).BorderStyle = BorderStyle.None
        Next
        For Each ctl In pMiddle.Controls
            If ctl.GetType Is GetType(PictureBox) Then CType(ctl, PictureBox).BorderStyle = BorderStyle.None
        Next
        For Each ctl In pBottom.Controls
            If ctl.GetType Is GetType(PictureBox) Then CType(ctl, PictureBox).BorderStyle = BorderStyle.None
        Next
        selectedPB.BorderStyle = BorderStyle.FixedSingle
    End Sub
    ''' <summary>
    ''' Attached at the end of loading; saves the position on every move so the next start restores
    ''' it.
    ''' </summary>
    Private Sub frmMain_LateMove(ByVal sender As Object, ByVal e As System.EventArgs)
        SaveSetting("IXVENOR", "Startup", "Top", Me.Top.ToString())
        SaveSetting("IXVENOR", "Startup", "Left", Me.Left.ToString())
    End Sub
    ''' <summary>
    ''' Each row gets a third of the height left after 120 pixels of margin: a 480-high window gives
    ''' (480 - 120) / 3 = 120 per row, with tops at 5, 130 and 255 and 5-pixel gaps between rows.
    ''' Rows are 45 pixels narrower than the window.
    ''' </summary>
    Private Sub frmMain_LateResize(ByVal sender As Object, ByVal e As System.EventArgs)
        SaveSetting("IXVENOR", "Startup", "Height", Me.Height.ToString())
        SaveSetting("IXVENOR", "Startup", "Width", Me.Width.ToString())
        Dim myHeight As Long = CType((Me.Height - 120) / 3, Long)
        Dim myWidth As Long = Me.Width - 45
        pTop.Height = myHeight
        pTop.Width = myWidth
        pTop.Top = 5
        ' Each category list gets the same top and height as its row, so it lines up when slid
        ' into view.
        clbTop.Top = 5
        clbTop.Height = myHeight
        pMiddle.Height = myHeight
        pMiddle.Width = myWidth
        pMiddle.Top = pTop.Top + pTop.Height + 5
        clbMiddle.Top = pMiddle.Top
        clbMiddle.Height = myHeight
        pBottom.Height = myHeight
        pBottom.Width = myWidth
        pBottom.Top = pMiddle.Top + pMiddle.Height + 5
        clbBottom.Top = pBottom.Top
        clbBottom.Height = myHeight
        ' Pictures are rescaled only after all heights are set, since ResizePanel sizes every row
        ' from pTop's height.
        ResizePanel(pTop)
        ResizePanel(pMiddle)
        ResizePanel(pBottom)

    End Sub
    ''' <summary>
    ''' Fills one row from garments that pass the owner and category filter, ordered by LastWorn
    ''' ascending so the least recently worn come first, and stops after mMaxPictures boxes. Old
    ''' boxes and their tooltips are removed first. Each box's Tag is the garment id, which the
    ''' click handlers and IconMatchPanel use to find its row.
    ''' </summary>
    Private Sub OrderedLoadPicturesPanel(ByVal ckBox As CheckedListBox, ByRef pan As Panel, ByVal ClickHandler As MouseEventHandler, ByRef TTips As ToolTip)
        Dim intPan As Integer
        Dim lngLeft As Long
        Dim dr As garments.garmentRow
        Dim drs() As garments.garmentRow
        Dim pb As PictureBox
        Dim sFilterExp As String
        Call GetOwnerCategoryFilterString(sFilterExp, ckBox)
        Dim sSortOrder As String = "LastWorn asc"
        ' Select with a filter and a sort returns the rows in sort order; the cast gives typed
        ' rows for the id, category and pattern fields.
        drs = CType(GobjGarments.garment.Select(sFilterExp, sSortOrder), garments.garmentRow())
        TTips.RemoveAll()
        pan.Controls.Clear()
        intPan = 0
        For Each dr In drs
            ' Rows past the limit are still walked but add nothing.
            If intPan < myFasionBias.mMaxPictures Then
                pb = New PictureBox
                With pb
                    Try
                        ' A file that can't be read as an image gets a 640 x 480 placeholder
                        ' bitmap with the missing path written on it, so the garment stays visible
                        ' and clickable.
                        .Image = System.Drawing.Bitmap.FromFile(dr.pictureLocation)
                    Catch
                        Dim newBMap As New System.Drawing.Bitmap(640, 480)
                        Dim Mfont As New Drawing.Font("Ariel", 20, FontStyle.Regular, GraphicsUnit.Pixel)
                        Dim strMessage As String = "The picture at location:" & vbCrLf & dr.pictureLocation & vbCrLf & "is missing"
                        Dim newGraphics As Graphics
                        newGraphics = Graphics.FromImage(newBMap)
                        newGraphics.DrawString(strMessage, Mfont, Brushes.Black, 100, 100)
                        .Image = newBMap
                    End Try
                    ' Counted whether or not the real picture loaded, so placeholders use up the
                    ' limit too.
                    intPan = intPan + 1
                    .SizeMode = PictureBoxSizeMode.StretchImage
                    .Top = 5
                    ' The scale factor is the image height over the top-row height, rounded to a
                    ' whole number and at least 1. For example, 480 / 120 gives 4, so the box
                    ' becomes 130 x 90.
                    Dim myFactor As Long = Math.Max(1, CType(.Image.Height / pTop.Height, Long))
                    .Height = CType(.Image.Height / myFactor - 30, Integer)
                    .Width = CType(.Image.Width / myFactor - 30, Integer)
                    .Left = CType(lngLeft, Integer)
                    .Visible = True
                    .Tag = dr.id
                    AddHandler .MouseDown, ClickHandler
                    ' Boxes sit 5 pixels apart, starting at the panel's left edge.
                    lngLeft = lngLeft + .Width + 5
                    ' Shows id, category, pattern and the last-worn value on separate lines;
                    ' IconMatchPanel later replaces it with match text followed by the same lines.
                    TTips.SetToolTip(pb, "ID: " & dr.id _
                                          & vbCrLf & dr.category _
                                          & vbCrLf & dr.pattern _
                                          & vbCrLf & dr("LastWorn"))
                End With
                pan.Controls.Add(pb)
            End If
        Next
        ' Forces a collection after Controls.Clear has dropped the previous boxes and their
        ' bitmaps.
        GC.Collect()
    End Sub

    Private Sub LoadPictures3()
        Me.OrderedLoadPicturesPanel(Me.clbTop, pTop, AddressOf pbTopClick, TopPictureToolTips)
        Me.OrderedLoadPicturesPanel(Me.clbMiddle, pMiddle, AddressOf pbMiddleClick, MiddlePictureToolTips)
        Me.OrderedLoadPicturesPanel(Me.clbBottom, pBottom, AddressOf pbBottomClick, BottomPictureToolTips)
    End Sub

    ''' <summary>
    ''' Reorders a row that is already filled by how each of its garments matches the given garment
    ''' id, and draws match icons and tooltips on each box. Sorting the built keys together with the
    ''' box records puts matches first and, within each group, the least recently worn first.
    ''' </summary>
    Private Sub IconMatchPanel(ByVal id As String, ByVal ckBox As CheckedListBox, ByRef pan As Panel, ByRef TTips As ToolTip)
        Dim intCount As Integer = 0
        ' Both arrays are sized to the row's control count and filled in control order, so index i
        ' of each refers to the same box.
        Dim myPictureInfos(pan.Controls.Count - 1) As mGlobal.struPictureInfo
        Dim mySortStringArray(pan.Controls.Count - 1) As String
        Dim ctl As Control
        Dim matchresult As Integer
        Dim drs() As garments.garmentRow
        TTips.RemoveAll()
        For Each ctl In pan.Controls
            ctl.Visible = False
            ' gNewMatch returns a set of bits; DrawIcon reads each bit from 1 to 128 as one kind
            ' of match.
            matchresult = gNewMatch(id, CType(ctl.Tag, String))
            ' Each box's Tag is looked up in the garment table to read its LastWorn for the sort
            ' key and the tooltip.
            drs = CType(GobjGarments.garment.Select("ID = '" & ctl.Tag & "'"), garments.garmentRow())
            myPictureInfos(intCount).LastWorn = CType(drs(0)("LastWorn"), Date)
            ' Each key is one digit followed by LastWorn as yyyyMMdd: "0" for a match, "1" for
            ' exactly 128, "2" for zero or less. A result with 128 plus other bits, such as 129,
            ' still gets "0". Since the date digits always have the same length, ordering the
            ' strings orders by group and then by date.
            If matchresult = 128 Then
                mySortStringArray(intCount) = "1" & Format(drs(0)("LastWorn"), "yyyyMMdd")
            ElseIf matchresult > 0 Then
                mySortStringArray(intCount) = "0" & Format(drs(0)("LastWorn"), "yyyyMMdd")
            Else
                mySortStringArray(intCount) = "2" & Format(drs(0)("LastWorn"), "yyyyMMdd")
            End If
            myPictureInfos(intCount).MatchResult = matchresult
            myPictureInfos(intCount).pb = CType(ctl, PictureBox)
            Me.DrawIcon(CType(ctl, PictureBox), matchresult, TTips, "ID: " & drs(0).id _
                                   & vbCrLf & drs(0).category _
                                   & vbCrLf & drs(0).pattern _
                                   & vbCrLf & drs(0)("LastWorn"))
            intCount = intCount + 1
        Next
        ' Array.Sort with two arrays reorders myPictureInfos in step with the sorted keys.
        Array.Sort(mySortStringArray, myPictureInfos)
        ' Positions start 5 pixels in, while OrderedLoadPicturesPanel starts at 0.
        Dim myLeft As Integer = 5
        For intCount = 0 To pan.Controls.Count - 1
            myPictureInfos(intCount).pb.Left = myLeft
            myLeft = myLeft + myPictureInfos(intCount).pb.Width + 5
            myPictureInfos(intCount).pb.Visible = True
        Next
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Builds a DataTable filter such as "Owner in ('A','B') and category in ('Shoes')" from the
    ''' checked owner menu items and the checked entries in the list, with single quotes in names
    ''' doubled for the filter syntax. Trace: with A and B checked, the text grows to "('A','B','";
    ''' dropping the last two characters and adding ")" gives "('A','B')".
    ''' </summary>
    Private Sub GetOwnerCategoryFilterString(ByRef sFilterExpresion As String, ByVal ckBox As CheckedListBox)
        Dim sTempCategory As String
        Dim sOwners As String = "('"
        Dim mnuChildOwners As MenuItem
        For Each mnuChildOwners In mnuChooseOwners.MenuItems
            If mnuChildOwners.Checked Then sOwners = sOwners & Replace(mnuChildOwners.Text, "'", "''") & "','"
        Next
        sOwners = Strings.Left(sOwners, sOwners.Length - 2)
        sOwners = sOwners & ")"
        sTempCategory = "('"
        For Each sChoice As String In ckBox.CheckedItems
            sTempCategory = sTempCategory & Replace(sChoice, "'", "''") & "','"
        Next
        sTempCategory = Strings.Left(sTempCategory, sTempCategory.Length - 2)
        sTempCategory = sTempCategory & ")"
        sFilterExpresion = ""
        ' With nothing checked, "('" trimmed by two characters is empty and becomes ")"; the
        ' filter then uses the fixed list ('q') instead of an empty list.
        If sOwners <> ")" _
        Then sFilterExpresion = sFilterExpresion & "Owner in " & sOwners _
        Else sFilterExpresion = sFilterExpresion & "Owner in ('q') "

        If sTempCategory <> ")" _
        Then sFilterExpresion = sFilterExpresion & " and category in " & sTempCategory _
        Else sFilterExpresion = sFilterExpresion & " and category in ('q')"
    End Sub
    ''' <summary>
    ''' Reads the string as binary digits from the rightmost one: "101" gives 1 x 1 + 0 x 2 + 1 x 4
    ''' = 5. A character that isn't a number makes CDbl throw.
    ''' </summary>
    Private Function CBitStrToDec(ByVal strRef As String) As Long
        Dim intCount As Long
        Dim lngResult As Long = 0
        For intCount = 0 To strRef.Length - 1
            lngResult = lngResult + CDbl(Mid(strRef, strRef.Length - intCount, 1)) * (2 ^ intCount)
        Next
        Return lngResult
    End Function
    ' Save settings in the registry
    Private Sub frmGenOutfit_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Checked categories are saved joined with commas; Mid from position 2 drops the leading
        ' comma, and an empty list saves an empty string. LoadCategories splits the same text on
        ' commas.
        Dim sTempCHeckList As String = ""
        For Each sTemp As String In clbTop.CheckedItems
            sTempCHeckList = sTempCHeckList & "," & sTemp
        Next
        sTempCHeckList = Mid(sTempCHeckList, 2)
        SaveSetting("IXVENOR", "Startup", "TopCategories", sTempCHeckList)

        sTempCHeckList = ""
        For Each sTemp As String In clbMiddle.CheckedItems
            sTempCHeckList = sTempCHeckList & "," & sTemp
        Next
        sTempCHeckList = Mid(sTempCHeckList, 2)
        SaveSetting("IXVENOR", "Startup", "MiddleCategories", sTempCHeckList)

        sTempCHeckList = ""
        For Each sTemp As String In clbBottom.CheckedItems
            sTempCHeckList = sTempCHeckList & "," & sTemp
        Next
        sTempCHeckList = Mid(sTempCHeckList, 2)
        SaveSetting("IXVENOR", "Startup", "BottomCategories", sTempCHeckList)

        ' Each owner item's check is written to its Owners row as "T" or "F"; a name with no row
        ' makes the index fail, and the empty Catch skips it.
        Dim mnuChildOwners As MenuItem
        For Each mnuChildOwners In mnuChooseOwners.MenuItems
            Dim Ownersrows As garments.OwnersRow()
            Ownersrows = CType(GobjGarments.Owners.Select("Owner = '" & Replace(mnuChildOwners.Text, "'", "''") & "'"), garments.OwnersRow())
            Try
                If mnuChildOwners.Checked Then
                    Ownersrows(0).Checked = "T"
                Else
                    Ownersrows(0).Checked = "F"
                End If
            Catch ex As Exception
            End Try
        Next
        ' Writes the data, including the owner flags that LoadOwners reads back on the next start.
        GSaveXML()
    End Sub
    ''' <summary>
    ''' Checks each saved category that exists in its list; names FindStringExact can't find are
    ''' skipped. The built-in lists apply when nothing has been saved.
    ''' </summary>
    Private Sub LoadCategories()
        Dim sTemp As String = GetSetting("IXVENOR", "Startup", "TopCategories", "Blouse,Collared shirt (Long sleeved),Collared shirt (Short sleeved),Sweater,Sweatshirt,T Shirt,Vest")
        For Each sTemp2 As String In sTemp.Split(","c)
            If clbTop.FindStringExact(sTemp2) >= 0 Then clbTop.SetItemChecked(clbTop.FindStringExact(sTemp2), True)
        Next
        sTemp = GetSetting("IXVENOR", "Startup", "MiddleCategories", "Pants,Skirt (Short),Skirt (Long),Shorts")
        For Each sTemp2 As String In sTemp.Split(","c)
            If clbMiddle.FindStringExact(sTemp2) >= 0 Then clbMiddle.SetItemChecked(clbMiddle.FindStringExact(sTemp2), True)
        Next
        sTemp = GetSetting("IXVENOR", "Startup", "BottomCategories", "Shoes")
        For Each sTemp2 As String In sTemp.Split(","c)
            If clbBottom.FindStringExact(sTemp2) >= 0 Then clbBottom.SetItemChecked(clbBottom.FindStringExact(sTemp2), True)
        Next
    End Sub

    Private Sub mnuUnfilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnfilter.Click
        LoadPictures3()
    End Sub
    ''' <summary>
    ''' Rebuilds the owner menu sorted by owner name, checking items whose Checked column is "T" and
    ''' leaving unset or other values unchecked. The checked names also go into GarrCheckedOwners;
    ''' with none checked, splitting the empty string gives a one-element array holding an empty
    ''' string.
    ''' </summary>
    Friend Sub LoadOwners()
        Dim dsOwner As New DataView(GobjGarments.Owners, "", "Owner", DataViewRowState.CurrentRows)
        mnuChooseOwners.MenuItems.Clear()
        Dim sSelectedOwners As String = ""
        Dim myOwnerCounter As Integer
        For myOwnerCounter = 0 To dsOwner.Count - 1
            Dim mnuChildOwners As New MenuItem

            AddHandler mnuChildOwners.Click, AddressOf Me.mnuOwner_Click
            mnuChildOwners.Text = CStr(dsOwner(myOwnerCounter)("owner"))
            mnuChooseOwners.MenuItems.Add(mnuChildOwners)
            If dsOwner(myOwnerCounter)("Checked") Is DBNull.Value Then
                ' Dataset is not set
            Else
                If dsOwner(myOwnerCounter)("Checked") = "T" Then
                    mnuChildOwners.Checked = True
                    sSelectedOwners = sSelectedOwners & "," & mnuChildOwners.Text
                End If
            End If
        Next
        sSelectedOwners = Mid(sSelectedOwners, 2)
        GarrCheckedOwners = sSelectedOwners.Split(","c)
    End Sub

    Private Sub MenuItem1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim frmCalibrateSheet1 As frmCalibrateSheet
        frmCalibrateSheet1 = New frmCalibrateSheet()
        frmCalibrateSheet1.Show()
    End Sub

    ''' <summary>
    ''' Copies the box's image, paints a white 32 x 32 square at its top-left corner, then draws a
    ''' black mark inside it for each set bit, adding one tooltip line per bit. The square is
    ''' repainted on every call, so marks from an earlier call are covered. Example: 6 sets bits 2
    ''' and 4, giving squares at (0,24) and (8,24) and the lines "Primary To Secondary" and
    ''' "Complementry"; 0 gives "No Match".
    ''' </summary>
    Private Sub DrawIcon(ByVal pbNew As PictureBox, ByVal iMatchResult As Integer, ByRef TTips As ToolTip, ByRef sComment As String)
        Dim myBitMap As New Bitmap(pbNew.Image)
        Dim myGraphics As Graphics = Graphics.FromImage(myBitMap)
        ' Starts as Nothing, which concatenates as empty, so the first line has no leading break.
        Dim sTempComma As String

        Dim sToolTipText As String = ""
        myGraphics.FillRectangle(Brushes.White, 0, 0, 32, 32)
        ' Mark positions: 16 top-left, 128 beside it, 1 top-right, 2 and 4 bottom-left, 8
        ' bottom-right, and triangles for 32 and 64 on the left and right edges of the middle
        ' band.
        If (iMatchResult And 1) <> 0 Then
            myGraphics.FillRectangle(Brushes.Black, 24, 0, 8, 8)
            sToolTipText = sToolTipText & sTempComma & "Secondary to Secondary"
            sTempComma = vbCrLf
        End If
        If (iMatchResult And 2) Then
            myGraphics.FillRectangle(Brushes.Black, 0, 24, 8, 8)
            sToolTipText = sToolTipText & sTempComma & "Primary To Secondary"
            sTempComma = vbCrLf
        End If
        If (iMatchResult And 4) Then
            myGraphics.FillRectangle(Brushes.Black, 8, 24, 8, 8)
            sToolTipText = sToolTipText & sTempComma & "Complementry"
            sTempComma = vbCrLf
        End If
        If (iMatchResult And 8) Then
            myGraphics.FillRectangle(Brushes.Black, 24, 24, 8, 8)
            sToolTipText = sToolTipText & sTempComma & "Secondary to Primary"
            sTempComma = vbCrLf
        End If
        If (iMatchResult And 16) Then
            myGraphics.FillRectangle(Brushes.Black, 0, 0, 8, 8)
            sToolTipText = sToolTipText & sTempComma & "Jeans Match"
            sTempComma = vbCrLf
        End If
        If (iMatchResult And 32) Then
            Dim points() As Point = New Point(2) {}
            points(0) = New Point(4, 8)
            points(1) = New Point(0, 16)
            points(2) = New Point(8, 16)
            myGraphics.FillPolygon(Brushes.Black, points)
            sToolTipText = sToolTipText & sTempComma & "Left Triad"
            sTempComma = vbCrLf
        End If
        If (iMatchResult And 64) Then
            Dim points() As Point = New Point(2) {}
            points(0) = New Point(28, 8)
            points(1) = New Point(32, 16)
            points(2) = New Point(24, 16)
            myGraphics.FillPolygon(Brushes.Black, points)
            sToolTipText = sToolTipText & sTempComma & "Right Triad"
            sTempComma = vbCrLf
        End If
        If (iMatchResult And 128) Then
            myGraphics.FillRectangle(Brushes.Black, 8, 0, 8, 8)
            sToolTipText = sToolTipText & sTempComma & "Unstable-Black/White"
            sTempComma = vbCrLf
        End If
        ' The graphics object is released before the new bitmap replaces the box's image.
        myGraphics.Dispose()
        pbNew.Image = myBitMap
        If sToolTipText = "" Then sToolTipText = "No Match"
        TTips.SetToolTip(pbNew, sToolTipText & vbCrLf & sComment)
    End Sub
    ''' <summary>
    ''' Refills only the top row.
    ''' </summary>
    Private Sub MnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuOptions.Click
        Me.OrderedLoadPicturesPanel(Me.clbTop, pTop, AddressOf pbTopClick, TopPictureToolTips)
    End Sub


    ''' <summary>
    ''' Moving the list to -1 brings it to the window's left edge, and Select gives it focus;
    ''' CloseCheckedListBoxes moves it back out of view.
    ''' </summary>
    Private Sub clbTop_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles clbTop.MouseEnter, clbMiddle.MouseEnter, clbBottom.MouseEnter
        sender.left = -1
        sender.Select()
    End Sub


    Private Sub clbTop_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles clbTop.MouseLeave, clbMiddle.MouseLeave, clbBottom.MouseLeave
    End Sub

    ''' <summary>
    ''' Raises evnLocationSet with the address the user chose, which evnHandMyWeatherBrowser passes
    ''' on.
    ''' </summary>
    Private WithEvents myWeatherBrowser As IEWeatherChooser
    ''' <summary>
    ''' If the chooser window can't be created, the user is told how to find the address by hand.
    ''' </summary>
    Private Sub MnuOptionsWeather_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuOptionsWeather.Click
        Try
            myWeatherBrowser = New IEWeatherChooser()
            myWeatherBrowser.Show()
        Catch
            MsgBox("Preferred location setting method is not available. Please launch a browser and navigate to http://weather.yahoo.com/ then navigate to your location. The cut and paste the address to the text box below and close the window.")
        End Try
    End Sub
    ''' <summary>
    ''' The chosen page address is turned into a feed address and saved by GetXmlWeatherLocation.
    ''' </summary>
    Private Sub evnHandMyWeatherBrowser(ByVal sNewLoacation As String) Handles myWeatherBrowser.evnLocationSet
        myWeatherStuff.GetXmlWeatherLocation(sNewLoacation)
    End Sub


    ''' <summary>
    ''' Turns a chosen address into a feed address, or replays a saved one, and announces it through
    ''' evnWeatherChanged; the form's handler does the download.
    ''' </summary>
    Public Class clWeatherStuff
        Friend Event evnWeatherChanged(ByVal sNewLocation As String)

        ''' <summary>
        ''' Builds the feed address from nine characters taken at position 34 of the page address,
        ''' raises the event, then saves the address. The event handler, including its wait on the
        ''' download, runs before the save.
        ''' </summary>
        Friend Function GetXmlWeatherLocation(ByVal HTPlocation As String) As String
            Dim sXMLlocation As String
            sXMLlocation = "http://xml.weather.yahoo.com/forecastrss?p=" & Mid(HTPlocation, 34, 9) & "&u=f"
            RaiseEvent evnWeatherChanged(sXMLlocation)
            SaveSetting("IXVENOR", "Startup", "WatherLocation", sXMLlocation)
        End Function
        ''' <summary>
        ''' Replays an already built feed address without saving it again; start-up uses it with the
        ''' saved address.
        ''' </summary>
        Friend Function GetXmlWeatherLocation2(ByVal RSSxmlLocation As String) As String
            RaiseEvent evnWeatherChanged(RSSxmlLocation)
        End Function
    End Class
    ''' <summary>
    ''' Stores the address where the worker reads it, runs GetWeatherInformation on a new thread and
    ''' blocks the UI thread for at most 10 seconds; a fetch still running after that is aborted.
    ''' The worker's BeginInvoke calls are queued and run once this handler returns.
    ''' </summary>
    Private Sub evnHandSetWeather(ByVal sNewLocation As String) Handles myWeatherStuff.evnWeatherChanged
        gXMLweatherLocation = sNewLocation
        Dim wtThread As New Threading.Thread(AddressOf GetWeatherInformation)

        wtThread.Start()

        wtThread.Join(10000)

        wtThread.Abort()
    End Sub
    ''' <summary>
    ''' Downloads the feed into a DataSet with ReadXml, writes today's forecast row and the next two
    ''' into the window title, and records today's high. In each row, column 0 is the day label
    ''' (today's is replaced by "Today"), 2 and 3 are the low and high, and 4 is text shown after
    ''' them.
    ''' </summary>
    Public Sub GetWeatherInformation()
        Dim rssdataset As New DataSet()
        Dim ForcastDays() As DataRow
        Dim sWeatherXmlLocation As String = gXMLweatherLocation
        Dim strForcast As String
        Try
            Dim request As System.Net.HttpWebRequest = System.Net.WebRequest.Create(sWeatherXmlLocation)
            Dim response As System.Net.HttpWebResponse = request.GetResponse
            Dim sr As New System.IO.StreamReader(response.GetResponseStream)
            rssdataset.ReadXml(sr)
            ' Closed, so that the connection is free for the next fetch.
            response.Close()
        Catch ex As Exception
            ' Shown on the window's own thread, once it is no longer waiting on this one.
            Me.BeginInvoke(New MethodInvoker(Sub() MsgBox(ex.ToString)))
        End Try
        Try
            ' A missing forecast table or fewer than three rows ends up in the Catch; text already
            ' built for today is kept, and otherwise the title gets the fallback message.
            ForcastDays = rssdataset.Tables("forecast").Select
            strForcast = ""
            strForcast = "Fash-N-Friend: " _
                          & "Today" _
                      & " - Low:" & ForcastDays(0).ItemArray(2) _
                      & " High:" & ForcastDays(0).ItemArray(3) _
                      & " " & ForcastDays(0).ItemArray(4) _
                      & " | "
            strForcast = strForcast _
                          & ForcastDays(1).ItemArray(0) _
                      & " - Low:" & ForcastDays(1).ItemArray(2) _
                      & " High:" & ForcastDays(1).ItemArray(3) _
                      & " " & ForcastDays(1).ItemArray(4) _
                      & " | "
            strForcast = strForcast _
                          & ForcastDays(2).ItemArray(0) _
                      & " - Low:" & ForcastDays(2).ItemArray(2) _
                      & " High:" & ForcastDays(2).ItemArray(3) _
                      & " " & ForcastDays(2).ItemArray(4)
        Catch
            If strForcast = "" Then strForcast = "Fash-N-Friend: Unable to determine Weather. Use options->Set Weather Location to update"
        End Try
        ' The title is set on the window's own thread, once it is no longer waiting on this one.
        Me.BeginInvoke(New MethodInvoker(Sub() Me.Text = strForcast))
        ' The high is read only when forecast rows exist, and the flag is set after the value so
        ' ApplyWeatherFilter reads a filled-in high.
        If Not ForcastDays Is Nothing AndAlso ForcastDays.Length > 0 Then
            CurrentHighTemp = CType(ForcastDays(0).ItemArray(3), Integer)
            CurrentHighTempAssigned = True
        End If
    End Sub
    ''' <summary>
    ''' A right click opens the shared editor without moving it to any garment.
    ''' </summary>
    Private Sub MouseDownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Button() = Windows.Forms.MouseButtons.Right Then
            If GarmentEntryForm Is Nothing Then
                GarmentEntryForm = New frmGarmentEntry()
                AddHandler GarmentEntryForm.eventEditsReverted, AddressOf Me.LoadOwners
                AddHandler GarmentEntryForm.eventEditsAccepted, AddressOf Me.GarmentsEdited
            End If
            GarmentEntryForm.Show()
        End If
    End Sub
    ''' <summary>
    ''' Opens the shared editor, creating it and hooking its events only on first use.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        If GarmentEntryForm Is Nothing Then
            GarmentEntryForm = New frmGarmentEntry()
            AddHandler GarmentEntryForm.eventEditsReverted, AddressOf Me.LoadOwners
            AddHandler GarmentEntryForm.eventEditsAccepted, AddressOf Me.GarmentsEdited
        End If
        GarmentEntryForm.Show()
    End Sub

    ''' <summary>
    ''' Adds a bare garment row, with "None" in its text fields, for each file in the chosen folder
    ''' that loads as an image and whose path isn't already in the table; other files fail to load
    ''' and the empty Catch skips them. id stays -1 unless a row is added, so id &gt; intNewId shows
    ''' whether anything was new, and the editor then opens at the first new id.
    ''' </summary>
    Private Sub MenuItem2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim id As Integer = -1
        Dim pb2 As New PictureBox
        Dim drs() As garments.garmentRow
        Dim intNewId As Integer = findMaxId()
        Dim intStartingNewId As Integer = intNewId + 1
        FBDProcessDir.ShowNewFolderButton = False
        FBDProcessDir.Description = "Selct a folder to process"
        Dim dlgResult As DialogResult = FBDProcessDir.ShowDialog
        If dlgResult = DialogResult.OK Then
            Dim sFileName As String
            ' Dir with a pattern starts the listing; each later Dir() with no argument returns the
            ' next name and returns an empty string at the end.
            sFileName = Dir(FBDProcessDir.SelectedPath + "\*", FileAttribute.Normal)
            While sFileName <> ""
                Try
                    pb2.Image = System.Drawing.Bitmap.FromFile(FBDProcessDir.SelectedPath & "\" & sFileName)
                    ' Matching on pictureLocation keeps a file from being added twice.
                    drs = CType(GobjGarments.garment.Select("pictureLocation = '" & Replace(FBDProcessDir.SelectedPath & "\" & sFileName, "'", "''") & "'"), garments.garmentRow())
                    If drs.Length = 0 Then
                        ' Each new row takes one more than findMaxId, so ids continue from the
                        ' current maximum.
                        id = findMaxId() + 1
                        GobjGarments.garment.AddgarmentRow(id.ToString, "None", "None", "None", "None", "None", FBDProcessDir.SelectedPath & "\" & sFileName, "", "", "", "", "", "")
                    End If
                Catch ex As Exception
                End Try
                sFileName = Dir()
            End While
            If id > intNewId Then
                If GarmentEntryForm Is Nothing Then
                    GarmentEntryForm = New frmGarmentEntry()
                    AddHandler GarmentEntryForm.eventEditsReverted, AddressOf Me.LoadOwners
                    AddHandler GarmentEntryForm.eventEditsAccepted, AddressOf Me.GarmentsEdited
                End If
                GarmentEntryForm.Show()
                GarmentEntryForm.GotoID(CStr(intStartingNewId))
            Else
                MsgBox("There were no new pictures found")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The list's Tag, read as an integer, picks the flag, so a changed category refills only that
    ''' row the next time CloseCheckedListBoxes runs.
    ''' </summary>
    Private Sub clbBottom_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles clbBottom.ItemCheck, clbMiddle.ItemCheck, clbTop.ItemCheck
        clbCategoryChanged(CType(sender.tag, Integer)) = True
    End Sub
    ''' <summary>
    ''' The clicked item's text is the owner name handed to the opened window.
    ''' </summary>
    Private Sub ViewHistoricalOutfits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myForm As HistoricalOutfit = New HistoricalOutfit
        Dim mySender As MenuItem = CType(sender, MenuItem)
        myForm.SpecifyOwner(mySender.Text)
        myForm.Show()
    End Sub
    Private Sub EditWeatherPrefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myForm As frmWeatherRange = New frmWeatherRange
        Dim mySender As MenuItem = CType(sender, MenuItem)
        myForm.SpecifyOwner(mySender.Text)
        myForm.Show()
    End Sub
    ''' <summary>
    ''' Applies the chosen owner's weather filter, saves it as the default for the next start,
    ''' checks only that item and refills all three rows. The rows are refilled even when the filter
    ''' changed nothing because the day's high isn't known yet.
    ''' </summary>
    Private Sub WeatherPrefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myForm As frmWeatherRange = New frmWeatherRange
        Dim mySender As MenuItem = CType(sender, MenuItem)

        ApplyWeatherFilter(mySender.Text)
        SaveSetting("IXVENOR", "Startup", "DefaultWeatherFilter", mySender.Text)

        Dim myMenuItem As MenuItem
        For Each myMenuItem In mnuWeatherPrefs.MenuItems
            myMenuItem.Checked = False
        Next
        mySender.Checked = True
        Me.OrderedLoadPicturesPanel(Me.clbTop, pTop, AddressOf pbTopClick, TopPictureToolTips)
        Me.OrderedLoadPicturesPanel(Me.clbMiddle, pMiddle, AddressOf pbMiddleClick, MiddlePictureToolTips)
        Me.OrderedLoadPicturesPanel(Me.clbBottom, pBottom, AddressOf pbBottomClick, BottomPictureToolTips)
    End Sub

    ''' <summary>
    ''' Picks one of the owner's three temperature bands from today's high and applies that band's
    ''' category rows: checked rows check the category in their list, and unchecked rows uncheck it.
    ''' Nothing happens until the weather fetch has recorded a high.
    ''' </summary>
    Private Sub ApplyWeatherFilter(ByVal Owner As String)
        Dim Tempature, highMiddle, lowMiddle, lowHigh As Integer
        Dim mySeletRows As garments.T_Categories_TempatureRow()
        Dim myRow As garments.T_Categories_TempatureRow
        Dim HighTempatureString As String

        If CurrentHighTempAssigned Then   ' If have not completed weather calculation, do not sort.
            GetTempaturesFor(Owner, lowHigh, lowMiddle, highMiddle)
            ' Bands are tried in ascending order: with lowHigh, lowMiddle and highMiddle at 50, 70
            ' and 90, a high of 65 is over 50 but not over 70, so 70 is used; any high over
            ' lowMiddle uses highMiddle.
            If CurrentHighTemp <= lowHigh Then
                Tempature = lowHigh
            ElseIf CurrentHighTemp <= lowMiddle Then
                Tempature = lowMiddle
            Else
                Tempature = highMiddle
            End If
            ' The band is matched as text against the HighTempature column.
            HighTempatureString = " HighTempature = '" & Tempature.ToString & "' "
            mySeletRows = CType(GobjGarments.T_Categories_Tempature.Select("Owner = '" & Replace(Owner, "'", "''") & "' and " & HighTempatureString), garments.T_Categories_TempatureRow())
            For Each myRow In mySeletRows
                If myRow.Checked Then
                    ' I INCLUDE if it is checked
                    If CDbl(myRow.Location) = 1 Or CDbl(myRow.Location) = 4 Or CDbl(myRow.Location) = 7 Then clbTop.SetItemChecked(clbTop.FindStringExact(myRow.Category), True)
                    If CDbl(myRow.Location) = 2 Or CDbl(myRow.Location) = 5 Or CDbl(myRow.Location) = 8 Then clbMiddle.SetItemChecked(clbMiddle.FindStringExact(myRow.Category), True)
                    If CDbl(myRow.Location) = 3 Or CDbl(myRow.Location) = 6 Or CDbl(myRow.Location) = 9 Then clbBottom.SetItemChecked(clbBottom.FindStringExact(myRow.Category), True)
                Else
                    If CDbl(myRow.Location) = 1 Or CDbl(myRow.Location) = 4 Or CDbl(myRow.Location) = 7 Then clbTop.SetItemChecked(clbTop.FindStringExact(myRow.Category), False)
                    If CDbl(myRow.Location) = 2 Or CDbl(myRow.Location) = 5 Or CDbl(myRow.Location) = 8 Then clbMiddle.SetItemChecked(clbMiddle.FindStringExact(myRow.Category), False)
                    If CDbl(myRow.Location) = 3 Or CDbl(myRow.Location) = 6 Or CDbl(myRow.Location) = 9 Then clbBottom.SetItemChecked(clbBottom.FindStringExact(myRow.Category), False)
                End If
            Next

            ' Each refill is followed by clearing that row's flag, since the SetItemChecked calls
            ' above raised ItemCheck and set it; otherwise CloseCheckedListBoxes would refill the
            ' same row again.
            Me.OrderedLoadPicturesPanel(Me.clbTop, pTop, AddressOf pbTopClick, TopPictureToolTips)
            clbCategoryChanged(0) = False
            Me.OrderedLoadPicturesPanel(Me.clbMiddle, pMiddle, AddressOf pbMiddleClick, MiddlePictureToolTips)
            clbCategoryChanged(1) = False
            Me.OrderedLoadPicturesPanel(Me.clbBottom, pBottom, AddressOf pbBottomClick, BottomPictureToolTips)
            clbCategoryChanged(2) = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the historical-outfit menu with one item per owner, sorted by name; the item's text
    ''' is the owner passed on click.
    ''' </summary>
    Private Sub AddOwnersToHistoricalMenu()
        Dim i As MenuItem
        Dim dsOwner As New DataView(GobjGarments.Owners, "", "Owner", DataViewRowState.CurrentRows)

        ViewHistoricalOutfits.MenuItems.Clear()

        Dim myOwnerCounter As Integer
        For myOwnerCounter = 0 To dsOwner.Count - 1
            i = New MenuItem
            AddHandler i.Click, AddressOf ViewHistoricalOutfits_Click
            i.Text = CType(dsOwner(myOwnerCounter)("owner"), String)
            ViewHistoricalOutfits.MenuItems.Add(i)
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the weather-preference editor menu in the same way, one item per owner.
    ''' </summary>
    Private Sub AddOwnersToWeatherPrefMenu()
        Dim i As MenuItem
        Dim dsOwner As New DataView(GobjGarments.Owners, "", "Owner", DataViewRowState.CurrentRows)

        mnuEditWeatherPrefs.MenuItems.Clear()

        Dim myOwnerCounter As Integer
        For myOwnerCounter = 0 To dsOwner.Count - 1
            i = New MenuItem
            AddHandler i.Click, AddressOf EditWeatherPrefs_Click
            i.Text = CType(dsOwner(myOwnerCounter)("owner"), String)
            mnuEditWeatherPrefs.MenuItems.Add(i)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the weather-filter menu with one item per owner, then applies the saved default
    ''' filter, if there is one, and checks its item.
    ''' </summary>
    Private Sub AddOwnersTomnuWeatherPrefs()
        Dim i As MenuItem
        Dim dsOwner As New DataView(GobjGarments.Owners, "", "Owner", DataViewRowState.CurrentRows)

        mnuWeatherPrefs.MenuItems.Clear()

        Dim myOwnerCounter As Integer
        For myOwnerCounter = 0 To dsOwner.Count - 1
            i = New MenuItem
            AddHandler i.Click, AddressOf WeatherPrefs_Click
            i.Text = CType(dsOwner(myOwnerCounter)("owner"), String)
            mnuWeatherPrefs.MenuItems.Add(i)
        Next

        Dim sDefault As String = GetSetting("IXVENOR", "Startup", "DefaultWeatherFilter", "UNSET")
        If sDefault <> "UNSET" Then
            ApplyWeatherFilter(sDefault)
            Dim myMenuItem As MenuItem
            For Each myMenuItem In mnuWeatherPrefs.MenuItems
                If myMenuItem.Text = sDefault Then
                    myMenuItem.Checked = True
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Only the top list's items are added to GCategories.
    ''' </summary>
    Private Sub SetUpCategories()
        Dim sTempCategory As String
        For Each sTempCategory In clbTop.Items
            GCategories.Add(sTempCategory)
        Next
    End Sub

    ''' <summary>
    ''' Switches to an existing file, saves it for the next start, reloads the data, the owner menu
    ''' and the rows, then rebuilds the three owner-driven menus.
    ''' </summary>
    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        OFDOpen.CheckFileExists = True
        If OFDOpen.ShowDialog() <> DialogResult.Cancel Then
            gDataBaseName = OFDOpen.FileName
            SaveSetting("IXVENOR", "Startup", "Database", gDataBaseName)
            GarmentsEdited()
            AddOwnersToHistoricalMenu()
            AddOwnersToWeatherPrefMenu()
            AddOwnersTomnuWeatherPrefs()
        End If
    End Sub
    ''' <summary>
    ''' Works like Open, except the dialog accepts a file name that doesn't exist yet.
    ''' </summary>
    Private Sub MnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuNew.Click
        OFDOpen.CheckFileExists = False
        If OFDOpen.ShowDialog() <> DialogResult.Cancel Then
            gDataBaseName = OFDOpen.FileName
            SaveSetting("IXVENOR", "Startup", "Database", gDataBaseName)
            GarmentsEdited()
            AddOwnersToHistoricalMenu()
            AddOwnersToWeatherPrefMenu()
            AddOwnersTomnuWeatherPrefs()
        End If
    End Sub
    Private Sub frmGenOutfit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter

        CloseCheckedListBoxes()
    End Sub
    Private Sub pTop_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pTop.MouseEnter, pMiddle.MouseEnter, pBottom.MouseEnter

        CloseCheckedListBoxes()
    End Sub
    ''' <summary>
    ''' Moves all three lists back to -120 and refills only the rows whose categories changed while
    ''' a list was open, clearing each flag.
    ''' </summary>
    Private Sub CloseCheckedListBoxes()
        clbTop.Left = -120
        clbMiddle.Left = -120
        clbBottom.Left = -120
        If clbCategoryChanged(0) Then
            Me.OrderedLoadPicturesPanel(Me.clbTop, pTop, AddressOf pbTopClick, TopPictureToolTips)
            clbCategoryChanged(0) = False
        End If
        If clbCategoryChanged(1) Then
            Me.OrderedLoadPicturesPanel(Me.clbMiddle, pMiddle, AddressOf pbMiddleClick, MiddlePictureToolTips)
            clbCategoryChanged(1) = False
        End If
        If clbCategoryChanged(2) Then
            Me.OrderedLoadPicturesPanel(Me.clbBottom, pBottom, AddressOf pbBottomClick, BottomPictureToolTips)
            clbCategoryChanged(2) = False
        End If
    End Sub
    Private Sub clbTop_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clbTop.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Imports every .vc2 file in the chosen folder. gImportVC2file loads the file into a local
    ''' garment set, and its first garment is added under a new id if its picture loads and its path
    ''' isn't already in the table. The garment's color-selection boxes are copied with their
    ''' garment id changed to the new one, then gEvaluateColors runs on the picture.
    ''' </summary>
    Private Sub mnuImportDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim id As Integer = -1
        Dim myCounter As Integer
        Dim pb2 As New PictureBox
        Dim MyGarmentsLocal As New garments
        Dim drs() As garments.garmentRow
        Dim drsImported() As garments.garmentRow
        Dim drs2() As DataRow
        Dim ImportedSelectionBox As garments.ColorSelectionBoxRow
        Dim sLocalOwner As String = "None"
        Dim chldmnuItem As MenuItem
        ' The loop keeps overwriting, so the last checked owner wins; with none checked the owner
        ' stays "None".
        For Each chldmnuItem In mnuChooseOwners.MenuItems
            If chldmnuItem.Checked Then sLocalOwner = chldmnuItem.Text
        Next
        Dim intNewId As Integer = findMaxId()
        Dim intStartingNewId As Integer = intNewId + 1
        FBDProcessDir.ShowNewFolderButton = False
        FBDProcessDir.Description = "Selct a folder to import"
        Dim dlgResult As DialogResult = FBDProcessDir.ShowDialog
        If dlgResult = DialogResult.OK Then
            Dim sFileName As String
            sFileName = Dir(FBDProcessDir.SelectedPath + "\*.vc2", FileAttribute.Normal)
            While sFileName <> ""
                gImportVC2file(FBDProcessDir.SelectedPath & "\" & sFileName, MyGarmentsLocal)
                drsImported = CType(MyGarmentsLocal.garment.Select(""), garments.garmentRow())
                Try
                    pb2.Image = System.Drawing.Bitmap.FromFile(drsImported(0).pictureLocation)
                    drs = CType(GobjGarments.garment.Select("pictureLocation = '" & Replace(drsImported(0).pictureLocation, "'", "''") & "'"), garments.garmentRow())
                    If drs.Length = 0 Then
                        id = findMaxId() + 1
                        With drsImported(0)
                            GobjGarments.garment.AddgarmentRow(id.ToString, sLocalOwner, .category, .pattern, .brand, .cleanInstructions, _
                                                               .pictureLocation, "", "", .purchaseLocation, Today.ToString, _
                                                               .size, .FabricType)
                            ' Need to move the color information!
                            drs2 = MyGarmentsLocal.ColorSelectionBox.Select("GarmentId = '" & .id & "'")
                            For myCounter = 0 To drs2.Length - 1
                                ImportedSelectionBox = CType(drs2(myCounter), garments.ColorSelectionBoxRow)
                                Dim NewSelectionBox As garments.ColorSelectionBoxRow = CType(GobjGarments.ColorSelectionBox.NewRow(), garments.ColorSelectionBoxRow)
                                NewSelectionBox.GarmentId = CStr(id)
                                NewSelectionBox.Top = ImportedSelectionBox.Top
                                NewSelectionBox.Left = ImportedSelectionBox.Left
                                NewSelectionBox.Heighth = ImportedSelectionBox.Heighth
                                NewSelectionBox.Type = ImportedSelectionBox.Type
                                NewSelectionBox.Width = ImportedSelectionBox.Width
                                GobjGarments.ColorSelectionBox.AddColorSelectionBoxRow(NewSelectionBox)
                            Next
                        End With
                        gEvaluateColors(True, CType(Bitmap.FromFile(drsImported(0).pictureLocation), Bitmap), True, id.ToString)
                    Else ' They chose to import something already in database
                        MsgBox("This item seems to already be Imported, so it will be skipped")
                    End If
                Catch ex As Exception
                End Try
                ' The local set is cleared between files, so each file's first garment row is its
                ' own.
                MyGarmentsLocal.Clear()
                sFileName = Dir()
            End While


            ' id is still -1 when nothing was added, so the editor opens only after at least one
            ' new garment.
            If id > intNewId Then
                MsgBox("Please verify the imported items (especially the owner.)" & vbCrLf & "You will be positioned at the first item, but please verify all new entries.")
                If GarmentEntryForm Is Nothing Then
                    GarmentEntryForm = New frmGarmentEntry()
                    AddHandler GarmentEntryForm.eventEditsReverted, AddressOf Me.LoadOwners
                    AddHandler GarmentEntryForm.eventEditsAccepted, AddressOf Me.GarmentsEdited
                End If
                GarmentEntryForm.Show()
                GarmentEntryForm.GotoID(CStr(intStartingNewId))
            Else
                MsgBox("No items were found to import")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Imports one .vc2 file into a new garment in the same way as mnuImportDir_Click, taking the
    ''' owner from the first Owners row whose Checked is "T", then shows the shared editor at the
    ''' first new id.
    ''' </summary>
    Private Sub ImportFile(ByVal imgImport As Image)
        Dim id As Integer = -1
        Dim myCounter As Integer
        Dim pb2 As New PictureBox
        Dim MyGarmentsLocal As New garments
        Dim drs() As garments.garmentRow
        Dim drsImported() As garments.garmentRow
        Dim drs2() As DataRow
        Dim ImportedSelectionBox As garments.ColorSelectionBoxRow
        Dim sLocalOwner As String = "None"
        Dim ownerRows() As garments.OwnersRow
        ownerRows = CType(GobjGarments.Owners.Select("Checked = 'T'"), garments.OwnersRow())
        If ownerRows.Length > 0 Then sLocalOwner = ownerRows(0).Owner
        ownerRows = Nothing

        Dim intNewId As Integer = findMaxId()
        Dim intStartingNewId As Integer = intNewId + 1
        Dim sFileName As String
        gImportVC2file(FBDProcessDir.SelectedPath + "\" & sFileName, MyGarmentsLocal)
        drsImported = CType(MyGarmentsLocal.garment.Select(""), garments.garmentRow())
        Try
            pb2.Image = System.Drawing.Bitmap.FromFile(drsImported(0).pictureLocation)
            drs = CType(GobjGarments.garment.Select("pictureLocation = '" & Replace(drsImported(0).pictureLocation, "'", "''") & "'"), garments.garmentRow())
            If drs.Length = 0 Then
                id = findMaxId() + 1
                With drsImported(0)
                    GobjGarments.garment.AddgarmentRow(id.ToString, sLocalOwner, .category, .pattern, .brand, .cleanInstructions, _
                                                       .pictureLocation, "", "", .purchaseLocation, Today.ToString, _
                                                       .size, .FabricType)
                    ' Need to move the color information!
                    drs2 = MyGarmentsLocal.ColorSelectionBox.Select("GarmentId = '" & .id & "'")
                    For myCounter = 0 To drs2.Length - 1
                        ImportedSelectionBox = CType(drs2(myCounter), garments.ColorSelectionBoxRow)
                        Dim NewSelectionBox As garments.ColorSelectionBoxRow = CType(GobjGarments.ColorSelectionBox.NewRow(), garments.ColorSelectionBoxRow)
                        NewSelectionBox.GarmentId = CStr(id)
                        NewSelectionBox.Top = ImportedSelectionBox.Top
                        NewSelectionBox.Left = ImportedSelectionBox.Left
                        NewSelectionBox.Heighth = ImportedSelectionBox.Heighth
                        NewSelectionBox.Type = ImportedSelectionBox.Type
                        NewSelectionBox.Width = ImportedSelectionBox.Width
                        GobjGarments.ColorSelectionBox.AddColorSelectionBoxRow(NewSelectionBox)
                    Next
                End With
                gEvaluateColors(True, CType(Bitmap.FromFile(drsImported(0).pictureLocation), Bitmap), True, id.ToString)
            Else ' They chose to import something already in database
                MsgBox("This item seems to already be Imported, so it will be skipped")
            End If
        Catch ex As Exception
        End Try
        GarmentEntryForm.Show()
        GarmentEntryForm.GotoID(CStr(intStartingNewId))
    End Sub
    ''' <summary>
    ''' For every file in the chosen folder that loads as an image and isn't already in the table,
    ''' gImportVCLImage tries to read garment data from the image into a local set. When it gives a
    ''' row, that garment is added under a new id with this file as its picture, its color boxes are
    ''' copied and its colors evaluated; when it gives none, a bare row with "None" fields is added
    ''' instead.
    ''' </summary>
    Private Sub mnuImportDir2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportDir.Click
        Dim id As Integer = -1
        Dim myCounter As Integer
        Dim pb2 As New PictureBox
        Dim MyGarmentsLocal As New garments
        Dim drs() As garments.garmentRow
        Dim drsImported() As garments.garmentRow
        Dim drs2() As DataRow
        Dim ImportedSelectionBox As garments.ColorSelectionBoxRow
        Dim sLocalOwner As String = "None"
        Dim ownerRows() As garments.OwnersRow
        ' The owner for new rows is the first Owners row with Checked "T", or "None" when there is
        ' none.
        ownerRows = CType(GobjGarments.Owners.Select("Checked = 'T'"), garments.OwnersRow())
        If ownerRows.Length > 0 Then sLocalOwner = ownerRows(0).Owner
        ownerRows = Nothing
        Dim intNewId As Integer = findMaxId()
        Dim intStartingNewId As Integer = intNewId + 1
        FBDProcessDir.ShowNewFolderButton = False
        FBDProcessDir.Description = "Selct a folder to import"
        Dim dlgResult As DialogResult = FBDProcessDir.ShowDialog
        If dlgResult = DialogResult.OK Then
            Dim sFileName As String
            sFileName = Dir(FBDProcessDir.SelectedPath + "\*", FileAttribute.Normal)
            While sFileName <> ""
                Try
                    ' Files that don't load as images throw here, and the empty Catch skips them.
                    pb2.Image = System.Drawing.Bitmap.FromFile(FBDProcessDir.SelectedPath & IO.Path.DirectorySeparatorChar & sFileName)
                    drs = CType(GobjGarments.garment.Select("pictureLocation = '" & Replace(FBDProcessDir.SelectedPath & IO.Path.DirectorySeparatorChar & sFileName, "'", "''") & "'"), garments.garmentRow())
                    If drs.Length = 0 Then
                        id = findMaxId() + 1
                        gImportVCLImage(pb2.Image, MyGarmentsLocal)
                        drsImported = CType(MyGarmentsLocal.garment.Select(""), garments.garmentRow())
                        If drsImported.Length > 0 Then
                            With drsImported(0)
                                ' The picture location is this file's path, not any path stored
                                ' with the imported data.
                                GobjGarments.garment.AddgarmentRow(id.ToString, sLocalOwner, .category, .pattern, .brand, .cleanInstructions, _
                                                                   FBDProcessDir.SelectedPath & IO.Path.DirectorySeparatorChar & sFileName, "", "", .purchaseLocation, Today.ToString, _
                                                                   .size, .FabricType)
                                ' Need to move the color information!
                                drs2 = MyGarmentsLocal.ColorSelectionBox.Select("GarmentId = '" & .id & "'")
                                For myCounter = 0 To drs2.Length - 1
                                    ImportedSelectionBox = CType(drs2(myCounter), garments.ColorSelectionBoxRow)
                                    Dim NewSelectionBox As garments.ColorSelectionBoxRow = CType(GobjGarments.ColorSelectionBox.NewRow(), garments.ColorSelectionBoxRow)
                                    NewSelectionBox.GarmentId = CStr(id)
                                    NewSelectionBox.Top = ImportedSelectionBox.Top
                                    NewSelectionBox.Left = ImportedSelectionBox.Left
                                    NewSelectionBox.Heighth = ImportedSelectionBox.Heighth
                                    NewSelectionBox.Type = ImportedSelectionBox.Type
                                    NewSelectionBox.Width = ImportedSelectionBox.Width
                                    GobjGarments.ColorSelectionBox.AddColorSelectionBoxRow(NewSelectionBox)
                                Next
                            End With
                            gEvaluateColors(True, CType(Bitmap.FromFile(FBDProcessDir.SelectedPath & IO.Path.DirectorySeparatorChar & sFileName), Bitmap), True, id.ToString)
                        Else
                            ' No garment data came with the image, so only the path is recorded.
                            GobjGarments.garment.AddgarmentRow(id.ToString, "None", "None", "None", "None", "None", FBDProcessDir.SelectedPath & IO.Path.DirectorySeparatorChar & sFileName, "", "", "", "", "", "")
                        End If
                    Else ' They chose to import something already in database
                        MsgBox("This item seems to already be Imported, so it will be skipped")
                    End If
                Catch ex As Exception
                End Try
                ' Cleared so the next file's lookup doesn't find this file's rows.
                MyGarmentsLocal.Clear()
                sFileName = Dir()
            End While

            If id > intNewId Then
                MsgBox("Please verify the imported items (especially the owner.)" & vbCrLf & "You will be positioned at the first item, but please verify all new entries.")
                If GarmentEntryForm Is Nothing Then
                    GarmentEntryForm = New frmGarmentEntry()
                    AddHandler GarmentEntryForm.eventEditsReverted, AddressOf Me.LoadOwners
                    AddHandler GarmentEntryForm.eventEditsAccepted, AddressOf Me.GarmentsEdited
                End If
                GarmentEntryForm.Show()
                GarmentEntryForm.GotoID(CStr(intStartingNewId))
            Else
                MsgBox("No items were found to import")
            End If
        End If
    End Sub
#End Region
End Class
