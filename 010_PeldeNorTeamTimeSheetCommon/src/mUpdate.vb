' The new-version window of the upgrade check (mUpgrade): same as the other product lines' mUpdate
' (073, 014); its form frmUpdates is 011's, linked.
Public Module mUpdate
    ''' <summary>
    ''' Each non-blank CRLF-separated line of strFeatures becomes one list item. The label fills the
    ''' [DATE] and [LF] placeholders of CONST_NEW_VERSION_AVAILABLE. Only a Yes result from the
    ''' dialog opens the download page.
    ''' </summary>
    Public Sub ShowHTMLUpgradeContent(ByVal strVersion As String, ByVal strDate As String, ByVal strFeatures As String)
10  : On Error GoTo ERROR_HANDLER
20  : Dim strHTML As String = ""

40  : Dim aryFeatures As Object = Split(strFeatures, vbCrLf)

50  : strHTML = "<html>"
60  : strHTML = strHTML & "<head>"
70  : strHTML = strHTML & "<title>New Version</title>"
80  : strHTML = strHTML & "</head>"
90  : strHTML = strHTML & "<body><font face='Arial' style='font-size: 9pt'>"
100 : strHTML = strHTML & "<p>Version: <b>" & strVersion & " (" & strDate & ")</b></p>"
110 : strHTML = strHTML & "<p>What's new in this version?"
120 : strHTML = strHTML & "<ul>"

130 : For Each strFeature As String In aryFeatures
140 :     If Trim(strFeature) <> "" Then
150 :         strHTML = strHTML & "<li><i>" & strFeature & "</i></li>"
160 :     End If
170 : Next
180 : strHTML = strHTML & "</ul></p>"
190 : strHTML = strHTML & "</font></body>"
200 : strHTML = strHTML & "</html>"


210 : Dim fPopup As New frmUpdates
220 : fPopup.TopMost = True
230 : fPopup.wb.DocumentText = strHTML
240 : fPopup.lblProceed.Text = Replace(Replace(CONST_NEW_VERSION_AVAILABLE, "[DATE]", "Build: " & strVersion & " Date: " & strDate), "[LF]", vbCrLf & vbCrLf)
250 : If fPopup.ShowDialog() = DialogResult.Yes Then
260 :     Call DownloadUrl()
270 : End If
280 : Exit Sub
ERROR_HANDLER:
290 : Call subGlobalErrorHandler(Err, Erl(), "Upgrade.ShowHTMLUpgradeContent", "")

End Sub
End Module
