' Gathers the ticket form's current values into a cDataEmpty object, writes individual edits back
' to the Outlook item's user-defined fields, and sends double-clicks on unmapped field displays to
' the admin mapping screen. GetTicketDataObject reads controls, team settings and objFields, while
' the change and leave handlers write through subSetUserDefinedFieldValue to the same objFields.
' Some handlers return early while blnJustLoaded is set, so that filling the controls does not
' write the values straight back. Each method numbers its lines so that Erl can pass the position
' of a failure to subGlobalErrorHandler.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.TeamIssueTrackerHelper

Imports FarPoint.Win.Spread.CellType

Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

    ''' <summary>
    ''' Copies the form state into a new cDataEmpty and returns it. If an error reaches ErrLabel,
    ''' the Return is skipped, so the caller gets Nothing after the global handler has run.
    ''' </summary>
    Public Function GetTicketDataObject() As cDataEmpty
        On Error GoTo ErrLabel
10:

        ' Declarations
        Dim objData As New TeamIssueTrackerHelper.cDataEmpty
        Dim intX As Long
        Dim strFirstResponseTime As String
        Dim strReceived As String
        Dim strFieldName As String
        Dim strFieldValue As String
        Dim strCustomFieldName As String
        Dim strCustomFieldValue As String
        Dim pair As cNameValuePair


20:
30:
        With objData
40:
            .strLocalPrefixCodeTicketID = txtPrefix.Text
50:
            ' The ticket ID comes from the label's Tag, not from its visible text.
            .TicketID = fncNZ(lblTicketID.Tag, VariantType.Integer)
60:
            ' Any nonzero team setting counts as true here and selects the "Own" combo pair.
            ' Otherwise the standard category and type combos are read.
            If objTeamSettings.intAllowOwnProblemCategoryTypeValue Then
70:
                .strLocalProblemCategory = cboProblemCategoryOwn.Text
80:
                .strLocalProblemType = cboProblemTypeOwn.Text
90:
            Else
100:
                .strLocalProblemCategory = cboProblemCategory.Text
110:
                .strLocalProblemType = cboProblemType.Text
120:
            End If
130:
            ' Status follows the same rule with its own setting, so category/type and status can
            ' come from different combo sets.
            If objTeamSettings.intAllowOwnProblemStatusValue Then
140:
                .strLocalProblemStatus = cboProblemStatusOwn.Text
150:
            Else
160:
                .strLocalProblemStatus = cboProblemStatus.Text
170:
            End If
180:
            .strLocalCallerName = txtCallerName.Text
190:
            .strLocalCallerEmail = txtCallerEmail.Text
200:
            ' The completed date is taken only when the text box shows something and the companion
            ' string field "Ticket.CompletedOnS" is non-empty. The date itself is read from
            ' "Ticket.CompletedOn" on the item, not parsed from the text box.
            If tbCompletedOn.Text <> "" Then
210:
                Dim blnReceivedTime As String = ""
220:
                blnReceivedTime = fncNZ(funcGetUserDefinedFieldValue(objFields, "Ticket.CompletedOnS", VariantType.String, ""), VariantType.Char)
230:
                If blnReceivedTime <> "" Then
240:
                    .CompletedDate = funcGetUserDefinedFieldValue(objFields, "Ticket.CompletedOn", VariantType.Date, "")
250:
                End If
260:
            End If
270:
            .strLocalCallerContactNumber = txtCallerPhone.Text
280:
            .strLocalCallerCompanyName = cmbCompany.Text
290:
            .strLocalCallerMobile = tbCallerMobile.Text
300:
            .strLocalCallerAddress = tbCallerAddress.Text
310:
            .strLocalServiceLevel = cmbServiceLevel.Text
320:
            ' The total time is converted to Double through fncNZ rather than read as raw text.
            .intLocalTotalTimeSpent = fncNZ(txtTotalTimeSpent.Text, VariantType.Double)
330:
            ' The subject and, further down, the description come from the Outlook item itself,
            ' not from a form control.
            .strLocalSubject = ouiPostItem.Subject
340:
            .blnLocalMarkResolved = blnResolved
