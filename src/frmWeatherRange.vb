''' <summary>
''' Edits one owner's weather settings: three temperature thresholds and, for each location, which
''' garment categories are ticked, kept as rows in the shared T_Categories_Tempature table. Load
''' reads CurrentOwner, so SpecifyOwner needs to run before the form is shown. Every CheckedListBox
''' directly on the form stands for the location held in its Tag. Save replaces all of the owner's
''' rows with one row per listed category per list, and Button1 only deletes them.
''' </summary>
Public Class frmWeatherRange

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set only by SpecifyOwner and used as the Owner value in every row filter and in every saved
    ''' row.
    ''' </summary>
    Private CurrentOwner As String

    Private Sub frmWeatherRange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Ctrl As Control
        Dim ChkLst As CheckedListBox
        Dim CtlWhereClause As String
        Dim CategoryWhere, OwnerWhere, CheckedWhere As String
        Dim ResultRows() As garments.T_Categories_TempatureRow
        Dim Category As String
        Dim LowTemp, MidTemp, HighTemp As Integer
        GetTempaturesFor(CurrentOwner, LowTemp, MidTemp, HighTemp)
        txtLowTemp.Text = LowTemp.ToString
        txtMidTemp.Text = MidTemp.ToString
        txtHighTemp.Text = HighTemp.ToString
        ' Doubling single quotes keeps the DataTable.Select filter valid, so an owner a'b becomes
        ' 'a''b'.
        OwnerWhere = " Owner = '" & Replace(CurrentOwner, "'", "''") & "' "
        For Each Ctrl In Me.Controls
            ' Matching by type name picks up only lists placed directly on the form, not lists
            ' inside containers.
            If Ctrl.GetType.Name = "CheckedListBox" Then
                ChkLst = Ctrl
                CtlWhereClause = " Location = '" & ChkLst.Tag & "' "
                CheckedWhere = " Checked = 'True' "
                For Each Category In GCategories
                    CategoryWhere = " Category = '" & Replace(Category, "'", "''") & "' "
                    ' A category starts ticked when at least one row for this owner, location and
                    ' category has Checked 'True'.
                    ResultRows = GobjGarments.T_Categories_Tempature.Select(OwnerWhere & " and " & CtlWhereClause & " and " & CategoryWhere & " and " & CheckedWhere)
                    If ResultRows.Length > 0 Then
                        ChkLst.Items.Add(Category, True)
                    Else
                        ChkLst.Items.Add(Category, False)
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim ResultRows() As garments.T_Categories_TempatureRow
        ' Deleting the owner's rows first means repeated saves replace the rows rather than adding
        ' duplicates.
        ResultRows = GobjGarments.T_Categories_Tempature.Select("Owner = '" & Replace(CurrentOwner, "'", "''") & "' ")
        For Each ThisRow As garments.T_Categories_TempatureRow In ResultRows
            GobjGarments.T_Categories_Tempature.RemoveT_Categories_TempatureRow(ThisRow)
        Next
        Dim NewRow As garments.T_Categories_TempatureRow
        Dim Ctrl As Control
        Dim ChkLst As CheckedListBox
        Dim Item
        For Each Ctrl In Me.Controls
            If Ctrl.GetType.Name = "CheckedListBox" Then
                ChkLst = Ctrl
                For Each Item In ChkLst.Items
                    NewRow = GobjGarments.T_Categories_Tempature.NewRow
                    NewRow.Location = ChkLst.Tag
                    NewRow.Owner = CurrentOwner
                    ' Tags up to 3 take the low temperature, 4 to 6 the mid one and higher tags
                    ' the high one, so Tag 5 stores txtMidTemp.
                    If ChkLst.Tag <= 3 Then
                        NewRow.HighTempature = txtLowTemp.Text
                    ElseIf ChkLst.Tag <= 6 Then
                        NewRow.HighTempature = txtMidTemp.Text
                    Else
                        NewRow.HighTempature = txtHighTemp.Text
                    End If
                    NewRow.Category = Item
                    ' Unticked categories are still saved, with Checked False.
                    If ChkLst.CheckedItems.IndexOf(Item) = -1 Then
                        NewRow.Checked = False
                    Else
                        NewRow.Checked = True
                    End If
                    GobjGarments.T_Categories_Tempature.AddT_Categories_TempatureRow(NewRow)
                Next
            End If
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ResultRows() As garments.T_Categories_TempatureRow
        ' Uses the same filter as Save but rebuilds nothing.
        ResultRows = GobjGarments.T_Categories_Tempature.Select("Owner = '" & Replace(CurrentOwner, "'", "''") & "'")
        For Each ThisRow As garments.T_Categories_TempatureRow In ResultRows
            GobjGarments.T_Categories_Tempature.RemoveT_Categories_TempatureRow(ThisRow)
        Next
    End Sub

    Friend Sub SpecifyOwner(ByVal Owner As String)
        CurrentOwner = Owner
        Me.Text = "Specify " & Owner & "'s Weather Configuration"
    End Sub
End Class
