Imports System.IO
Imports PeldeNor.PelviVanHelper

''' <summary>
''' Copying a mail into a KB post and replying with a KB article: the article attached as a
''' document (through Word), as an Outlook item (.msg) or embedded in the reply's body.
''' </summary>
Public Module mAddinReply

    ''' <summary>How a body copy treats the destination's body.</summary>
    Public Enum typHTMLBodyCopy
        ReplaceBody = 0
        AppendBody = 1
        PrependBody = 2
    End Enum

    ''' <summary>
    ''' Copies the body and attachments of a mail into another item (the library's copy, 073).
    ''' </summary>
    Public Function CopyHTMLCIDImagesFromItemToItem(ByRef objSource As Object, ByRef objDestination As Object, Optional ByVal blnAttachAll As Boolean = True, Optional ByVal intHTMLBodyCopy As typHTMLBodyCopy = typHTMLBodyCopy.ReplaceBody, Optional ByVal strReplacePlaceHolder As String = "", Optional ByVal blnExplicitSave As Boolean = False, Optional ByVal strSubPartBody As String = "", Optional ByRef strNewAttachmentsAdded As String = "", Optional ByRef blnHasAttachments As Boolean = False) As String
        Return CopyHTMLCIDImagesFromItemToItemRDO(objSource, objDestination, blnAttachAll, intHTMLBodyCopy, strReplacePlaceHolder, blnExplicitSave, strSubPartBody, strNewAttachmentsAdded, blnHasAttachments)
    End Function

    ''' <summary>
    ''' A saved post reopened from its folder (it went through the Drafts folder in Outlook so
    ''' that its embedded images show): the same item read again by its ID.
    ''' </summary>
    Public Function MoveToDraftAndBackToOpenFolder(ByVal objPost As Object) As Object
10:     On Error GoTo L0
20:     Dim oufFolder As Outlook.MAPIFolder = objPost.Parent
30:     Dim objDraft As Object = objPost.Move(ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts))
40:     Return objDraft.Move(oufFolder)
L0:
50:     subGlobalErrorHandler(Err, Erl, "AddinReply.MoveToDraftAndBackToOpenFolder", "")
60:     Return objPost
    End Function

    ''' <summary>Mails, meeting messages and reports get the add-in's read-message ribbon.</summary>
    Public Function IsSupportedMailMessageClass(ByVal strMessageClass As String) As Boolean
        strMessageClass = UCase(strMessageClass)
        Return strMessageClass = "IPM.NOTE" OrElse strMessageClass.StartsWith("IPM.NOTE.") OrElse strMessageClass.StartsWith("IPM.SCHEDULE.MEETING") OrElse strMessageClass.StartsWith("REPORT.IPM.NOTE")
    End Function

    ''' <summary>The current Outlook user's name and e-mail address (the Redemption session's).</summary>
    Public Sub GetOutlookCurrentUser()