350:
            .blnLocalRejected = blnRejected


360:
            strFirstResponseTime = ""
370:
            ' The first response time is read only when its string companion field holds a value,
            ' so CompletedDate, FirstResponseTime and ReceivedTime stay unset on a fresh ticket.
            strFirstResponseTime = fncNZ(funcGetUserDefinedFieldValue(objFields, "Ticket.FirstResponseTimeS", VariantType.String, ""), VariantType.Char)
380:
            If strFirstResponseTime <> "" Then
390:
                .FirstResponseTime = funcGetUserDefinedFieldValue(objFields, "Ticket.FirstResponseTime", VariantType.Date, "")
400:
            End If
410:


420:
            ' Unlike the completed date, the received time does not depend on any text box and
            ' relies only on the string field.
            strReceived = fncNZ(funcGetUserDefinedFieldValue(objFields, "Ticket.ReceivedTimeS", VariantType.String, ""), VariantType.Char)
430:
            If strReceived <> "" Then
440:
                .ReceivedTime = funcGetUserDefinedFieldValue(objFields, "Ticket.ReceivedTime", VariantType.Date, "")
450:
            End If


460:
            .objTechnicians = AssignedTechnicians
470:
            ' The body is fetched through the mRedemption helper with False as its second
            ' argument, instead of reading the item's Body directly.
            .strLocalIssueDescription = TeamIssueTrackerHelper.mRedemption.GetSafeBodyFromOutlookItem(ouiPostItem, False)
480:
            ' A picker left in Custom format is treated as holding no date, so DueDate is not
            ' assigned. Otherwise the date part comes from dtpDueDate and the time from dtpDueTime
            ' with seconds dropped (14:37:52 becomes 14:37:00). The two are joined as text and
            ' converted to the property's type.
            If dtpDueDate.Format <> DateTimePickerFormat.Custom Then
490:
                .DueDate = DateSerial(Year(dtpDueDate.Value), Month(dtpDueDate.Value), Microsoft.VisualBasic.DateAndTime.Day(dtpDueDate.Value)) & " " & TimeSerial(Hour(dtpDueTime.Value), Minute(dtpDueTime.Value), 0)
500:
            End If
510:
            ' The response date is built the same way as the due date, from its own date and time
            ' pickers.
            If dtResponseDate.Format <> DateTimePickerFormat.Custom Then
520:
                .ResponseDate = DateSerial(Year(dtResponseDate.Value), Month(dtResponseDate.Value), Microsoft.VisualBasic.DateAndTime.Day(dtResponseDate.Value)) & " " & TimeSerial(Hour(dtResponseTime.Value), Minute(dtResponseTime.Value), 0)
530:
            End If
540:
            ' Time spent is copied only when the selected configured list has a "TimeSpent"
            ' mapping. Rate on the next line is copied every time.
            If objSelectedConfigureList.Mappings.dicList.ContainsKey("TimeSpent") Then
550:
                .intLocalTimeSpent = fncNZ(txtTimeSpent.Text, VariantType.Double)
560:
            End If
570:
            .intLocalRate = fncNZ(txtRate.Text, VariantType.Double)


580:

590:
            strFieldName = ""
600:
            strFieldValue = ""
610:
            strCustomFieldName = ""
620:
            strCustomFieldValue = ""


630:

640:
            ' A fresh dictionary is made on each call, so custom fields from an earlier snapshot
            ' never carry over.
            .dicCustomFields = New Dictionary(Of String, TeamIssueTrackerHelper.cNameValuePair)
650:
            ' The rows walked are 0 to NonEmptyRowCount - 1. In each row, columns 0/1 hold one
            ' name/value pair and columns 2/3 hold a second, so one row can add up to two entries.
            If fps.ActiveSheet.NonEmptyRowCount > 0 Then
660:
                For intX = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
670:
                    strFieldName = fps.ActiveSheet.GetText(intX, 0)
680:
                    strFieldValue = fps.ActiveSheet.GetText(intX, 1)
690:
                    strCustomFieldName = fps.ActiveSheet.GetText(intX, 2)
