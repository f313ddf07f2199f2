' Lets an admin edit the problem status list in a two-column grid, with the status text in one
' column and a colour picker in the other. On load, subSetCaptions labels the form, builds the
' grid and fills it from objTeamSettings.dicProblemStatuses. Resizing keeps every visible column
' the same width, and pressing Delete removes the selected rows. Saving copies the grid back into
' dicProblemStatuses and persists the global settings. Depending on the auto-update choice, it
' then pushes the choice lists to SharePoint, sends a message and closes the form.
Option Explicit On
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports PeldeNor.TeamIssueTrackerHelper
Public Class frmListStatuses

    Const SEPARATOR_CONTROL As Integer = 10
    Const SS_BDM_CURRENT_ROW = 4

    Dim intSelectedColumn As Long

    ''' <summary>
    ''' Acts only when the key is Delete. It removes every row of the sheet's first selection range,
    ''' starting at that range's top row, and sends any error to the global handler.
    ''' </summary>
    Private Sub DeleteRows(KeyCode As Integer)

        On Error GoTo ErrHandler

        If KeyCode = Keys.Delete Then

            Dim mRange As Model.CellRange = fps.ActiveSheet.GetSelection(0)

            Dim T As Integer = mRange.RowCount

            ' A zero row count skips RemoveRows, so nothing is removed.
            If T > 0 Then

                fps.ActiveSheet.RemoveRows(mRange.Row, T)

            End If

        End If

        Exit Sub

ErrHandler:


        modErrorHandling.subGlobalErrorHandler(Err, Erl(), "fCustomLists.DeleteRows", "")

    End Sub
    ''' <summary>
    ''' Makes two passes over the columns. The first counts the visible ones and the second gives
    ''' each visible column an equal share of the grid width. Because the division sits inside the
    ''' visibility check, a sheet with no visible columns never divides by zero.
    ''' </summary>
    Public Sub subResizeSpreadSheets()

        Dim intCount As Integer


        Dim lColumnShow As Long = 0

        ' Any error is ignored, so a failed width update leaves the column unchanged instead of
        ' raising.
        On Error Resume Next

        If fps.ActiveSheet.ColumnCount > 0 Then

            For intCount = 0 To fps.ActiveSheet.ColumnCount - 1

                If fps.ActiveSheet.GetColumnVisible(intCount) = True Then

                    lColumnShow = lColumnShow + 1

                End If

            Next intCount

            For intCount = 0 To fps.ActiveSheet.ColumnCount - 1

                If fps.ActiveSheet.GetColumnVisible(intCount) = True Then

                    ' For example, a grid width of 800 with 2 visible columns gives each column
                    ' 800 / 2 - 100 = 300.
                    fps.ActiveSheet.SetColumnWidth(intCount, ((fps.Width / lColumnShow) - 100))

                End If

            Next intCount

        End If

        Err.Clear()

    End Sub
    ''' <summary>
    ''' Fixes the grid at 2 columns and 32000 editable rows and makes column 1 a colour picker. It
    ''' loads stored statuses only when the list has entries, then sizes the columns and enables
    ''' sorting on each one.
    ''' </summary>
    Private Sub subSetCaptions()

10:     On Error GoTo ErrHandler

        Dim intcount As Integer

20:     Me.Text = LANG_STATUSES_LIST

30:     cmdSave.Text = LANG_SAVE
40:     cmdExit.Text = LANG_EXIT

50:     With fps.ActiveSheet
60:         .ColumnCount = 2
70:         .RowCount = 32000
80:         .ColumnHeader.Cells(0, 0).Text = LANG_STATUS
90:         .ColumnHeader.Cells(0, 1).Text = "Color"

100:        Dim tBackground As ColorPickerCellType = New ColorPickerCellType()
110:        Dim borToolTip As FarPoint.Win.LineBorder = New FarPoint.Win.LineBorder(System.Drawing.Color.DimGray)

