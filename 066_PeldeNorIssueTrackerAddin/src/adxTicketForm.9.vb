' Keeps an Outlook ticket form in step with the ticket data it shows. Grid custom fields, caller
' text boxes and date/time pickers are written into the Outlook item's user-defined fields through
' objFields, and the same controls are read back into a cDataEmpty snapshot. That snapshot drives
' both the technician reply email and the decision on which configured list a ticket is raised
' into. The methods share the form-level state ouiPostItem, objFields, the fps grid,
' objTeamSettings and blnJustLoaded, which suppresses write-backs while the form is loading. Each
' numbered statement works as a line label, so a failure reaches subGlobalErrorHandler with cWhere
' and Erl() identifying where it happened.
Imports PeldeNor.IssueTrackerHelper
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports Microsoft.Office.Interop.Outlook

Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm
#Region "Form controls"
#Region "Form variable declarations"

#End Region

#End Region

    ''' <summary>
    ''' Opens a draft reply to the assigned technicians but never sends it. It works only once the
    ''' ticket has an ID (TicketID &gt; 0); otherwise the user sees a popup. The draft is built from
    ''' GetTicketDataObject: its subject is "Re: " plus the local subject, and its body is the
    ''' TemplateEmailTechReply template with placeholders filled from the snapshot. Assigned
    ''' technicians go in To, and associated users go in CC when the team setting is non-zero. If no
    ''' technician has an email, no mail item is created at all. BodyFormat 2 is Outlook's HTML
    ''' format, which HTMLBody needs.
    ''' </summary>
    Private Sub cbEmailTechnicians_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEmailTechnicians.Click
        ' Passed with Erl() to subGlobalErrorHandler so that the error report names this routine.
        Const cWhere = "adxTicketForm.cbEmailTechnicians_Click"

10:     On Error GoTo L0

20:     If TicketID > 0 Then
30:         Dim objDataTicket As cDataEmpty = Nothing
40:         objDataTicket = GetTicketDataObject()

50:         If Not (objDataTicket Is Nothing) Then
60:             Dim strPrefixCode As String = ""
70:             strPrefixCode = mCommonCodes.GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, True)

80:             Dim strSubject As String = "Re: " & objDataTicket.strLocalSubject
90:             If InStr(strSubject, "") = 0 Then
100:                strSubject = strSubject & strPrefixCode
110:            End If

120:            Dim strTo As String = objDataTicket.objTechnicians.Emails

130:            Dim strCC As String = ""
140:            If objTeamSettings.intNotifyTechnicianAlertsToAssociatedUsers <> 0 Then
150:                strCC = Trim(objDataTicket.strLocalAssociatedUsers)
160:            End If

170:            If strTo <> "" Then
180:                Dim objNewMail As Object = oua.CreateItem(OlItemType.olMailItem)
190:                With objNewMail
200:                    .BodyFormat = 2
210:                    .HTMLBody = objDataTicket.ReplacePlaceHolderVariables(objTeamSettings.ReplyTemplates.GetValue("TemplateEmailTechReply"))

220:                    .Subject = strSubject
230:                    .To = strTo

240:                    If strCC <> "" Then
250:                        .CC = strCC
260:                    End If

270:                    .Display()
280:                End With
                End If
290:        End If
300:        objDataTicket = Nothing
310:    Else
320:        mPipes.PopupMessage(LANG_FEATURE_WORK_AFTER_TICKET_RAISED, "PeldeNor Issue Tracker")
330:    End If

340:    Exit Sub
' Error trap for the whole routine; Erl() returns the last numbered label reached before the
' failure.
L0:
350:    subGlobalErrorHandler(Err, Erl(), cWhere, "")

    End Sub

    ''' <summary>
    ''' Writes one grid row to the Outlook item's user-defined fields. Column 0 holds the field name
    ''' and column 1 the value, and the cell type of column 1 decides the conversion. Currency text
    ''' that fails to convert is stored as 0. A non-blank date is reformatted with DateToString, and
    ''' a blank date writes nothing. A checkbox is stored as 1 or 0, because CInt(True) is -1 and
    ''' Math.Abs turns it into 1, while False gives 0. Number and plain-text cells are stored as
    ''' their displayed text. Rows with a blank name are ignored.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(ByVal row As Integer)
        Const cWhere = "adxTicketForm.UpdateCustomFieldValueToOutlookItem"