700:
                    strCustomFieldValue = fps.ActiveSheet.GetText(intX, 3)
710:
                    ' A row whose column 0 is blank or only spaces adds nothing from its first
                    ' pair, but its columns 2/3 are still checked below.
                    If Trim(strFieldName) <> "" Then
720:
                        pair = New TeamIssueTrackerHelper.cNameValuePair
730:
                        pair.FieldName = Trim(strFieldName)
740:
                        ' The text of a currency cell is normalised through Double and back to a
                        ' string. If that conversion fails, for example on text like "abc", the
                        ' value becomes "0" instead of raising an error.
                        If TypeOf fps.ActiveSheet.Cells(intX, 1).CellType Is CurrencyCellType Then
750:
                            ' Once Resume Next is set it stays in effect for the rest of this
                            ' call, including later rows and the code after the loop, so ErrLabel
                            ' is no longer reached.
                            On Error Resume Next
760:
                            strFieldValue = CStr(CDbl(fps.ActiveSheet.GetText(intX, 1)))
770:
                            If Err.Number Then
780:
                                strFieldValue = "0"
790:
                            End If
800:
                            ' Clearing here stops an error from one currency cell from making the
                            ' Err.Number test on a later row report a failure.
                            Err.Clear()
810:
                        Else
820:
                            strFieldValue = fps.ActiveSheet.GetText(intX, 1)
830:
                        End If
840:
                        pair.FieldValue = Trim(strFieldValue)
850:
                        ' The first occurrence of a name wins and later duplicates are dropped.
                        ' The default comparer is case-sensitive, so "Status" and "status" are
                        ' stored as separate entries.
                        If Not objData.dicCustomFields.ContainsKey(pair.FieldName) Then
860:
                            objData.dicCustomFields.Add(pair.FieldName, pair)
870:
                        End If
880:
                    End If
890:
                    ' The custom name is trimmed only after this test, so a name of only spaces
                    ' passes it and is stored under an empty key.
                    If strCustomFieldName <> "" Then
900:
                        pair = New TeamIssueTrackerHelper.cNameValuePair
910:
                        pair.FieldName = Trim(strCustomFieldName)
920:
                        pair.FieldValue = Trim(strCustomFieldValue)
930:
                        If Not objData.dicCustomFields.ContainsKey(pair.FieldName) Then
940:
                            objData.dicCustomFields.Add(pair.FieldName, pair)
950:
                        End If
960:
                    End If
970:
                Next
980:
            End If


990:
        End With
        Return objData
1000:
        Exit Function
ErrLabel:
1010:
        subGlobalErrorHandler(Err, Erl, "adxTicketForm.GetTicketDataObject", "")
    End Function

    ''' <summary>
    ''' Removes every technician shown in the list box from AssignedTechnicians and then rewrites
    ''' both technician fields on the item. Nothing is written when the list is already empty.
    ''' </summary>
    Private Sub cmdClearAllAssignedTech_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearAllAssignedTech.Click
        On Error GoTo ErrLabel
10:

20:

30:
        If lbTechnicians.Items Is Nothing Then Exit Sub
40:
        If lbTechnicians.Items.Count > 0 Then
50:
            For intX As Integer = 0 To lbTechnicians.Items.Count - 1
60:
                ' Keys are looked up trimmed and in lower case, so removal matches the way names
                ' are keyed in dicList. This must run before Items.Clear, because the names are
                ' read from the list box items.
                AssignedTechnicians.dicList.Remove(Trim(LCase(lbTechnicians.Items(intX))))
70:
            Next
80:
            lbTechnicians.Items.Clear()
90:
            ' Both fields are rebuilt from what remains in AssignedTechnicians, so any entry in
            ' dicList that was not shown in the list box stays in "Ticket.Technicians" and
            ' "Ticket.Technicians2".
            subSetUserDefinedFieldValue(objFields, "Ticket.Technicians", AssignedTechnicians.Names, VariantType.String, False, False)
            subSetUserDefinedFieldValue(objFields, "Ticket.Technicians2", AssignedTechnicians.ToNameEmailList, VariantType.String, False, False)
100:
        End If
110:
        Exit Sub