120:        tBackground.AllowFullOpen = True
130:        tBackground.AnyColor = True
140:        tBackground.Caption = "Click to Pick"
150:        tBackground.CustomColors = New Integer() {16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, _
        16777215, 16777215, 16777215, 16777215, 16777215, 16777215}
160:        tBackground.DropDown = False
170:        tBackground.FullOpen = False
180:        tBackground.SolidColorOnly = False
190:        tBackground.Style = FarPoint.Win.Spread.CellType.ColorPickerStyle.PaletteDropDown
200:        tBackground.UnknownText = ""
210:        tBackground.UnknownTextStyle = FarPoint.Win.Spread.CellType.UnknownTextStyle.EmptyCell

220:        .Columns(1).CellType = tBackground
230:        .Columns(1).HorizontalAlignment = CellHorizontalAlignment.Center
240:        .Columns(1).TabStop = False
250:        .Columns(1).VerticalAlignment = CellVerticalAlignment.Center
260:        .Columns(1).Border = borToolTip

270:    End With

280:    If mVariables.objTeamSettings.dicProblemStatuses.dicList.Count > 0 Then
290:        mVariables.objTeamSettings.dicProblemStatuses.ToFPS(fps)

300:    End If

310:    subResizeSpreadSheets()

330:    For intcount = 0 To fps.Sheets(0).ColumnCount - 1
340:        fps.Sheets(0).Columns(intcount).AllowAutoSort = True
350:    Next intcount


360:    Me.TopMost = False
370:    Exit Sub

ErrHandler:


380:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "ListStatuses.subSetCaptions", "")

    End Sub
    ''' <summary>
    ''' The grid is read back before SaveGlobalSettings, so the saved settings match what is on
    ''' screen. After saving, the SharePoint choice lists are updated automatically for the "Yes"
    ''' setting, only after the user confirms for the "No, ask" setting, and not at all for any
    ''' other value. An error at any step jumps to the handler and skips the steps after it.
    ''' </summary>
    Private Sub subSaveSettings()

10:     On Error GoTo ErrHandler

20:     fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 1) 'Forces programming lock

30:     mVariables.objTeamSettings.dicProblemStatuses.FromFPS(fps)

40:     mVariables.objTeamSettings.SaveGlobalSettings(LookupListType.ProblemStatus)

50:     If mVariables.objTeamSettings.intProblemDropDownAutoUpdateChoiceFields = enmDropDownAutoUpdateChoiceFields.Yes_Lists_Will_Automatically_Update_when_Admin_Settings_Updated Then

60:         mVariables.objTeamSettings.UpdateChoiceListsToSharePoint(False, False, True, False)

70:     ElseIf mVariables.objTeamSettings.intProblemDropDownAutoUpdateChoiceFields = enmDropDownAutoUpdateChoiceFields.No_I_Want_to_be_Asked_Each_Time_Admin_Settings_Updated Then

80:         If MsgBox("Do you want to update the status drop down list in all the mapped SharePoint Lists?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Team Issue Tracker Admin Process") = MsgBoxResult.Yes Then

90:             mVariables.objTeamSettings.UpdateChoiceListsToSharePoint(False, False, True, False)

100:        End If

110:    End If

120:    Exit Sub

ErrHandler:


130:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "ProblemListManager.subSaveSettings", "")


    End Sub
    ''' <summary>
    ''' Clears TopMost before building the grid, so the form does not stay above other windows.
    ''' </summary>
    Private Sub frmListManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = False

        subSetCaptions()

    End Sub
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        Me.Close()

    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        ' Settings are saved before the message is sent and the form closes.
        subSaveSettings()
        subSendMessage(CStr(555))

        Me.Close()

    End Sub
    Private Sub frmListStatuses_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Recomputes the column widths for the new form size.
        subResizeSpreadSheets()

    End Sub
    Private Sub fps_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fps.KeyUp

        ' Errors raised while deleting rows are ignored so that a key press never interrupts
        ' editing.
        On Error Resume Next

        Call DeleteRows(e.KeyCode)

        Err.Clear()

    End Sub
End Class
