' Provides an editor for notification e-mail templates. A combo box picks the template, an HTML
' editor and a subject box edit it, and a spreadsheet control lists the placeholder variables that
' may be inserted. On load the grid is laid out, templates are read from the
' tNotificationTemplates table into a working copy with defaults filled in, and the combo is
' filled from mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY. HTMLEditor.Tag holds the index of the
' template on screen, so switching templates first writes the editor back under that index before
' loading the new one. Edits stay in the working copy until Save replaces the global templates and
' persists them.
Imports PeldeNor.PersonalTimeSheetCommon

Public Class frmTemplates

    Private Const FORM_CAPTION As String = "Administration Panel : "
    ''' <summary>
    ''' Working copy of the templates, shared by loading, switching and saving; the global settings
    ''' see it only when SaveGlobalSettings assigns it.
    ''' </summary>
    Private tmpMessageTemplates As cMessageTemplates
    ''' <summary>
    ''' Names and descriptions are paired by position: PopulateList gives the nth name the nth
    ''' CrLf-separated line of TAGS_REPORTED_ITEM_DESC as its note, so a new tag needs its
    ''' description added at the same place.
    ''' </summary>
    Const TAGS_REPORTED_ITEM = "TTO_REPORTED_ID;TTO_PROJECT;TTO_ACTIVITY;TTO_CREATION_TIME;TTO_SUBJECT;TTO_COMPANIES;TTO_CATEGORIES;TTO_BILLINGINFORMATION;TTO_DURATION;TTO_BODY;TTO_START;TTO_DUE_OR_END;TTO_REPORTED_DATE;TTO_MEMBER;TTO_TOTALCOST;TTO_MANAGER;TTO_NOW;TTO_REPORTED_BY;TTO_HOURS"
    Const TAGS_REPORTED_ITEM_DESC = "Unique Identification Number of the reported item" & vbCrLf & "Project under which the item is reported under" & vbCrLf & "Activity of the Project under which the item is reported under" & vbCrLf & "Creation date/time of the reported item" & vbCrLf & "Subject of the reported item" & vbCrLf & "Outlook Companies value of the reported item" & vbCrLf & "Outlook Categories value of the reported item" & vbCrLf & "Outlook Billing Information value of the reported item" & vbCrLf & "Duration or time work on the item" & vbCrLf & "The Outlook body/note descriptio value of the item" & vbCrLf & "The Start date/time of the item" & vbCrLf & "The due or end date of the item" & vbCrLf & "The reported date/time of the item" & vbCrLf & "The member (user) who is reporting the item" & vbCrLf & "The Total Cost of the reported item" & vbCrLf & "The user/staff incharge of the project under which the item is reported" & vbCrLf & "The current date/time" & vbCrLf & "The member who has reported the item" & vbCrLf & "Billable Hours"

    ''' <summary>
    ''' Sets the grid up as one read-only-style column with no row header, sized to the control less
    ''' a small margin, then fills it with the placeholder list.
    ''' </summary>
    Public Sub subSetCaptions()
10:     On Error Resume Next
        Dim oSheet As FarPoint.Win.Spread.SheetView
20:     oSheet = fpsTags.ActiveSheet
30:     oSheet.ColumnCount = 1
40:     oSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal
50:     oSheet.RowHeaderVisible = False
60:     oSheet.ColumnHeader.Cells(0, 0).Text = "Placeholder Variables"
70:     oSheet.Columns(0).Width = fpsTags.Width - 25
80:     oSheet = Nothing
90:     EnabledFullConstant(1)
100:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes one row per keyword with its description as a sticky note. With a single keyword
    ''' (upper bound 0), the whole strings go into row 0 instead of looping.
    ''' </summary>
    Public Sub PopulateList(strKeywords As String, strKeywordsDescription As String)
10:     'Populates the list with the keywords and its corresponding descriptions
20:     'parameters:    
        '               strKeywords ~ String; Placeholder Variables separated  by ; from Notifications
        '               strKeywordsDescription ~ Decriptions or above variables separated by CrLf
30:     'returns:       Nothing
40:     'date created:  April 22, 2009
50:
60:     On Error GoTo EH
        Dim Array1, Array2
        Dim max As Integer
        Dim lngIndex As Integer
70:     Array1 = Split(strKeywords, ";")
80:     max = UBound(Array1)
90:     fpsTags.ActiveSheet.RowCount = max + 1
100:    fpsTags.ActiveSheet.ClearRange(0, 0, 50, 0, True)
110:    If max > 0 Then
120:        Array2 = Split(strKeywordsDescription, vbCrLf)
            Dim max2 As Integer
130:        max2 = UBound(Array2)
140:        For lngIndex = LBound(Array1) To UBound(Array1)
150:            fpsTags.ActiveSheet.SetText(lngIndex, 0, Array1(lngIndex))
160:            fpsTags.ActiveSheet.Cells(lngIndex, 0).Note = Array2(lngIndex)
170:            fpsTags.ActiveSheet.Cells(lngIndex, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
180:            fpsTags.ActiveSheet.Cells(lngIndex, 0).Locked = True
190:
            Next
200:
        Else
210:        fpsTags.ActiveSheet.SetText(0, 0, strKeywords)
220:        fpsTags.ActiveSheet.Cells(0, 0).Note = strKeywordsDescription
230:        fpsTags.ActiveSheet.Cells(lngIndex, 0).NoteStyle = FarPoint.Win.Spread.NoteStyle.StickyNote
240:
        End If
250:    Exit Sub
' Any failure shows the raw keyword and description strings in a message box rather than going to
' the global error handler.
EH:
260:    If Err.Number Then
270:        MsgBox(strKeywords & vbCrLf & strKeywordsDescription)
280:
        End If
290:
    End Sub

    ''' <summary>
    ''' Order matters: the template still on screen is saved under the old Tag index before the
    ''' subject and body are reloaded, and Tag is only moved to the new index at the end.
    ''' </summary>
    Private Sub cmbTemplate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTemplate.SelectedIndexChanged
10:
20:
        Try
30:         subSaveTemplate(CStr(HTMLEditor.Tag))
40:         txtSubject.Enabled = True
50:         txtSubject.Text = ""
60:         Select Case cmbTemplate.SelectedIndex
                Case 0
70:                 EnabledFullConstant(1)
80:                 txtSubject.Text = CStr(tmpMessageTemplates.GetValue("tpoNotifyManagerWhenMemberReportsSubject"))
240:
                Case 1
250:                EnabledFullConstant(1)
260:                txtSubject.Text = CStr(tmpMessageTemplates.GetValue("tpoNotifyManagerWhenReportDeletedSubject"))
390:
                Case 2
400:                EnabledFullConstant(1)
410:                txtSubject.Text = CStr(tmpMessageTemplates.GetValue("tpoNotifyManagerWhenMemberUpdatesSubject"))

                ' Template 3 has no subject key, so the subject box is disabled and left blank.
                Case 3
                    EnabledFullConstant(1)
                    txtSubject.Enabled = False
450:
                Case Else
460:
            End Select
470:        Dim strHTML As String = CStr(tmpMessageTemplates.GetValue(mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(cmbTemplate.SelectedIndex)))
480:        HTMLEditor.HTML = strHTML
490:        HTMLEditor.Visible = True
500:        HTMLEditor.Tag = cmbTemplate.SelectedIndex
510:
        Catch ex As Exception
520:        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fTemplates.lstTemplates.Click", "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads stored templates, fills defaults, then fills the combo in the order of
    ''' TTO_MESSAGETEMPLATE_DISPLAY so that combo index and template index match.
    ''' </summary>
    Public Sub subGetSettings()
10:     On Error GoTo EH
        Dim intIndex As Integer
        Dim strTemplate As String
        Dim strHTML As String
20:
30:
40:
50:     tmpMessageTemplates = New cMessageTemplates
        ' The first display entry's text from the global settings then fills the editor, and the
        ' member-reports subject fills the subject box, after selection 0 has raised the change
        ' event.
        tmpMessageTemplates.FromRecordset(mDBFunctions.fncReturnDBRecordset("SELECT * FROM tNotificationTemplates", Nothing, True, False))
70:     mDataStructure.subLoadDefaultTemplates(tmpMessageTemplates)
80:     For intIndex = LBound(mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY) To UBound(mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY)
90:         strTemplate = mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(intIndex)
100:        cmbTemplate.Items.Add(strTemplate)
110:
        Next
120:    HTMLEditor.Tag = "0"
130:    cmbTemplate.SelectedIndex = 0
140:    strHTML = CStr(mGlobalVariables.objGlobalSettings.MessageTemplates.GetValue(mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(0)))
150:    HTMLEditor.HTML = strHTML
160:    txtSubject.Text = CStr(mGlobalVariables.objGlobalSettings.MessageTemplates.GetValue("tpoNotifyManagerWhenMemberReportsSubject"))
170:    Exit Sub
EH:
180:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "fTemplates.LoadSettings", "")
    End Sub

    ''' <summary>
    ''' Builds a leading-semicolon list of custom field tags (CF_) followed by custom list tags
    ''' (CL_), upper-cased, ready to append to TAGS_REPORTED_ITEM. Example: field "Client" and list
    ''' "Region" give ";CF_CLIENT;CL_REGION"; with none, the result is "".
    ''' </summary>
    Private Function GetCustomFieldsVariables() As String
