' Converts dates to and from tab-separated and dash-separated text, styles list view cells as
' links, and checks mail senders and recipients against the team's technician list. Each routine
' sends failures to subGlobalErrorHandler with the failing label number and a routine name. Both
' mail checks look up names lower-cased in dicTechnicians.dicList and addresses through
' EmailExists, then release the COM objects they obtained before returning. DateToString pairs
' with StringToDate and OnlyDateToString pairs with StringToOnlyDate, so a change to either text
' format must also change its parser.
Imports System.Drawing

Public Module mGlobalFunctions

    ''' <summary>
    ''' Builds an underlined copy of the cell's current font and colours the text blue; WinForms
    ''' shows subitem styling only when the owning item's UseItemStyleForSubItems is off.
    ''' </summary>
    Public Sub SetListViewItemHyperLink(ByRef objSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
10:     On Error GoTo L0
20:     objSubItem.Font = New Drawing.Font(objSubItem.Font, FontStyle.Underline)
30:     objSubItem.ForeColor = Color.Blue
40:     Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err, Erl, "CommonFunctions.SetListViewItemHyperLink", "")
    End Sub

    ''' <summary>
    ''' Joins year, month, day, hour and minute with tabs and no zero padding, so month 3, day 5,
    ''' hour 9, minute 7 gives Y&lt;tab&gt;3&lt;tab&gt;5&lt;tab&gt;9&lt;tab&gt;7; seconds are
    ''' dropped.
    ''' </summary>
    Public Function DateToString(dt As Date) As String
10:     On Error GoTo L0
20:     DateToString = Year(dt) & vbTab & Month(dt) & vbTab & Day(dt) & vbTab & Hour(dt) & vbTab & Minute(dt)
        Exit Function
L0:
40:     Call subGlobalErrorHandler(Err, Erl, "mMain.DateToString", "")
    End Function

    ''' <summary>
    ''' Text is read in one of three ways: if the tab split gives at least three parts, five fields
    ''' are rebuilt into a Date with seconds set to 0; otherwise text that IsDate accepts goes
    ''' through CDate; anything else goes to GetCuluturedDate.
    ''' </summary>
    Public Function StringToDate(strDate As String) As Date
10:     On Error GoTo L0
50:     Dim p() As String
60:     On Error Resume Next
70:     p = Split(strDate, vbTab)
80:     If UBound(p) > 1 Then
            ' Clears any error left over from Split so only the constructor's outcome counts;
            ' under Resume Next a failed conversion leaves the default Date as the result.
            Err.Clear()
90:         On Error Resume Next
100:        StringToDate = New Date(CInt(Trim(p(0))), CInt(Trim(p(1))), CInt(Trim(p(2))), CInt(Trim(p(3))), CInt(Trim(p(4))), 0)
170:    Else
20:         If IsDate(strDate) Then
30:             StringToDate = CDate(strDate)
            Else
                ' Text that IsDate rejects is handed to GetCuluturedDate, and its result is
                ' returned unchanged.
                StringToDate = GetCuluturedDate(strDate)
210:        End If
220:    End If
230:    Exit Function
L0:
240:    Call subGlobalErrorHandler(Err, Erl, "mMain.StringToDate", "")
    End Function

    ''' <summary>
    ''' Writes year-month-day with dashes and no zero padding, so month 3, day 5 gives Y-3-5, which
    ''' StringToOnlyDate reads back.
    ''' </summary>
    Public Function OnlyDateToString(dt As Date) As String
10:     On Error GoTo L0
20:     OnlyDateToString = Year(dt) & "-" & Month(dt) & "-" & Day(dt)
        Exit Function
L0:
40:     Call subGlobalErrorHandler(Err, Erl, "mMain.OnlyDateToString", "")
    End Function

    ''' <summary>
    ''' Needs at least three dash-separated parts; with fewer, nothing is assigned and the default
    ''' Date value is returned.
    ''' </summary>
    Public Function StringToOnlyDate(strDate As String) As Date
10:     On Error GoTo L1
50:     Dim p() As String
60:     On Error Resume Next
70:     p = Split(strDate, "-")
80:     If UBound(p) > 1 Then
            Err.Clear()