10:     On Error GoTo L0

        ' Skipped while the form is loading, so filling the grid does not write every row straight
        ' back to the item.
        If blnJustLoaded Then Exit Sub

20:     Dim strFieldName As String = ""
30:     Dim strFieldValue As String = ""
40:     Dim numFieldValue As Double
50:     Dim datValue As Date = Nothing
60:     Dim blnFieldValue As Boolean

90:     With fps.ActiveSheet
100:        strFieldName = .GetText(row, 0)
120:        If Trim(strFieldName) <> "" Then
                ' The grid shows a display name, and the item stores the field under the name
                ' GetTITCustomFieldName returns for it.
                strFieldName = mOutlookCode.GetTITCustomFieldName(strFieldName)

130:            If TypeOf .Cells(row, 1).CellType Is CurrencyCellType Then
                    'for Currency 
140:                On Error Resume Next
150:                numFieldValue = .GetText(row, 1)
160:                If Err.Number Then
170:                    numFieldValue = 0
180:                End If

190:                Err.Clear()

200:                On Error GoTo L0
210:                mOutlookCode.subSetUserDefinedFieldValue(objFields, strFieldName, numFieldValue, VariantType.String, False, False)
220:            ElseIf TypeOf .Cells(row, 1).CellType Is DateTimeCellType Then
                    'For Date
230:                strFieldValue = Trim(.GetText(row, 1))
240:                If strFieldValue <> "" Then
250:                    datValue = mCommonCodes.fncNZ(.GetText(row, 1), VariantType.Date)
260:                    mOutlookCode.subSetUserDefinedFieldValue(objFields, strFieldName, mGlobalFunctions.DateToString(datValue), VariantType.String, False, False)
270:                End If
280:            ElseIf TypeOf .Cells(row, 1).CellType Is CheckBoxCellType Then
                    'For Boolean
290:                On Error Resume Next
300:                blnFieldValue = .GetText(row, 1)
310:                If Err.Number Then blnFieldValue = False
320:                mOutlookCode.subSetUserDefinedFieldValue(objFields, strFieldName, Math.Abs(CInt(blnFieldValue)), VariantType.String, False, False)

330:            ElseIf TypeOf .Cells(row, 1).CellType Is NumberCellType Then
340:                strFieldValue = .GetText(row, 1) 'Needs to save as strings and not as numbers
350:                mOutlookCode.subSetUserDefinedFieldValue(objFields, strFieldName, strFieldValue, VariantType.String, False, False)
360:            Else
                    'For Normal Plain Text
370:                strFieldValue = .GetText(row, 1)
380:                mOutlookCode.subSetUserDefinedFieldValue(objFields, strFieldName, strFieldValue, VariantType.String, False, False)
390:            End If
440:        End If
450:    End With

