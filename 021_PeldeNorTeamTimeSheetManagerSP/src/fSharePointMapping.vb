' Lets the user edit and save how Outlook task or appointment fields map to the columns of a
' chosen SharePoint list; the shared blnAppointmentMode flag picks which kind. LoadForm reads the
' saved UI sizes and builds a four-column grid. ListAllFields then adds one row per Outlook field,
' and when a list is configured LoadSPList gives column 3 a dropdown of SharePoint fields and
' applies the saved mapping. The user can switch lists through SelectSiteList, create SharePoint
' fields one at a time from the dropdown or in batches through AutoCreateFields. cmdSave_Click
' turns column 3 back into a cMappings set, validates it and writes it, with the list location
' held in the t* fields, into the global settings.
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports System.ComponentModel
Imports PeldeNor.TeamTimeSheetCommonSP
Imports Microsoft.SharePoint.Client

''' <summary>
''' Grid layout used by every method: column 0 is the Outlook field caption, column 1 its data type,
''' hidden column 2 its internal field name, and column 3 the chosen SharePoint field caption. All
''' access is by index, so changing the column order in subSetupGrid means changing each GetText and
''' SetText call below.
''' </summary>
Public Class fSharePointMapping

#Region "class level variables and Constants"
    ''' <summary>
    ''' Fields of the SharePoint list read by the last LoadSPList call. It is replaced on each call,
    ''' including reloads after new fields are created. Saving, the duplicate check and
    ''' auto-creation all read it to turn captions into names and to look up data types.
    ''' </summary>
    Dim objListFields As cSharePointFields
    ''' <summary>
    ''' Mapping set built by cmdSave_Click. cmdExit_Click sets it to Nothing and cmdClearApp_Click
    ''' to an empty set. Exit hides the form instead of closing it, so the instance and this public
    ''' field outlive the dialog.
    ''' </summary>
    Public objMappings As cMappings
#End Region

#Region "Public Class level attributes"
    ''' <summary>
    ''' Task list site URL, name and GUID being edited. LoadForm seeds them from objGlobalSettings
    ''' and SelectSiteList overwrites them with the user's choice. Only cmdSave_Click copies them
    ''' back into objGlobalSettings, so exiting without saving leaves the stored location unchanged.
    ''' </summary>
    Public tTaskListURL As String
    Public tTaskListName As String
    Public tTaskListGUID As String
    ''' <summary>
    ''' Appointment counterparts of the task fields above, with the same lifecycle.
    ''' cmdClearApp_Click also blanks the URL and name here.
    ''' </summary>
    Public tAppointmentListURL As String
    Public tAppointmentListName As String
    Public tAppointmentListGUID As String
#End Region

    ''' <summary>
    ''' Blanks the SharePoint column on every row, so captions from a previously loaded list do not
    ''' stay on screen after SelectSiteList switches to another list.
    ''' </summary>
    Private Sub ResetGrids()
        '   10:
        On Error GoTo ehandler
        '   20:
        Dim intCtr As Integer
        '   30:
        Dim strText As String
        ' Resume Next is set inside the loop, so a failing row is skipped and the remaining rows
        ' are still cleared. Err.Clear stops one row's error from carrying into the next
        ' iteration.
        For intCtr = 0 To FPS.ActiveSheet.RowCount - 1
            '   40:
            strText = ""
            '   50:
            On Error Resume Next
            '   60:
            FPS.ActiveSheet.SetText(intCtr, 3, strText)
            '   70:
            Err.Clear()
            '   80:
        Next
        '   90:
        Exit Sub
ehandler:
        '   100:
        subGlobalErrorHandler(Err, Erl, "ResetGrids", "")
    End Sub

    ''' <summary>
    ''' Connects to the given list, reads its fields into objListFields and gives each grid row that
    ''' has a data type a dropdown of SharePoint fields. blnReload False marks the first load from
    ''' LoadForm: it also locks columns 0 and 1 and writes the saved mapping into column 3. Reloads
    ''' after a list change or after creating fields pass True, so the saved mapping is not written
    ''' over the choices currently in the grid. Row colours are reapplied whether the read succeeds
    ''' or fails.
    ''' </summary>
    Private Function LoadSPList(ByVal strURL As String, strListName As String, strListGUID As String, Optional blnReload As Boolean = False) As Boolean

        ' GetListFields receives this flag, and the code then tests it to choose between filling
        ' the grid and showing the missing-list warning. It starts True, so the warning path is
        ' taken only when the call reports failure.
        Dim blnSuccess As Boolean = True

        ' The shared objSharePoint is replaced with a fresh connection on each load.
        ' AddNewFieldToSharePointList and AutoCreateFields reuse it afterwards, so they add fields
        ' to the list that was loaded last.
        objSharePoint = New cSharePointConnection

        With objSharePoint
            .ServerPath = strURL
            .ListName = strListName
            .ListGUID = strListGUID
        End With

        objListFields = objSharePoint.GetListFields(blnSuccess)

        If blnSuccess Then
            If objListFields Is Nothing = False Then
                If objListFields.dicList.Count > 0 Then

                    If objListFields.dicList.Count > 0 Then

                        Dim CellOLField As Object
                        Dim CellSPField As Object
                        Dim Ctr As Long

                        ' Each row gets its own ComboBoxCellType and ListBox because ToListBox is
                        ' called per row. It receives that row's data type from column 1 and its
                        ' internal name from column 2, so the offered items can differ from row to
                        ' row.
                        With FPS.ActiveSheet
                            For Ctr = 0 To FPS.ActiveSheet.RowCount - 1
                                CellSPField = .GetText(Ctr, 2)
                                CellOLField = .GetText(Ctr, 1)
                                ' Rows with an empty data type cell get no dropdown and keep their
                                ' current cell type.
                                If CellOLField <> "" Then
                                    Dim cmbList As New FarPoint.Win.Spread.CellType.ComboBoxCellType
                                    .Cells(Ctr, 3).CellType = cmbList
                                    Dim lstBox As New ListBox
                                    objListFields.ToListBox(lstBox, CellOLField, CellSPField)
                                    ' Styling is set on the ListBox before it becomes the combo's
                                    ' list control, so it shows when the dropdown opens.
                                    lstBox.BackColor = Color.Beige
                                    lstBox.BorderStyle = BorderStyle.Fixed3D
                                    lstBox.ForeColor = Color.Red
                                    lstBox.ItemHeight = 30
                                    cmbList.ListControl = lstBox
                                End If
                            Next
                        End With

                        If blnReload = False Then
                            ' The arguments map to Col 0, col2 1, Row 0 and row2 the last row.
                            ' That locks columns 0 and 1 on every row and leaves the SharePoint
                            ' column editable.
                            LockCells(0, 1, 0, FPS.ActiveSheet.RowCount - 1, True)

                            ' The saved mapping for the current mode is applied only on this first
                            ' load. Reloads keep what is already in column 3.
                            If blnAppointmentMode Then
                                ApplySelectedMapping(objGlobalSettings.MappingAppointments)
                            Else
                                ApplySelectedMapping(objGlobalSettings.MappingTasks)
                            End If
                        End If

                    End If
                End If
            End If
        Else
            ' Clearing the address box on failure matters later: SelectSiteList and
            ' cmdClearApp_Click both treat an empty box as "no list configured".
            txtSharePointListURL.Text = ""
            lblWarning.Text = "The list '" & strListName & "' under '" & strURL & "' does not exist! Most likely, it might have been removed. Choose and configure a new SharePoint list."
            LoadSPList = False
        End If

        ' Runs after success and after failure, so row colours always match the rows present.
        LoadBackColorForGrid()

    End Function

    ''' <summary>
    ''' Writes each saved mapping into column 3. It matches the mapping's OutlookField to the hidden
    ''' name in column 2 with both lowercased, then shows the SharePoint field's caption, not its
    ''' internal name. For example, OutlookField "StartDate" matches a row whose name is
    ''' "startdate". A mapping whose SharePoint field is no longer in objListFields is skipped,
    ''' leaving that row blank. The parameter shadows the class-level objMappings, so the form's own
    ''' set is not touched. The work is mappings times rows; 20 mappings over 30 rows is 600
    ''' comparisons.
    ''' </summary>
    Private Sub ApplySelectedMapping(objMappings As cMappings)
        '   10:
        On Error GoTo ehandler
        '   20:
        Dim objMapping As cMapping
        '   30:
        Dim ctr As Long
        '   40:
        Dim strOutlookField As Object
        '   50:
        Dim objField As cSharePointField
        '   60:
        Dim strSharePointFieldCaption As Object
        '   70:
        For Each objMapping In objMappings.dicList.Values
            '   80:
            For ctr = 0 To FPS.ActiveSheet.RowCount - 1
                '   90:
                strOutlookField = FPS.ActiveSheet.GetText(ctr, 2)
                '   100:
                If LCase(strOutlookField) = LCase(objMapping.OutlookField) Then
                    '   110:
                    If objListFields.dicList.ContainsKey(objMapping.SharePointField) Then
                        '   120:
                        objField = objListFields.dicList(objMapping.SharePointField)
                        '   130:
                        strSharePointFieldCaption = objField.Caption
                        '   140:
                        FPS.ActiveSheet.SetText(ctr, 3, strSharePointFieldCaption)
                        '   150:
                    End If
                    '   160:
                End If
                '   170:
            Next
            '   180:
        Next
        '   190:
        Return
