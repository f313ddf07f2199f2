' Returns an Outlook default folder of the requested type, the calendar unless told otherwise, for
' a named mailbox. If the name equals the current user's name, the user's own default folder is
' used. Otherwise the name is resolved to a recipient, and that recipient's shared default folder
' is opened through the cached namespace, or through a freshly fetched MAPI namespace. Errors are
' suppressed throughout, so any failed step simply yields Nothing.
Option Explicit On


Imports System.Reflection

Public Module mAutomationFunctions
    ''' <summary>
    ''' The name match is an exact, case-sensitive string comparison, so "Bob" against "bob" takes
    ''' the shared-mailbox route.
    ''' </summary>
    Public Function GetFolderFromSharedMailbox(ByVal strMailboxName As String, Optional ByVal FolderType As Microsoft.Office.Interop.Outlook.OlDefaultFolders = Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderCalendar) As Microsoft.Office.Interop.Outlook.MAPIFolder

        Const ProcName As String = "AutomationFunctions.GetFolderFromSharedMailbox"

10:     Dim ofsfolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
20:     Dim owsRecipient As Microsoft.Office.Interop.Outlook.Recipient = Nothing

30:
40:     On Error Resume Next

50:     Dim strCurrUserName As String = OutlookCurrentUserName
60:     If strMailboxName = strCurrUserName Then
70:         ofsfolder = GetDefaultFolder(FolderType)
80:     Else
90:         If ounCurrNameSpace IsNot Nothing Then
100:            owsRecipient = ounCurrNameSpace.CreateRecipient(strMailboxName)
110:        Else
120:            owsRecipient = oua.GetNamespace("MAPI").CreateRecipient(strMailboxName)
130:        End If

140:        Err.Clear()

150:        If owsRecipient IsNot Nothing Then
160:            If ounCurrNameSpace IsNot Nothing Then
170:                On Error Resume Next
180:                ofsfolder = ounCurrNameSpace.GetSharedDefaultFolder(owsRecipient, FolderType)
190:                Err.Clear()
200:            Else
210:                On Error Resume Next
220:                ofsfolder = oua.GetNamespace("MAPI").GetSharedDefaultFolder(owsRecipient, FolderType)
230:                Err.Clear()
240:            End If
250:        End If
260:    End If

        ' The result is stored before the local references are cleared, and callers must handle
        ' Nothing.
        GetFolderFromSharedMailbox = ofsfolder
300:    ofsfolder = Nothing
310:    owsRecipient = Nothing
320:    Exit Function

330:    Call subGlobalErrorHandler(Err, Erl(), ProcName, "")
    End Function

End Module