460:    Exit Sub
' Reached from any failing numbered line outside the Resume Next sections.
L0:
470:    subGlobalErrorHandler(Err, Erl(), cWhere, "")

    End Sub


    ''' <summary>
    ''' Fills the caller text boxes from a contact picked through GetUsersFromGAL_RDO and saves them
    ''' at once with UpdateToCallerFields. It then refreshes every grid row whose name contains
    ''' "Contact_". For example, a row named "Contact_Department" is asked for "Department" from the
    ''' contact, and the result is written into column 1 as text. Nothing changes if the picker
    ''' returns Nothing.
    ''' </summary>
    Private Sub cmdChooseCallerfromAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChooseCallerfromAD.Click
        Const cWhere = "NewIssueForm.cmdChooseCallerfromAD_Click"
10:     On Error GoTo L0

20:     Dim RDOmailUserReturn As cContact
30:     Dim i As Integer = 0
40:     Dim varReturned As Object
50:     Dim strSBS As String = ""
60:     RDOmailUserReturn = mPickContactsFromGAL.GetUsersFromGAL_RDO(True)

70:     If (RDOmailUserReturn IsNot Nothing) Then
80:         With RDOmailUserReturn
90:             txtCallerName.Text = .FullName
100:            txtCallerEmail.Text = .Email
110:            txtCallerPhone.Text = .ContactNumber
120:            cmbCompany.Text = .Company
130:            tbCallerMobile.Text = .MobileTelephoneNumber
140:            tbCallerAddress.Text = .BusinessAddress

                'Save the Ticket Caller fields
                UpdateToCallerFields()

                'update the contact field values in the tickettab custom fields
150:            If fps.ActiveSheet.NonEmptyRowCount > 0 Then
160:                For i = 0 To fps.ActiveSheet.RowCount - 1
170:                    strSBS = fps.ActiveSheet.GetText(i, 0)
180:                    If InStr(strSBS, "Contact_") > 0 Then
190:                        varReturned = RDOmailUserReturn.GetContactFieldValue(Replace(strSBS, "Contact_", ""))
200:                        fps.ActiveSheet.SetText(i, 1, CStr(varReturned))

210:                    End If
220:                Next i
230:            End If

240:        End With
        End If
250:    RDOmailUserReturn = Nothing

260:    Exit Sub
L0:
270:    subGlobalErrorHandler(Err, Erl(), cWhere, "")

    End Sub

    ''' <summary>
    ''' Copies the six caller controls into the fixed Ticket.Caller* user-defined fields as strings,
    ''' blanks included. Whatever the controls hold overwrites the stored values; nothing is merged.
    ''' </summary>
    Private Sub UpdateToCallerFields()
        Const cWhere = "NewIssueForm.UpdateToCallerFields"
10:     On Error GoTo L0

20:     mOutlookCode.subSetUserDefinedFieldValue(objFields, "Ticket.CallerName", txtCallerName.Text, VariantType.String, False, False)
30:     mOutlookCode.subSetUserDefinedFieldValue(objFields, "Ticket.CallerEmail", txtCallerEmail.Text, VariantType.String, False, False)
40:     mOutlookCode.subSetUserDefinedFieldValue(objFields, "Ticket.CallerPhone", txtCallerPhone.Text, VariantType.String, False, False)
50:     mOutlookCode.subSetUserDefinedFieldValue(objFields, "Ticket.CallerCompany", cmbCompany.Text, VariantType.String, False, False)
60:     mOutlookCode.subSetUserDefinedFieldValue(objFields, "Ticket.CallerMobile", tbCallerMobile.Text, VariantType.String, False, False)
70:     mOutlookCode.subSetUserDefinedFieldValue(objFields, "Ticket.CallerAddress", tbCallerAddress.Text, VariantType.String, False, False)

80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl(), cWhere, "")

    End Sub

    ''' <summary>
    ''' Joins the response date picker (date part) and response time picker (time part) into one
    ''' value and passes it to SetRespondByDate. Changes made while blnJustLoaded is set are
    ''' ignored.
    ''' </summary>
    Private Sub dtRespondByTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtResponseTime.ValueChanged
        If blnJustLoaded Then Exit Sub

        ' Switching the picker to Time format makes it show a time once the user has set one.
        dtResponseTime.Format = DateTimePickerFormat.Time

        ' FormatDateTime uses the current culture. A date showing day D and a time of 14:30:15
        ' become the text "D 14:30:15" in the short-date and long-time forms, which
        ' GetCuluturedDate then turns back into a DateTime.
        Dim dteFullRespondDate As DateTime = mFileHandling.GetCuluturedDate(FormatDateTime(dtResponseDate.Value, DateFormat.ShortDate) & " " & FormatDateTime(dtResponseTime.Value, DateFormat.LongTime))

        SetRespondByDate(dteFullRespondDate)
    End Sub

    ''' <summary>
    ''' Same combine step as the response picker, but for the due date and time, passed to
    ''' SetDueDate.
    ''' </summary>
    Private Sub dtpDueTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDueTime.ValueChanged
        If blnJustLoaded Then Exit Sub

        dtpDueTime.Format = DateTimePickerFormat.Time

        Dim dteFullDueDate As DateTime = mFileHandling.GetCuluturedDate(FormatDateTime(dtpDueDate.Value, DateFormat.ShortDate) & " " & FormatDateTime(dtpDueTime.Value, DateFormat.LongTime))

        SetDueDate(dteFullDueDate)
    End Sub

    ''' <summary>
    ''' Raises the ticket from its originating email. The origin email's entry ID and store ID come
    ''' from the item's user-defined fields. The list key is chosen in this order: a key already set
    ''' on the form, then the Ticket.SharePointListKey field, then the first configured mail list.
    ''' If the stored key is not found in DicList, the error is cleared and objConfiguredList keeps
    ''' its earlier value. blnRaised is set before the raise call whether or not a key is found. An
    ''' empty key ends in a popup instead of a raise.
    ''' </summary>
    Private Sub AddUpdateTicketOutlookToSharePoint()
        Const cWhere = "adxTicketForm.AddUpdateTicketOutlookToSharePoint"
