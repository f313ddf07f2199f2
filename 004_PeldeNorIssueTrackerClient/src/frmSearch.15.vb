' Builds the ticket dashboard for the list chosen in cmbSharePointListsWIN7 and turns each summary
' count into a clickable search. TimeSummaryAction runs with DoWorkEventArgs, so it is driven by
' BackgroundWorker1's work. It calls LoadSummaryInfo, which fills thirteen count labels one after
' another through mDashboard.LoadSummaryItem and reports progress 1 to 13 along the way. Each
' count label's Tag keeps the strMailParent value present after its count is loaded. The link
' handlers later pass that Tag, with a heading, to TimeSearchAction. txtKeyword.Tag is shared
' state: "-1" means no configured list was found and blocks every link, and "0" means counts were
' loaded.
Imports System.ComponentModel
Imports PeldeNor.IssueTrackerHelper

Partial Public Class frmSearch
    Inherits Form

    ''' <summary>
    ''' Takes the list name from the combo box at run time and hands it to LoadSummaryInfo, then
    ''' hides pbSummary. Because LoadSummaryInfo can leave early on abort before its own hide, this
    ''' line is what hides the progress bar in that case.
    ''' </summary>
    Private Sub TimeSummaryAction(ByVal e As DoWorkEventArgs)
10:     On Error GoTo ErrorHandler
20:     Dim strList As String = ""
30:     strList = cmbSharePointListsWIN7.Text
40:     LoadSummaryInfo(strList, e)
50:     pbSummary.Visible = False
60:     Exit Sub
' Any error is passed to the shared handler with Erl, so the numeric line label shows which step
' failed.
ErrorHandler:
70:     subGlobalErrorHandler(Err, Erl, "TimeSummaryAction", "")
    End Sub
    ''' <summary>
    ''' Rebuilds the window caption from blnMyTickets and the selected list, so it must run after
    ''' blnMyTickets is updated. For example, with My Tickets chosen and list "Support", the caption
    ''' becomes the dashboard text, then " : My Tickets : Support : as of ", then the current date
    ''' and time.
    ''' </summary>
    Private Sub GetDashboardHeaderCaption()
        ' Errors go to the label below and are reported under this routine's name.
        On Error GoTo ErrorHandler
70:     Dim strTickets As String = ""
110:    If blnMyTickets Then
120:        strTickets = " : My Tickets : " & cmbSharePointListsWIN7.Text
130:    Else
140:        strTickets = " : All Tickets : " & cmbSharePointListsWIN7.Text
150:    End If
160:    Me.Text = mLanguages.LANG_TICKET_DASHBOARD & strTickets & " : as of " & Now()
60:     Exit Sub
' Two labels share the name "70" in this routine, so Erl alone cannot always tell which step
' failed.
ErrorHandler:
701:    subGlobalErrorHandler(Err, Erl, "GetDashboardHeaderCaption", "")
    End Sub
    ''' <summary>
    ''' Works in a fixed order: reset, find the list, update the caption, then load the total, then
    ''' the twelve other counts. Each LoadSummaryItem call is given BackgroundWorker1, e and
    ''' blnAbort. After each call, blnAbort is checked and ReportProgress gets the next step number
    ''' from 1 to 13, so the progress value tells how many counts are done.
    ''' </summary>
    Private Sub LoadSummaryInfo(ByVal strSelectedList As String, ByVal e As DoWorkEventArgs)
10:     On Error Resume Next
20:     NoConnectionReset()
30:     objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.DicList.Item(strSelectedList)
40:     Err.Clear()
50:     If objSelectedConfigureList Is Nothing Then
            ' A Tag of "-1" makes every link handler below skip its search, so the "-"
            ' placeholders cannot start a search when no list is configured.
            txtKeyword.Tag = "-1"
            ' The dictionary lookup above runs under Resume Next and Err is then cleared, so a
            ' failed lookup ends up here through the Nothing check and the error is not raised.
            NoConnectionReset()
        Else
60:         On Error GoTo ErrorHandler
70:         Dim strMailParent As String = ""
80:         blnMyTickets = optScopeMyTickets.Checked
90:         GetDashboardHeaderCaption()
100:        txtKeyword.Tag = "0"

110:        Dim blnAbort As Boolean = False
120:        intTotalCasesInDB = mDashboard.LoadSummaryItem(mDashboard.eSummary.All, strMailParent, blnMyTickets, BackgroundWorker1, e, blnAbort, True)
130:        BackgroundWorker1.ReportProgress(1)
140:        If blnAbort = True Then Exit Sub
150:        If intTotalCasesInDB > 0 Then
160:            lblCountTotal.Text = intTotalCasesInDB
170:        Else
180:            lblCountTotal.Text = "0"
190:        End If
200:        lblCountTotal.Tag = strMailParent
210:        If intTotalCasesInDB > 0 Then
                ' Clears blnSearchClicked before the detailed counts load. The link handlers clear
                ' it the same way before they search.
                blnSearchClicked = False
220:            lblCountToday.Text = mDashboard.LoadSummaryItem(mDashboard.eSummary.Today, strMailParent, blnMyTickets, BackgroundWorker1, e, blnAbort, False)
230:            BackgroundWorker1.ReportProgress(2)
240:            If blnAbort = True Then Exit Sub
250:            lblCountToday.Tag = strMailParent
260:            lblCountOpen.Text = mDashboard.LoadSummaryItem(mDashboard.eSummary.Open, strMailParent, blnMyTickets, BackgroundWorker1, e, blnAbort, False)
270:            BackgroundWorker1.ReportProgress(3)
280:            If blnAbort = True Then Exit Sub
290:            lblCountOpen.Tag = strMailParent
300:            lblCountResolved.Text = mDashboard.LoadSummaryItem(mDashboard.eSummary.Resolved, strMailParent, blnMyTickets, BackgroundWorker1, e, blnAbort, False)
310:            BackgroundWorker1.ReportProgress(4)
320:            If blnAbort = True Then Exit Sub
330:            lblCountResolved.Tag = strMailParent
340:            lblCountUnassigned.Text = mDashboard.LoadSummaryItem(mDashboard.eSummary.Unassigned, strMailParent, blnMyTickets, BackgroundWorker1, e, blnAbort, False)
350:            BackgroundWorker1.ReportProgress(5)
360:            If blnAbort = True Then Exit Sub
370:            lblCountUnassigned.Tag = strMailParent
380:            lblCountUnanswered.Text = mDashboard.LoadSummaryItem(mDashboard.eSummary.Unanswered, strMailParent, blnMyTickets, BackgroundWorker1, e, blnAbort, False)
390:            BackgroundWorker1.ReportProgress(6)
400:            If blnAbort = True Then Exit Sub
410:            lblCountUnanswered.Tag = strMailParent
420:            lblCountBreachedToday.Text = mDashboard.LoadSummaryItem(mDashboard.eSummary.BreachedToday, strMailParent, blnMyTickets, BackgroundWorker1, e, blnAbort, False)
430:            BackgroundWorker1.ReportProgress(7)
440:            If blnAbort = True Then Exit Sub
450:            lblCountBreachedToday.Tag = strMailParent
460:            lblCountBreachWeek.Text = mDashboard.LoadSummaryItem(mDashboard.eSummary.BreachWeek, strMailParent, blnMyTickets, BackgroundWorker1, e, blnAbort, False)
470:            BackgroundWorker1.ReportProgress(8)
480:            If blnAbort = True Then Exit Sub
490:            lblCountBreachWeek.Tag = strMailParent
500:            lblCountRejected.Text = mDashboard.LoadSummaryItem(mDashboard.eSummary.Breach, strMailParent, blnMyTickets, BackgroundWorker1, e, blnAbort, False)
510:            BackgroundWorker1.ReportProgress(9)
520:            If blnAbort = True Then Exit Sub
530:            lblCountRejected.Tag = strMailParent
540:            lblCountDueLastWeek.Text = mDashboard.LoadSummaryItem(mDashboard.eSummary.DueLastWeek, strMailParent, blnMyTickets, BackgroundWorker1, e, blnAbort, False)
550:            BackgroundWorker1.ReportProgress(10)
560:            If blnAbort = True Then Exit Sub
570:            lblCountDueLastWeek.Tag = strMailParent
580:            lblCountDueToday.Text = mDashboard.LoadSummaryItem(mDashboard.eSummary.DueToday, strMailParent, blnMyTickets, BackgroundWorker1, e, blnAbort, False)
590:            BackgroundWorker1.ReportProgress(11)
600:            If blnAbort = True Then Exit Sub
610:            lblCountDueToday.Tag = strMailParent
620:            lblCountDueThisWeek.Text = mDashboard.LoadSummaryItem(mDashboard.eSummary.DueThisWeek, strMailParent, blnMyTickets, BackgroundWorker1, e, blnAbort, False)
630:            BackgroundWorker1.ReportProgress(12)
640:            If blnAbort = True Then Exit Sub
650:            lblCountDueThisWeek.Tag = strMailParent
660:            lblCountDueNextWeek.Text = mDashboard.LoadSummaryItem(mDashboard.eSummary.DueNextWeek, strMailParent, blnMyTickets, BackgroundWorker1, e, blnAbort, False)
670:            BackgroundWorker1.ReportProgress(13)
680:            If blnAbort = True Then Exit Sub
690:            lblCountDueNextWeek.Tag = strMailParent
700:        Else
710:            lblCountToday.Text = "0"
720:            lblCountToday.Tag = strMailParent
730:            lblCountOpen.Text = "0"
740:            lblCountOpen.Tag = strMailParent
750:            lblCountResolved.Text = "0"
760:            lblCountResolved.Tag = strMailParent
770:            lblCountUnassigned.Text = "0"
780:            lblCountUnassigned.Tag = strMailParent
790:            lblCountUnanswered.Text = "0"
800:            lblCountUnanswered.Tag = strMailParent
810:            lblCountBreachedToday.Text = "0"
820:            lblCountBreachedToday.Tag = strMailParent
830:            lblCountBreachWeek.Text = "0"
840:            lblCountBreachWeek.Tag = strMailParent
850:            lblCountRejected.Text = "0"
860:            lblCountRejected.Tag = strMailParent
870:            lblCountDueLastWeek.Text = "0"
880:            lblCountDueLastWeek.Tag = strMailParent
890:            lblCountDueToday.Text = "0"
900:            lblCountDueToday.Tag = strMailParent
910:            lblCountDueThisWeek.Text = "0"
920:            lblCountDueThisWeek.Tag = strMailParent
930:            lblCountDueNextWeek.Text = "0"
940:            lblCountDueNextWeek.Tag = strMailParent
950:        End If
960:        pbSummary.Visible = False
        End If
970:    Exit Sub
' Reports any error after line label 60 under the "adxSummary" prefix. If an abort exits early,
' the later labels keep their earlier text, which is "-" from NoConnectionReset.
ErrorHandler:
980:    subGlobalErrorHandler(Err, Erl, "adxSummary.LoadSummaryInfo", "")
    End Sub
    ''' <summary>
    ''' Puts every count label into its "no data" state: the text is "-" and the Tag is empty.
    ''' Because the Tag is empty, a click that gets past the txtKeyword check passes an empty value
    ''' to TimeSearchAction. The step labels jump from 190 to 570, so Erl values in this routine are
    ''' not in sequence.
    ''' </summary>
    Private Sub NoConnectionReset()
10:     On Error GoTo ErrorHandler
20:     lblCountTotal.Text = "-"
30:     lblCountTotal.Tag = ""
40:     lblCountToday.Text = "-"
50:     lblCountToday.Tag = ""
60:     lblCountOpen.Text = "-"
70:     lblCountOpen.Tag = ""
80:     lblCountResolved.Text = "-"
90:     lblCountResolved.Tag = ""
100:    lblCountUnassigned.Text = "-"
110:    lblCountUnassigned.Tag = ""
120:    lblCountUnanswered.Text = "-"
130:    lblCountUnanswered.Tag = ""
140:    lblCountBreachedToday.Text = "-"
150:    lblCountBreachedToday.Tag = ""
160:    lblCountBreachWeek.Text = "-"
170:    lblCountBreachWeek.Tag = ""
180:    lblCountRejected.Text = "-"
190:    lblCountRejected.Tag = ""

570:    lblCountDueLastWeek.Text = "-"
580:    lblCountDueLastWeek.Tag = ""
590:    lblCountDueToday.Text = "-"
600:    lblCountDueToday.Tag = ""
610:    lblCountDueThisWeek.Text = "-"
620:    lblCountDueThisWeek.Tag = ""
630:    lblCountDueNextWeek.Text = "-"
640:    lblCountDueNextWeek.Tag = ""

200:    Exit Sub
' Failures while resetting labels are reported with the routine name and are not raised again.
ErrorHandler:
210:    subGlobalErrorHandler(Err, Erl, "adxSummary.NoConnectionReset", "")
    End Sub
    ''' <summary>
    ''' Builds the heading text for the search that is opened from a count. When blnMyTickets is
    ''' True and lblName.Text is "Open", the result is "My Tickets - Open". Otherwise it is just
    ''' "Open". Only lblName is read.
    ''' </summary>
    Private Function ActiveSummaryHeading(ByVal lblName As Label, ByVal lblCount As Label) As String
