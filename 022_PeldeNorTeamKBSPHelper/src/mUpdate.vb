''' <summary>
''' Builds an HTML page that describes a new version, shows it in a modal frmUpdates dialog, and
''' opens the download page when the user answers Yes.
''' </summary>
Public Module mUpdate
   ''' <summary>
   ''' strFeatures is split on CRLF, and lines that are blank after trimming are skipped. For
   ''' example, "A" CRLF CRLF "B" gives two list items. The label text comes from
   ''' CONST_NEW_VERSION_AVAILABLE, with [DATE] replaced by the build and date and [LF] replaced by
   ''' two line breaks.
   ''' </summary>
   Public Sub ShowHTMLUpgradeContent(ByVal strVersion As String, ByVal strDate As String, ByVal strFeatures As String)
10:   On Error GoTo L0

20:   Dim strHTMLContent As String = ""
30:
40:   ' Prepare the HTML body
50:   Dim strFeaturesList() As String = Split(strFeatures, vbCrLf)
60:   strHTMLContent = "<html>"
70:   strHTMLContent = strHTMLContent & "<head>"
80:   strHTMLContent = strHTMLContent & "<title>New Version</title>"
90:   strHTMLContent = strHTMLContent & "</head>"
100:  strHTMLContent = strHTMLContent & "<body><font face='Arial' style='font-size: 9pt'>"
110:  strHTMLContent = strHTMLContent & "<p>Version: <b>" & strVersion & " (" & strDate & ")</b></p>"
120:  strHTMLContent = strHTMLContent & "<p>What's new in this version?"
130:  strHTMLContent = strHTMLContent & "<ul>"
140:  For Each FeatureText As String In strFeaturesList
150:     If Trim(FeatureText) <> "" Then
160:        strHTMLContent = strHTMLContent & "<li>" & "<i>" & FeatureText & "</i>" & "</li>"
170:     End If
180:  Next
190:  strHTMLContent = strHTMLContent & "</ul></p>"
200:  strHTMLContent = strHTMLContent & "</font></body>"
210:  strHTMLContent = strHTMLContent & "</html>"

220:  Dim fUpdate As New frmUpdates With {.TopMost = True}
230:  fUpdate.wb.DocumentText = strHTMLContent
240:  fUpdate.lblProceed.Text = Replace(Replace(CONST_NEW_VERSION_AVAILABLE, "[DATE]", "Build: " & strVersion & " Date: " & strDate), "[LF]", vbCrLf & vbCrLf)
250:  If fUpdate.ShowDialog() = DialogResult.Yes Then
260:     DownloadUrl()
270:  End If
280:  Exit Sub
' Any error in the routine jumps here and is reported under the name
' Upgrade.ShowHTMLUpgradeContent, and the dialog is not retried.
L0:
290:  subGlobalErrorHandler(Err, Erl(), "Upgrade.ShowHTMLUpgradeContent", "")
   End Sub
End Module
