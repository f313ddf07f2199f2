''' <summary>
''' Shows release notes for a new version in an HTML dialog and, if the user answers Yes, opens the
''' download page through DownloadUrl.
''' </summary>
Public Module mUpdate
    ''' <summary>
    ''' Splits strFeatures on vbNewLine into one bullet per line, skipping lines that are empty or
    ''' only spaces. Feature text goes into the HTML unescaped, so markup inside a feature renders.
    ''' In CONST_NEW_VERSION_AVAILABLE, [DATE] becomes the build and date and [LF] a blank line.
    ''' </summary>
    Public Sub ShowHTMLUpgradeContent(ByVal strVersion As String, ByVal strDate As String, ByVal strFeatures As String)
10:     On Error GoTo L0
20:     Dim strHTMLContent As String = ""
30:     Dim frmNew As frmUpdates
40:     Dim strFeature As String
50:     Dim strFeaturesList As Object = Split(strFeatures, vbNewLine)

60:     strHTMLContent = "<html>"
70:     strHTMLContent = strHTMLContent & "<head>"
80:     strHTMLContent = strHTMLContent & "<title>New Version</title>"
90:     strHTMLContent = strHTMLContent & "</head>"
100:    strHTMLContent = strHTMLContent & "<body><font face='Arial' style='font-size: 9pt'>"
110:    strHTMLContent = strHTMLContent & "<p>" & "Version: <b>" & strVersion & " (" & strDate & ")" & "</b>" & "</p>"
120:    strHTMLContent = strHTMLContent & "<p>" & "What's new in this version?"
130:    strHTMLContent = strHTMLContent & "<ul>"
140:    For Each strFeature In strFeaturesList
150:        If Trim(strFeature) <> "" Then
160:            strHTMLContent = strHTMLContent & "<li><i>" & strFeature & "</i></li>"
170:        End If
180:    Next strFeature
190:    strHTMLContent = strHTMLContent & "</ul></p>"
200:    strHTMLContent = strHTMLContent & "</font></body>"
210:    strHTMLContent = strHTMLContent & "</html>"

220:    frmNew = New frmUpdates
        ' Keeps the dialog above other windows while it waits for an answer.
        frmNew.TopMost = True
230:    frmNew.wb.DocumentText = strHTMLContent
240:    frmNew.lblProceed.Text = Replace(Replace(CONST_NEW_VERSION_AVAILABLE, "[DATE]", "Build: " & strVersion & " Date: " & strDate), "[LF]", vbNewLine & vbNewLine)

250:    If frmNew.ShowDialog() = System.Windows.Forms.DialogResult.Yes Then
260:        Call DownloadUrl()
270:    End If

280:    Exit Sub
L0:
290:    Call subGlobalErrorHandler(Err, Erl, "Upgrade.ShowHTMLUpgradeContent", "")
    End Sub
End Module
