' Maintains the team's technicians list in a FarPoint grid. On load, the saved technicians fill
' the grid and the user's column widths and window size are restored; on save, the grid is written
' back through the technicians dictionary. Columns hold name, email, rate, mobile, a supervisor
' chooser button, hidden supervisor text separated by '/', and two locked SharePoint columns. The
' button caption mirrors the hidden text, so both are updated together. Imports from the global
' address list or from SharePoint first save unsaved rows, then drop users already listed before
' appending the rest below the last non-empty row.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports PeldeNor.IssueTrackerHelper

Public Class frmListTechnicians

  Private Const SEPARATOR_CONTROL = 10
  Private Const SS_BDM_CURRENT_ROW = 4

  Private intSelectedColumn As Long

  ''' <summary>
  ''' Acts only on the Delete key and removes the rows covered by the first selection range of the
  ''' active sheet; other keys do nothing. For example, selecting rows 3 to 5 gives Row 3 and
  ''' RowCount 3, so those three rows are removed. Only selection 0 is used, so further ranges in a
  ''' multiple selection stay.
  ''' </summary>
  Private Sub DeleteRows(ByVal KeyCode As Integer)

10: On Error GoTo err_Renamed

20:
    '** If DELETE key (KeyCode = 46) is pressed, then delete the selected Row or Rows
30: If KeyCode = Keys.Delete Then
40:   '*****
      '** Normal Mode
      '*****
50:   Dim Sel = Me.fps.ActiveSheet.GetSelection(0)
60:   Dim NumRows = Sel.RowCount

70:   If NumRows > 0 Then
80:     Me.fps.ActiveSheet.RemoveRows(Sel.Row, NumRows)
90:   End If
100: End If
110: Exit Sub

err_Renamed:
120: Call subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
  End Sub

  ''' <summary>
  ''' Makes every cell of the given column on the first sheet a currency cell, and silently clears
  ''' any error raised by the column index.
  ''' </summary>
  Public Sub SetCurrencyField(ByVal intCol As Integer)

10: On Error Resume Next

20: Me.fps.Sheets(0).Columns(intCol).CellType = New FarPoint.Win.Spread.CellType.CurrencyCellType

30: Err.Clear()
40:
  End Sub

  ''' <summary>
  ''' Builds the grid on load: captions, eight columns over 32000 rows, saved widths and window
  ''' geometry, then rows from the technicians dictionary. ReadTechniciansListValues must run before
  ''' any width is read from objUISettings. Each row with a name gets its own button cell whose
  ''' caption is the row's hidden supervisor text, or the choose caption when that text is empty.
  ''' The licence cut to 5 or 1 rows happens after loading, so loaded rows beyond that count are
  ''' dropped from the grid.
  ''' </summary>
  Private Sub subSetCaptions()

10: On Error GoTo err_Renamed

    ' lngCount first walks the filled rows and is then reused for the column indexes when enabling
    ' sorting.
    Dim lngCount As Integer
    Dim strTechnician As String
    Dim strSupervisors As String
    Dim lngIndex As Integer

    '** Set the Captions **

    '*
    '** Main Form
    '*
20: Me.Text = LANG_TECHNICIANS_LIST
30: Me.cmdImport.Text = LANG_IMPORT
40: Me.cmdSave.Text = LANG_SAVE
50: Me.cmdExit.Text = LANG_EXIT
    Me.cmdResetColumns.Text = LANG_RESET_COLUMNS_SIZE

60: Dim fpstCellType As FarPoint.Win.Spread.CellType.ButtonCellType = Nothing

    '*
    '** SpreadSheet 1
    '*

    '*
    '** Columns **
    '*
70: objUISettings.ReadTechniciansListValues()