ehandler:
        '   200:
        subGlobalErrorHandler(Err, Erl, "ApplySelectedMapping", "")
    End Sub

    ''' <summary>
    ''' Fills the rows for the kind given by the caller's argument, not by blnAppointmentMode, so it
    ''' can list either set regardless of the form's mode.
    ''' </summary>
    Public Sub LoadAllFields(blnAppointment As Boolean)
        '   10:
        On Error GoTo L1

        '   20:
        If blnAppointment Then
            '   30:
            ListAllFields(colAllAppointmentFields)
            '   40:
        Else
            '   50:
            ListAllFields(colAllTaskFields)
            '   60:
        End If
L0:
        '   70:
        Exit Sub
' The error is reported and execution resumes at L0 to exit, so a failure does not propagate to
' the caller.
L1:
        '   80:
        subGlobalErrorHandler(Err, Erl, "frmMapping.LoadAllFields", "")
        '   90:
        Resume L0

    End Sub

    ''' <summary>
    ''' Prepares the four grid columns and restores the saved column widths, window state and size
    ''' for the current mode. objUISettings must be read beforehand, which LoadForm does just before
    ''' calling this. Column 2 is hidden but must stay, because every lookup between rows and
    ''' mappings uses the internal name it holds.
    ''' </summary>
    Private Sub subSetupGrid()
        '   10:
        On Error GoTo ehandler
        '   20:
        Dim Ctr As Integer

        '   30:
        Dim strCaption As String

        ' Only the first column heading depends on the mode; the other headings are the same for
        ' tasks and appointments.
        If blnAppointmentMode Then
            '   40:
            strCaption = "Appointment Field"
            '   50:
        Else
            '   60:
            strCaption = "Task Field"
            '   70:
        End If

        '   80:
        With FPS.ActiveSheet

            '   90:
            .ColumnCount = 4

            '   100:
            .ColumnHeader.Cells(0, 0).Text = strCaption
            '   110:
            .ColumnHeader.Cells(0, 1).Text = "Data Type"
            '   120:
            .ColumnHeader.Cells(0, 1).HorizontalAlignment = 2
            '   130:
            .ColumnHeader.Cells(0, 2).Text = "FieldName"

            '   140:
            .Columns(2).Visible = False

            '   150:
            .ColumnHeader.Cells(0, 3).Text = "SharePoint Field"

            '   160:
            If blnAppointmentMode Then
                '   170:
                .Columns(0).Width = objUISettings.Appointment_OutlookField
                '   180:
                .Columns(1).Width = objUISettings.Appointment_DataField
                '   190:
                .Columns(3).Width = objUISettings.Appointment_SharePointField

                '   200:
                Me.WindowState = objUISettings.Appointment_WindowState
                '   210:
                Me.Width = objUISettings.Appointment_Width
                '   220:
                Me.Height = objUISettings.Appointment_Height
                '   230:
            Else
                '   240:
                .Columns(0).Width = objUISettings.Task_OutlookField
                '   250:
                .Columns(1).Width = objUISettings.Task_DataField
                '   260:
                .Columns(3).Width = objUISettings.Task_SharePointField

                '   270:
                Me.WindowState = objUISettings.Task_WindowState
                '   280:
                Me.Width = objUISettings.Task_Width
                '   290:
                Me.Height = objUISettings.Task_Height
                '   300:
            End If

            '   310:
            '   320:
            For Ctr = 0 To FPS.Sheets(0).ColumnCount - 1
                '   330:
                FPS.Sheets(0).Columns(Ctr).AllowAutoSort = True
                '   340:
            Next
            '   350:
        End With

        '   360:
        Exit Sub
ehandler:
        '   370:
        subGlobalErrorHandler(Err, Erl, "fMain.subSetupGrid", "")
    End Sub

    ''' <summary>
    ''' Sets the row count to the number of fields and then writes the whole array from cell 0,0 in
    ''' one call. This leaves exactly one row per entry, and an empty collection leaves zero rows.
    ''' Rows are added in the order ToArray returns them.
    ''' </summary>
    Public Sub ListAllFields(ByVal objFieldsCol As cOutlookFields)
        '   10:
        On Error GoTo L1
        '   20:
        With FPS.ActiveSheet
            '   30:
            .RowCount = objFieldsCol.dicList.Count
            '   40:
        End With
        '   50:
        FPS.ActiveSheet.SetArray(0, 0, objFieldsCol.ToArray)
L0:

        '   60:
        Exit Sub
L1:
        '   70:
        subGlobalErrorHandler(Err, Erl, "frmMapping.ListAllFields", "")
        '   80:
        Resume L0

    End Sub

    ''' <summary>
    ''' Tints columns 0 and 1 by field category, testing the hidden name in column 2. Mandatory is
    ''' checked first, so a field that also passes a custom-field test still shows as mandatory. For
    ''' example, "Subject" lowercases to "subject", passes IsMandatoryFields and turns MistyRose. A
    ''' name that passes none of the tests turns LemonChiffon. Rows with an empty name keep their
    ''' existing colour.
    ''' </summary>
    Private Sub LoadBackColorForGrid()

        '   10:
        Dim strFieldName As String
        '   20:
        Dim intRow As Long
        '   30:
        On Error GoTo ehandler

        '   40:
        For intRow = 0 To FPS.ActiveSheet.RowCount - 1

            '   50:
            strFieldName = FPS.ActiveSheet.GetText(intRow, 2)

            '   60:
            If strFieldName <> "" Then
                '   70:
                If IsMandatoryFields(strFieldName) Then
                    '   80:
                    FPS.ActiveSheet.Cells(intRow, 0).BackColor = Color.MistyRose
                    '   90:
                    FPS.ActiveSheet.Cells(intRow, 1).BackColor = Color.MistyRose
                    '   100:
                ElseIf IsCustomFieldList(strFieldName) Or IsCustomFieldOthers(strFieldName) Then
                    '   110:
                    FPS.ActiveSheet.Cells(intRow, 0).BackColor = Color.Honeydew
                    '   120:
                    FPS.ActiveSheet.Cells(intRow, 1).BackColor = Color.Honeydew
                    '   130:
                Else
                    '   140:
                    FPS.ActiveSheet.Cells(intRow, 0).BackColor = Color.LemonChiffon
                    '   150:
                    FPS.ActiveSheet.Cells(intRow, 1).BackColor = Color.LemonChiffon
                    '   160:
                End If
                '   170:
            End If
            '   180:
        Next

        '   190:
        Exit Sub