10:     On Error GoTo EH
20:     Dim strVariables As String = ""
        Dim oField As cCustomField
        Dim oList As cCustomList
30:
40:     For Each oField In mGlobalVariables.objGlobalSettings.objCustomFields.dicList.Values
50:         If strVariables = "" Then
60:             strVariables = "CF_" & UCase(oField.Name)
70:
            Else
80:             strVariables = strVariables & ";CF_" & UCase(oField.Name)
90:
            End If
100:
        Next
110:
120:    For Each oList In mGlobalVariables.objGlobalSettings.objCustomLists.DicList.Values
130:        If strVariables = "" Then
140:            strVariables = "CL_" & UCase(oList.Name)
150:
            Else
160:            strVariables = strVariables & ";CL_" & UCase(oList.Name)
170:
            End If
180:
        Next
190:    If strVariables <> "" Then
200:        strVariables = ";" & strVariables
210:
        End If
220:    Return strVariables
EH:
240:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "fTemplates.GetCustomFieldsVariables", "")
    End Function

    ''' <summary>
    ''' Flushes the editor into the working copy, makes that copy the global template set and
    ''' persists only the NotificationTemplates section. Returns True unless an error reaches the
    ''' handler.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo EH
20:     subSaveTemplate(CStr(HTMLEditor.Tag))
30:     SaveGlobalSettings = True
40:     mGlobalVariables.objGlobalSettings.MessageTemplates = tmpMessageTemplates
50:     mGlobalVariables.objGlobalSettings.SaveGlobalSettings(eAdminSections.NotificationTemplates)
60:     Exit Function
EH:
70:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "SaveGlobalSettings", "")
    End Function

    ''' <summary>
    ''' Takes the index as a string because it comes from HTMLEditor.Tag. An empty, non-numeric or
    ''' -1 value (no selection) saves nothing.
    ''' </summary>
    Public Sub subSaveTemplate(strTemplate As String)