80: With Me.fps.ActiveSheet
90:   .ColumnCount = 8
100:  .RowCount = 32000
110:  .ColumnHeader.Cells(0, 0).Text = LANG_TECHNICIAN '"Technician"
120:  .ColumnHeader.Cells(0, 1).Text = LANG_EMAIL '"Email"
130:  .ColumnHeader.Cells(0, 2).Text = LANG_RATE '"Rate"
140:  .ColumnHeader.Cells(0, 3).Text = LANG_MOBILE '"Mobile"
150:  .ColumnHeader.Cells(0, 4).Text = LANG_SUPERVISORS '"Supervisors"
160:  .ColumnHeader.Cells(0, 5).Text = "Supervisors"
170:  .Columns(5).Visible = False
180:  .ColumnHeader.Cells(0, 6).Text = "SharePoint Login Name"
190:  .ColumnHeader.Cells(0, 7).Text = "SharePoint User ID"
200:  .Columns(6).Locked = True
210:  .Columns(7).Locked = True
      ' Beige marks the two locked SharePoint columns, which are filled by code from the
      ' dictionary or the SharePoint import rather than typed.
      .Columns(6).BackColor = Color.Beige
      .Columns(7).BackColor = Color.Beige

220:  SetCurrencyField(2)

230:  fpstCellType = New FarPoint.Win.Spread.CellType.ButtonCellType
240:  Me.fps.ActiveSheet.Columns(4).CellType = fpstCellType

250:  fpstCellType.ButtonColor = Color.Silver
260:  Me.fps.ButtonDrawMode = ButtonDrawModes.Always

270:  fpstCellType.Text = LANG_CHOOSE
280:  .Columns(0).Width = objUISettings.Technicians_Col_Name
290:  .Columns(1).Width = objUISettings.Technicians_Col_Email
300:  .Columns(2).Width = objUISettings.Technicians_Col_Rate
310:  .Columns(3).Width = objUISettings.Technicians_Col_Mobile
320:  .Columns(4).Width = objUISettings.Technicians_Col_Supervisors
330:  .Columns(6).Width = objUISettings.Technicians_Col_SPLoginName
340:  .Columns(7).Width = objUISettings.Technicians_Col_SPId

990:  Me.WindowState = objUISettings.Technicians_WindowState
1000: Me.Width = objUISettings.Technicians_Width
1010: Me.Height = objUISettings.Technicians_Height
350: End With

360: If objTeamSettings.dicTechnicians.dicList.Count > 0 Then
370:   Me.fps.ActiveSheet.SetArray(0, 0, objTeamSettings.dicTechnicians.ToArray())

380:
390:   strSupervisors = ""
400:   For lngCount = 0 To Me.fps.ActiveSheet.NonEmptyRowCount - 1
410:     strTechnician = fncNZ(Me.fps.ActiveSheet.GetText(lngCount, 0), VariantType.String)
420:     strSupervisors = fncNZ(Me.fps.ActiveSheet.GetText(lngCount, 5), VariantType.String)

430:     If strTechnician <> "" Then
440:       fpstCellType = New FarPoint.Win.Spread.CellType.ButtonCellType
450:       Me.fps.ActiveSheet.Cells(lngCount, 4).CellType = fpstCellType
460:       fpstCellType.Text = LANG_CHOOSE
470:       If strSupervisors <> "" Then
480:         fpstCellType.Text = strSupervisors
490:       End If
500:     End If
510:   Next
520: End If

    '*
    '** Rows **
    '*

    '** Check Number of records for Limited Edition
840: If mLicense.blnLimitedEdition Then
850:   Me.fps.ActiveSheet.RowCount = 5
    ElseIf mLicense.blnSingleEdition Then
      ' With a single edition only the first loaded technician remains in the grid.
      Me.fps.ActiveSheet.RowCount = 1
860: End If

540:
    '*
    '** Set the Sorting Capabilities **
    '*
550: For lngCount = 0 To Me.fps.Sheets(0).ColumnCount - 1
560:   Me.fps.Sheets(0).Columns(lngCount).AllowAutoSort = True
570: Next

580: Exit Sub

err_Renamed:
590: Call subGlobalErrorHandler(Err, Erl, "ListTechnicians.SetCaptions", "")
  End Sub

  ''' <summary>
  ''' Copies the current widths of all visible columns (hidden column 5 is skipped) and the window
  ''' geometry into objUISettings and persists them, ignoring errors. A minimized state is not
  ''' stored, so it is not what the next load restores. Size is stored only when not maximized, so
  ''' the restored size stays the normal window size.
  ''' </summary>
  Private Sub SaveUISettings()