ehandler:
        '   200:
        subGlobalErrorHandler(Err, Erl, "frmFields.LoadBackColorForGrid", "")

    End Sub

    ''' <summary>
    ''' Tests a hidden field name, lowercased, against a fixed set; LoadBackColorForGrid uses the
    ''' result to colour rows. The names contain no spaces, so the caption "Start Date" lowercases
    ''' to "start date" and returns False, while the field name "StartDate" returns True.
    ''' </summary>
    Function IsMandatoryFields(ByVal strOutlookFieldName As String) As Boolean
        Select Case LCase(strOutlookFieldName)
            Case "subject", "reportedby"
                IsMandatoryFields = True
            Case "projectvalue"
                IsMandatoryFields = True
            Case "activityvalue"
                IsMandatoryFields = True
            Case "totalcost"
                IsMandatoryFields = True
            Case "startdate"
                IsMandatoryFields = True
            Case "enddate"
                IsMandatoryFields = True
            Case "duedate"
                IsMandatoryFields = True
            Case "approved"
                IsMandatoryFields = True
            Case "approvedby"
                IsMandatoryFields = True
            Case "billablehours"
                IsMandatoryFields = True
            ' Duration and TotalWork share one branch, so both mode-specific effort fields are
            ' treated alike.
            Case "duration", "totalwork"
                IsMandatoryFields = True
            Case Else
                IsMandatoryFields = False
        End Select
    End Function

    ''' <summary>
    ''' Wraps a Locked setting on a cell range. The arguments come in column, column, row, row
    ''' order, while the Cells range takes row, column, row, column, so callers must pass columns
    ''' first.
    ''' </summary>
    Public Sub LockCells(Col As Long, col2 As Long, Row As Long, row2 As Long, celllock As Boolean)
        '   10:
        On Error GoTo ehandler
        '   20:
        FPS.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
        '   30:
        Exit Sub