10:     On Error GoTo L0
20:     Dim objRDOMail As String = ""
30:     Dim strStoreID As String = ""

40:     objRDOMail = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.OriginEmailEntryID", VariantType.String, "")
50:     strStoreID = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.OriginEmailStoreID", VariantType.String, "")

60:     blnRaised = True

70:     If strConfiguredListKey = "" Then
80:         strConfiguredListKey = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.SharePointListKey", VariantType.String, "")
            'if key specified, then we need to use that list.
90:         If strConfiguredListKey <> "" Then
100:            On Error Resume Next
110:            objConfiguredList = objTeamSettings.objConfiguredListsMail.DicList(strConfiguredListKey)
120:            Err.Clear()
130:        Else
140:            If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
150:                objConfiguredList = objTeamSettings.objConfiguredListsMail.GetFirst
160:                strConfiguredListKey = mCommonCodes.GetKeyFromConfiguredListObject(objConfiguredList)
170:            End If
                'try default
180:        End If
190:    End If

200:    If strConfiguredListKey <> "" Then
210:        RaiseNewTicketInSharePointFromOutlookEmail(strConfiguredListKey,
                                                       ouiPostItem, strStoreID, objRDOMail, blnDirectMode, blnSendAlert, blnInstantAlert)
220:    Else
230:        mPipes.PopupMessage("strConfiguredListKey is empty", "PeldeNor Issue Tracker")
240:    End If

