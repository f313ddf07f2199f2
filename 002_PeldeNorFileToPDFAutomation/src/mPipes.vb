' Dispatches text messages received from another process. A settings update stops every watcher
' and reruns subMain, a shutdown request calls subShutdown, and any other text is shown as a tray
' balloon through PopupMessage.
Option Strict Off
Option Explicit On

Module mPipes

    Public Sub InterProcessMessagesAgent(ByVal iMsg As String)

10:     On Error GoTo ErrHandler

        '...Receipt action results from server
40:     Dim InterProcessMessage As String = ""
50:     Dim i As String = ""
60:     Dim lngResponse As Long

70:     If IsNumeric(iMsg) = True Then
80:         Dim intEncodeID As Integer = 0
90:         intEncodeID = CInt(iMsg)
100:    Else
            ' Matching is by substring, and UPDATE_SETTINGS is tested first, so a message that
            ' holds both keywords reloads. The list is emptied before subMain runs because
            ' subMain's Add would fail on a folder that is already registered.
            If InStr(iMsg, "UPDATE_SETTINGS") > 0 Then

110:            If dicAutoFoldersList IsNot Nothing Then
120:                If dicAutoFoldersList.Count > 0 Then
130:                    For Each fpr In dicAutoFoldersList.Values
140:                        fpr.Cease()
150:                        fpr = Nothing
160:                    Next
170:                    dicAutoFoldersList.Clear()
180:                End If

200:            End If

210:            subMain()

220:        ElseIf InStr(iMsg, "SHUTDOWN") > 0 Then
                subShutdown()
            Else
880:            PopupMessage(iMsg)
            End If
230:    End If

240:    Exit Sub

ErrHandler:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPipes.InterProcessMessages")

    End Sub

    ''' <summary>
    ''' Returns True only when the popup form exists; after subShutdown the form is Nothing and the
    ''' result is False.
    ''' </summary>
    Public Function PopupMessage(ByVal strMsg As String, Optional strTitle As String = "PDF Converter Automation Service") As Boolean

10:     On Error GoTo ErrHandler

20:     Dim blnRet As Boolean = False

50:     If fPopupMessage IsNot Nothing Then
60:         fPopupMessage.PopupSystrayBalloonInteractive(strMsg, strTitle)
70:         blnRet = True
80:     End If

90:     Return blnRet

ErrHandler:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPipes.PopupMessage")

    End Function

End Module