ehandler:
        '   40:
        subGlobalErrorHandler(Err, Erl, "frmFields.LockCells", "")
    End Sub

    ''' <summary>
    ''' Discards the user's edits by dropping objMappings and hiding the form. Nothing is written to
    ''' objGlobalSettings or objUISettings, and the t* fields keep whatever was last selected.
    ''' </summary>
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        objMappings = Nothing
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Builds a new cMappings from each row whose column 3 is not blank, using objListFields to
    ''' turn the shown caption back into an internal SharePoint name. UnMappedFields then returns
    ''' any missing mandatory fields as text. A comma in that text picks the plural wording:
    ''' "Subject, Project" gets the list heading, while "Subject" alone reads "Subject field is
    ''' mandatory for mapping." Next, DuplicateFields checks for shared targets. Either problem is
    ''' shown in lblWarning and nothing is saved.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        '   10:
        On Error GoTo ehandler
        '   20:
        '   30:
        Dim ctr As Long
        Dim strSelectedSharePointField As String = ""
        '   40:
        Dim strSelectedOutlookField As String = ""
        '   50:
        Dim objMapping As cMapping
        '   60:
        Dim strSharePointField As String
        '   70:
        objMappings = New cMappings
        '   80:
        For ctr = 0 To FPS.ActiveSheet.RowCount - 1
            '   90:
            strSelectedSharePointField = FPS.ActiveSheet.GetText(ctr, 3)
            '   100:
            If Trim(strSelectedSharePointField) <> "" Then
                '   110:
                strSelectedOutlookField = FPS.ActiveSheet.GetText(ctr, 2)
                '   120:
                objMapping = New cMapping
                '   130:
                With objMapping
                    '   140:
                    .OutlookField = Trim(strSelectedOutlookField)
                    '   150:
                    strSharePointField = objListFields.GetSharePointFieldName(Trim(strSelectedSharePointField))
                    '   160:
                    .SharePointField = strSharePointField
                    '   170:
                End With
                ' Entries are keyed by the trimmed Outlook field name. If two rows carry the same
                ' name, the first row's choice is kept and later ones are dropped silently.
                If objMappings.dicList.ContainsKey(objMapping.OutlookField) = False Then
                    '   180:
                    objMappings.dicList.Add(objMapping.OutlookField, objMapping)
                    '   190:
                End If
                '   200:
            End If
            '   210:
        Next
        '   220:
        Dim strMandatoryFields As String = UnMappedFields(objMappings)
        '   230:
        If strMandatoryFields <> "" Then
            '   240:
            If InStr(strMandatoryFields, ",") > 0 Then
                '   250:
                strMandatoryFields = "The following fields are mandatory for mapping:" & vbCrLf & strMandatoryFields
                '   260:
            Else
                '   270:
                strMandatoryFields = strMandatoryFields & " field is mandatory for mapping."
                '   280:
            End If
            '   290:
            lblWarning.Text = strMandatoryFields
            '   300:
        Else
            '   310:
            Dim strDuplicateFields As String = DuplicateFields(objMappings)
            '   320:
            If strDuplicateFields <> "" Then
                '   330:
                lblWarning.Text = strDuplicateFields
                '   340:
            Else
                '   350:
                With objGlobalSettings
                    '   360:
                    If blnAppointmentMode Then
                        '   370:
                        .AppointmentListURL = tAppointmentListURL
                        '   380:
                        .AppointmentListName = tAppointmentListName
                        '   390:
                        .AppointmentListGUID = tAppointmentListGUID
                        '   400:
                        .GeneralSettings.SetValue("tpoSPAppSiteURL", .AppointmentListURL)
                        '   410:
                        .GeneralSettings.SetValue("tpoSPAppListName", .AppointmentListName)
                        '   420:
                        .GeneralSettings.SetValue("tpoSPAppListGUID", .AppointmentListGUID)
                        '   430:
                        .GeneralSettings.SetValue("tpoMappingAppointmentFields", objMappings.ToText)
                        '   440:
                        objUISettings.Appointment_OutlookField = CInt(FPS.ActiveSheet.Columns(0).Width)
                        '   450:
                        objUISettings.Appointment_DataField = CInt(FPS.ActiveSheet.Columns(1).Width)
                        '   460:
                        objUISettings.Appointment_SharePointField = CInt(FPS.ActiveSheet.Columns(3).Width)

                        '   470:
                        If Me.WindowState <> FormWindowState.Minimized Then
                            '   480:
                            objUISettings.Appointment_WindowState = Me.WindowState
                            '   490:
                        End If

                        '   500:
                        If Me.WindowState <> FormWindowState.Maximized Then
                            '   510:
                            objUISettings.Appointment_Width = Me.Width
                            '   520:
                            objUISettings.Appointment_Height = Me.Height
                            '   530:
                        End If

                        '   540:
                        objUISettings.SaveAppointmentMappingsUIValues()

                        '   550:
                    Else
                        '   560:
                        .TaskListURL = tTaskListURL
                        '   570:
                        .TaskListName = tTaskListName
                        '   580:
                        .TaskListGUID = tTaskListGUID
                        '   590:
                        .GeneralSettings.SetValue("tpoSPTaskSiteURL", .TaskListURL)
                        '   600:
                        .GeneralSettings.SetValue("tpoSPTaskListName", .TaskListName)
                        '   610:
                        .GeneralSettings.SetValue("tpoSPTaskListGUID", .TaskListGUID)
                        '   620:
                        .GeneralSettings.SetValue("tpoMappingTaskFields", objMappings.ToText)
                        '   630:
                        objUISettings.Task_OutlookField = CInt(FPS.ActiveSheet.Columns(0).Width)
                        '   640:
                        objUISettings.Task_DataField = CInt(FPS.ActiveSheet.Columns(1).Width)
                        '   650:
                        objUISettings.Task_SharePointField = CInt(FPS.ActiveSheet.Columns(3).Width)

                        '   660:
                        If Me.WindowState <> FormWindowState.Minimized Then
                            '   670:
                            objUISettings.Task_WindowState = Me.WindowState
                            '   680:
                        End If
                        '   690:
                        If Me.WindowState <> FormWindowState.Maximized Then
                            '   700:
                            objUISettings.Task_Width = Me.Width
                            '   710:
                            objUISettings.Task_Height = Me.Height
                            '   720:
                        End If

                        '   730:
                        objUISettings.SaveTasksMappingsUIValues()
                        '   740:
                    End If
                    '   750:
                    .SaveGlobalSettings(eAdminSections.FieldsMapping)
                    '   760:
                End With
                ' The list location, mapping text and grid widths are saved before closing,
                ' followed by a single SaveGlobalSettings for the FieldsMapping section in either
                ' mode. Window state is stored only when not minimized, and size only when not
                ' maximized. So reopening never starts minimized and keeps the last normal size.
                ' Dispose runs under Resume Next, so an error there after a successful save does
                ' not reach the handler.
                Me.Close()
                '   770:
                On Error Resume Next
                '   780:
                Me.Dispose()
                '   790:
                Err.Clear()
                '   800:
            End If
            '   810:
        End If
        '   820:
        Exit Sub
ehandler:
        '   830:
        subGlobalErrorHandler(Err, Erl, "frmMapping.cmdSave.Click", "")

    End Sub

    ''' <summary>
    ''' Returns a message naming the first pair of different Outlook fields that share one
    ''' SharePoint field, or an empty string when there is none. Each mapping is compared with every
    ''' mapping, so a conflict is seen from either side. The outer mapping's GetDataType result
    ''' gates the test: when it is True the shared target is allowed, matching the message's
    ''' note-field exception. For example, Subject and Body both mapped to Description produce the
    ''' message unless GetDataType reports True for Description.
    ''' </summary>
    Private Function DuplicateFields(objMappings As cMappings) As String
        '   10:
        On Error GoTo ehandler
        '   20:
        Dim strMessage As String = ""
        '   30:
        Dim objMapping1 As cMapping
        '   40:
        Dim objMapping2 As cMapping
        '   50:
        Dim blnIsList As Boolean = False
        '   60:
        For Each objMapping1 In objMappings.dicList.Values
            '   70:
            blnIsList = objListFields.GetDataType(objMapping1.SharePointField)
            '   80:
            For Each objMapping2 In objMappings.dicList.Values
                '   90:
                If blnIsList = False And (objMapping1.SharePointField = objMapping2.SharePointField) And (objMapping2.OutlookField <> objMapping1.OutlookField) Then
                    '   100:
                    strMessage = "'" & objMapping1.OutlookField & "' and '" & objMapping2.OutlookField & "' cannot be mapped to the same SharePoint field." & vbCrLf & "You can map multiple Outlook fields to a single SharePoint field having a note data type (eg. description field) only!"
                    '   110:
                    GoTo exitfunction
                End If
                '   130:
            Next
            '   140:
        Next
' Jumping here on the first conflict leaves both loops, so only one pair is reported even when
' several exist.
exitfunction:
        '   150:
        DuplicateFields = strMessage
        '   160:
        Exit Function
ehandler:
        '   170:
        subGlobalErrorHandler(Err, Erl, "frmMapping.DuplicateFields", "")
    End Function

    ''' <summary>
    ''' Prepares the form for the current mode, and the order of steps matters. UI settings are read
    ''' before subSetupGrid applies them. Rows are listed before LoadSPList attaches dropdowns and
    ''' mappings to them. LoadSPList runs with blnReload False, so the saved mapping is applied.
    ''' When no site URL is saved, the grid shows Outlook fields only, with no dropdowns, and the
    ''' window title and list label are left as they were.
    ''' </summary>
    Public Sub LoadForm()

        '   10:
        On Error GoTo L1
        '   20:
        If blnAppointmentMode Then
            '   30:
            objUISettings.ReadAppointmentMappingsUIValues()
            '   40:
        Else
            '   50:
            objUISettings.ReadTaskMappingsUIValues()
            '   60:
        End If

        '   70:
        subSetupGrid()

        '   80:
        '   90:
        Dim strURL As String

        ' The t* fields start from the saved settings, so saving without picking another list
        ' writes back the same location. The shown address is the site passed through
        ' fncClearEndSlash, then "/Lists/", then the trimmed list name; a site X with list "Time"
        ' shows as X followed by "/Lists/Time". An empty site leaves the box empty.
        If blnAppointmentMode Then

            '   100:
            tAppointmentListURL = objGlobalSettings.AppointmentListURL
            '   110:
            tAppointmentListName = objGlobalSettings.AppointmentListName
            '   120:
            tAppointmentListGUID = objGlobalSettings.AppointmentListGUID

            '   130:
            strURL = Trim(objGlobalSettings.AppointmentListURL)

            '   140:
            If strURL = "" Then
            Else
                '   150:
                strURL = fncClearEndSlash(strURL) & "/" & "Lists" & "/" & Trim(objGlobalSettings.AppointmentListName)
                '   160:
            End If
            '   170:
        Else

            '   180:
            tTaskListURL = objGlobalSettings.TaskListURL
            '   190:
            tTaskListName = objGlobalSettings.TaskListName
            '   200:
            tTaskListGUID = objGlobalSettings.TaskListGUID

            '   210:
            strURL = Trim(objGlobalSettings.TaskListURL)

            '   220:
            If strURL = "" Then
            Else
                '   230:
                strURL = fncClearEndSlash(strURL) & "/" & "Lists" & "/" & Trim(objGlobalSettings.TaskListName)
                '   240:
            End If
            '   250:
        End If

        '   260:
        txtSharePointListURL.Text = strURL

        '   270:
        If blnAppointmentMode Then
            '   280:
            ListAllFields(colAllAppointmentFields)
            '   290:
            If Trim(txtSharePointListURL.Text) <> "" Then
                '   300:
                LoadSPList(tAppointmentListURL, tAppointmentListName, tAppointmentListGUID)
                '   310:
                Me.Text = "Maps fields between Outlook Appointments and SharePoint List"
                '   320:
                lblSelectList.Text = "SharePoint list to which Outlook appointments will be reported to"
                '   330:
            End If
            '   340:
        Else
            '   350:
            ListAllFields(colAllTaskFields)
            '   360:
            If Trim(txtSharePointListURL.Text) <> "" Then
                '   370:
                LoadSPList(tTaskListURL, tTaskListName, tTaskListGUID)
                '   380:
                Me.Text = "Maps fields between Outlook Tasks and SharePoint List"
                '   390:
                lblSelectList.Text = "SharePoint list to which Outlook tasks will be reported to"
                '   400:
            End If
            '   410:
        End If
        '   420:
        EndProgressDialog()
        ' TopMost is cleared once loading ends. FPS_ComboCloseUp later sets it off and on again
        ' around its input prompt.
        Me.TopMost = False
