' Builds a multi-line text summary of a ticket's timing figures from the user-defined fields in
' the shared objFields collection, with the blnResolved flag choosing between a resolution and an
' open duration. Each section is an upper-cased heading followed by the text that
' fncDurationBetweenTwoDatesDays returns for one pair of dates.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports PeldeNor.IssueTrackerHelper
Imports PeldeNor.IssueTrackerHelper.mOutlookCode

Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

#Region "Ticket Statistics"

    Private Function ShowCaseStats() As String

        ' Any runtime error jumps to the handler at the end of the function, skipping the Return.
        On Error GoTo ERROR_Renamed

        Dim outstr As String = ""
        Dim dblOverdueHours As Double
        Dim strTIMESTR As String = ""
        Dim dtReceived As Date
        Dim dtFirstResponse As Date
        Dim dtResolved As Date
        Dim dtDue As Date
        Dim dtSent As Date
        Dim tmpStr As String = ""

        dtSent = funcGetUserDefinedFieldValue(objFields, "Ticket.CreatedOn", VariantType.Date, "")
        ' The text field is checked before the date field is read, so a missing receive time
        ' leaves dtReceived at the Date default instead of converting an empty value.
        Dim tmpReceived As String = fncNZ(funcGetUserDefinedFieldValue(objFields, "Ticket.ReceivedTimeS", VariantType.String, ""), VariantType.Char)
        If tmpReceived <> "" Then
            dtReceived = funcGetUserDefinedFieldValue(objFields, "Ticket.ReceivedTime", VariantType.Date, "")
        End If

        Dim tmpFRT As String = ""
        tmpFRT = fncNZ(funcGetUserDefinedFieldValue(objFields, "Ticket.FirstResponseTimeS", VariantType.String, ""), VariantType.Char)
        If (tmpFRT <> "") Then
            dtFirstResponse = funcGetUserDefinedFieldValue(objFields, "Ticket.FirstResponseTime", VariantType.Date, "")
        End If

        ' The completion date is only read for resolved tickets, and only when its text field is
        ' not empty.
        If blnResolved Then
            Dim tmpCompleted As String = ""
            tmpCompleted = fncNZ(funcGetUserDefinedFieldValue(objFields, "Ticket.CompletedOnS", VariantType.String, ""), VariantType.Char)
            If (tmpCompleted <> "") Then
                dtResolved = funcGetUserDefinedFieldValue(objFields, "Ticket.CompletedOn", VariantType.Date, "")
            End If
        Else
            ' Open tickets use the current time as their end point, so the open and breach
            ' durations keep growing until the ticket is resolved.
            dtResolved = Now
        End If

        dtDue = funcGetUserDefinedFieldValue(objFields, "Ticket.DueDate", VariantType.Date, "")

        outstr = UCase(LANG_RESPONSE_DURATION) & ": " & vbCrLf & fncDurationBetweenTwoDatesDays(CaseDURATION.RESPONSE_DURATION, dtReceived, dtFirstResponse, blnResolved)

        If blnResolved Then
            outstr = outstr & vbCrLf & vbCrLf & UCase(LANG_RESOLUTION_DURATION) & ": " & vbCrLf & fncDurationBetweenTwoDatesDays(CaseDURATION.RESOLUTION_DURATION, dtSent, dtResolved, blnResolved)
        Else
            outstr = outstr & vbCrLf & vbCrLf & UCase(LANG_OPEN_DURATION) & ": " & vbCrLf & fncDurationBetweenTwoDatesDays(CaseDURATION.OPEN_DURATION, dtSent, dtResolved, blnResolved)
        End If

        tmpStr = fncDurationBetweenTwoDatesDays(CaseDURATION.RAISE_DURATION, dtReceived, dtSent, blnResolved)
        ' The raise and breach sections are only added when the helper returns something other
        ' than the literal "0".
        If tmpStr <> "0" Then
            outstr = outstr & vbCrLf & vbCrLf & UCase(LANG_RAISE_DURATION) & ": " & vbCrLf & tmpStr
        End If

        tmpStr = fncDurationBetweenTwoDatesDays(CaseDURATION.BREACH_DURATION, dtDue, dtResolved, blnResolved)
        If tmpStr <> "0" Then
            outstr = outstr & vbCrLf & vbCrLf & UCase(LANG_BREACH_DURATION) & ": " & vbCrLf & tmpStr
        End If
        Return outstr

' Execution falls through to End Function after the handler, so an error makes the caller receive
' Nothing.
ERROR_Renamed:
        ' Get an error message.
        subGlobalErrorHandler(Err, Erl, "CaseForm.ShowCaseStats", "")

    End Function

#End Region

End Class