10:     On Error GoTo ErrorHandler
20:     Dim myReturnString As String = ""
30:     If blnMyTickets Then
40:         myReturnString = "My Tickets - "
50:     End If
60:     myReturnString += lblName.Text
70:     Return myReturnString
' If an error reaches here, the handler runs and the function ends without a Return, so a String
' function then gives Nothing.
ErrorHandler:
90:     subGlobalErrorHandler(Err, Erl, "adxSummary.ActiveSummaryHeading", "")
    End Function
    ''' <summary>
    ''' Opens a search for the "Today" count, using the value stored in its Tag by LoadSummaryInfo.
    ''' </summary>
    Private Sub lblCountToday_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCountToday.LinkClicked
10:     On Error GoTo ErrorHandler
        ' Does nothing while the dashboard is marked "-1", meaning no configured list was found.
        If txtKeyword.Tag <> "-1" Then
            ' Clears the search flag before the summary search starts, the same as in every count
            ' handler here.
            blnSearchClicked = False
30:         TimeSearchAction(lblCountToday.Tag, ActiveSummaryHeading(lblToday, lblCountToday))
        End If
40:     Exit Sub
' Reports click-time failures under this handler's own name, so each link can be told apart in the
' error log.
ErrorHandler:
50:     subGlobalErrorHandler(Err, Erl, "adxSummary.lblCountToday_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Opens a search for the total count. Its Tag was set right after the first LoadSummaryItem
    ''' call.
    ''' </summary>
    Private Sub lblCountTotal_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCountTotal.LinkClicked
10:     On Error GoTo ErrorHandler
        ' The same "-1" gate as the other count links. The total link is also blocked when the
        ' total was zero, because then only "0" text and Tags were set.
        If txtKeyword.Tag <> "-1" Then
            blnSearchClicked = False
30:         TimeSearchAction(lblCountTotal.Tag, ActiveSummaryHeading(lblTotal, lblCountTotal))
        End If
40:     Exit Sub
' Errors raised by TimeSearchAction or ActiveSummaryHeading are reported here as well.
ErrorHandler:
50:     subGlobalErrorHandler(Err, Erl, "adxSummary.lblCountTotal_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Opens a search for open tickets, using the value saved in lblCountOpen.Tag.
    ''' </summary>
    Private Sub lblCountOpen_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCountOpen.LinkClicked
