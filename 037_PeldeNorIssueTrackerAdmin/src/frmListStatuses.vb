' Lets a user edit the list of problem statuses in a two-column spreadsheet grid, each row holding
' a status name and a color, and then save it. On load, subSetCaptions sets the captions, builds
' the grid, fills it from objTeamSettings.dicProblemStatuses and sizes the columns. Resizing the
' form runs the column sizing again. Pressing Delete in the grid removes the selected rows. Saving
' copies the grid back into the same dictionary, saves the global settings and may push the
' statuses to mapped SharePoint choice lists, and the form closes only when the save reports
' success.
Imports PeldeNor.IssueTrackerHelper.mCommonCodes
Imports PeldeNor.IssueTrackerHelper.mLanguages
Imports PeldeNor.IssueTrackerHelper.mVariables
Imports PeldeNor.IssueTrackerHelper.modErrorHandling
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win


Public Class frmListStatuses

    Private Const SEPARATOR_CONTROL As Integer = 10
    Private Const SS_BDM_CURRENT_ROW As Int32 = 4
    Dim intSelectedColumn As Long


    ''' <summary>
    ''' Removes every row covered by the first selection range when the released key is Delete; any
    ''' other key leaves the grid unchanged.
    ''' </summary>
    Private Sub DeleteRows(ByVal KeyCode As Integer)
1:
        On Error GoTo ErrorHandler
2:

3:
        If KeyCode = Keys.Delete Then
4:
5:
            Dim SelectedRange As Model.CellRange = fps.ActiveSheet.GetSelection(0)
6:
            Dim rowCount As Integer = SelectedRange.RowCount
7:
            ' A selection spanning zero rows removes nothing.
            If rowCount > 0 Then
8:
                fps.ActiveSheet.RemoveRows(SelectedRange.Row, rowCount)
9:
            End If
10:
        End If

11:
        Exit Sub

