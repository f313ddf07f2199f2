' Moves a knowledge-base item from Outlook into a SharePoint list and supplies display text for
' the KB view. CreateKBToSharePoint loads the item through mRedemption, fills a cKB from it, and
' creates or updates the list item. Only after SharePoint returns a positive ID does it delete the
' Outlook copy and post a notification message. GetOutlookKBFieldCaption maps item field names to
' captions, and previewHTML returns a fixed page asking the user to pick an item from the
' tree-view.
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports PeldeNor.Core.SP
Imports Microsoft.SharePoint.Client
Imports System.Reflection

Imports PeldeNor.Ctx

Public Module mKB
    ''' <summary>
    ''' Lookup errors are cleared, so a missing item leaves oMail as Nothing and nothing else
    ''' happens. A cKB ID of 0 marks an item not yet in SharePoint and selects NewLisItem; any other
    ''' ID updates that list item. The notification is "9500" followed by the returned ID, so item
    ''' 42 is sent as "950042". Deletion and release run under resume-next, so a failed delete still
    ''' sends the message.
    ''' </summary>
    Public Function CreateKBToSharePoint(ByVal StoreID As String, ByVal EntryID As String) As Boolean

10:     On Error GoTo Epic_Fail

20:     Dim oMail As Object = Nothing
30:     Dim objKB As cKB
40:     Dim intNewItemID As Integer = 0
50:     Dim bNewItem As Boolean = False
60:     On Error Resume Next
70:     oMail = mRedemption.GetItemFromID_RDO(EntryID, StoreID)
80:     Err.Clear()
90:     On Error GoTo Epic_Fail

100:    If oMail IsNot Nothing Then
110:        objKB = New cKB

120:        If objKB.GetKBFromOutlookItem(oMail) Then
125:            objKB.FromItem(oMail) ' the list's mapped fields, which ToSharePoint writes
130:            If objKB.ID = 0 Then
140:                bNewItem = True
150:                intNewItemID = objKB.ToSharePoint(SharePointActionMode.NewLisItem, True, Nothing)
160:
                Else
170:                intNewItemID = objKB.ToSharePoint(SharePointActionMode.UpdateListItem, True, Nothing)
180:
                End If
190:            If intNewItemID > 0 Then
200:                On Error Resume Next
210:                mRedemption.DeleteItemFromOutlookPermanentlyRDO(oMail)
220:                ReleaseCOM(oMail)
230:                oMail = Nothing

240:                Err.Clear()
250:                If bNewItem Then
260:
270:
                    End If
280:
290:                Dim strMsg As String = "9500" & intNewItemID
300:                subSendMessage(strMsg)
310:
                End If
320:
            End If
330:
        End If

340:    oMail = Nothing
350:    objKB = Nothing

360:    Exit Function

Epic_Fail:
370:    subGlobalErrorHandler(Err, Erl, "CreateUpdateKBToSharePoint", "")
    End Function

    ''' <summary>
    ''' Four internal field names get friendly captions; any other name, including an empty one, is
    ''' returned unchanged as its own caption.
    ''' </summary>
    Public Function GetOutlookKBFieldCaption(ByVal strFieldName As String) As String

10:     On Error GoTo Epic_Fail

20:     Dim strAns As String = ""

        '"Subject", "HTMLBody", "ProblemType", "ProblemCategory"

30:     Select Case strFieldName
            Case "Subject"
40:             strAns = "KB Subject"
50:
            Case "HTMLBody"
60:             strAns = "KB Solution"
70:
            Case "ProblemCategory"
80:             strAns = "Problem Category"
90:
            Case "ProblemType"
100:            strAns = "Problem Type"
110:
            Case Else
120:            strAns = strFieldName
130:
        End Select

        Return strAns

        Exit Function

Epic_Fail:
150:    subGlobalErrorHandler(Err, Erl, "KB.GetOutlookKBFieldCaption", "")

    End Function

    ''' <summary>
    ''' Every intType produces the same page. The function has no As clause, so its result is typed
    ''' Object holding the HTML string.
    ''' </summary>
    Public Function previewHTML(ByVal intType As Integer)

10:
20:
30:     On Error Resume Next

40:     If intType = 0 Then
50:
60:
        ElseIf intType = 1 Then
70:
80:
        End If

        ' The outer full-size table centres a bordered box, 90% wide, that holds the prompt text;
        ' the markup is built as one string with no line breaks.
        Dim strMsg As String

90:     strMsg = "<html>"
100:    strMsg &= "<head>"
110:    strMsg &= "<title>Select a knowledge base item</title>"
120:    strMsg &= "</head>"
130:    strMsg &= "<body>"
140:    strMsg &= "<table border=""0"" width=""100%"" height=""100%"">"
150:    strMsg &= "<tr>"
160:    strMsg &= "<td align=""center"">"
170:    strMsg &= "<div align=""center"">"
180:    strMsg &= "<table border=""1"" width=""90%"" cellpadding=""2"" bordercolor=""#008000"" cellspacing=""0"">"
190:    strMsg &= "<tr>"
200:    strMsg &= "<td>"
210:    strMsg &= "<p align=""center""><b><font face=""Arial"" size=""1"">Select a knowledge base item listed in the tree-view to get a preview of the document</font></b></td>"
220:    strMsg &= "</tr>"
230:    strMsg &= "</table>"
240:    strMsg &= "</div>"
250:    strMsg &= "</td>"
260:    strMsg &= "</tr>"
270:    strMsg &= "</table>"
280:    strMsg &= "</body>"
290:    strMsg &= "</html>"

300:    previewHTML = strMsg

310:    Err.Clear()
    End Function

End Module