ErrLabel:
120:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.cmdClearAllAssignedTech_Click", "")
    End Sub

    ''' <summary>
    ''' Opens the mapping screen for strFieldName only in admin mode, and only when the displayed
    ''' value contains LANG_NOT_MAPPED followed by a colon. Empty text or a real value does nothing.
    ''' </summary>
    Private Sub LaunchMappingForUnamppedField(ByVal strVal As String, ByVal strFieldName As String)
        On Error GoTo ErrLabel
10:

40:
        If AdminMode() Then
60:
            If strVal <> "" Then
70:
                If InStr(strVal, LANG_NOT_MAPPED & ":") > 0 Then
90:
                    Call subShowMappingForParticularList(strConfiguredListKey, strFieldName)
100:
                End If
110:
            End If
120:
        End If
130:
        Exit Sub
ErrLabel:
140:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.LaunchMappingForUnamppedField", "")
    End Sub
    ''' <summary>
    ''' This overload skips the text check and opens the mapping whenever admin mode is on. The
    ''' label handlers below use it. Its error tag ends in "2" to tell it apart from the other
    ''' overload.
    ''' </summary>
    Private Sub LaunchMappingForUnamppedField(ByVal strFieldName As String)
        On Error GoTo ErrLabel
10:

40:
        If AdminMode() Then
90:
            Call subShowMappingForParticularList(strConfiguredListKey, strFieldName)
120:
        End If
130:
        Exit Sub
ErrLabel:
140:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.LaunchMappingForUnamppedField2", "")
    End Sub
    ''' <summary>
    ''' Each "NotMapped" style handler passes the control's shown text together with its Tag, which
    ''' holds the field name to map. This means the Tag set on each control must match a mapping
    ''' field.
    ''' </summary>
    Private Sub tbRequestReceived_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbRequestReceived.DoubleClick
        On Error GoTo ErrLabel
10:

20:
        Dim strVal As String = ""
30:
        Dim strFieldName As String = ""
40:
        strVal = tbRequestReceived.Text
50:
        strFieldName = tbRequestReceived.Tag
60:
        Call LaunchMappingForUnamppedField(strVal, strFieldName)
70:
        Exit Sub
ErrLabel:
80:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.tbRequestReceived_DoubleClick", "")
    End Sub
    Private Sub tbFirstResponse_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFirstResponse.DoubleClick
        On Error GoTo ErrLabel
10:

20:
        Dim strVal As String = ""
30:
        Dim strFieldName As String = ""
40:
        strVal = tbFirstResponse.Text
50:
        strFieldName = tbFirstResponse.Tag
60:
        Call LaunchMappingForUnamppedField(strVal, strFieldName)
70:
        Exit Sub
ErrLabel:
80:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.tbFirstResponse_DoubleClick", "")
    End Sub
    Private Sub tbCompletedOn_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCompletedOn.DoubleClick
        On Error GoTo ErrLabel
10:

20:
        Dim strVal As String = ""
30:
        Dim strFieldName As String = ""
40:
        strVal = tbCompletedOn.Text
50:
        strFieldName = tbCompletedOn.Tag
60:
        Call LaunchMappingForUnamppedField(strVal, strFieldName)
70:
        Exit Sub
ErrLabel:
80:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.tbCompletedOn_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' Like the other text boxes, it opens the mapping only when its text carries the not-mapped
    ''' marker.
    ''' </summary>
    Private Sub tbCallerMobileNotMapped_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCallerMobileNotMapped.DoubleClick
        ' Declarations
        On Error GoTo ErrLabel
10:

20:
        Dim strVal As String = ""
30:
        Dim strFieldName As String = ""
40:
        strVal = tbCallerMobileNotMapped.Text
50:
        strFieldName = tbCallerMobileNotMapped.Tag
60:
        Call LaunchMappingForUnamppedField(strVal, strFieldName)
70:
        Exit Sub
ErrLabel:
80:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.tbCallerMobileNotMapped_DoubleClick", "")
    End Sub

    Private Sub tbPhoneNotMapped_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPhoneNotMapped.DoubleClick
        ' Declarations
        On Error GoTo ErrLabel
