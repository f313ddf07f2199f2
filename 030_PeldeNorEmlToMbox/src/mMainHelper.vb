''' <summary>
''' This module holds the export steps that run inside a BackgroundWorker's DoWork handler. It reads
''' the shared colFolders, objUISettings, blnEval and blnRegistered, which must be set before any
''' export starts. Each routine numbers its lines so that Erl can pass the failing line to
''' subGlobalErrorHandler. Keep the numbers unique within a procedure when adding lines, or the
''' reported location becomes ambiguous.
''' </summary>
Public Module mMainHelper

#Region "Check if SubFolder is Present in colFolders"
    ''' <summary>
    ''' Check if SubFolder is Present in colFolders.
    ''' </summary>
    ''' <param name="strSubFolderPresent">String to be searched in the KeyCollection of Dictionary colFolders, which contains the Folder Paths to be exported.</param>
    ''' <returns>Returns True if the String strSubFolderPresent is present in the KeyCollection of Dictionary colFolders.</returns>
    ''' <remarks>This checks if there are subfolder present for the current full folder path. Since the colFolders will only contain the folder having EML files, hence is the "subfolders" under the Current Folder will be present colFolders and these are to be processed.</remarks>
    Public Function IsSubFolderPresentInCollection(strSubFolderPresent As String) As Boolean

10:     On Error GoTo Err_Handler

20:     Dim blnValuePresent As Boolean = False

        'Loop through all the Values of the Keys in the Dictionary colFolders.
30:     For Each strValue As String In colFolders.Keys

            'Check if the value of the Key being iterated is the same as the string to be searched.
            'If they are the same, simply move to the next iteration.
            'If they are different, then
            'Check if the "strSubFolderPresent" is present in the current "strValue" being iterated.
40:         If strValue = strSubFolderPresent Then
                'Since the current value of colFolders is the string being searched, hence simply move to the next iteration.

            Else
                'Check if the strSubFolderPresent is present in the string strValue. For example, if strSubFolderPresent "Archive" is present in the folder "ArchiveTest"
50:             If InStr(strValue, strSubFolderPresent) > 0 Then

                    'The string is present. Hence exit the iteration and return the result.
60:                 blnValuePresent = True
70:                 Exit For
                Else
                    'The string is not present. Hence continue the iteration.
80:             End If

90:         End If
        Next

100:    Return blnValuePresent

110:    Exit Function
' On any error the handler runs and the function falls through to End Function without reaching
' Return, so the caller receives False. The match is by substring. A key counts if it contains the
' searched path anywhere, so deeper subfolders match, and so does any sibling whose path starts
' with the same text. For example, "C:\Mail\Archive" is found inside "C:\Mail\ArchiveTest".
Err_Handler:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMainHelper.IsSubFolderPresentInCollection")
    End Function
#End Region

#Region "ExportMsgRootFolderToMboxes(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, ByVal MsgFilefolder As String, ByVal strFolderOutputMbox As String)"
    'created 10 Jan 2021 to implement EmlToMbox/Issues/13

    ''' <summary>
    ''' The Sub procedure handles the export of the folders having MSG/EML files to MBOX and also export the files of all the subfolders. 
    ''' </summary>
    ''' <param name="BackgroundWorker1">BackgroundWorker to be used to monitor progress of the Dowork procedure</param>
    ''' <param name="e">DoWorkEventArgs used to cancel the BackgroundWorker process</param>
    ''' <param name="MsgFilefolder">Passthrough folder path of the MSG/EML files</param>
    ''' <param name="strFolderOutputMbox">Dedicated folder for each mbox file where the MBOX file will be stored.</param>
    ''' <remarks>0.67a   
    ''' </remarks>
    Public Sub ExportMsgRootFolderToMboxes(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, ByVal MsgFilefolder As String, ByVal strFolderOutputMbox As String)

10:     On Error GoTo Err_Handler
20:     Dim dirinfo As IO.DirectoryInfo = Nothing

        'create output MBOX file
30:     Dim strFolderOutputMboxWorking As String = ""

40:     Dim intSaveMsgFilesToMbox As Integer = 0