10: On Error Resume Next

20: With objUISettings
30:   .Technicians_Col_Name = Me.fps.ActiveSheet.Columns(0).Width
40:   .Technicians_Col_Email = Me.fps.ActiveSheet.Columns(1).Width
50:   .Technicians_Col_Rate = Me.fps.ActiveSheet.Columns(2).Width
60:   .Technicians_Col_Mobile = Me.fps.ActiveSheet.Columns(3).Width
70:   .Technicians_Col_Supervisors = Me.fps.ActiveSheet.Columns(4).Width
80:   .Technicians_Col_SPLoginName = Me.fps.ActiveSheet.Columns(6).Width
90:   .Technicians_Col_SPId = Me.fps.ActiveSheet.Columns(7).Width

100:  If Me.WindowState <> FormWindowState.Minimized Then
110:    .Technicians_WindowState = Me.WindowState
120:  End If

130:  If Me.WindowState <> FormWindowState.Maximized Then
140:    .Technicians_Width = Me.Width
150:    .Technicians_Height = Me.Height
160:  End If

170:  .SaveTechniciansListValues()
180: End With

    Err.Clear()

  End Sub

  ''' <summary>
  ''' Widths and geometry are saved on every close, including right after Save, which already saved
  ''' them once.
  ''' </summary>
  Private Sub frmManagerList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    SaveUISettings()

  End Sub

  ''' <summary>
  ''' Returns the result of SaveGlobalSettings. Before reading, the active cell is moved below the
  ''' last non-empty row. ToObject then rebuilds the technicians dictionary from the grid, and
  ''' SharePoint users are synced before the global save. On success message 555 is sent and the UI
  ''' settings are stored. An error before the save reaches the handler and leaves the result False.
  ''' </summary>
  Private Function subSaveSettings() As Boolean

10: On Error GoTo err_Renamed

20: '*
    '** Save the Settings
    '*
30: Me.fps.ActiveSheet.SetActiveCell(Me.fps.ActiveSheet.NonEmptyRowCount + 1, 0)
40: objTeamSettings.dicTechnicians.ToObject(Me.fps)
50: objTeamSettings.dicTechnicians.SyncSharePointUsers()
60: subSaveSettings = objTeamSettings.SaveGlobalSettings(5)

70: If subSaveSettings Then
      '*
      '** Send the message **
      '*
80:   subSendMessage(555)
90:   SaveUISettings()
100: End If

110: Exit Function

err_Renamed:
130: Call subGlobalErrorHandler(Err, Erl, "ListTechnicians.SaveSettings", "")
  End Function

  ''' <summary>
  ''' Load keeps the form from staying on top, then builds the whole grid.
  ''' </summary>
  Private Sub frmListManager_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    Me.TopMost = False
    Call subSetCaptions()

  End Sub

  Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExit.Click

    '* Close the Form *
    Me.Close()

  End Sub

  ''' <summary>
  ''' The form closes only when saving succeeded; otherwise a message is shown and the edits stay in
  ''' the grid.
  ''' </summary>
  Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click

    If subSaveSettings() Then
      '* Save the Settings *
      '* Close the Form *
      Me.Close()
    Else
      subSendMessage("Couldn't save the Settings.")
    End If

  End Sub

  ''' <summary>
  ''' Every key release in the grid goes to DeleteRows, and any error there is discarded.
  ''' </summary>
  Private Sub fps_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles fps.KeyUp
