Imports System.IO

''' <summary>
''' Work routines of the PST Viewer that fProgress and the preview call but that were absent: the
''' checked PST folders, a folder and the selected emails to DOCX, the selected emails to PDF
''' (after the routines beside them: one file per item, named from the subject), and the preview
''' HTML of an item whose inline images are attachments.
''' </summary>
Partial Public Module mMain

    Public Sub ProcessPstToDocxs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker,
                                 ByRef e As System.ComponentModel.DoWorkEventArgs,
                                 Optional SQL As String = "")
10:     On Error GoTo L0
20:     Dim lngCurrentPst As Integer = 0
30:     For Each strPstFilePath As String In colFoldersCollection.Keys
40:         If BackgroundWorker1.CancellationPending Then
50:             e.Cancel = True
60:             Exit For
70:         End If
80:         lngCurrentPst += 1
90:         Dim strHeader As String = "(" & lngCurrentPst & " of " & colFoldersCollection.Count & ") Processing " & fncGetFileName(strPstFilePath) & " ..."
100:        Dim TheseFolders As Dictionary(Of String, String) = colFoldersCollection.Item(strPstFilePath)
110:        Dim pstName As String = colPSTs.Item(strPstFilePath)
120:        Dim lngCount As Integer = 0
130:        For Each strPstPath As String In TheseFolders.Keys
140:            If BackgroundWorker1.CancellationPending Then
150:                e.Cancel = True
160:                Exit For
170:            End If
180:            lngCount += 1
190:            Dim olPath As String = Replace(strPstPath, "\\" & Replace(pstName, ".pst", "") & "\", "\\" & pstName & "\")
200:            Dim strOutputFolder As String = CreateFileFolderBasedOnMapiFolderPath(olPath, fncClearEndSlash(strPdfDestinationFolder))
210:            BackgroundWorker1.ReportProgress(lngCount, New ControlWithText(lngCount & " of " & TheseFolders.Count & " folders. Working on " & strPstPath, TheseFolders.Count, ControlWithText.eStatusBar.eFolder, strHeader, ""))
220:            ConvertRdoFolderToDocxs(SQL, BackgroundWorker1, e, strOutputFolder, strPstPath, strPstFilePath)
230:        Next
240:    Next
250:    Exit Sub
L0:
260:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessPstToDocxs")
    End Sub

    ''' <summary>Each mail item of one folder (after the filter) to a .docx of its own in strOutputFolder.</summary>
    Public Sub ConvertRdoFolderToDocxs(SQL As String,
                                       ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker,
                                       ByRef e As System.ComponentModel.DoWorkEventArgs,
                                       strOutputFolder As String,
                                       strPstFolderPath As String,
                                       strPstFilePath As String)
10:     On Error GoTo L0
20:     objRdoSession = objRdoSessionCollection.Item(strPstFilePath)
30:     Dim objFolder As Object = objRdoSession.GetFolderFromPath(strPstFolderPath)
40:     If objFolder Is Nothing OrElse objFolder.DefaultItemType <> 0 Then Exit Sub
50:     Dim objItems As Object = If(SQL <> "", objFolder.Items.Restrict(SQL), objFolder.Items)
60:     Dim lngTotal As Integer = objItems.Count
70:     Dim ItemCount As Integer = 0
80:     For Each objRdoMail As Object In objItems
90:         If BackgroundWorker1.CancellationPending Then
100:            e.Cancel = True
110:            Exit For
120:        End If
130:        ItemCount += 1
140:        If Not objRdoMail Is Nothing AndAlso IsSupportedMessageClass(objRdoMail.MessageClass) Then
150:            BackgroundWorker1.ReportProgress(ItemCount, New ControlWithText(ItemCount & " of " & lngTotal & " emails converted to DOCX. Working on '" & objRdoMail.Subject & "'", lngTotal, ControlWithText.eStatusBar.eEmail, "", ""))
160:            SaveItemToDocx(objRdoMail, strOutputFolder)
170:        End If
180:        Call ReleaseCOM(objRdoMail, True)
190:    Next
200:    Exit Sub
L0:
210:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ConvertRdoFolderToDocxs")
    End Sub

    Private Function SaveItemToDocx(objRdoMail As Object, strOutputFolder As String) As String
10:     On Error GoTo L0
20:     Dim strNewPath As String = fncClearEndSlash(strOutputFolder) & "\" & GetValidWindowsFileName(objRdoMail.Subject) & ".docx"
30:     strNewPath = GetFileNamePathWithoutOverwriting(GetFileName250characters(strNewPath))
40:     Dim strHtmlFile As String = SaveEmailToHtmlFile(objRdoMail)
50:     Return ConvertHtmlFileToDocx(strHtmlFile, strNewPath, objRdoMail)
L0:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.SaveItemToDocx")
    End Function

    ''' <summary>Opens the selected emails (colItems: entry ID to store ID) of strCurrentPstPath one by one for the given save.</summary>
    Private Sub ForEachSelectedEmail(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker,
                                     ByRef e As System.ComponentModel.DoWorkEventArgs,
                                     strFormat As String, save As Action(Of Object))
10:     On Error GoTo L0
20:     If objRdoSessionCollection.Contains(strCurrentPstPath) Then objRdoSession = objRdoSessionCollection.Item(strCurrentPstPath)
30:     Dim intCount As Integer = 0
40:     For Each strKey As String In colItems.Keys
50:         If BackgroundWorker1.CancellationPending Then
60:             e.Cancel = True
70:             Exit For
80:         End If
90:         intCount += 1
            Dim objEmail As Object = Nothing
100:        On Error Resume Next
110:        objEmail = objRdoSession.GetMessageFromID(strKey, colItems(strKey))
120:        Err.Clear()
130:        On Error GoTo L0
140:        If Not objEmail Is Nothing Then
150:            BackgroundWorker1.ReportProgress(intCount, New ControlWithText("Emails : " & intCount & " of " & colItems.Count, colItems.Count, ControlWithText.eStatusBar.eEmail, "Converting to " & strFormat & " files ...", objEmail.Subject))
160:            save(objEmail)
170:        End If
180:        ReleaseCOM(objEmail, True)
190:    Next
200:    Exit Sub
L0:
210:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ForEachSelectedEmail")
    End Sub

    ''' <summary>The selected emails to one PDF each in the chosen folder (through a temporary .msg, as ConvertRdoFolderToPdfs).</summary>
    Public Sub ProcesEmailsToPdfs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        ForEachSelectedEmail(BackgroundWorker1, e, "PDF",
            Sub(objEmail As Object)
                Dim strNewPath As String = fncClearEndSlash(strPdfDestinationFolder) & "\" & GetValidWindowsFileName(objEmail.Subject) & ".pdf"
                strNewPath = GetFileNamePathWithoutOverwriting(GetFileName250characters(strNewPath))
                Dim msgPath As String = GetTempFile(GenerateRandomString(8) & ".msg")
                objEmail.SaveAs(msgPath, 3)
                SaveToPdfFromMsg(msgPath, strNewPath)
            End Sub)
    End Sub

    ''' <summary>The selected emails to one DOCX each in the chosen folder.</summary>
    Public Sub ProcesEmailsToDocxs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        ForEachSelectedEmail(BackgroundWorker1, e, "DOCX", Sub(objEmail As Object) SaveItemToDocx(objEmail, strPdfDestinationFolder))
    End Sub

    ''' <summary>
    ''' The preview of an item whose images are attachments: the item saved as HTML with its inline
    ''' images saved beside it (SaveEmailToHtmlFile), under a header of sender, recipients, date and
    ''' subject.
    ''' </summary>
    Public Function getPreviewEmailHtml(objRdoMail As Object) As String
10:     On Error GoTo L0
20:     Dim strHtmlFile As String = SaveEmailToHtmlFile(objRdoMail)
30:     Dim strBody As String = If(File.Exists(strHtmlFile), File.ReadAllText(strHtmlFile), CStr(objRdoMail.HTMLBody))
40:     Dim enc As Func(Of Object, String) = Function(v) System.Net.WebUtility.HtmlEncode(CStr(fNZ(v, VariantType.String)))
50:     Dim strHeader As String = "<table style='font-family:Segoe UI,Arial;font-size:9pt'>" &
            "<tr><td><b>From:</b></td><td>" & enc(objRdoMail.SenderName) & "</td></tr>" &
            "<tr><td><b>To:</b></td><td>" & enc(objRdoMail.To) & "</td></tr>" &
            "<tr><td><b>Cc:</b></td><td>" & enc(objRdoMail.CC) & "</td></tr>" &
            "<tr><td><b>Date:</b></td><td>" & enc(objRdoMail.ReceivedTime) & "</td></tr>" &
            "<tr><td><b>Subject:</b></td><td>" & enc(objRdoMail.Subject) & "</td></tr></table><hr/>"
60:     Dim intBody As Integer = strBody.IndexOf("<body", StringComparison.OrdinalIgnoreCase)
70:     If intBody >= 0 Then
80:         Dim intEnd As Integer = strBody.IndexOf(">", intBody)
90:         Return strBody.Insert(intEnd + 1, strHeader)
100:    End If
110:    Return "<html><body>" & strHeader & strBody & "</body></html>"
L0:
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.getPreviewEmailHtml")
    End Function
End Module