50:     Dim strMboxFileName As String = ""
60:     strMboxFileName = mFileHandling.GetFolderNameFromPath(MsgFilefolder)
70:     strFolderOutputMboxWorking = fncClearEndSlash(strFolderOutputMbox) & "\" & strMboxFileName & "\"

        'check if the folder exists
80:     If Not My.Computer.FileSystem.DirectoryExists(strFolderOutputMboxWorking) Then
90:         My.Computer.FileSystem.CreateDirectory(strFolderOutputMboxWorking)
100:    End If
        'create output MBOX file - End

110:    Dim listFilesFullPathCount As Integer = 0
120:    Dim listFilesFullPath As IO.FileInfo() = New IO.DirectoryInfo(MsgFilefolder).GetFiles("*.eml", IO.SearchOption.TopDirectoryOnly)

        'To Sort the files according to Files CreationTime.
130:    Array.Sort(listFilesFullPath, Function(x, y) x.CreationTime.CompareTo(y.CreationTime))
140:    listFilesFullPathCount = listFilesFullPath.Count

150:    If listFilesFullPathCount > 0 And colFolders.ContainsKey(MsgFilefolder) = True Then

160:        Dim intMsgCountSubFolder As Integer = 0
170:        Dim strMsgFilesNotAdded As String = ""

180:        Dim colItems3 As New Collection
190:        For Each objItem3 As System.IO.FileInfo In listFilesFullPath
200:            colItems3.Add(objItem3.FullName)
210:        Next objItem3

220:        If colItems3.Count > 0 Then

230:            Dim strFoldername As String = ""

                'Extract the Sub folder Mbox file name
240:            strFoldername = fncClearEndSlash(strFolderOutputMboxWorking) & "\" & strMboxFileName & ".mbox"
                'Extract the Sub folder Mbox file name - End

250:            strFoldername = GetFileNamePathWithoutOverwriting(strFoldername)

260:            intSaveMsgFilesToMbox = SaveMsgFilesToMbox(BackgroundWorker1, e, colItems3, strFoldername)

270:        End If 'colItems3.Count > 0 Then

280:    End If 'listFilesFullPathCount > 0 Then

        '_____________________ ****** SUBFOLDER PROCESSING ****** _____________________

        'Process the Subfolder if present
290:    If objUISettings.intIncludeSubfolders <> 0 Then

            'To count the processed folders
300:        Dim intFolderCount As Integer = 0
310:        Dim strCurrentSearchFolder As String = ""

320:        Dim intSubFolderCountAll As Integer = 0

            'Start: Create MBOX files for sub folder
330:        Dim dirinfoRoot As IO.DirectoryInfo = Nothing
340:        dirinfoRoot = My.Computer.FileSystem.GetDirectoryInfo(MsgFilefolder)

350:        intSubFolderCountAll = dirinfoRoot.GetDirectories.Count

360:        For Each dirinfo In dirinfoRoot.GetDirectories

370:            intFolderCount = intFolderCount + 1

380:            strCurrentSearchFolder = "(" & intFolderCount & " of " & intSubFolderCountAll & " SubFolders.) Processing " & dirinfo.Name & " ..."

390:            If (colFolders.ContainsKey(dirinfo.FullName) And GetFilesCount(dirinfo.FullName) > 0) = True _
                Or IsSubFolderPresentInCollection(dirinfo.FullName) = True Then

400:                If BackgroundWorker1.CancellationPending Then
410:                    e.Cancel = True
420:                    Exit For
                    Else

440:                    BackgroundWorker1.ReportProgress(intFolderCount, New ControlWithText(strCurrentSearchFolder, intSubFolderCountAll, ControlWithText.eStatusBar.eSubFolder, "", ""))

450:                    If BackgroundWorker1.CancellationPending Then
                            ' This second check catches a cancel requested while the progress
                            ' report was being raised. It leaves the loop before the recursive
                            ' export of this subfolder starts.
                            Exit For
                        Else
460:                        ExportMsgRootFolderToMboxes(BackgroundWorker1, e, dirinfo.FullName, strFolderOutputMboxWorking)
470:                    End If

480:                End If ''If BackgroundWorker1.CancellationPending Then

490:            End If 'If (colFolders.ContainsKey(dirinfo.FullName) And GetFilesCount(dirinfo.FullName) > 0) = True _

            Next dirinfo

            'End: Create MBOX files for sub folder

