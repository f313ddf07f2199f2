' Event handlers and helpers of the ticket form that move data between its controls, the Outlook
' item's user-defined fields in objFields, and the SharePoint ticket. A knowledge-base click loads
' preview HTML into a browser control, and the technician button opens a pre-filled reply mail. A
' contact picked from the address list fills the caller boxes and any Contact_ rows of the
' custom-field grid. Grid rows and caller boxes are written into objFields through
' subSetUserDefinedFieldValue, always typed as strings, and blnJustLoaded stops the grid and the
' date pickers from writing. Every routine with numbered lines reports errors to
' subGlobalErrorHandler, passing Erl as the failing line label.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.VisualBasic
Imports PeldeNor.TeamIssueTrackerHelper.mCommonCodes
Imports PeldeNor.TeamIssueTrackerHelper.cConfiguredList
Imports System.Windows.Forms
Imports AddinExpress.MSO
Imports System.Drawing
Imports FarPoint.Win.Spread
Imports PeldeNor.TeamIssueTrackerHelper
Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

#Region "KB Add-On"

    ''' <summary>
    ''' Needs a saved ticket (TicketID above 0), otherwise the user only gets a message. Builds a
    ''' reply mail addressed to the technicians' Emails string. The HTML body is the
    ''' TemplateEmailTechReply template with its placeholders filled from the ticket data object.
    ''' The mail is shown with Display and not sent, so the user can edit it. If the address string
    ''' is empty, no mail is created.
    ''' </summary>
    Private Sub cbEmailTechnicians_Click(sender As System.Object, e As System.EventArgs) Handles cbEmailTechnicians.Click
10:     On Error GoTo ErrorhandlerExit

20:     If TicketID > 0 Then

30:         Dim objDTO As cDataEmpty = Nothing

40:         objDTO = GetTicketDataObject()

50:         If objDTO IsNot Nothing Then

60:             Dim strPrefixID As String = ""

70:             strPrefixID = mCommonCodes.GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, True)


80:             Dim strSubject As String = "Re: " & objDTO.strLocalSubject

90:             If InStr(strSubject, "") = 0 Then

100:                strSubject = strSubject & strPrefixID

110:            End If

120:            Dim strEmailAddress As String = objDTO.objTechnicians.Emails

130:            If strEmailAddress <> "" Then

140:                Dim objMail As Object = oua.CreateItem(OlItemType.olMailItem)
150:                With objMail
160:                    .BodyFormat = Outlook.OlBodyFormat.olFormatHTML
170:                    .HTMLBody = objDTO.ReplacePlaceHolderVariables(objTeamSettings.ReplyTemplates.GetValue("TemplateEmailTechReply"))
180:                    .Subject = strSubject
190:                    .To = strEmailAddress

200:                    .Display()
210:                End With

                End If


220:        End If

230:        objDTO = Nothing

240:    Else

250:        PopupMessage(LANG_FEATURE_WORK_AFTER_TICKET_RAISED, "Team Issue Tracker")

260:    End If


270:    Exit Sub
' Any failure in the handler jumps here, and Erl carries the numeric label of the failing line.
ErrorhandlerExit:
280:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbEmailTechnicians_Click", "")
    End Sub

    ''' <summary>
    ''' Clicking a knowledge-base tree node previews that article in wwwKB.
    ''' </summary>
    Private Sub tvKB_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvKB.NodeMouseClick

10:     On Error GoTo ErrorhandlerExit

        ' Cleared first so a click on a parent node leaves no earlier article selected.
        SelectedKBId = 0

20:     If e.Node.Nodes.Count = 0 Then

            ' Only leaf nodes carry an article id in Tag. If the converted value is 0 or below,
            ' the preview is left unchanged.
            SelectedKBId = CInt(fncNZ(e.Node.Tag, VariantType.Integer))

30:         If SelectedKBId > 0 Then

40:             Dim cls As New cKB

50:             cls.ID = SelectedKBId

60:             Dim strHTML As String = ""

70:             strHTML = cls.GetPreviewHTML

80:             wwwKB.DocumentText = strHTML

90:         End If

100:    End If

110:    Exit Sub
' Errors from the tag conversion or from the preview call end up here.
ErrorhandlerExit:
120:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.tvKB_NodeMouseClick", "")

    End Sub

#End Region


#Region "MarketPlace Add-On"


    ''' <summary>
    ''' Writes one row of the custom-field grid to the item's user fields. Column 0 holds the field
    ''' name and column 1 its value. Column 2 holds an optional extended field name and column 3
    ''' that field's value. Rows with a blank name are skipped.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(ByVal row As Integer)

10:     On Error GoTo ErrorhandlerExit


        ' No writes while blnJustLoaded is True, the same guard the date pickers use.
        If blnJustLoaded = True Then Exit Sub

20:     Dim strFieldName As String = ""
30:     Dim strDate As String = ""

40:     Dim dblCurrency As Double
50:     Dim dtValue As Date = Nothing


60:     Dim blnResult As Boolean
70:     Dim strExtended As String = ""
80:     Dim strExtendedValue As String = ""


90:     With fps.ActiveSheet

