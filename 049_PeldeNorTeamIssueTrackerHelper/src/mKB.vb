' Reads a knowledge-base entry from an Outlook post item and publishes it to SharePoint, creating
' a list item when the entry's ID is zero and updating one otherwise. A positive result from
' cKBData.ToSharePoint permanently deletes the Outlook item, sends a technician notification (for
' new entries only) and sends a "9500"-prefixed message code. The module also maps KB field names
' to display captions and builds a static HTML prompt page.
Imports Microsoft.Office.Interop

Public Module mKB
    ''' <summary>
    ''' Failures in GetItemFromID are swallowed, so a missing or non-post item simply skips all
    ''' work. For example, a new entry whose ToSharePoint call returns 42 triggers the notification
    ''' with 42 and then sends message code "950042"; a result of zero leaves the Outlook item
    ''' untouched.
    ''' </summary>
    Public Function CreateKBToSharePoint(StoreID As String, EntryID As String) As Boolean
10:     On Error GoTo ErrHandler
20:     Dim objOutlookItem As Outlook.PostItem
30:     Dim objKBData As cKBData
40:     Dim dtErrs As Integer = 0
50:     Dim blnIsNew As Boolean = False

60:     On Error Resume Next
70:     objOutlookItem = GetItemFromID(EntryID, StoreID)
80:     Err.Clear()

90:     On Error GoTo ErrHandler

100:    If Not (objOutlookItem Is Nothing Or TypeOf objOutlookItem Is Outlook.PostItem = False) Then
110:        objKBData = New cKBData

120:        If objKBData.GetKBFromOutlookItem(objOutlookItem) = True Then

130:            If objKBData.ID = 0 Then
140:                blnIsNew = True
150:                dtErrs = objKBData.ToSharePoint(SharePointActionMode.NewLisItem)
160:            Else
170:                dtErrs = objKBData.ToSharePoint(SharePointActionMode.UpdateListItem)
180:            End If

190:            If dtErrs > 0 Then
200:                On Error Resume Next
210:                DeleteItemFromOutlookPermanently(objOutlookItem)
220:                ReleaseCOM(objOutlookItem)
230:                objOutlookItem = Nothing
240:                Err.Clear()

250:                If blnIsNew = True Then
260:                    Call SendEmailNotificationToAllTechniciansOnNewKBPublication(dtErrs)
270:                End If
280:
290:                Dim MsgCode As String = "9500" & CStr(dtErrs)
300:                subSendMessage(MsgCode)
310:            End If
320:        End If
330:    End If

340:    objOutlookItem = Nothing
350:    objKBData = Nothing
360:    Exit Function
' Errors raised on the numbered lines arrive here, and Erl() passes the line label to the global
' handler.
ErrHandler:
370:    subGlobalErrorHandler(Err, Erl(), "CreateUpdateKBToSharePoint", "")
    End Function

    ''' <summary>
    ''' Known internal field names get friendly captions, and any other name is returned unchanged,
    ''' so "Body" yields "Body".
    ''' </summary>
    Public Function GetOutlookKBFieldCaption(strFieldName As String) As String
10:     On Error GoTo ErrHandler
20:     Dim strRet As String = ""
30:     Select Case strFieldName
            Case "Subject"
40:             strRet = "KB Subject"
50:         Case "HTMLBody"
60:             strRet = "KB Solution"
70:         Case "ProblemCategory"
80:             strRet = "Problem Category"
90:         Case "ProblemType"
100:            strRet = "Problem Type"
110:        Case Else
120:            strRet = strFieldName
130:    End Select
        Return strRet
ErrHandler:
150:    subGlobalErrorHandler(Err, Erl(), "KB.GetOutlookKBFieldCaption", "")
    End Function

    Public Function previewHTML(intType As Integer)
        ' Errors are ignored throughout because the page is built only from constant strings.
        On Error Resume Next

        Dim htmlCode As String = "<html>"
        htmlCode = htmlCode & "<head>"
        htmlCode = htmlCode & "<title>Select a knowledge base item</title>"
        htmlCode = htmlCode & "</head>"
        htmlCode = htmlCode & "<body>"
        htmlCode = htmlCode & "<table border=""0"" width=""100%"" height=""100%"">"
        htmlCode = htmlCode & "<tr>"
        htmlCode = htmlCode & "<td align=""center"">"
        htmlCode = htmlCode & "<div align=""center"">"
        htmlCode = htmlCode & "<table border=""1"" width=""90%"" cellpadding=""2"" bordercolor=""#008000"" cellspacing=""0"">"
        htmlCode = htmlCode & "<tr>"
        htmlCode = htmlCode & "<td>"
        htmlCode = htmlCode & "<p align=""center""><b><font face=""Arial"" size=""1"">" &
                  "Select a knowledge base item listed in the tree-view to " &
                  "get a preview of the document</font></b></td>"
        htmlCode = htmlCode & "</tr>"
        htmlCode = htmlCode & "</table>"
        htmlCode = htmlCode & "</div>"
        htmlCode = htmlCode & "</td>"
        htmlCode = htmlCode & "</tr>"
        htmlCode = htmlCode & "</table>"
        htmlCode = htmlCode & "</body>"
        htmlCode = htmlCode & "</html>"

        ' Assigning to the function name sets the return value, a String holding the whole page.
        previewHTML = htmlCode

        ' Clears any error left over from Resume Next so callers do not see a stale Err state.
        Err.Clear()
    End Function


End Module