500:    End If 'If objUISettings.intIncludeSubfolders <> 0 Then

510:    Exit Sub
' An error stops the current folder and any of its subfolders not yet visited. A recursive call
' has its own handler, so an error in a nested folder is handled there, and the parent loop moves
' on to its next subfolder. The loop visits every direct subfolder but only recurses into those
' that either hold files listed in colFolders or have a descendant listed there. The output tree
' mirrors the input tree: each level adds a folder named after the source folder. The mbox file
' inside it takes the same name, with GetFileNamePathWithoutOverwriting picking another name if
' one already exists.
Err_Handler:
520:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMainHelper.ExportMsgRootFolderToMboxes")
    End Sub
#End Region

#Region "ExportMsgFolderToMbox(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, ByVal MsgFilefolder As String, ByVal PstFile As String)"
    ''' <summary>
    ''' The Sub procedure handles the export of the folder having selected MSG/EML files to MBOX.
    ''' </summary>
    ''' <param name="BackgroundWorker1">BackgroundWorker to be used to monitor progress of the Dowork procedure</param>
    ''' <param name="e">DoWorkEventArgs used to cancel the BackgroundWorker process</param>
    ''' <param name="MsgFilefolder">Passthrough folder path of the MSG/EML files</param>
    ''' <param name="PstFile">Passthrough folder path of the MBOX files</param>
    ''' <remarks>0.67a   
    ''' </remarks>
    Public Sub ExportMsgFolderToMbox(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, ByVal MsgFilefolder As String, ByVal PstFile As String)
        'Created on 10 Jan 2021 for EmlToMbox/Issues/13 based on the ExportMsgFiletoPst function of EmlToPst

10:     On Error GoTo Err_Handler

20:     Dim intSaveMsgFilesToMbox As Integer = 0

30:     Dim t_list2 As New Collection

        'TO GET THE EML FILES - START
50:     Dim fileInfos As IO.FileInfo() = New IO.DirectoryInfo(MsgFilefolder).GetFiles("*.eml", IO.SearchOption.TopDirectoryOnly)

        'To Sort the files according to Files CreationTime.
60:     Array.Sort(fileInfos, Function(x, y) x.CreationTime.CompareTo(y.CreationTime))

70:     For Each t_file In fileInfos

80:         t_list2.Add(t_file.FullName)

90:     Next

        'TO GET THE EML FILES - END

100:    If t_list2.Count > 0 Then
            'SAVE THE EXTRACTED EML FILES TO THE MBOX FILE
110:        intSaveMsgFilesToMbox = SaveMsgFilesToMbox(BackgroundWorker1, e, t_list2, PstFile)
            'SAVE THE EXTRACTED EML FILES TO THE MBOX FILE - END
120:    End If

130:    If intSaveMsgFilesToMbox > 0 Then
140:        Dim strTrialExceeded As String = ""


150:        If blnEval = True And blnRegistered = False And intSaveMsgFilesToMbox = 50 Then
160:            strTrialExceeded = vbCrLf & vbCrLf & "NOTE: In trial mode, export to MBOX is limited to 50 EML files per folder. This limitation is removed in registered version"

170:        End If

180:        MsgBox(intSaveMsgFilesToMbox & " emails successfully exported to the MBOX file '" & fncGetFileName(PstFile) & "'" & strTrialExceeded, MsgBoxStyle.Information, "EML to MBOX Converter")

        Else
200:        MsgBox("There were problems in exporting the emails to the MBOX file.", MsgBoxStyle.Critical, "EML to MBOX Converter")
210:    End If

220:    Exit Sub
' When an error reaches here, neither message box is shown, and the only report is the one made by
' subGlobalErrorHandler. The trial note is added only when the saved count is exactly 50. A trial
' run that exports fewer files than that shows the plain success message.
Err_Handler:
230:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMainHelper.ExportMsgFolderToMbox")
    End Sub
#End Region

#Region "ExportMsgFilesToExistingMbox(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, ByVal PstFile As String)"
    ''' <summary>
    ''' The Sub procedure handles the export of files to MBOX.
    ''' </summary>
    ''' <param name="BackgroundWorker1">BackgroundWorker to be used to monitor progress of the Dowork procedure</param>
    ''' <param name="e">DoWorkEventArgs used to cancel the BackgroundWorker process</param>
    ''' <param name="PstFile">Passthrough folder path of the MBOX files</param>
    ''' <remarks>0.51a 
    ''' 0.60a: Bug Fix: Erroneous use of PstFile instead of strPstFile variable
    ''' </remarks>
    Public Sub ExportMsgFilesToExistingMbox(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, ByVal PstFile As String)
        'Created on 10 Jan 2021 for EmlToMbox/Issues/13 based on the ExportMsgFiletoPst function of EmlToPst