10:

20:
        Dim strVal As String = ""
30:
        Dim strFieldName As String = ""
40:
        strVal = tbPhoneNotMapped.Text
50:
        strFieldName = tbPhoneNotMapped.Tag
60:
        Call LaunchMappingForUnamppedField(strVal, strFieldName)
70:
        Exit Sub
ErrLabel:
80:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.tbPhoneNotMapped_DoubleClick", "")
    End Sub

    Private Sub tbCallerAddressNotMapped_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCallerAddressNotMapped.DoubleClick
        ' Declarations
        On Error GoTo ErrLabel
10:

20:
        Dim strVal As String = ""
30:
        Dim strFieldName As String = ""
40:
        strVal = tbCallerAddressNotMapped.Text
50:
        strFieldName = tbCallerAddressNotMapped.Tag
60:
        Call LaunchMappingForUnamppedField(strVal, strFieldName)
70:
        Exit Sub
ErrLabel:
80:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.tbCallerAddressNotMapped_DoubleClick", "")
    End Sub

    Private Sub tbCompanyNotMapped_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCompanyNotMapped.DoubleClick
        ' Declarations
        On Error GoTo ErrLabel
10:

20:
        Dim strVal As String = ""
30:
        Dim strFieldName As String = ""
40:
        strVal = tbCompanyNotMapped.Text
50:
        strFieldName = tbCompanyNotMapped.Tag
60:
        Call LaunchMappingForUnamppedField(strVal, strFieldName)
70:
        Exit Sub
ErrLabel:
80:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.tbCompanyNotMapped_DoubleClick", "")
    End Sub

    Private Sub tbSLANotMapped_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSLANotMapped.DoubleClick
        ' Declarations
        On Error GoTo ErrLabel
10:

20:
        Dim strVal As String = ""
30:
        Dim strFieldName As String = ""
40:
        strVal = tbSLANotMapped.Text
50:
        strFieldName = tbSLANotMapped.Tag
60:
        Call LaunchMappingForUnamppedField(strVal, strFieldName)
70:
        Exit Sub
ErrLabel:
80:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.tbSLANotMapped_DoubleClick", "")
    End Sub

    Private Sub tbRespondByDateNotMapped_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbRespondByDateNotMapped.DoubleClick
        ' Declarations
        On Error GoTo ErrLabel
10:

20:
        Dim strVal As String = ""
30:
        Dim strFieldName As String = ""
40:
        strVal = tbRespondByDateNotMapped.Text
50:
        strFieldName = tbRespondByDateNotMapped.Tag
60:
        Call LaunchMappingForUnamppedField(strVal, strFieldName)
70:
        Exit Sub
ErrLabel:
80:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.tbRespondByDateNotMapped_DoubleClick", "")
    End Sub

    Private Sub tbImportanceNotMapped_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbImportanceNotMapped.DoubleClick
        ' Declarations
        On Error GoTo ErrLabel
10:

20:
        Dim strVal As String = ""
30:
        Dim strFieldName As String = ""
40:
        strVal = tbImportanceNotMapped.Text
50:
        strFieldName = tbImportanceNotMapped.Tag
60:
        Call LaunchMappingForUnamppedField(strVal, strFieldName)
70:
        Exit Sub
ErrLabel:
80:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.tbImportanceNotMapped_DoubleClick", "")
    End Sub


    ''' <summary>
    ''' Labels have no value text to test, so only the Tag is passed to the unconditional overload.
    ''' </summary>
    Private Sub lblTimeSpentMap_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lblTimeSpentMap.DoubleClick
        On Error GoTo ErrLabel
10:
        ' Declarations
30:
        Dim strFieldName As String = ""

50:
        strFieldName = lblTimeSpentMap.Tag
60:
        Call LaunchMappingForUnamppedField(strFieldName)


70:
        Exit Sub
ErrLabel:
80:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.lblTimeSpentMap_DoubleClick", "")
    End Sub
    Private Sub lblRateMap_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lblRateMap.DoubleClick
        On Error GoTo ErrLabel
10:
        ' Declarations
30:
        Dim strFieldName As String = ""

50:
        strFieldName = lblRateMap.Tag
60:
        Call LaunchMappingForUnamppedField(strFieldName)


70:
        Exit Sub
ErrLabel:
80:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.lblRateMap_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' The team's custom lists, custom fields and parent lists are added together. When the total
    ''' is above zero, the mapping screen opens. When all three are empty (0 + 0 + 0), the admin
    ''' custom fields section opens instead, so that fields can be created first.
    ''' </summary>
    Private Sub lblNoCustomFields_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lblNoCustomFields.DoubleClick
        On Error GoTo ErrLabel
