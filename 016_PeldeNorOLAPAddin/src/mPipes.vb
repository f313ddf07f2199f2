' Handles text messages arriving from the statistics process: numeric strings are treated as
' command codes, and anything else is shown to the user in a popup. Code 0 reloads the global
' settings, and code 4 clears the busy marker that RunStatistics sets.
Option Explicit On

Imports PeldeNor.OLAP.Helper

Public Module mPipes

    '---------------------------------------------------------------------------------------
    ' Module    : mPipes
    ' DateTime  : 3/28/2015 11:46
    '---------------------------------------------------------------------------------------
    Public Sub InterProcessMessages(ByVal iMsg As String)
        '--------------------------------------------------------------------------------------
        ' Procedure : InterProcessMessages
        '--------------------------------------------------------------------------------------
10:     On Error GoTo L0

20:     If IsNumeric(iMsg) = True Then
30:         On Error Resume Next
40:         Dim lMsg As Long
50:         lMsg = iMsg
60:         Err.Clear()

70:         Select Case lMsg

                ' Settings are rebuilt from scratch so the add-in picks up the currently stored
                ' values; unknown codes fall through to Case Else and are ignored.
                Case 0
80:                 objGlobalSettings = New cSettings
90:                 objGlobalSettings.ReadSettings()

160:            Case 4
170:                strCurrentFolderPathBeingProcessed = ""

180:            Case Else
190:        End Select


200:    Else
210:        Call PopupMessage(iMsg, "OLAP Statistics for Outlook")
220:    End If

230:    Exit Sub

L0:
240: Call subGlobalErrorHandler(Err, Erl, "Main.InterProcessMessages", "")

    End Sub
End Module