100:        strFieldName = .GetText(row, 0)
110:        strExtended = .GetText(row, 2)

120:        If Trim(strFieldName) <> "" Then

                ' The grid shows a display name that must be mapped to the stored field name
                ' before any write. The value is converted by the cell type of column 1.
                ' Unparsable currency becomes 0, and an empty date cell writes nothing. A checkbox
                ' is stored as 1 or 0, because CInt(True) is -1 and Abs turns it into 1.
                strFieldName = GetTITCustomFieldName(strFieldName)

130:            If TypeOf .Cells(row, 1).CellType Is CellType.CurrencyCellType Then

140:                On Error Resume Next

150:                dblCurrency = CDbl(.GetText(row, 1))

160:                If Err.Number <> 0 Then

170:                    dblCurrency = 0

180:                End If

190:                Err.Clear()
200:                On Error GoTo ErrorhandlerExit

210:                subSetUserDefinedFieldValue(objFields, strFieldName, dblCurrency, VariantType.String, False, False)

220:            ElseIf TypeOf .Cells(row, 1).CellType Is CellType.DateTimeCellType Then

230:                strDate = Trim(.GetText(row, 1))

240:                If strDate <> "" Then

250:                    dtValue = CDate(fncNZ(.GetText(row, 1), VariantType.Date))
260:                    subSetUserDefinedFieldValue(objFields, strFieldName, DateToString(dtValue), VariantType.String, False, False)

270:                End If


280:            ElseIf TypeOf .Cells(row, 1).CellType Is CellType.CheckBoxCellType Then

290:                On Error Resume Next

300:                blnResult = CBool(.GetText(row, 1))

310:                If Err.Number <> 0 Then

                        ' If the text cannot be read as a Boolean, the field gets 0.
                        blnResult = False

                    End If

320:                subSetUserDefinedFieldValue(objFields, strFieldName, System.Math.Abs(CInt(blnResult)), VariantType.String, False, False)

330:            ElseIf TypeOf .Cells(row, 1).CellType Is CellType.NumberCellType Then

340:                strDate = .GetText(row, 1)

350:                subSetUserDefinedFieldValue(objFields, strFieldName, strDate, VariantType.String, False, False)

360:            Else

370:                strDate = .GetText(row, 1)

380:                subSetUserDefinedFieldValue(objFields, strFieldName, strDate, VariantType.String, False, False)

390:            End If


400:            If strExtended <> "" Then

                    ' The extended name gets the same mapping, and its trimmed column-3 text is
                    ' written as-is.
                    strExtended = GetTITCustomFieldName(strExtended)

410:                strExtendedValue = Trim(.GetText(row, 3))
420:                subSetUserDefinedFieldValue(objFields, strExtended, strExtendedValue, VariantType.String, False, False)

430:            End If

440:        End If


450:    End With

460:    Exit Sub
ErrorhandlerExit:
470:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.UpdateCustomFieldValueToOutlookItem", "")

    End Sub


    ''' <summary>
    ''' Lets the user pick one contact from the address list and copies its details into the caller
    ''' controls.
    ''' </summary>
    Private Sub cmdChooseCallerfromAD_Click(sender As Object, e As EventArgs) Handles cmdChooseCallerfromAD.Click

10:     On Error GoTo ErrorhandlerExit

20:     Dim objContact As cContact

30:     Dim i As Integer = 0
40:     Dim objValue As Object
50:     Dim strCellValue As String = ""

60:     objContact = mPickContactsFromGAL.GetUsersFromGAL_RDO(True)

70:     If Not objContact Is Nothing Then

80:         With objContact

90:             txtCallerName.Text = .FullName
100:            txtCallerEmail.Text = .Email
110:            txtCallerPhone.Text = .ContactNumber

120:            cmbCompany.Text = .Company

130:            tbCallerMobile.Text = .MobileTelephoneNumber
140:            tbCallerAddress.Text = .BusinessAddress


                ' This must run after the text boxes are filled, because it reads their current
                ' text into the caller user fields. Next, every grid row whose column-0 name
                ' contains Contact_ gets the matching contact property in column 1. For example, a
                ' row named Contact_Department would show GetContactFieldValue("Department").
                UpdateToCallerFields()


150:            If fps.ActiveSheet.NonEmptyRowCount > 0 Then


160:                For i = 0 To fps.ActiveSheet.RowCount - 1

170:                    strCellValue = fps.ActiveSheet.GetText(i, 0)

180:                    If InStr(strCellValue, "Contact_") > 0 Then

190:                        objValue = .GetContactFieldValue(Replace(strCellValue, "Contact_", ""))

200:                        fps.ActiveSheet.SetText(i, 1, CStr(objValue))

210:                    End If

220:                Next


230:            End If

240:        End With

        End If

250:    objContact = Nothing

260:    Exit Sub
ErrorhandlerExit:
270:    subGlobalErrorHandler(Err, Erl, "NewIssueForm.cmdChooseCallerfromAD_Click", "")
    End Sub

    ''' <summary>
    ''' Copies all six caller controls into the Ticket.Caller* user fields. Blank boxes overwrite
    ''' the stored values with empty text.
    ''' </summary>
    Private Sub UpdateToCallerFields()