L0:
        '   430:
        Exit Sub
L1:
        '   440:
        subGlobalErrorHandler(Err, Erl, "frmMapping.Form_Load", "")
        '   450:
        Resume L0

    End Sub

    ''' <summary>
    ''' Handles the closing of a dropdown in the SharePoint column. Only the "[NEW LIST FIELD]" item
    ''' triggers work: the user is asked for a name, and a field is created with the SharePoint type
    ''' matching the row's Outlook data type. The list fields are then reloaded without reapplying
    ''' the saved mapping, and the new name is shown in the cell. An empty or cancelled name writes
    ''' an empty string, so the special item text does not stay in the cell. Any other choice is
    ''' left as the dropdown set it.
    ''' </summary>
    Private Sub FPS_ComboCloseUp(sender As Object, e As EditorNotifyEventArgs) Handles FPS.ComboCloseUp
        '   10:
        On Error GoTo L1
        '   20:
        '   30:
        '   40:
        '   50:
        '   60:
        '   70:
        Dim CellOLField As String
        Dim CellSPField As String
        Dim strNewFieldName As String
        ' Derived from column 1, the row's Outlook data type text, so a new field gets the
        ' SharePoint type equivalent to the Outlook field it is created for.
        Dim DataType As Microsoft.SharePoint.Client.FieldType
        Dim strLastOutlookFieldName As String = ""

        '   80:
        CellSPField = FPS.ActiveSheet.Cells(e.Row, e.Column).Text
        '   90:
        CellOLField = FPS.ActiveSheet.GetText(e.Row, 1)
        '   100:
        strLastOutlookFieldName = FPS.ActiveSheet.GetText(e.Row, 2)
        '   110:
        DataType = GetEquivalentSharePointDataType(CellOLField)

        '   120:
        If CellSPField = "[NEW LIST FIELD]" Then
            '   130:
            Me.TopMost = False
            '   140:
            strNewFieldName = InputBox("Specify a unique name for the new field!", "Field Name", "")
            '   150:
            CellSPField = ""
            '   160:
            Me.TopMost = True
            '   170:
            If strNewFieldName <> "" Then
                '   180:
                CellSPField = strNewFieldName

                ' The reload passes True, so the other rows keep their current choices instead of
                ' the saved mapping. The new name is written into the cell only when the field was
                ' created.
                If AddNewFieldToSharePointList(strNewFieldName, DataType, SPNoteFieldType.PlainText) Then
                    '   240:
                    If blnAppointmentMode Then
                        '   250:
                        LoadSPList(tAppointmentListURL, tAppointmentListName, tAppointmentListGUID, True)
                        '   260:
                    Else
                        '   270:
                        LoadSPList(tTaskListURL, tTaskListName, tTaskListGUID, True)
                        '   280:
                    End If
                    '   290:
                    FPS.ActiveSheet.SetText(e.Row, e.Column, CellSPField)
                    '   300:
                End If
                '   310:
            Else
                '   320:
                FPS.ActiveSheet.SetText(e.Row, e.Column, CellSPField)
                '   330:
            End If
            '   340:
        End If
L0:
        '   350:
        Exit Sub