ErrorHandler:
12:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
    End Sub
    ''' <summary>
    ''' Shares the grid width equally among the visible columns, less 100 units each; for example, a
    ''' width of 800 with two visible columns gives each column 300. Errors are ignored, so sizing
    ''' never interrupts loading or resizing the form.
    ''' </summary>
    Sub subResizeSpreadSheets()
1:
2:
        Dim I As Integer
        Dim LngNoOfColumns As Long = 0
3:
        On Error Resume Next
4:
        If fps.ActiveSheet.ColumnCount > 0 Then
5:
            For I = 0 To fps.ActiveSheet.ColumnCount - 1
6:
                If fps.ActiveSheet.GetColumnVisible(I) Then
7:
                    LngNoOfColumns = LngNoOfColumns + 1

8:
                End If
9:
            Next

10:
            For I = 0 To fps.ActiveSheet.ColumnCount - 1
11:
                If fps.ActiveSheet.GetColumnVisible(I) Then
12:
                    fps.ActiveSheet.SetColumnWidth(I, CInt((fps.Width / LngNoOfColumns) - 100))
13:
                End If
14:
            Next
15:
        End If
16:
        Err.Clear()
    End Sub


    Private Sub subSetCaptions()
10:
        On Error GoTo ErrorHandler
20:
        Me.Text = LANG_STATUSES_LIST
30:
        cmdSave.Text = LANG_SAVE
40:
        cmdExit.Text = LANG_EXIT
50:
        Dim I As Integer

        With fps.ActiveSheet
60:
            .ColumnCount = 2
70:
            ' A fixed 32000 rows leaves blank rows below the loaded statuses where new ones can be
            ' typed.
            .RowCount = 32000
80:
            .ColumnHeader.Cells(0, 0).Text = LANG_STATUS
90:
            .ColumnHeader.Cells(0, 1).Text = "Color"

100:
            Dim objTextCellType As New FarPoint.Win.Spread.CellType.ColorPickerCellType()
110:
            Dim objCellBorder As LineBorder = New LineBorder(Color.DimGray)

            With objTextCellType
120:
                .AllowFullOpen = True
130:
                .AnyColor = True
140:
                .Caption = "Click to Pick"
150:
                .CustomColors = New Integer() {16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215}
160:
                .DropDown = False
170:
                .FullOpen = False
180:
                .SolidColorOnly = False
190:
                .Style = FarPoint.Win.Spread.CellType.ColorPickerStyle.StandardStyle
200:
                .UnknownText = ""
210:
                .UnknownTextStyle = FarPoint.Win.Spread.CellType.UnknownTextStyle.UseUnknownText
            End With

220:
            ' The second column gives each status a color picker cell with a dim gray border.
            .Columns(1).CellType = objTextCellType
230:
            .Columns(1).HorizontalAlignment = Spread.CellHorizontalAlignment.Center
240:
            .Columns(1).TabStop = False
250:
            .Columns(1).VerticalAlignment = CellVerticalAlignment.Center
260:
            .Columns(1).Border = objCellBorder

270:
        End With

280:
        ' With an empty status list the grid keeps only its blank rows.
        If objTeamSettings.dicProblemStatuses.dicList.Count > 0 Then
290:
            objTeamSettings.dicProblemStatuses.ToFPS(fps)
300:
        End If
310:
        Call subResizeSpreadSheets()
320:
330:
        ' Sorting is switched on only after the data is loaded, for every column of the first
        ' sheet.
        For I = 0 To fps.Sheets(0).ColumnCount - 1
340:
            fps.Sheets(0).Columns(I).AllowAutoSort = True
350:
        Next I
360:
        Me.TopMost = False
370:
        Exit Sub
ErrorHandler:
380:
        Call subGlobalErrorHandler(Err, Erl, "ListStatuses.subSetCaptions", "")
    End Sub

    ''' <summary>
    ''' Returns True only when the global settings were saved; an error goes to the global handler
    ''' and leaves the result False.
    ''' </summary>
    Private Function subSaveSettings() As Boolean
10:
        On Error GoTo ErrorHandler
20:
        Dim blnSavedSuccessfuly As Boolean = False
30:
        ' Moves the active cell below the last filled row before the grid is read back into the
        ' status list.
        fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 1)
40:
        objTeamSettings.dicProblemStatuses.FromFPS(fps)
50:
        blnSavedSuccessfuly = objTeamSettings.SaveGlobalSettings(2)
60:
        If blnSavedSuccessfuly Then
70:
            subSendMessage(CStr(555))
80:
            ' A setting of 0 updates the SharePoint choice lists without asking, 1 asks the user
            ' first, and any other value skips the update.
            If objTeamSettings.intProblemDropDownAutoUpdateChoiceFields = 0 Then
90:
                objTeamSettings.UpdateChoiceListsToSharePoint(False, False, True, False)
100:
            ElseIf objTeamSettings.intProblemDropDownAutoUpdateChoiceFields = 1 Then
110:
                If MsgBox("Do you want to update the status drop down list in all the mapped SharePoint Lists?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "PeldeNor Issue Tracker Admin Process") = MsgBoxResult.Yes Then
120:
                    objTeamSettings.UpdateChoiceListsToSharePoint(False, False, True, False)
130:
                End If
140:
            End If
150:
        End If
160:
        Return blnSavedSuccessfuly
ErrorHandler:
180:
        Call subGlobalErrorHandler(Err, Erl, "ProblemListManager.subSaveSettings", "")
    End Function
    Private Sub frmListManager_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = False
        subSetCaptions()
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub


    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:
        On Error GoTo ErrorHandler
20:
        ' Closes only after a successful save, so after a failure the edits stay on screen and the
        ' user can try again.
        If subSaveSettings() Then
40:
            Me.Close()
50:
        Else
            Call subSendMessage("Couldn't save the Settings.")
60:
        End If
70:
        Exit Sub
ErrorHandler:
80:
        Call subGlobalErrorHandler(Err, Erl, "ProblemStatuses.cmdSave_Click", "")
    End Sub

    Private Sub frmListStatuses_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Call subResizeSpreadSheets()
    End Sub

    Private Sub fps_KeyUp(sender As Object, e As KeyEventArgs) Handles fps.KeyUp
10:
        ' Errors from row deletion are cleared, so a key press in the grid never raises.
        On Error Resume Next
20:
        Call DeleteRows(e.KeyCode)
30:
        Err.Clear()
    End Sub


End Class
