''' <summary>
''' Shows, in one reused frmOutfit window, the three garments the current owner wore on the selected
''' calendar day.
''' </summary>
Public Class HistoricalOutfit

    'Declare a local variable to hold the instance of frmOutfit
    Dim frmMyOutfit As New frmOutfit

    'Declare a local variable to hold the owner of the historical outfits
    Dim CurrentOwner As String

    ''' <summary>
    ''' Rows 0, 1 and 2 are taken as top, middle and bottom. If fewer than three come back, the Try
    ''' stops at the first missing row and later slots stay empty.
    ''' </summary>
    Private Sub MonthCalendar1_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateChanged
        'Declare a variable to hold the start date
        Dim dateStart As Date

        'Declare a variable to hold the end date
        Dim dateEnd As Date

        'Obtain the start date from the e argument
        dateStart = e.Start

        'Obtain the end date from the e argument.
        'Note: as it's stated in the microsoft reference page on the
        'calendar control, both the start and end date will be equal
        dateEnd = e.End.AddDays(1)

        'Declare a string variable which will conaint the query to the data base
        Dim sTarget As String = "ByWho = '" _
                                    & Replace(CurrentOwner, "'", "''") & "' and Date >= '" _
                                    & dateStart & "' and DATE < '" _
                                    & dateEnd & "'"

        'Declare an array of datesworn rows. It will store the rows returned by the query
        Dim datesWornArray() As garments.datesWornRow

        'Retrieve the outfit from the DB, viewed as an array of datesworn rows
        datesWornArray = mGlobal.GobjGarments.datesWorn.Select(sTarget)

        'Show the form the user will use to view its historical outfits
        frmMyOutfit.Show()

        'Set the title of the form
        frmMyOutfit.Text = "Outfit worn: " & e.Start

        'Reset the image of the pictureboxes
        frmMyOutfit.pbTop.Image = Nothing
        ' Cleared first so that slots the Try never reaches show nothing, not the previous day's
        ' garments.
        frmMyOutfit.pbMiddle.Image = Nothing
        frmMyOutfit.pbBottom.Image = Nothing

        'Display the outfit of the day
        Try
            'Display the top
            frmMyOutfit.pbTop.Image = Image.FromFile(datesWornArray(0).garmentRow.pictureLocation)
            'Save the id in the tag of the picturebox
            frmMyOutfit.pbTop.Tag = datesWornArray(0).garmentRow.id

            'Display the middle
            frmMyOutfit.pbMiddle.Image = Image.FromFile(datesWornArray(1).garmentRow.pictureLocation)
            'Save the id in the tag of the picturebox
            frmMyOutfit.pbMiddle.Tag = datesWornArray(1).garmentRow.id

            'Disply the bottom
            frmMyOutfit.pbBottom.Image = Image.FromFile(datesWornArray(2).garmentRow.pictureLocation)
            'Save the id in the tag of the picturebox
            frmMyOutfit.pbBottom.Tag = datesWornArray(2).garmentRow.id
        Catch
        End Try

        'Display the outfit picture of the day
        frmMyOutfit.newPicture()
    End Sub

    ''' <summary>
    ''' SetDate raises DateChanged, so the outfit window opens as the form loads, after its choose
    ''' menu is disabled.
    ''' </summary>
    Private Sub HistoricalOutfit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'This code is execute when the form is shown on the frmOutfit form, instead when the date changes
        Call frmMyOutfit.DisableChooseMenu()
        'Sets yesterday as the default date to display historical outfits
        MonthCalendar1.SetDate(Date.Today.Subtract(TimeSpan.FromDays(1)))
    End Sub

    ''' <summary>
    ''' Call this before the form is shown, because Load already runs the first query with
    ''' CurrentOwner.
    ''' </summary>
    Friend Sub SpecifyOwner(ByVal Owner As String)
        'Stores the information regarding who (the person or the "All") 
        'the historical outfit interface should display to the user
        CurrentOwner = Owner
        Me.Text = Owner
    End Sub


    ''' <summary>
    ''' The outfit window is created with this form and reused for every date, so it is closed along
    ''' with it.
    ''' </summary>
    Private Sub HistoricalOutfit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Close the frmOutfit that it's used to display
        'the historical outfits
        frmMyOutfit.Close()
    End Sub

    ''' <summary>
    ''' SetDate raises DateChanged, which refreshes the outfit window.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Move a day before on the calendar
        MonthCalendar1.SetDate(MonthCalendar1.SelectionStart.AddDays(-1))
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Move a day forward on the calendar
        MonthCalendar1.SetDate(MonthCalendar1.SelectionStart.AddDays(1))
    End Sub
End Class