10:
        ' Declarations
20:
        Dim cnt As Integer = 0
30:
        cnt = objTeamSettings.objCustomLists.DicList.Count
40:
        cnt = cnt + objTeamSettings.objCustomFields.dicList.Count
50:
        cnt = cnt + objTeamSettings.objParentLists.DicList.Count
60:
        If cnt > 0 Then
70:
            Dim strFieldName As String = ""
80:
            strFieldName = lblNoCustomFields.Tag
90:
            Call LaunchMappingForUnamppedField(strFieldName)
100:
        Else
110:
            Call subLoadSection(eAdminSections.CustomFields)
120:
        End If
130:
        Exit Sub
ErrLabel:
140:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.lblNoCustomFields_DoubleClick", "")
    End Sub
    Private Sub cmbImportance_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImportance.SelectedIndexChanged
        ' This handler has no error label, so any failure in the write below goes straight to the
        ' caller of the event.
        If blnJustLoaded = True Then Exit Sub
        subSetUserDefinedFieldValue(objFields, "Ticket.Importance", cmbImportance.Text, VariantType.String, False, False)
    End Sub

    ''' <summary>
    ''' Records the status, colours the combo with that status's colour, and picks a text colour
    ''' that stays readable on it. The status is then written to "Ticket.Status", the same field the
    ''' "Own" combo handler below writes.
    ''' </summary>
    Private Sub cboProblemStatus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProblemStatus.SelectedIndexChanged
        On Error GoTo ErrLabel
10:

20:
        If blnJustLoaded = True Then Exit Sub
30:
        strProblemStatus = cboProblemStatus.Text
40:
        cboProblemStatus.BackColor = objTeamSettings.GetStatusColorFromName(strProblemStatus)
50:
        cboProblemStatus.ForeColor = IdealTextColor(cboProblemStatus.BackColor)
60:
        subSetUserDefinedFieldValue(objFields, "Ticket.Status", cboProblemStatus.Text, VariantType.String, False, False)
70:
        Exit Sub
ErrLabel:
80:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.cboProblemStatus_SelectedIndexChanged", "")
    End Sub

    Private Sub cboProblemStatusOwn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProblemStatusOwn.SelectedIndexChanged
        On Error GoTo ErrLabel
10:

20:
        If blnJustLoaded = True Then Exit Sub
30:
        strProblemStatus = cboProblemStatusOwn.Text
40:
        cboProblemStatusOwn.BackColor = objTeamSettings.GetStatusColorFromName(strProblemStatus)
50:
        cboProblemStatusOwn.ForeColor = IdealTextColor(cboProblemStatusOwn.BackColor)
60:
        subSetUserDefinedFieldValue(objFields, "Ticket.Status", cboProblemStatusOwn.Text, VariantType.String, False, False)
70:
        Exit Sub
ErrLabel:
80:
        subGlobalErrorHandler(Err, Erl(), "adxTicketForm.cboProblemStatusOwn_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' The caller name is written back only when its trimmed text differs from the trimmed
    ''' strCallerName. Any error in the write is swallowed and cleared.
    ''' </summary>
    Private Sub txtCallerName_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCallerName.Leave
        If blnJustLoaded Then Exit Sub
10:
        On Error Resume Next
20:
        If Trim(txtCallerName.Text) <> Trim(strCallerName) Then
30:
            subSetUserDefinedFieldValue(objFields, "Ticket.CallerName", txtCallerName.Text, VariantType.String, False, False)
40:
        End If
50:
        Err.Clear()
    End Sub

End Class
