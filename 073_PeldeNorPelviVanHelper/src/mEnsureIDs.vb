''' <summary>
''' Walks every item in a folder and gives each item whose KB.ID field converts to 0 a new ID, a
''' padded KB.IDS string, default author and editor names and the KB message class, then saves it.
''' Progress is reported to the passed BackgroundWorker once per item, before the item is examined.
''' The label, message and total count travel in a ControlWithText so the progress handler can
''' update the label.
''' </summary>
Public Module mEnsureIDs

    Public Sub EnsureIDsToKBItems(objFolder As Object, ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, lbl As Windows.Forms.Label)
10:
        On Error GoTo PROC_ERR
20:
        Dim intCountOfTotalItems As Integer = 0
30:
        Dim intKBId As Integer = 0
40:
        Dim C As Object
50:
        Dim intNewKBID As Integer
        Dim strMessage As String = ""
60:
        Dim strNewEditorName As String = ""
70:
        Dim strNewAutorName As String = ""
80:
        Dim intNumberOfProcessedItems As Integer = 0
90:
        If Not IsNothing(objFolder) Then
100:
110:
            intCountOfTotalItems = objFolder.Items.Count
120:
            For Each C In objFolder.Items
130:
                intNumberOfProcessedItems += 1
140:
                strMessage = "Processing " & intNumberOfProcessedItems & " of " & intCountOfTotalItems & " KB items"
150:
                BackgroundWorker1.ReportProgress(intNumberOfProcessedItems, New mFileHandling.ControlWithText(lbl, strMessage, intCountOfTotalItems))
160:
                intKBId = CInt(fnz(GetFieldValueFromItem(C, "KB.ID", VariantType.String, False), VariantType.Integer))
170:
                strNewEditorName = Trim(fnz(GetFieldValueFromItem(C, "KB.Editor", VariantType.String, False), VariantType.String))
180:
                strNewAutorName = Trim(fnz(GetFieldValueFromItem(C, "KB.Author", VariantType.String, False), VariantType.String))
190:
                ' Only items whose converted KB.ID is 0 are changed. Items that already hold a
                ' non-zero ID are counted and reported but left as they are.
                If intKBId = 0 Then
200:
                    intNewKBID = GetNewKBID()
210:
                    subSetUserDefinedFieldValueRDO(C, "KB.ID", intNewKBID, VariantType.String, False, False)
220:
                    ' Adding 100000000 gives a nine-digit string, e.g. ID 42 is stored as
                    ' "100000042".
                    subSetUserDefinedFieldValueRDO(C, "KB.IDS", CStr(intNewKBID + 100000000L), VariantType.String, False, False)
230:
                    If strNewAutorName = "" Then subSetUserDefinedFieldValueRDO(C, "KB.Author", OutlookCurrentUserName, VariantType.String, False, False)
240:
                    If strNewEditorName = "" Then subSetUserDefinedFieldValueRDO(C, "KB.Editor", OutlookCurrentUserName, VariantType.String, False, False)
250:
                    ' From here on, Resume Next stays in force for the rest of the call, later
                    ' items included. A failed subject update or save skips that step instead of
                    ' jumping to PROC_ERR.
                    On Error Resume Next
260:
                    If objTeamSettings.intAddIdToKBSubject Then
270:
                        C.Subject = GetKBSubjectWithID(intNewKBID, C.Subject)
280:
                    End If
290:
                    C.MessageClass = KB_MESSAGE_CLASSS
300:
                    On Error Resume Next
310:
                    C.Save()
320:
                    Err.Clear()
330:
                End If
340:
            Next
350:
        End If
360:
        Exit Sub
PROC_ERR:
370:
        subGlobalErrorHandler(Err, Erl, "mEnsureIDs.EnsureIDsToKBItems")
    End Sub
End Module