1:  On Error Resume Next
2:  DeleteRows(e.KeyCode)
3:  Err.Clear()
  End Sub

  ''' <summary>
  ''' Handles only the supervisor button column (4). The row's hidden column 5 holds supervisors as
  ''' text such as "A/B", which is parsed on '/' into the list handed to the chooser dialog. On OK
  ''' the chosen list is written back as '/' text into column 5 and shown on a new button cell for
  ''' that row; an empty choice clears column 5 and restores the choose caption. Cancel leaves the
  ''' row unchanged.
  ''' </summary>
  Private Sub fps_ButtonClicked(ByVal sender As Object, e As EditorNotifyEventArgs) Handles fps.ButtonClicked

    On Error GoTo err_Renamed

    Dim strSelected As String
    Dim lstSelectedTechnicians As cSingleList
    Dim objSheet As SheetView
    Dim objCell As FarPoint.Win.Spread.CellType.ButtonCellType

    If e.Column <> 4 Then
      Exit Sub
    End If
390:
400: lstSelectedTechnicians = New cSingleList
410: strSelected = Me.fps.ActiveSheet.GetText(e.Row, 5)
420: lstSelectedTechnicians.FromString(strSelected, "/")

430: Dim objList As New frmChooseTechnicians
440: Dim out As DialogResult = Windows.Forms.DialogResult.Cancel

450: objList.TechniciansList = lstSelectedTechnicians
460: out = objList.ShowDialog()

470: If out = Windows.Forms.DialogResult.OK Then

480:   If objList Is Nothing Then
        Exit Sub
      End If

490:   strSelected = objList.TechniciansList.ToText("/", False)

500:   objSheet = Me.fps.ActiveSheet
510:   objCell = New FarPoint.Win.Spread.CellType.ButtonCellType
520:   Me.fps.ActiveSheet.Cells(e.Row, 4).CellType = objCell
530:   If strSelected <> "" Then
540:     objCell.Text = strSelected
550:     Me.fps.ActiveSheet.Cells(e.Row, 5).Text = strSelected
560:   Else
570:     objCell.Text = LANG_CHOOSE
580:     Me.fps.ActiveSheet.Cells(e.Row, 5).Text = ""
590:   End If
600:   objCell = Nothing
610:   objSheet = Nothing
    End If
620:
1280: Exit Sub

err_Renamed:
1290: Call subGlobalErrorHandler(Err, Erl, "ListTechnicians.fps_ButtonClicked", "")

  End Sub

  ''' <summary>
  ''' Saves first when the grid count and the dictionary count differ. The import from the address
  ''' list runs only when that save succeeded or was not needed.
  ''' </summary>
  Private Sub cmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click

10: On Error GoTo err_Renamed

20: Dim blnSaveSuccess As Boolean = True

    '** Check that all the Settings from the List are saved first
30: If (fps.ActiveSheet.NonEmptyColumnCount - 1) <> objTeamSettings.dicTechnicians.dicList.Count Then
      '*
      '** Save the Settings
      '*
40:   blnSaveSuccess = subSaveSettings()
50: End If

60: If blnSaveSuccess Then
      Call subImportFromAD()
    End If

70: Exit Sub

err_Renamed:
80: Call subGlobalErrorHandler(Err, Erl, "ListTechnicians.cmdImport_Click", "")
  End Sub

  ''' <summary>
  ''' Gets users from the global address list, removes those whose lowercased names already exist in
  ''' the technicians dictionary, and appends the remaining ones from the first row after the last
  ''' non-empty row. Rows of technicians that are already listed are left as they are.
  ''' </summary>
  Private Sub subImportFromAD()

10:
20: '** PURPOSE: Import List of Technicians from Outlook Global Address Book
    '*
    Dim objUsersList As cTechnicians
    Dim objFinalList As cTechnicians

30: On Error GoTo err_Renamed

    '*
    '** Import the Technicians from Global Address Book
    '*
40: objUsersList = mPickContactsFromGAL.GetTechniciansFromGAL()
50: If Not objUsersList Is Nothing Then
60:   objFinalList = GetNewUsersToBeAdded(objUsersList)
70:   If objUsersList.dicList.Count > 0 Then
80:     Me.fps.ActiveSheet.SetArray(Me.fps.ActiveSheet.NonEmptyRowCount, 0,
                objUsersList.ToArray())
90:   End If
100: End If

110: objUsersList = Nothing

    '*
    '** Remove the Existing Users
    '*
130: objFinalList = Nothing

140: Exit Sub