10:
20:
30:
40:     On Error GoTo EH
50:     If strTemplate = "" Then Exit Sub
        Dim intTemplate As Integer
60:     If IsNumeric(strTemplate) Then
70:         intTemplate = CInt(strTemplate)
80:
        Else
90:         Exit Sub
        End If
110:    If intTemplate = -1 Then Exit Sub
120:    Select Case intTemplate
            ' Only templates 0 to 2 carry a subject; any other index saves the body alone.
            Case 0
130:            tmpMessageTemplates.SetValue("tpoNotifyManagerWhenMemberReportsSubject", txtSubject.Text)
140:
            Case 1
150:            tmpMessageTemplates.SetValue("tpoNotifyManagerWhenReportDeletedSubject", txtSubject.Text)
160:
            Case 2
170:            tmpMessageTemplates.SetValue("tpoNotifyManagerWhenMemberUpdatesSubject", txtSubject.Text)
180:
        End Select
        ' The body is stored under the template's display name, the same key the change handler
        ' reads it back with.
        Dim strHTML As String = HTMLEditor.HTML
190:    tmpMessageTemplates.SetValue(mDataStructure.TTO_MESSAGETEMPLATE_DISPLAY(intTemplate), strHTML)
200:    Exit Sub
EH:
210:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "fTemplates.SaveTemplate", "")
    End Sub

    ''' <summary>
    ''' Appends the custom variables to the fixed tags. Their descriptions are the same names, since
    ''' replacing ";" with CrLf lines them up: ";CF_CLIENT" yields a new line "CF_CLIENT" after
    ''' "Billable Hours".
    ''' </summary>
    Private Sub EnabledFullConstant(intTemplate As Integer)
10:     On Error Resume Next
20:     Dim strCustomVariables As String = GetCustomFieldsVariables()
30:     PopulateList(TAGS_REPORTED_ITEM & strCustomVariables, TAGS_REPORTED_ITEM_DESC & Replace(strCustomVariables, ";", vbCrLf))
190:    Err.Clear()
    End Sub

    ''' <summary>
    ''' The grid must be laid out before settings load, because loading selects a template and
    ''' repopulates the list; errors in either step are swallowed.
    ''' </summary>
    Private Sub frmTemplates_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error Resume Next
20:     subSetCaptions()
30:     subGetSettings()
40:     Me.Text = "Administration Panel : Notification Templates"
50:     Err.Clear()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        SaveGlobalSettings()
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Closes without saving, so changes held only in the working copy are dropped.
    ''' </summary>
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub fpsTags_KeyPress(sender As Object, e As KeyPressEventArgs) Handles fpsTags.KeyPress
        ' Replacing every typed character with Chr(0) stops keyboard edits to the placeholder
        ' list.
        e.KeyChar = Chr(0)
    End Sub
End Class