10:     On Error GoTo Err_Handler

20:     Dim intSaveMsgFilesToPst As Integer = 0

270:    If colItems.Count > 0 Then
            'SAVE THE EXTRACTED EML FILES TO THE MBOX FILE
280:        intSaveMsgFilesToPst = SaveMsgFilesToMbox(BackgroundWorker1, e, colItems, PstFile)
            'SAVE THE EXTRACTED EML FILES TO THE MBOX FILE - END
290:    End If

300:    If intSaveMsgFilesToPst > 0 Then
310:        Dim strTrialExceeded As String = ""

320:        If blnEval = True And blnRegistered = False And intSaveMsgFilesToPst = 50 Then
330:            strTrialExceeded = vbCrLf & vbCrLf & "NOTE: In trial mode, export to MBOX file is limited to 50 EML files per folder. This limitation is removed in registered version"

340:        End If

350:        MsgBox("Emails successfully exported to the MBOX file '" & fncGetFileName(PstFile) & "'" & strTrialExceeded, MsgBoxStyle.Information, "EML to MBOX Converter")

        Else
370:        MsgBox("There were problems in exporting the email to the specified MBOX file.", MsgBoxStyle.Critical, "EML to MBOX Converter")
380:    End If

390:    Exit Sub
' This routine exports whatever colItems already holds and does not build that list itself, so the
' list must be filled before the worker starts. If it is empty, nothing is saved and the failure
' message is shown. As in the folder export, an error skips both message boxes.
Err_Handler:
400:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMainHelper.ExportMsgFilesToExistingMbox")
    End Sub
#End Region

#Region "ReleaseCOMObject(ByRef objCOM As Object) As Integer"
    ''' <summary>
    ''' Procedure encapsulated the resource release functionality for a COM object.
    ''' </summary>
    ''' <param name="objCOM">COM object passed by reference which needs to be released from memory.</param>
    ''' <returns>Returns the reference count returned by ReleaseComObject.</returns>
    Public Function ReleaseCOMObject(ByRef objCOM As Object) As Integer
7900:   On Error Resume Next
7910:   If Not objCOM Is Nothing Then
7920:       ReleaseCOMObject = System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)

7930:   End If

7940:   objCOM = Nothing
7950:   Err.Clear()

7960:   Exit Function
7970:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMainHelper.ReleaseCOMObject")
    End Function

    ''' <summary>
    ''' Procedure encapsulated the resource release functionality for a COM object.
    ''' </summary>
    ''' <param name="objCOM">COM object passed by reference which needs to be released from memory.</param>
    ''' <param name="blnGCCollect">Denotes whether the garbage Collector should be called. Default set to "True"</param>
    ''' <returns>Returns zero.</returns>
    Public Function ReleaseCOM(ByRef objCOM As Object, Optional ByVal blnGCCollect As Boolean = True) As Integer
7980:   On Error Resume Next
8000:   If Not IsNothing(objCOM) Then
8010:       System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
8020:       If blnGCCollect = True Then
                ' This forces a full collection after every release when blnGCCollect is left at
                ' its default of True, which is costly if called in a loop. Pass False and collect
                ' once at the end when releasing many objects. Unlike ReleaseCOMObject, this
                ' function ignores the count from ReleaseComObject and always returns zero. Errors
                ' are swallowed by On Error Resume Next, so the handler call at the end is never
                ' reached.
                GC.Collect()
            End If
8030:   End If
8040:   objCOM = Nothing
8050:   Err.Clear()
8060:   Exit Function
8070:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMainHelper.ReleaseCOM")
    End Function
#End Region

End Module