90:         On Error Resume Next
100:        StringToOnlyDate = New Date(CInt(Trim(p(0))), CInt(Trim(p(1))), CInt(Trim(p(2))))
220:    End If
230:    Exit Function
L1:
240:    Call subGlobalErrorHandler(Err, Erl, "mMain.StringToOnlyDate", "")
    End Function

    ''' <summary>
    ''' Returns False unless funcStartRedemption succeeds. The address is taken from
    ''' SenderEmailAddress, then the sender's SmtpAddress, then its Address. The name is taken from
    ''' SenderName, then the sender's Name. A lower-cased name found in dicList is enough. The
    ''' address is checked with EmailExists only when the name gave no match and the address
    ''' contains @.
    ''' </summary>
    Public Function IsSenderATechnician(Item) As Boolean
10:     Dim objSender As Object = Nothing
20:     Dim objRedemptionSafeMailItem As Object = Nothing
30:     Dim strSenderEmail As String = ""
40:     Dim strSenderName As String = ""
50:     Dim bolIsStruckUserATechnician As Boolean = False

60:     On Error GoTo L2
70:     If funcStartRedemption() Then

80:         objRedemptionSafeMailItem = RedemptionLoaded.SafeMailItem()
90:         objRedemptionSafeMailItem.AuthKey = "<REDEMPTION_AUTH_KEY>"
100:        objRedemptionSafeMailItem.Item = Item
110:        objSender = objRedemptionSafeMailItem.Sender

120:        On Error Resume Next
            'Get Email Address
130:        strSenderEmail = Trim(objRedemptionSafeMailItem.SenderEmailAddress)
140:        If strSenderEmail = "" Or InStr(1, strSenderEmail, "@") = 0 Then
150:            strSenderEmail = Trim(objSender.SmtpAddress)
160:            If strSenderEmail = "" Then
170:                strSenderEmail = objSender.Address
180:                Err.Clear()
190:            End If
200:        End If

210:        strSenderName = Trim(objRedemptionSafeMailItem.SenderName)
220:        If strSenderName = "" Then
230:            strSenderName = Trim(objSender.Name)
240:        End If

250:        If strSenderName <> "" Then
260:            If objTeamSettings.dicTechnicians.dicList.ContainsKey(LCase(strSenderName)) Then
270:                bolIsStruckUserATechnician = True
280:            End If
290:        End If
300:        If Not bolIsStruckUserATechnician Then
310:            If InStr(1, strSenderEmail, "@") > 0 Then
320:                If objTeamSettings.dicTechnicians.EmailExists(strSenderEmail) Then
330:                    bolIsStruckUserATechnician = True
340:                End If
350:            End If
360:        End If
370:    End If

' The normal path and the error handler (through Resume L0) both end here, so the COM objects are
' released and the flag computed so far is returned.
L0:
380:    Call ReleaseCOMObject(objSender)
390:    objSender = Nothing
400:    Call ReleaseCOMObject(objRedemptionSafeMailItem)
410:    objRedemptionSafeMailItem = Nothing
420:    Return bolIsStruckUserATechnician
430:    Exit Function
L2:
440:    Call subGlobalErrorHandler(Err, Erl, "CaseHelper.IsSenderATechnician", "")
450:    Resume L0
    End Function


    ''' <summary>
    ''' Returns True unless the mail has more than one recipient, at least two of them are
    ''' technicians, and the first technician listed is not the current Outlook user. For example,
    ''' recipients A (technician), B and C (technician) with current user C give False. The first
    ''' technician is compared by name when that name is non-empty and has no @, and by address
    ''' otherwise; an empty address leaves the result True.
    ''' </summary>
    Public Function IsCurrentUserFirstTechnicianInRecipients(Item) As Boolean
10:     On Error GoTo L1
20:     Dim objMail As Object = Nothing
30:     Dim objRecipient As Object = Nothing
40:     Dim strStruckUserName As String = ""
50:     Dim strStruckUserEmail As String = ""
60:     Dim bolIsCurrentUserFirst As Boolean = True
70:     Dim intRecipientCounter As Integer = 0
80:     Dim strStruckTechnicianName As String = ""
90:     Dim strStruckTechnicianEmail As String = ""

100:    On Error Resume Next
110:    objMail = GetSafeObject(Item)
120:    Err.Clear()
130:    Dim lgNumberOfRecipients As Integer = 0

140:    If Not objMail Is Nothing Then
150:        If objMail.Recipients.Count > 1 Then
160:            For Each objRecipient In objMail.Recipients
170:                strStruckUserName = GetNameFromSafeSender(objRecipient)
180:                strStruckUserEmail = GetEmailAddressFromSafeSender(objRecipient)

190:                If (objTeamSettings.dicTechnicians.dicList.ContainsKey(LCase(strStruckUserName)) = True Or _
                           objTeamSettings.dicTechnicians.EmailExists(strStruckUserEmail) = True) Then
200:                    intRecipientCounter += 1
210:                    If intRecipientCounter = 1 Then
220:                        strStruckTechnicianName = strStruckUserName
230:                        strStruckTechnicianEmail = strStruckUserEmail
240:                    End If
250:                End If
260:            Next

270:            If intRecipientCounter > 1 Then 'On CC, there is more than 1 recipients
280:                If strStruckTechnicianName <> "" And InStr(strStruckTechnicianName, "@") = 0 Then
290:                    If LCase(strStruckTechnicianName) <> LCase(OutlookCurrentUserName) Then
300:                        bolIsCurrentUserFirst = False
310:                    End If
320:                Else
330:                    If LCase(strStruckTechnicianEmail) <> LCase(OutlookCurrentUserEmail) And strStruckTechnicianEmail <> "" Then
340:                        bolIsCurrentUserFirst = False
350:                    End If
360:                End If
370:            End If
380:        End If
390:    End If
400:    Call ReleaseCOMObject(objMail)
410:    objMail = Nothing

420:    Return bolIsCurrentUserFirst
430:    Exit Function
' Reached only for errors raised before Resume Next takes over, and in that case the function
' returns False.
L1:
440:    Call subGlobalErrorHandler(Err, Erl, "MailHelper.IsCurrentUserFirstTechnicianInRecipients", "")
        Exit Function
    End Function

End Module