L1:
        '   360:
        subGlobalErrorHandler(Err, Erl, "frmMapping.FPS_ComboSelChange", "")
        '   370:
        Resume L0
    End Sub

    ''' <summary>
    ''' Creates one field in the current list. It reuses the shared objSharePoint from the last
    ''' LoadSPList and builds a connection from the t* fields only when none exists. The field goes
    ''' into a one-item Collection for AddNewFields, the same call AutoCreateFields feeds with
    ''' several fields at once. The result is AddNewFields' success flag; on an error the handler
    ''' leaves the function's default False.
    ''' </summary>
    Public Function AddNewFieldToSharePointList(strFieldName As String, DataType As Microsoft.SharePoint.Client.FieldType, Optional ByVal NoteType As SPNoteFieldType = SPNoteFieldType.PlainText) As Boolean
        '   10:
        On Error GoTo ehandler
        '   20:
        Dim blnSuccess As Boolean = False
        '   30:
        Dim colSPFields As New Collection
        '   40:
        If objSharePoint Is Nothing Then
            '   50:
            objSharePoint = New cSharePointConnection
            '   60:
            With objSharePoint
                '   70:
                If blnAppointmentMode Then
                    '   80:
                    .ServerPath = tAppointmentListURL
                    '   90:
                    .ListName = tAppointmentListName
                    '   100:
                    .ListGUID = tAppointmentListGUID
                    '   110:
                Else
                    '   120:
                    .ServerPath = tTaskListURL
                    '   130:
                    .ListName = tTaskListName
                    '   140:
                    .ListGUID = tTaskListGUID
                    '   150:
                End If
                '   160:
            End With
        End If
        '   170:
        colSPFields.Add(NewFieldSP(strFieldName, DataType, False, NoteType))
        '   180:
        blnSuccess = objSharePoint.AddNewFields(colSPFields)
        '   190:
        Return blnSuccess
ehandler:
        '   210:
        subGlobalErrorHandler(Err, Erl, "modSharePoint.AddNewFieldToSharePointList", "")
    End Function

    ''' <summary>
    ''' Opens the list chooser. On OK with both a site and a list name, it stores the choice in the
    ''' t* fields for the mode and shows it as site/Lists/name; it returns True only for such a
    ''' selection. If the address differs, ignoring case, from the one shown before, the saved
    ''' mapping is emptied directly on objGlobalSettings. Column 3 is then cleared, the new list is
    ''' loaded and the window is centred at 650 high. Reselecting the same list keeps the grid. If
    ''' the form is not yet visible, it is then shown modally.
    ''' </summary>
    Public Function SelectSiteList() As Boolean
        '   10:
        On Error GoTo L1
        '   20:
        '   30:
        Dim strSPSiteURL As String
        '   40:
        Dim strSPListName As String
        '   50:
        Dim strSPListGUID As String
        '   60:
        Dim strPreviousListURL As String = ""

        '   70:
        If Trim(txtSharePointListURL.Text) <> "" Then
            '   80:
            strPreviousListURL = Trim(txtSharePointListURL.Text)
            '   90:
        End If

        '   100:
        Dim frm As New fChooseSharePointList

        '   110:
        '   120:
        If Trim(txtSharePointListURL.Text) = "" Then
            ' With no list shown yet, the chooser is told not to start from the saved list
            ' settings.
            frm.blnLoadSavedListSettings = False
        End If

        '   130:
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            '   140:
            On Error Resume Next
            '   150:
            If frm Is Nothing = False Then
                '   160:
                strSPSiteURL = frm.SelectedSiteURL
                '   170:
                strSPListName = frm.SelectedListName
                '   180:
                strSPListGUID = frm.SelectedListGUID

                '   190:
                If strSPSiteURL <> "" And strSPListName <> "" Then
                    '   200:
                    SelectSiteList = True

                    '   210:
                    If blnAppointmentMode Then
                        '   220:
                        tAppointmentListURL = strSPSiteURL
                        '   230:
                        tAppointmentListName = strSPListName
                        '   240:
                        tAppointmentListGUID = strSPListGUID
                        '   250:
                    Else
                        '   260:
                        tTaskListURL = strSPSiteURL
                        '   270:
                        tTaskListName = strSPListName
                        '   280:
                        tTaskListGUID = strSPListGUID
                        '   290:
                    End If

                    '   300:
                    txtSharePointListURL.Text = fncClearEndSlash(strSPSiteURL) & "/" & "Lists" & "/" & strSPListName

                    '   310:
                    lblWarning.Text = "Now configure fields mapping between Outlook and SharePoint"
                    '   320:
                    FPS.Visible = True
                    '   330:
                    If LCase(strPreviousListURL) <> LCase(txtSharePointListURL.Text) Then
                        '   340:
                        If blnAppointmentMode Then
                            '   350:
                            objGlobalSettings.MappingAppointments = New cMappings
                            '   360:
                            ResetGrids()
                            '   370:
                            LoadSPList(tAppointmentListURL, tAppointmentListName, tAppointmentListGUID, True)
                            '   380:
                        Else
                            '   390:
                            objGlobalSettings.MappingTasks = New cMappings
                            '   400:
                            ResetGrids()
                            '   410:
                            LoadSPList(tTaskListURL, tTaskListName, tTaskListGUID, True)
                            '   420:
                        End If
                        '   430:
                        EndProgressDialog()

                        '   440:
                        cmdSave.Enabled = True
                        '   450:
                        Me.MaximizeBox = True
                        '   460:
                        Me.Height = 650
                        '   470:
                        On Error Resume Next
                        '   480:
                        Me.Top = (Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2
                        '   490:
                        Err.Clear()
                        '   500:
                    End If

                    '   510:
                Else
                    '   520:
                    SelectSiteList = False
                    '   530:
                End If
                '   540:
                frm.Close()
                '   550:
            End If
            '   560:
            On Error Resume Next
            '   570:
            frm = Nothing
            '   580:
            Err.Clear()
            '   590:
        End If
        '   600:
        If Me.Visible = False And SelectSiteList = True Then
            '   610:
            Me.ShowDialog()
            '   620:
        End If
        '   630:
        Exit Function
        '   640:
L1:
        '   650:
        subGlobalErrorHandler(Err, Erl, "fSharePointMapping.cmdSharePointListURL_Click", "")
    End Function

    ''' <summary>
    ''' The return value is ignored here. The form is already visible, so the ShowDialog at the end
    ''' of SelectSiteList does not run from this path.
    ''' </summary>
    Private Sub cmdSharePointListURL_Click(sender As Object, e As EventArgs) Handles cmdSharePointListURL.Click
        SelectSiteList()
    End Sub

    ''' <summary>
    ''' Returns the form to its no-list state. It reapplies grid columns and layout, clears the
    ''' shown address and relists the Outlook fields. LoadSPList is not called, so no SharePoint
    ''' dropdowns are attached.
    ''' </summary>
    Public Sub ClearMappings()
        '   10:
        On Error GoTo L1

        '   20:
        subSetupGrid()
        '   30:
        txtSharePointListURL.Text = ""

        '   40:
        If blnAppointmentMode Then
            '   50:
            ListAllFields(colAllAppointmentFields)
            '   60:
        Else
            '   70:
            ListAllFields(colAllTaskFields)
            '   80:
        End If
        '   90:
        EndProgressDialog()
L0:
        '   100:
        Exit Sub
L1:
        '   110:
        subGlobalErrorHandler(Err, Erl, "frmMapping.ClearMappings", "")
        '   120:
        Resume L0

    End Sub

    Private Sub cmdClearApp_Click(sender As Object, e As EventArgs) Handles cmdClearApp.Click
        Dim msg As MsgBoxResult
        ' An empty address means no list is configured, so there is nothing to reset and no prompt
        ' appears.
        If Me.txtSharePointListURL.Text <> "" Then
            msg = MsgBox("Are you sure you want to reset the SharePoint list and the mapping information?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Team TimeSheet Manager Process (SP)")
            If msg = MsgBoxResult.Yes Then
                txtSharePointListURL.Text = ""
                tAppointmentListURL = ""
                tAppointmentListName = ""
                ' A fresh empty set replaces the form's mappings. objGlobalSettings keeps its
                ' stored mapping and list until a later save succeeds.
                objMappings = New cMappings

                lblWarning.Text = ""
                ClearMappings()
                ' Shrinks the window to 154 pixels high; picking a new list through SelectSiteList
                ' sets it back to 650.
                Me.Height = 154
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enforces a minimum size of 800 by 500 once the user finishes a drag. ResizeEnd does not fire
    ''' for heights set in code, so the 154 and 650 set elsewhere are not overridden here.
    ''' </summary>
    Private Sub fSharePointMapping_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        '   10:
        On Error Resume Next
        '   20:
        If Me.Width < 800 Then Me.Width = 800
        '   30:
        If Me.Height < 500 Then Me.Height = 500
        '   40:
        Err.Clear()
    End Sub

    Private Sub cmdAutoCreateSPFields_Click(sender As Object, e As EventArgs) Handles cmdAutoCreateSPFields.Click
        ' Opens the ctxFields menu at the button. Its three items run AutoCreateFields in the
        ' all-fields, user-selected and mandatory modes.
        ShowPopUpMenuButton(ctxFields, cmdAutoCreateSPFields)
    End Sub

    ''' <summary>
    ''' Only the all-fields option asks for confirmation; the user-selected and mandatory items go
    ''' straight to AutoCreateFields.
    ''' </summary>
    Private Sub AllFieldsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AllFieldsToolStripMenuItem.Click
        '   10:
        On Error GoTo L1
        Dim response As MsgBoxResult
        '   20:
        response = MsgBox("New Fields in SharePoint list will be automatically created and mapped for any of the unmapped helpdesk Outlook fields", MsgBoxStyle.YesNo, "Team TimeSheet Manager Process (SP)")
        '   30:
        If response = MsgBoxResult.Yes Then
            '   40:
            AutoCreateFields(AutoCreateFieldsMode.AllField)
            '   50:
        End If

L0:
        '   60:
        Exit Sub
L1:
        '   70:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.AllFieldsToolStripMenuItem_Click", "")
        '   80:
        Resume L0

    End Sub

    Private Sub ForTheFollowingFieldsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ForTheFollowingFieldsToolStripMenuItem.Click
        '   10:
        On Error GoTo L1
        '   20:
        AutoCreateFields(AutoCreateFieldsMode.UserSelectedFields)

L0:
        '   30:
        Exit Sub
L1:
        '   40:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.ForTheFollowingFieldsToolStripMenuItem_Click", "")
        '   50:
        Resume L0

    End Sub

    Private Sub MandatoryFieldsOnlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MandatoryFieldsOnlyToolStripMenuItem.Click
        '   10:
        On Error GoTo L1
        '   20:
        AutoCreateFields(AutoCreateFieldsMode.MandatoryFields)

L0:
        '   30:
        Exit Sub