10:     On Error GoTo ErrorhandlerExit

20:     subSetUserDefinedFieldValue(objFields, "Ticket.CallerName", txtCallerName.Text, VariantType.String, False, False)
30:     subSetUserDefinedFieldValue(objFields, "Ticket.CallerEmail", txtCallerEmail.Text, VariantType.String, False, False)
40:     subSetUserDefinedFieldValue(objFields, "Ticket.CallerPhone", txtCallerPhone.Text, VariantType.String, False, False)
50:     subSetUserDefinedFieldValue(objFields, "Ticket.CallerCompany", cmbCompany.Text, VariantType.String, False, False)

60:     subSetUserDefinedFieldValue(objFields, "Ticket.CallerMobile", tbCallerMobile.Text, VariantType.String, False, False)
70:     subSetUserDefinedFieldValue(objFields, "Ticket.CallerAddress", tbCallerAddress.Text, VariantType.String, False, False)

80:     Exit Sub
ErrorhandlerExit:
90:     subGlobalErrorHandler(Err, Erl, "NewIssueForm.UpdateToCallerFields", "")
    End Sub

    ''' <summary>
    ''' Rebuilds the respond-by moment from two pickers: the short-date text of dtResponseDate, a
    ''' space, then the long-time text of dtResponseTime.
    ''' </summary>
    Private Sub dtRespondByTime_ValueChanged(sender As Object, e As EventArgs) Handles dtResponseTime.ValueChanged

        If blnJustLoaded = True Then Exit Sub

        ' Keeps this picker showing only a time, whatever format it had before.
        dtResponseTime.Format = DateTimePickerFormat.Time

        ' The joined text is parsed back through GetCuluturedDate, so the date and time parts are
        ' formatted and read with the same culture.
        Dim RespondBy As Date = GetCuluturedDate(FormatDateTime(Me.dtResponseDate.Value, DateFormat.ShortDate) & " " & FormatDateTime(Me.dtResponseTime.Value, DateFormat.LongTime))

        SetRespondByDate(RespondBy)

    End Sub

    ''' <summary>
    ''' Does the same as the respond-by handler, but for the due date.
    ''' </summary>
    Private Sub dtpDueTime_ValueChanged(sender As Object, e As EventArgs) Handles dtpDueTime.ValueChanged

        If blnJustLoaded = True Then Exit Sub

        dtpDueTime.Format = DateTimePickerFormat.Time


        ' Date from dtpDueDate, time from dtpDueTime, joined with a space and parsed back.
        Dim DueBy As Date = GetCuluturedDate(FormatDateTime(Me.dtpDueDate.Value, DateFormat.ShortDate) & " " & FormatDateTime(Me.dtpDueTime.Value, DateFormat.LongTime))



        ' The combined value is handed to SetDueDate, which handles storing it.
        SetDueDate(DueBy)


    End Sub

#End Region


#Region "Microsoft Outlook Add-On"

    ''' <summary>
    ''' Raises the ticket in SharePoint from the originating mail. The mail's entry and store ids
    ''' come from user fields. blnRaised is set before the list is resolved, even if the list key
    ''' turns out empty. The list key is found in this order: the form's strConfiguredListKey, then
    ''' the item's Ticket.SharePointListKey, then the first configured mail list. A key not found in
    ''' DicList is ignored through Resume Next, which leaves objConfiguredList as it was. If no key
    ''' is found, a message is shown and nothing is raised.
    ''' </summary>
    Private Sub AddUpdateTicketOutlookToSharePoint()

10:     On Error GoTo ErrorhandlerExit


20:     Dim strEntryID As String = ""
30:     Dim strStoreID As String = ""

40:     strEntryID = CStr(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.OriginEmailEntryID", VariantType.String, ""))
50:     strStoreID = CStr(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.OriginEmailStoreID", VariantType.String, ""))

60:     blnRaised = True

70:     If strConfiguredListKey = "" Then

80:         strConfiguredListKey = CStr(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "Ticket.SharePointListKey", VariantType.String, ""))

90:         If strConfiguredListKey <> "" Then

100:            On Error Resume Next
110:            objConfiguredList = objTeamSettings.objConfiguredListsMail.DicList.Item(strConfiguredListKey)
120:            Err.Clear()

130:        Else

140:            If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then


150:                objConfiguredList = objTeamSettings.objConfiguredListsMail.GetFirst
160:                strConfiguredListKey = GetKeyFromConfiguredListObject(objConfiguredList)

170:            End If

180:        End If

190:    End If


200:    If strConfiguredListKey <> "" Then


210:        RaiseNewTicketInSharePointFromOutlookEmail(strConfiguredListKey, ouiPostItem, strStoreID, strEntryID, blnDirectMode, blnSendAlert, blnInstantAlert)

220:    Else

230:        PopupMessage("strConfiguredListKey is empty", "Team Issue Tracker")

240:    End If

250:    Exit Sub
' Failures while reading fields or raising the ticket are reported here.
ErrorhandlerExit:
260:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.AddUpdateTicketOutlookToSharePoint", "")

    End Sub

#End Region

End Class