10:     On Error GoTo L0
20:     If objRdoSession Is Nothing Then StartRdoSession()
30:     OutlookCurrentUserName = CStr(fnz(objRdoSession.CurrentUser.Name, VariantType.Char))
40:     OutlookCurrentUserEmail = CStr(fnz(objRdoSession.CurrentUser.SMTPAddress, VariantType.Char))
50:     If OutlookCurrentUserEmail = "" Then OutlookCurrentUserEmail = CStr(fnz(objRdoSession.CurrentUser.Address, VariantType.Char))
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "AddinReply.GetOutlookCurrentUser", "")
    End Sub

    Private Function NewTempFile(ByVal strName As String, ByVal strExtension As String) As String
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "PelviVan", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        Return Path.Combine(strFolder, strName & strExtension)
    End Function

    ''' <summary>The KB post saved as an Outlook item (.msg) named strName.</summary>
    Public Function GetMSGFileFromEmail(ByVal objItem As Object, ByVal strName As String) As String
10:     On Error GoTo L0
20:     Dim strFile As String = NewTempFile(strName, ".msg")
30:     objItem.SaveAs(strFile, Outlook.OlSaveAsType.olMSG)
40:     Return strFile
L0:
50:     subGlobalErrorHandler(Err, Erl, "AddinReply.GetMSGFileFromEmail", "")
60:     Return ""
    End Function

    ''' <summary>
    ''' The KB post's body saved as a document through Word: intFormat is Word's save format
    ''' (0 .doc, 9 .mht, 10 filtered .htm, 17 .pdf, 18 .xps).
    ''' </summary>
    Public Function SaveOutlookItemToWordDocuments(ByVal objItem As Object, ByVal intFormat As Integer, ByVal strName As String) As String
10:     On Error GoTo L0
20:     Dim strHTML As String = CStr(fnz(objItem.HTMLBody, VariantType.Char))
30:     If strHTML = "" Then strHTML = "<html><body><pre>" & Net.WebUtility.HtmlEncode(CStr(fnz(objItem.Body, VariantType.Char))) & "</pre></body></html>"
40:     Dim strHtm As String = NewTempFile(strName, ".htm")
50:     File.WriteAllText(strHtm, strHTML)
60:     If intFormat = 10 Then Return strHtm
70:     Dim strExtension As String = ".doc"
80:     Select Case intFormat
            Case 9 : strExtension = ".mht"
            Case 17 : strExtension = ".pdf"
            Case 18 : strExtension = ".xps"
        End Select
90:     Dim strOut As String = Path.ChangeExtension(strHtm, strExtension)
100:    Dim objWord As Object = CreateObject("Word.Application")
110:    Dim objDoc As Object = objWord.Documents.Open(strHtm)
120:    objDoc.SaveAs2(strOut, intFormat)
130:    objDoc.Close(False)
140:    objWord.Quit()
150:    Return strOut
L0:
160:    subGlobalErrorHandler(Err, Erl, "AddinReply.SaveOutlookItemToWordDocuments", strName)
170:    Return ""
    End Function

    Private Function NewReply(ByVal objMailItem As Object, ByVal blnReplyAll As Boolean) As Object
        If blnReplyAll Then Return objMailItem.ReplyAll()
        Return objMailItem.Reply()
    End Function

    ''' <summary>A reply to the mail with the article's file attached; sent or shown.</summary>
    Public Function subAttachFileToOutlookItem(ByVal objKB As cKB, ByVal objKBPost As Object, ByVal objMailItem As Object, ByVal strFilePath As String, ByVal blnSendDirectly As Boolean, ByVal blnReplyAll As Boolean, ByVal blnMsgFile As Boolean) As Object
10:     On Error GoTo L0
20:     Dim objReply As Object = NewReply(objMailItem, blnReplyAll)
30:     If blnMsgFile Then
40:         objReply.Attachments.Add(strFilePath, Outlook.OlAttachmentType.olEmbeddeditem)
50:     Else
60:         objReply.Attachments.Add(strFilePath)
70:     End If
80:     If blnSendDirectly Then objReply.Send() Else objReply.Display()
90:     Return objReply
L0:
100:    subGlobalErrorHandler(Err, Erl, "AddinReply.subAttachFileToOutlookItem", "")
110:    Return objMailItem
    End Function

    ''' <summary>A reply to the mail with the article's body above the quoted mail; sent or shown.</summary>
    Public Function subEmbedArticleHTMLToOutlookItem(ByVal objKB As cKB, ByVal objKBPost As Object, ByVal objMailItem As Object, ByVal blnSendDirectly As Boolean, ByVal blnReplyAll As Boolean, ByRef blnEmbedded As Boolean) As Object
10:     On Error GoTo L0
20:     Dim objReply As Object = NewReply(objMailItem, blnReplyAll)
30:     Dim strArticle As String = objKB.HTMLBody
40:     If strArticle = "" Then strArticle = "<pre>" & Net.WebUtility.HtmlEncode(objKB.Body) & "</pre>"
50:     objReply.HTMLBody = "<div>" & strArticle & "</div><hr/>" & CStr(fnz(objReply.HTMLBody, VariantType.Char))
60:     blnEmbedded = True
70:     If blnSendDirectly Then objReply.Send() Else objReply.Display()
80:     Return objReply
L0:
90:     subGlobalErrorHandler(Err, Erl, "AddinReply.subEmbedArticleHTMLToOutlookItem", "")
100:    Return objMailItem
    End Function

End Module