10:     On Error GoTo ErrorHandler
        ' Skipped when no configured list was found.
        If txtKeyword.Tag <> "-1" Then
            ' The flag is reset before the search.
            blnSearchClicked = False
30:         TimeSearchAction(lblCountOpen.Tag, ActiveSummaryHeading(lblOpen, lblCountOpen))
        End If
40:     Exit Sub
' Reported with the handler name.
ErrorHandler:
50:     subGlobalErrorHandler(Err, Erl, "adxSummary.lblCountOpen_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Opens a search for the unanswered count. The lblUnanswered_LinkClicked handler at the end
    ''' runs the same search.
    ''' </summary>
    Private Sub lblCountUnanswered_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCountUnanswered.LinkClicked
10:     On Error GoTo ErrorHandler
        ' The search is blocked while txtKeyword.Tag is "-1".
        If txtKeyword.Tag <> "-1" Then
            blnSearchClicked = False
30:         TimeSearchAction(lblCountUnanswered.Tag, ActiveSummaryHeading(lblUnanswered, lblCountUnanswered))
        End If
40:     Exit Sub
' Errors are reported under this handler's name.
ErrorHandler:
50:     subGlobalErrorHandler(Err, Erl, "adxSummary.lblCountUnanswered_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Opens a search for resolved tickets with the Tag of lblCountResolved.
    ''' </summary>
    Private Sub lblCountResolved_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCountResolved.LinkClicked
10:     On Error GoTo ErrorHandler
20:     If txtKeyword.Tag <> "-1" Then
            ' The flag is cleared before searching.
            blnSearchClicked = False
30:         TimeSearchAction(lblCountResolved.Tag, ActiveSummaryHeading(lblResolved, lblCountResolved))
40:     End If
50:     Exit Sub
' Errors are reported under this handler's name.
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl, "adxSummary.lblCountResolved_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Opens a search for unassigned tickets.
    ''' </summary>
    Private Sub lblCountUnassigned_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCountUnassigned.LinkClicked
10:     On Error GoTo ErrorHandler
20:     If txtKeyword.Tag <> "-1" Then
            ' The flag is cleared before searching.
            blnSearchClicked = False
30:         TimeSearchAction(lblCountUnassigned.Tag, ActiveSummaryHeading(lblUnassigned, lblCountUnassigned))
40:     End If
50:     Exit Sub
' Errors are reported under this handler's name.
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl, "adxSummary.lblCountUnassigned_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Opens a search for the breached-today count.
    ''' </summary>
    Private Sub lblCountBreachedToday_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCountBreachedToday.LinkClicked
10:     On Error GoTo ErrorHandler
20:     If txtKeyword.Tag <> "-1" Then
            ' The flag is cleared before searching.
            blnSearchClicked = False
30:         TimeSearchAction(lblCountBreachedToday.Tag, ActiveSummaryHeading(lblBreachedToday, lblCountBreachedToday))
40:     End If
50:     Exit Sub
' Errors are reported under this handler's name.
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl, "adxSummary.lblCountBreachedToday_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Opens a search for the breach-this-week count.
    ''' </summary>
    Private Sub lblCountBreachWeek_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCountBreachWeek.LinkClicked
10:     On Error GoTo ErrorHandler
20:     If txtKeyword.Tag <> "-1" Then
            ' The flag is cleared before searching.
            blnSearchClicked = False
30:         TimeSearchAction(lblCountBreachWeek.Tag, ActiveSummaryHeading(lblBreachWeek, lblCountBreachWeek))
40:     End If
50:     Exit Sub
' Errors are reported under this handler's name.
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl, "adxSummary.lblCountBreachWeek_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Handles lblCountRejected, whose number and Tag come from the eSummary.Breach call in
    ''' LoadSummaryInfo. Its heading is taken from lblRejected.
    ''' </summary>
    Private Sub lblCountBreach_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblCountRejected.LinkClicked
10:     On Error GoTo ErrorHandler
20:     If txtKeyword.Tag <> "-1" Then
            ' The flag is cleared before searching.
            blnSearchClicked = False
30:         TimeSearchAction(lblCountRejected.Tag, ActiveSummaryHeading(lblRejected, lblCountRejected))
40:     End If
50:     Exit Sub
' Reported under the name lblCountBreach_LinkClicked, not the label's name.
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl, "adxSummary.lblCountBreach_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Opens a search for items due last week.
    ''' </summary>
    Private Sub lblCountDueLastWeek_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblCountDueLastWeek.LinkClicked
10:     On Error GoTo ErrorHandler
20:     If txtKeyword.Tag <> "-1" Then
            ' The flag is cleared before searching.
            blnSearchClicked = False
30:         TimeSearchAction(lblCountDueLastWeek.Tag, ActiveSummaryHeading(lblDueLastWeek, lblCountDueLastWeek))
40:     End If
50:     Exit Sub
' Errors are reported under this handler's name.
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl, "adxSummary.lblCountDueLastWeek_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Opens a search for items due today.
    ''' </summary>
    Private Sub lblCountDueToday_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblCountDueToday.LinkClicked
10:     On Error GoTo ErrorHandler
20:     If txtKeyword.Tag <> "-1" Then
            ' The flag is cleared before searching.
            blnSearchClicked = False
30:         TimeSearchAction(lblCountDueToday.Tag, ActiveSummaryHeading(lblDueToday, lblCountDueToday))
40:     End If
50:     Exit Sub
' Errors are reported under this handler's name.
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl, "adxSummary.lblCountDueToday_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Opens a search for items due this week.
    ''' </summary>
    Private Sub lblCountDueThisWeek_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblCountDueThisWeek.LinkClicked
10:     On Error GoTo ErrorHandler
20:     If txtKeyword.Tag <> "-1" Then
            ' The flag is cleared before searching.
            blnSearchClicked = False
30:         TimeSearchAction(lblCountDueThisWeek.Tag, ActiveSummaryHeading(lblDueThisWeek, lblCountDueThisWeek))
40:     End If
50:     Exit Sub
' Errors are reported under this handler's name.
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl, "adxSummary.lblCountDueThisWeek_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Opens a search for items due next week, which was the last count loaded (progress step 13).
    ''' </summary>
    Private Sub lblCountDueNextWeek_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblCountDueNextWeek.LinkClicked
10:     On Error GoTo ErrorHandler
20:     If txtKeyword.Tag <> "-1" Then
            ' The flag is cleared before searching.
            blnSearchClicked = False
30:         TimeSearchAction(lblCountDueNextWeek.Tag, ActiveSummaryHeading(lblDueNextWeek, lblCountDueNextWeek))
40:     End If
50:     Exit Sub
' Errors are reported under this handler's name.
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl, "adxSummary.lblCountDueNextWeek_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Lets a click on the caption label lblUnanswered run the same search as its count link. It
    ''' reads the Tag of lblCountUnanswered, because lblUnanswered's own Tag is never set in this
    ''' code.
    ''' </summary>
    Private Sub lblUnanswered_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblUnanswered.LinkClicked
10:     On Error GoTo ErrorHandler
        ' Uses the same "-1" gate as the count links.
        If txtKeyword.Tag <> "-1" Then
            ' The flag is cleared before searching.
            blnSearchClicked = False
20:         TimeSearchAction(lblCountUnanswered.Tag, ActiveSummaryHeading(lblUnanswered, lblCountUnanswered))
        End If
30:     Exit Sub
' Errors are reported with this handler's name.
ErrorHandler:
40:     subGlobalErrorHandler(Err, Erl, "adxSummary.lblUnanswered_LinkClicked", "")
    End Sub
End Class