L1:
        '   40:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.MandatoryFieldsOnlyToolStripMenuItem_Click", "")
        '   50:
        Resume L0

    End Sub

    ''' <summary>
    ''' Maps unmapped Outlook fields to SharePoint. Rows with an empty column 3 become candidates,
    ''' narrowed by mode: AllField keeps them all, UserSelectedFields keeps the dialog's picks, and
    ''' MandatoryFields keeps the fixed key-field set minus rows already filled. Candidates are
    ''' first matched to standard list columns. Each remaining one gets a candidate name and the
    ''' SharePoint type for its Outlook data type. It is queued for creation unless the list already
    ''' has a field of that name with the same type. After AddNewFields succeeds, the list is
    ''' reloaded and each remaining candidate's row shows that name.
    ''' </summary>
    Public Sub AutoCreateFields(ByVal Type As AutoCreateFieldsMode)
        '   10:
        On Error GoTo L16
        '   20:
        Dim i As Integer
        '   30:
        Dim strHelpDeskField As String = ""
        '   40:
        Dim blnSuccess As Boolean = False
        '   50:
        Dim ColNewFields As New Collection
        '   60:
        Dim strSharePointFieldName As String = ""
        '   70:
        Dim obcSPField As cSharePointField
        '   80:
        Dim strOLFieldName As String
        '   90:
        Dim DataType As Microsoft.SharePoint.Client.FieldType
        '   100:
        '   110:
        Dim NoteType As SPNoteFieldType = SPNoteFieldType.MultiLines
        '   120:
        Dim objOutlookMandatoryFields As New cOutlookFields
        '   130:
        Dim objOutlookUnMappedFields As New cOutlookFields

        '   140:
        Dim objOutlookField As cOutlookField
        '   150:
        Dim objSharePointFieldsSelected As New cSharePointFields
        '   160:
        Dim objTempOutlookField As New cOutlookFields

        '   170:
        Dim objAllFields As cOutlookFields

        '   180:
        If blnAppointmentMode Then
            '   190:
            objAllFields = colAllAppointmentFields
            '   200:
        Else
            '   210:
            objAllFields = colAllTaskFields
            '   220:
        End If

        '   230:
        With objTempOutlookField

            '   240:
            If blnAppointmentMode Then
                '   250:
                strHelpDeskField = "Duration"
                '   260:
                .dicList.Add(strHelpDeskField, objAllFields.dicList(strHelpDeskField))
                '   270:
            Else
                '   280:
                strHelpDeskField = "Total Work"
                '   290:
                .dicList.Add(strHelpDeskField, objAllFields.dicList(strHelpDeskField))
                '   300:
            End If

            '   310:
            strHelpDeskField = "Billable Hours"
            '   320:
            .dicList.Add(strHelpDeskField, objAllFields.dicList(strHelpDeskField))

            '   330:
            strHelpDeskField = "Start Date"
            '   340:
            .dicList.Add(strHelpDeskField, objAllFields.dicList(strHelpDeskField))

            '   350:
            If blnAppointmentMode Then
                '   360:
                strHelpDeskField = "End Date"
                '   370:
            Else
                '   380:
                strHelpDeskField = "Due Date"
                '   390:
            End If
            '   400:
            .dicList.Add(strHelpDeskField, objAllFields.dicList(strHelpDeskField))

            '   410:
            strHelpDeskField = "Subject"
            '   420:
            .dicList.Add(strHelpDeskField, objAllFields.dicList(strHelpDeskField))

            '   430:
            strHelpDeskField = "Project"
            '   440:
            .dicList.Add(strHelpDeskField, objAllFields.dicList(strHelpDeskField))

            '   450:
            strHelpDeskField = "Activity"
            '   460:
            .dicList.Add(strHelpDeskField, objAllFields.dicList(strHelpDeskField))

            '   470:
            strHelpDeskField = "Total Cost"
            '   480:
            .dicList.Add(strHelpDeskField, objAllFields.dicList(strHelpDeskField))

            '   490:
            strHelpDeskField = "Approved"
            '   500:
            .dicList.Add(strHelpDeskField, objAllFields.dicList(strHelpDeskField))

            '   510:
            strHelpDeskField = "Audited By"
            '   520:
            .dicList.Add(strHelpDeskField, objAllFields.dicList(strHelpDeskField))

            '   530:
        End With

        '   540:
        Dim strPreviousSharePointField As String = ""
        '   550:
        Dim strCellSharePointFieldName As String = ""
        '   560:
        Dim DicMappedFields As New Dictionary(Of String, String)

        '   570:
        objSharePointFieldsSelected = objListFields

        '   580:
        For i = 0 To FPS.ActiveSheet.RowCount - 1
            '   590:
            strHelpDeskField = FPS.ActiveSheet.GetText(i, 0)

            '   600:
            strCellSharePointFieldName = Trim(FPS.ActiveSheet.GetText(i, 3))
            '   610:
            If strCellSharePointFieldName = "" Then
                '   620:
                If objAllFields.dicList.ContainsKey(strHelpDeskField) Then
                    '   630:
                    objOutlookField = objAllFields.dicList(strHelpDeskField)
                    '   640:
                    objOutlookUnMappedFields.dicList.Add(objOutlookField.FieldCaption, objOutlookField)
                    '   650:
                End If
                '   660:
            Else

                '   670:
                strOLFieldName = FPS.ActiveSheet.GetText(i, 2)
                '   680:
                If objAllFields.dicList.ContainsKey(strHelpDeskField) Then
                    '   690:
                    objOutlookField = objAllFields.dicList(strHelpDeskField)
                    '   700:
                    objOutlookMandatoryFields.dicList.Add(objOutlookField.FieldCaption, objOutlookField)
                    '   710:
                    strPreviousSharePointField = fNZ(GetSharePointFieldName(strOLFieldName, blnAppointmentMode), vbChar, False)

                    '   720:
                    If Trim(strPreviousSharePointField) <> "" Then
                        '   730:
                        objSharePointFieldsSelected.dicList.Remove(strPreviousSharePointField)
                        '   740:
                    End If
                    '   750:
                End If
                '   760:
            End If
            '   770:
        Next
        '   780:
        If objOutlookUnMappedFields.dicList.Count = 0 Then
            ' Reached when every row already has a SharePoint field; the message is shown and
            ' nothing is created in any mode.
            lblWarning.Text = "No umapped fields : All the Outlook fields are already mapped to corresponding SharePoint fields"
            Exit Sub
        End If
        '   790:
        If Type = AutoCreateFieldsMode.UserSelectedFields Then
            '   800:
            Dim objfrmCreateFields As New frmChooseFieldsToBeCreated
            '   810:
            objfrmCreateFields.LoadFields(objOutlookUnMappedFields)
            '   820:
            If objfrmCreateFields.ShowDialog = Windows.Forms.DialogResult.OK Then
                '   830:
                With objfrmCreateFields
                    '   840:
                    objOutlookUnMappedFields = .objSelectedFields
                    '   850:
                End With
                ' The dialog's selection replaces the candidate list. Closing the dialog runs
                ' under Resume Next, so a failure there does not stop creation. Cancelling the
                ' dialog exits without any change.
                On Error Resume Next
                '   860:
                objfrmCreateFields.Close()
                '   870:
                objfrmCreateFields = Nothing
                '   880:
                Err.Clear()
                '   890:
            Else
                '   900:
                On Error Resume Next
                '   910:
                objfrmCreateFields.Close()
                '   920:
                objfrmCreateFields = Nothing
                '   930:
                Err.Clear()
                '   940:
                Exit Sub
                '   950:
            End If
            '   960:
        ElseIf Type = AutoCreateFieldsMode.MandatoryFields Then
            '   970:
            For Each objOutlookField In objOutlookMandatoryFields.dicList.Values
                '   980:
                If objTempOutlookField.dicList.ContainsKey(objOutlookField.FieldCaption) Then
                    '   990:
                    objTempOutlookField.dicList.Remove(objOutlookField.FieldCaption)
                    '   1000:
                End If
                '   1010:
            Next
            '   1020:
            objOutlookUnMappedFields = objTempOutlookField
            '   1030:
        End If

        '   1040:
        If objOutlookUnMappedFields.dicList.Count = 0 Then Exit Sub

        ' The loop walks objSharePointFieldsSelected, from which the fields used by already filled
        ' rows were removed earlier, so only unused columns can be matched. For each field that
        ' IsPreDefinedSharPointListFields accepts, its name and type choose an Outlook caption. A
        ' Text "Title" gives Subject, a Note "Description" gives Body, and a DateTime "EventDate"
        ' gives Start Date.
        Dim obcListField As cSharePointField
        '   1050:
        On Error GoTo L16
        '   1060:
        For Each obcListField In objSharePointFieldsSelected.dicList.Values
            '   1070:
            If IsPreDefinedSharPointListFields(obcListField.Name) Then
                '   1080:
                strHelpDeskField = ""
                '   1090:
                Select Case obcListField.Name
                    ' Matching needs both the internal name and the field type, so a "Title" that
                    ' is not a Text field is left unmatched.
                    Case "Title"
                        '   1100:
                        If obcListField.FieldType = Microsoft.SharePoint.Client.FieldType.Text Then
                            '   1110:
                            strHelpDeskField = "Subject"
                            '   1120:
                        End If
                        '   1130:
                    Case "Description", "Comment", "Body"
                        '   1140:
                        If obcListField.FieldType = Microsoft.SharePoint.Client.FieldType.Note Then
                            '   1150:
                            strHelpDeskField = "Body"
                            '   1160:
                        End If
                        '   1170:
                    Case "EventDate"
                        '   1180:
                        If obcListField.FieldType = Microsoft.SharePoint.Client.FieldType.DateTime Then
                            '   1190:
                            strHelpDeskField = "Start Date"
                            '   1200:
                        End If
                        '   1210:
                    Case "EndDate"
                        '   1220:
                        If obcListField.FieldType = Microsoft.SharePoint.Client.FieldType.DateTime Then
                            '   1230:
                            strHelpDeskField = "End Date"
                            '   1240:
                        End If
                        '   1250:
                    Case "DueDate"
                        '   1260:
                        If obcListField.FieldType = Microsoft.SharePoint.Client.FieldType.DateTime Then
                            '   1270:
                            strHelpDeskField = "Due Date"
                            '   1280:
                        End If
                        '   1290:
                End Select
                ' The caption is written only when the Outlook field is still a candidate. The
                ' first row whose column 0 equals it receives the caption, and removing the field
                ' from the candidates keeps it out of the creation step that follows.
                If strHelpDeskField <> "" Then
                    '   1300:
                    If objOutlookUnMappedFields.dicList.ContainsKey(strHelpDeskField) Then
                        '   1310:
                        For i = 0 To FPS.ActiveSheet.RowCount - 1
                            '   1320:
                            If FPS.ActiveSheet.GetText(i, 0) = strHelpDeskField Then
                                '   1330:
                                FPS.ActiveSheet.SetText(i, 3, obcListField.Caption)
                                '   1340:
                                objOutlookUnMappedFields.dicList.Remove(strHelpDeskField)
                                '   1350:
                                Exit For
                                '   1360:
                            End If
                            '   1370:
                        Next
                        '   1380:
                    End If
                    '   1390:
                End If
                '   1400:
            End If
            '   1410:
        Next

        '   1420:
        blnSuccess = True
        '   1430:
        If objOutlookUnMappedFields.dicList.Count > 0 Then
            '   1440:
            For Each objOutlookField In objOutlookUnMappedFields.dicList.Values
                '   1450:
                blnSuccess = True
                '   1460:
                strHelpDeskField = objOutlookField.FieldCaption
                '   1470:
                strOLFieldName = objOutlookField.DataType
                '   1480:
                strCellSharePointFieldName = objOutlookField.FieldCaption
                '   1490:
                DataType = GetEquivalentSharePointDataType(strOLFieldName)
                '   1500:
                strSharePointFieldName = GetCandidateSharePointFieldNameFromOutlookFieldName(strCellSharePointFieldName)
                '   1510:
                If strSharePointFieldName <> "" Then
                    '   1520:
                    DicMappedFields.Add(strHelpDeskField, strSharePointFieldName)
                    '   1530:
                    If objListFields.dicList.ContainsKey(strSharePointFieldName) Then
                        '   1540:
                        obcSPField = objListFields.dicList(strSharePointFieldName)
                        '   1550:
                        If obcSPField.FieldType <> DataType Then
                            '   1560:
                            blnSuccess = True
                            '   1570:
                        Else
                            '   1580:
                            blnSuccess = False
                            '   1590:
                        End If
                        '   1600:
                    End If
                    '   1610:
                    If blnSuccess Then
                        '   1620:
                        ColNewFields.Add(NewFieldSP(strSharePointFieldName, DataType, False, NoteType))
                        '   1630:
                    End If
                    '   1640:
                End If
                '   1650:
            Next
            '   1660:
        End If
        '   1670:
        If ColNewFields.Count > 0 Then
            '   1680:
            blnSuccess = objSharePoint.AddNewFields(ColNewFields)
            '   1690:
        Else
            '   1700:
            blnSuccess = True
            '   1710:
        End If

        '   1720:
        If blnSuccess = True Then

            '   1730:
            If blnAppointmentMode Then
                '   1740:
                LoadSPList(tAppointmentListURL, tAppointmentListName, tAppointmentListGUID, True)
                '   1750:
            Else
                '   1760:
                LoadSPList(tTaskListURL, tTaskListName, tTaskListGUID, True)
                '   1770:
            End If

            '   1780:
            For Each objOutlookField In objOutlookUnMappedFields.dicList.Values

                '   1790:
                For i = 0 To FPS.ActiveSheet.RowCount - 1

                    '   1800:
                    If FPS.ActiveSheet.GetText(i, 0) = objOutlookField.FieldCaption Then
                        '   1810:
                        FPS.ActiveSheet.SetText(i, 3, DicMappedFields(objOutlookField.FieldCaption))
                        '   1820:
                        Exit For
                        '   1830:
                    End If
                    '   1840:
                Next
                '   1850:
            Next
            '   1860:
        End If
        '   1870:
        Exit Sub
' Any error above is reported here and the method ends, skipping any remaining grid updates.
L16:
        '   1880:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.AutoCreateFields", "")

    End Sub

    ''' <summary>
    ''' Compares an internal column name against the fixed set of standard SharePoint column names.
    ''' AutoCreateFields tries to auto-map only list fields that pass this test.
    ''' </summary>
    Public Function IsPreDefinedSharPointListFields(strSharePointFieldName As String) As Boolean
        ' False is set first, so any name outside the Case list, such as a custom column, returns
        ' False.
        IsPreDefinedSharPointListFields = False

        Select Case strSharePointFieldName
            Case "Title", "Description", "Location", "EventDate", "DueDate", "EndDate", "V3Comments"
                IsPreDefinedSharPointListFields = True
        End Select
    End Function

End Class
