' Runs ticket actions for this form on background workers: open a ticket, reply with past
' conversation, or reply with a template. ActionMode packs the action code and ticket ID into one
' pipe-delimited string. It appends a new BackgroundWorker to the shared Workers array, attaches
' the three handlers and starts the worker with that string. WorkerDoWork splits the string, shows
' a progress dialog with a message for the action, runs the matching routine, then ends the
' dialog.
Imports System.Threading
Imports PeldeNor.IssueTrackerHelper

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call raises NumWorkers by one and uses ReDim Preserve, so earlier workers stay in the
    ''' array; starting from 0, the first call fills Workers(1) and index 0 stays empty.
    ''' </summary>
    Private Sub ActionMode(ByVal eActionMode As enticketActionMode, ByVal intActionTicketID As String)
10:     On Error GoTo ErrorHandler
20:     Dim strMode As String = ""

30:     strMode = CStr(eActionMode) & "|" & intActionTicketID & "|"

40:     NumWorkers = NumWorkers + 1

50:     ReDim Preserve Workers(NumWorkers)

60:     Workers(NumWorkers) = New System.ComponentModel.BackgroundWorker

70:     Workers(NumWorkers).WorkerReportsProgress = True
80:     Workers(NumWorkers).WorkerSupportsCancellation = True

90:     AddHandler Workers(NumWorkers).DoWork, New  _
        System.ComponentModel.DoWorkEventHandler(AddressOf WorkerDoWork)
100:    AddHandler Workers(NumWorkers).ProgressChanged, New  _
           System.ComponentModel.ProgressChangedEventHandler(AddressOf WorkerProgressChanged)
110:    AddHandler Workers(NumWorkers).RunWorkerCompleted, New  _
           System.ComponentModel.RunWorkerCompletedEventHandler(AddressOf WorkerCompleted)

120:    Workers(NumWorkers).RunWorkerAsync(strMode)

130:    Exit Sub
' Erl reports the numbered line that failed, and the text passed with it names this method.
ErrorHandler:
140:    Call subGlobalErrorHandler(Err, Erl, Me.Name & ".ActionMode", vbNullString)
    End Sub

    ''' <summary>
    ''' e.Argument must have the layout ActionMode builds, action code then ticket ID; for
    ''' "code|42|" the split gives three fields and the last one is empty.
    ''' </summary>
    Private Sub WorkerDoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
10:     On Error GoTo ErrorHandler

20:     Dim eActionMode As enticketActionMode
30:     Dim strTicketId As String

60:     Dim strParams As String = ""
70:     strParams = e.Argument
80:     Dim arrParam = Split(strParams, "|")

90:     eActionMode = CInt(arrParam(0))
100:    strTicketId = arrParam(1)

110:    Dim strMsg As String = ""
120:    Select Case eActionMode
            Case enticketActionMode.eOpenTicket
130:            strMsg = "Preparing to open Ticket #" & strTicketId & ". Please Wait..."
            Case enticketActionMode.eReplyWithPastConversation
150:            strMsg = "Preparing to reply to Ticket #" & strTicketId & " with Conversations. Please Wait..."
            Case enticketActionMode.eReplyWithTemplate
170:            strMsg = "Preparing to reply Ticket #" & strTicketId & " with Template. Please Wait..."
        End Select

190:    Call mCommonCodes.showProgressDialog2(strMsg)

200:    Select Case eActionMode
            ' This second Select uses the same cases as the first, so the routine that runs
            ' matches the message shown. An action code matching no case shows an empty message
            ' and runs nothing.
            Case enticketActionMode.eOpenTicket

210:            Call EditTicket()
            Case enticketActionMode.eReplyWithPastConversation

230:            Call Reply(True)
            Case enticketActionMode.eReplyWithTemplate

250:            Call ReplyToCallerUsingTemplate()
        End Select

        ' Reached only when the chosen routine returns normally; an error jumps straight to
        ' ErrorHandler.
        Call mCommonCodes.EndProgressDialog()

270:    Exit Sub
ErrorHandler:
280:    Call subGlobalErrorHandler(Err, Erl, Me.Name & ".WorkerDoWork", vbNullString)
    End Sub

    ''' <summary>
    ''' ActionMode attaches this handler and WorkerCompleted to every worker. Neither has a body, so
    ''' they have no effect.
    ''' </summary>
    Private Sub WorkerProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)


    End Sub

    Private Sub WorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

    End Sub

End Class
