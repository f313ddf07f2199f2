Imports PeldeNor.OLAP.Helper

Public Module mPopup

    Public fPopupMessage As frmPopupMessage

    ''' <summary>
    ''' Shows a message in the pop-up window (or a message box when pop-ups are turned off).
    ''' </summary>
    Public Sub PopupMessage(ByVal strMessage As String, ByVal strTitle As String)
10:     On Error GoTo L0
20:     If objGlobalSettings IsNot Nothing AndAlso Not objGlobalSettings.blnShowPopups Then
30:         MsgBox(strMessage, MsgBoxStyle.Information, strTitle)
40:         Exit Sub
        End If
50:     If fPopupMessage Is Nothing OrElse fPopupMessage.IsDisposed Then fPopupMessage = New frmPopupMessage
60:     fPopupMessage.ShowMessage(strMessage, strTitle, If(objGlobalSettings Is Nothing, 8, objGlobalSettings.intPopupSeconds))
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "mPopup.PopupMessage", strMessage)
    End Sub

    ''' <summary>Releases Redemption and Outlook and closes the add-in's windows.</summary>
    Public Sub subEnd()
        On Error Resume Next
        subEndCommon()
        If fPopupMessage IsNot Nothing Then fPopupMessage.Close()
        Err.Clear()
    End Sub

End Module