err_Renamed:
150: Call subGlobalErrorHandler(Err, Erl, "ListTechnicians.subImportFromAD", "")
  End Sub

  ''' <summary>
  ''' Compares the imported list with the saved technicians by lowercased name. Each match is
  ''' removed from objUsersList in place, so the caller's list keeps only new users. The saved
  ''' technician object is added once to the returned list. Example: saved names Ann and Bob and
  ''' imported keys ann and cy leave objUsersList with cy and return a list holding Ann. The result
  ''' is Nothing when nothing matched, when the dictionary is empty, or after an error.
  ''' </summary>
  Private Function GetNewUsersToBeAdded(ByRef objUsersList As cTechnicians) As cTechnicians

10: '*
    '** PURPOSE: Remove the existing User from the Dictionary to prevent importing again
    '*
    '*
    '** PARAMETER: 
    '*       cUsers List, as Ref
    '*
    '*
    '** RETURN VALUE:
    '*       cUsers List, of the Users that are already assigned to Technicians
    '*
    Dim objTechnician As cTechnician
20: Dim objFinalList As cTechnicians = Nothing

30: On Error GoTo err_Renamed

40: If mVariables.objTeamSettings.dicTechnicians.dicList.Count > 0 Then
50:   For Each objTechnician In mVariables.objTeamSettings.dicTechnicians.dicList.Values
60:     On Error GoTo err_Renamed
70:     If Not objTechnician Is Nothing Then
80:       If objUsersList.dicList.ContainsKey(LCase(objTechnician.Name)) Then
90:         If objFinalList Is Nothing Then
100:          objFinalList = New cTechnicians
110:        End If
120:        If Not objFinalList.dicList.ContainsKey(LCase(objTechnician.Name)) Then
130:          objFinalList.dicList.Add(LCase(objTechnician.Name), objTechnician)
140:        End If

150:        objUsersList.dicList.Remove(LCase(objTechnician.Name))

160:      End If
170:    End If
180:  Next
220: End If

230: objTechnician = Nothing
    Return objFinalList

err_Renamed:
260: Call subGlobalErrorHandler(Err, Erl, "ListTechnicians.GetNewUsersToBeAdded", "")
  End Function

  ''' <summary>
  ''' Applies the same save-before-import guard as the address list import, then opens the
  ''' SharePoint import.
  ''' </summary>
  Private Sub cmdImportSP_Click(sender As Object, e As EventArgs) Handles cmdImportSP.Click

    On Error GoTo err_Renamed

    Dim blnSaveSuccess As Boolean = True

    '** Check that all the Settings from the List are saved first
10: If (fps.ActiveSheet.NonEmptyColumnCount - 1) <> objTeamSettings.dicTechnicians.dicList.Count Then
20:   blnSaveSuccess = subSaveSettings()
30: End If

    If blnSaveSuccess Then
40:   Call subImportFromSP()
    End If

1280: Exit Sub

err_Renamed:
1290: Call subGlobalErrorHandler(Err, Erl, "ListTechnicians.cmdImportSP_Click", "")
  End Sub

  ''' <summary>
  ''' Shows the SharePoint user picker together with the existing technicians. On OK, matched users
  ''' are written into their existing rows through UpdateUserInfoInGrid, and the rest are appended
  ''' below the last non-empty row. The dialog is closed and released with errors ignored, and
  ''' normal error handling resumes afterwards.
  ''' </summary>
  Private Sub subImportFromSP()

    '*
    '** PURPOSE: Import List of Technicians from SharePoint User List
    '*
20: Dim objUsersList As cTechnicians = Nothing
30: Dim frmImp As frmImportUsersFromSP
    Dim objFinalList As cTechnicians

    '*
    '** Get List of SharePoint Users
    '*
60: frmImp = New frmImportUsersFromSP
    frmImp.objExistingTechniciansList = objTeamSettings.dicTechnicians
70: If frmImp.ShowDialog() = Windows.Forms.DialogResult.OK Then
110:  objUsersList = frmImp.objTechniciansList
130: End If

140: On Error Resume Next
150: frmImp.Close()
160: frmImp = Nothing
170: Err.Clear()

180: On Error GoTo err_Renamed

    '*
    '** Import the Technicians from SharePoint
    '*
310: If Not objUsersList Is Nothing Then
      ' An empty selection skips both the row updates and the append.
      If objUsersList.dicList.Count > 0 Then
320:    objFinalList = GetNewUsersToBeAdded(objUsersList)
330:    If Not objFinalList Is Nothing Then
340:      UpdateUserInfoInGrid(objFinalList)
350:    End If
360:    If objUsersList.dicList.Count > 0 Then
370:      Me.fps.ActiveSheet.SetArray(Me.fps.ActiveSheet.NonEmptyRowCount, 0,
             objUsersList.ToArray())
380:    End If
      End If
390: End If

400: objUsersList = Nothing

    '*
    '** Remove the Existing Users
    '*
430: objUsersList = Nothing
440: objFinalList = Nothing

460: Exit Sub

err_Renamed:
470: Call subGlobalErrorHandler(Err, Erl, "fManagerList.subImportFromSP", "")
  End Sub

  ''' <summary>
  ''' For each technician in the list, searches the grid for the name. When Search reports a row
  ''' other than 0, that row's email, mobile and both SharePoint columns are overwritten. The
  ''' parameter is late bound, so any object exposing a dicList of cTechnician values works. Values
  ''' of another type fail the assignment to objUser and go to the error handler.
  ''' </summary>
  Private Sub UpdateUserInfoInGrid(ByVal objUserList As Object)

10: '*
    '** PURPOSE: Update each cell in the row with User info from SharePoint User List
    '*
20:
30: '*
    '** PARAMETERS:
    '*       <<1>> Any List object with ID and Name (Can be any cUsersList, cManagerList, cTechniciansList)
    '*
40:
    Dim objTech As Object
    Dim objUser As cTechnician
    Dim strSelected As String
    Dim lngRow As Integer, lngCol As Integer

50: On Error GoTo err_Renamed

60: If objUserList.dicList.Count > 0 Then
70:   For Each objTech In objUserList.dicList.values

80:     objUser = objTech

90:     If Not objUser Is Nothing Then

100:      If objUser.Name <> "" Then
110:        Me.fps.Search(0, objUser.Name,
                False, True, False, False, 0, 0, lngRow, lngCol)
120:        If lngRow <> 0 Then
130:          Me.fps.ActiveSheet.SetText(lngRow, 1, objUser.Email)
140:          Me.fps.ActiveSheet.SetText(lngRow, 3, objUser.Mobile)
150:          Me.fps.ActiveSheet.SetText(lngRow, 6, objUser.SPLoginName)
              Me.fps.ActiveSheet.SetText(lngRow, 7, objUser.SPId)
160:        End If
170:      End If
180:    End If
190:  Next
200: End If

210: objTech = Nothing
220: objUser = Nothing

230: Exit Sub

err_Renamed:
240: Call subGlobalErrorHandler(Err, Erl, "fManagerList.UpdateUserInfoInGrid", "")
  End Sub

  ''' <summary>
  ''' Deletes the stored technicians list values under the current user's registry key. The shared
  ''' objUISettings is then replaced by a fresh instance and reread, so the widths applied are
  ''' whatever ReadTechniciansListValues yields once the key is gone. Window size is not reset here,
  ''' and closing the form saves the current widths again.
  ''' </summary>
  Private Sub cmdResetColumns_Click(sender As Object, e As EventArgs) Handles cmdResetColumns.Click

10: On Error GoTo err_Renamed

20: mRegistry.DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, _
                 "Software\PeldeNor\TIT\TechniciansList")

30: mVariables.objUISettings = New cUISettings
40: mVariables.objUISettings.ReadTechniciansListValues()

50: With Me.fps.ActiveSheet
60:   .Columns(0).Width = objUISettings.Technicians_Col_Name
70:   .Columns(1).Width = objUISettings.Technicians_Col_Email
80:   .Columns(2).Width = objUISettings.Technicians_Col_Rate
90:   .Columns(3).Width = objUISettings.Technicians_Col_Mobile
100:  .Columns(4).Width = objUISettings.Technicians_Col_Supervisors
110:  .Columns(6).Width = objUISettings.Technicians_Col_SPLoginName
120:  .Columns(7).Width = objUISettings.Technicians_Col_SPId
130: End With

140: Exit Sub

err_Renamed:
150: Call subGlobalErrorHandler(Err, Erl, "fManagerList.cmdResetColumns_Click", "")

  End Sub
End Class
