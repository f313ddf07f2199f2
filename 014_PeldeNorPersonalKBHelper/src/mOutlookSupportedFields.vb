' Decides whether an Outlook property name holds a date by matching it, ignoring case, against
' fixed groups of date property names; any other name returns False.
Option Strict Off
Option Explicit On

Public Module mOutlookSupportedFields
	
    Public Function IsDateFieldOutlookInternal(ByVal strField As String) As Boolean
10:
        On Error GoTo PROC_ERR
20:
        ' LCase makes "ReceivedTime" and "receivedtime" match alike, and a name in no group leaves
        ' the default False.
        Select Case LCase(strField)
            Case "deferreddeliverytime", "expirytime", "receivedtime", "taskstartdate", "taskduedate", "taskcompletedate", "senton", "remindertime"
30:
                IsDateFieldOutlookInternal = True
40:
            Case "end", "start", "endinendtimezone", "endutc", "replytime", "startinstarttimezone", "startutc"
50:
                IsDateFieldOutlookInternal = True
60:
            Case "datecompleted", "startdate", "duedate", "datereceived", "creationtime", "lastmodificationtime"
70:
                IsDateFieldOutlookInternal = True
80:
            Case "birthday"
90:
                IsDateFieldOutlookInternal = True
100:
        End Select
        Exit Function
        '
PROC_ERR:
110:
        Call subGlobalErrorHandler(Err, Erl, "modSupportFields.IsDateFieldOutlookInternal", "")
    End Function
End Module