250:    Exit Sub
' Errors from the key lookup or the raise call end here.
L0:
260:    subGlobalErrorHandler(Err, Erl(), cWhere, "")
    End Sub

    ''' <summary>
    ''' Builds a fresh cDataEmpty snapshot of the ticket from the form controls and the item's
    ''' user-defined fields, for callers such as cbEmailTechnicians_Click. Category, type and status
    ''' come from the free-entry "Own" combos when the team settings allow them. Completed, created,
    ''' first-response and received dates are read only when their companion text (or "S" string
    ''' field) is non-blank, and otherwise stay unset. Due and response dates are left unset while
    ''' the date picker is in Custom format. Otherwise they join the date with the hour and minute,
    ''' so 14:30:45 becomes 14:30:00.
    ''' </summary>
    Public Function GetTicketDataObject() As cDataEmpty
        Const cWhere = "adxTicketForm.GetTicketDataObject"

10:     On Error GoTo L1

20:     Dim objBlankData As New cDataEmpty

        ' Row index for the custom-field loop below.
        Dim i As Long

30:     With objBlankData
40:         .strLocalPrefixCodeTicketID = txtPrefix.Text
50:         .TicketID = mCommonCodes.fncNZ(lblTicketID.Tag, VariantType.Integer)

60:         If objTeamSettings.intAllowOwnProblemCategoryTypeValue Then
70:             .strLocalProblemCategory = cboProblemCategoryOwn.Text
80:             .strLocalProblemType = cboProblemTypeOwn.Text
90:         Else
100:            .strLocalProblemCategory = cboProblemCategory.Text
110:            .strLocalProblemType = cboProblemType.Text
120:        End If

130:        If objTeamSettings.intAllowOwnProblemStatusValue Then
140:            .strLocalProblemStatus = cboProblemStatusOwn.Text
150:        Else
160:            .strLocalProblemStatus = cboProblemStatus.Text
170:        End If

180:        .strLocalCallerName = txtCallerName.Text
190:        .strLocalCallerEmail = txtCallerEmail.Text
200:        .strLocalAssociatedUsers = Trim(tbCCUsers.Text)

210:        If tbCompletedOn.Text <> "" Then
220:            Dim strCompletedOn As String = ""
230:            strCompletedOn = CStr(mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.CompletedOnS", VariantType.String, ""), VariantType.Char))
240:            If strCompletedOn <> "" Then
250:                .CompletedDate = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.CompletedOn", VariantType.Date, "")
260:            End If
270:        End If

280:        .strLocalCallerContactNumber = txtCallerPhone.Text
290:        .strLocalCallerCompanyName = cmbCompany.Text
300:        .strLocalCallerMobile = tbCallerMobile.Text
310:        .strLocalCallerAddress = tbCallerAddress.Text
320:        .strLocalServiceLevel = cmbServiceLevel.Text
330:        .intLocalTotalTimeSpent = mCommonCodes.fncNZ(txtTotalTimeSpent.Text, VariantType.Double)
340:        .strLocalSubject = ouiPostItem.Subject

350:        .blnLocalMarkResolved = blnResolved
360:        .blnLocalRejected = blnRejected

370:        If tbDateCreated.Text <> "" Then
380:            .CreatedDate = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.CreatedOn", VariantType.Date, "")
390:        End If

400:        Dim strUTCDiffTime As String = ""
410:        strUTCDiffTime = CStr(mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.FirstResponseTimeS", VariantType.String, ""), VariantType.Char))
420:        If strUTCDiffTime <> "" Then
430:            .FirstResponseTime = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.FirstResponseTime", VariantType.Date, "")
440:        End If

450:        Dim strTimeString As String
460:        strTimeString = CStr(mCommonCodes.fncNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.ReceivedTimeS", VariantType.String, ""), VariantType.Char))
470:        If strTimeString <> "" Then
480:            .ReceivedTime = mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.ReceivedTime", VariantType.Date, "")
490:        End If

500:        .objTechnicians = AssignedTechnicians


510:        .strLocalIssueDescription = mRedemption.GetSafeBodyFromOutlookItem(ouiPostItem, False)


520:        If dtpDueDate.Format <> DateTimePickerFormat.Custom Then
530:            .DueDate = DateSerial(Year(dtpDueDate.Value), Month(dtpDueDate.Value), Day(dtpDueDate.Value)) & " " & TimeSerial(Hour(dtpDueTime.Value), Minute(dtpDueTime.Value), 0)
540:        End If

550:        If dtResponseDate.Format <> DateTimePickerFormat.Custom Then
560:            .ResponseDate = DateSerial(Year(dtResponseDate.Value), Month(dtResponseDate.Value), Day(dtResponseDate.Value)) & " " & TimeSerial(Hour(dtResponseTime.Value), Minute(dtResponseTime.Value), 0)
570:        End If

580:        If objSelectedConfigureList.Mappings.dicList.ContainsKey("TimeSpent") Then
590:            .intLocalTimeSpent = mCommonCodes.fncNZ(txtTimeSpent.Text, VariantType.Double)
600:        End If


610:        .intLocalRate = mCommonCodes.fncNZ(txtRate.Text, VariantType.Double)
620:        .strLocalCompletedBy = tbCompletedBy.Text

630:        .strLocalImportance = cmbImportance.Text

650:        Dim strUDFName As String = ""
660:        Dim strUDFValue As String = ""

680:        .dicCustomFields = New Dictionary(Of String, cNameValuePair)

            ' Now for Configured Custom Fields List
690:        If fps.ActiveSheet.NonEmptyRowCount > 0 Then
700:            For i = 0 To fps.ActiveSheet.NonEmptyRowCount - 1

710:                strUDFName = fps.ActiveSheet.GetText(i, 0)
720:                strUDFValue = fps.ActiveSheet.GetText(i, 1)

730:                If Trim(strUDFName) <> "" Then
740:                    Dim objCustomFieldNameValue As New cNameValuePair()
750:                    objCustomFieldNameValue.FieldName = Trim(strUDFName)

                        'for Currency 
760:                    If TypeOf fps.ActiveSheet.Cells(i, 1).CellType Is CurrencyCellType Then
770:                        On Error Resume Next
780:                        strUDFValue = CDbl(fps.ActiveSheet.GetText(i, 1))
790:                        If Err.Number Then
800:                            strUDFValue = "0"
810:                        End If

820:                        Err.Clear()
830:                    Else
840:                        strUDFValue = fps.ActiveSheet.GetText(i, 1)
850:                    End If

860:                    objCustomFieldNameValue.FieldValue = Trim(strUDFValue)
870:                    If Not .dicCustomFields.ContainsKey(objCustomFieldNameValue.FieldName) Then
880:                        .dicCustomFields.Add(objCustomFieldNameValue.FieldName, objCustomFieldNameValue)
890:                    End If
900:                End If
910:            Next i
920:        End If

930:    End With

940:    Return objBlankData
950:    Exit Function
' After an error no Return runs, so the function gives back Nothing; callers must check for that,
' as cbEmailTechnicians_Click does.
L1:
960:    subGlobalErrorHandler(Err, Erl(), cWhere, "")

    End Function

End Class
