' Turns knowledge-base (KB) items into SharePoint list items and into emails sent to a caller.
' CreateKBToSharePoint loads a KB saved as a .msg file through mRedemption and maps it onto a
' cKBData. It creates or updates the SharePoint list item, deletes the Outlook copy, and reports
' the result through subSendMessage. The two ReplyEmailWithKB_FromSearchDialog routines show
' frmSelectKB and then attach, forward or link the chosen cKB in a new message: the first uses a
' Redemption message stored in a temporary .msg file, the second an Outlook MailItem that is shown
' on screen. Errors go to modErrorHandling.subGlobalErrorHandler, while a few cleanup steps run
' under On Error Resume Next so that they cannot stop the main flow.
Imports Microsoft.Office.Interop
Imports Microsoft.SharePoint.Client

Imports System.Security
Imports System.Runtime.InteropServices

Public Module mKB

    ''' <summary>
    ''' The Outlook item is deleted only after SharePoint returns a positive ID, so a failed upload
    ''' leaves the source item in place.
    ''' </summary>
    Public Function CreateKBToSharePoint(StoreID As String, EntryID As String, strKBMsgFile As String) As Boolean
        '''''''''''''''''''''''''''''''''''
        '   create or update kb
        '''''''''''''''''''''''''''''''''''
        On Error GoTo ErrHandler
        Dim objRDOitem As Object = Nothing

        Dim clsKB As cKBData
        Dim intKBID As Integer = 0
        Dim blnNewKB As Boolean = False

        ' A failure to open the .msg file is ignored here, leaving objRDOitem as Nothing so the
        ' function reaches its end without touching SharePoint.
        On Error Resume Next
        objRDOitem = mRedemption.GetItemFromMsg(strKBMsgFile)

        ' Clears any error from the load and restores the handler so that later failures go to the
        ' global handler.
        Call Err.Clear()
        On Error GoTo ErrHandler
        If objRDOitem IsNot Nothing Then

            clsKB = New cKBData

            ' Continues only when the Outlook item could be mapped onto the KB fields.
            If clsKB.GetKBFromOutlookItem(objRDOitem) = True Then

                ' An ID of 0 means no list item exists yet, so one is created and flagged as new
                ' for the notification below; any other ID updates that existing list item.
                If clsKB.ID = 0 Then
                    blnNewKB = True
                    intKBID = clsKB.ToSharePoint(SharePointActionMode.NewLisItem)
                Else
                    intKBID = clsKB.ToSharePoint(SharePointActionMode.UpdateListItem)
                End If

                ' ToSharePoint returns the list item ID; a value of 0 or less skips deletion,
                ' notification and the status message.
                If intKBID > 0 Then

                    ' Errors from deleting and releasing the item are ignored so that a leftover
                    ' Outlook item does not block the notification and status message.
                    On Error Resume Next
                    mRedemption.DeleteItemFromOutlookPermanentlyRDO(objRDOitem)
                    mRedemption.ReleaseCOM(objRDOitem)
                    objRDOitem = Nothing
                    Call Err.Clear()

                    ' Only newly created KBs notify the technicians; updates do not.
                    If blnNewKB = True Then
                        Call mNotifications.SendEmailNotificationToAllTechniciansOnNewKBPublication(intKBID)
                    End If

                    ' The ID is appended directly after the 9500 prefix, so KB 42 gives the
                    ' message 950042.
                    Dim strMessage As String = "9500" & intKBID
                    Call mCommonCodes.subSendMessage(strMessage)
                End If
            End If
        End If

        objRDOitem = Nothing
        clsKB = Nothing

        Exit Function
ErrHandler:
        ' Erl passes the line where the error was raised; the function then returns its default
        ' value, False.
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "CreateUpdateKBToSharePoint", "")
    End Function

    ''' <summary>
    ''' Maps an item property name to the label shown for it, for example HTMLBody becomes KB
    ''' Solution; any other name is returned unchanged.
    ''' </summary>
    Public Function GetOutlookKBFieldCaption(strFieldName As String) As String
        On Error GoTo l_ErrorHandler
        Dim strKnowledgeBaseFieldCaption As String = ""

        Select Case strFieldName
            Case "Subject"
                strKnowledgeBaseFieldCaption = "KB Subject"
            Case "HTMLBody"
                strKnowledgeBaseFieldCaption = "KB Solution"
            Case "ProblemCategory"
                strKnowledgeBaseFieldCaption = "Problem Category"
            Case "ProblemType"
                strKnowledgeBaseFieldCaption = "Problem Type"
            Case Else
                strKnowledgeBaseFieldCaption = strFieldName
        End Select

        Return strKnowledgeBaseFieldCaption

' Reached only on an error, because Return leaves the function before this label; the caller then
' receives Nothing.
l_ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "KB.GetOutlookKBFieldCaption", "")
    End Function

    ''' <summary>
    ''' Builds a fixed HTML placeholder page for the preview pane. With no As clause the function
    ''' returns Object holding the string, and Resume Next means it still returns whatever was built
    ''' if a step fails.
    ''' </summary>
    Public Function previewHTML(intType As Integer)
        '''''''''''''''''''''''''''''
        ' 0 KB
        ' 1 Question
        '''''''''''''''''''''''''''''

        On Error Resume Next
        Dim strLabel As String
        Dim strHTML As String

        If intType = 0 Then '- KB
            strLabel = "Select a knowledge base item listed in the tree-view to get a preview of the document"
        ElseIf intType = 1 Then
            strLabel = "Select a question listed in the tree-view to get a preview of the document"
        End If

        strHTML = "<html>"
        strHTML += "<head>"
        strHTML += "<title>Select a knowledge base item</title>"
        strHTML += "</head>"
        strHTML += "<body>"
        ' A full-size outer table with one centered cell centers the bordered message box both
        ' horizontally and vertically.
        strHTML += "<table border=""0"" width=""100%"" height=""100%"">"
        strHTML += "<tr>"
        strHTML += "<td align=""center"">"
        strHTML += "<div align=""center"">"

        strHTML += "<table border=""1"" width=""90%"" cellpadding=""2"" bordercolor=""#008000"" cellspacing=""0"">"
        strHTML += "<tr>"
        strHTML += "<td>"
        strHTML += "<p align=""center""><b><font face=""Arial"" size=""1"">Select a knowledge base item listed in the tree-view to get a preview of the document</font></b></td>"
        strHTML += "</tr>"
        strHTML += "</table>"

        strHTML += "</div>"
        strHTML += "</td>"
        strHTML += "</tr>"
        strHTML += "</table>"
        strHTML += "</body>"
        strHTML += "</html>"

        previewHTML = strHTML
        Call Err.Clear()
    End Function

    ''' <summary>
    ''' Builds the reply in a new message backed by a temporary .msg file, saves it, and hands the
    ''' file path on through subSendMessage rather than showing the message.
    ''' </summary>
    Public Sub ReplyEmailWithKB_FromSearchDialog(strSubject As String, strCallerEmail As String, strCallerName As String)
        On Error GoTo l_ErrorHandler

        Dim objRDOReply As Object = Nothing
        Dim lngFormatEmbed As Integer
        Dim intNamingScheme As Integer
        Dim strKBID As String
        Dim strAttachmentName As String
        Dim strAttachmentPath As String
        Dim objKB As cKB
        Dim strNewMsgFilePath As String = ""

        ' Starts the module's Redemption session only when needed; if it still cannot be created,
        ' the routine does nothing.
        If objRdoSession Is Nothing Then
            mRedemption.StartRdoSession()
        End If

        If objRdoSession IsNot Nothing Then

            ' A random 7-character name gives each reply its own .msg file in the temp path.
            strNewMsgFilePath = mCommonCodes.fncClearEndSlash(mFileHandling.fncGetTempPath) & "\" & mFileHandling.GenerateRandomString(7) & ".msg"
            objRDOReply = objRdoSession.CreateMessageFromMsgFile(strNewMsgFilePath, "IPM.Note")

            If objRDOReply IsNot Nothing Then
                Dim frmSelectKB As New frmSelectKB
                Dim bReplySameSubject As Boolean = False

                ' Cancelling the dialog ends the routine without filling or saving the message.
                If (frmSelectKB.ShowDialog() = DialogResult.OK) Then

                    If frmSelectKB IsNot Nothing Then
                        lngFormatEmbed = frmSelectKB.intSelectedFormatEmbed
                        intNamingScheme = frmSelectKB.intSelectedNamingScheme
                        strKBID = frmSelectKB.SelectedID
                        objKB = frmSelectKB.objKB
                        ' The selections are copied into locals before the form is closed and
                        ' released.
                        frmSelectKB.Close()
                        frmSelectKB = Nothing

                        ' An empty SelectedID means nothing was chosen, so no reply is built.
                        If strKBID <> "" Then

                            ' The progress dialog opened here is closed by EndProgressDialog at
                            ' the end of this branch.
                            mCommonCodes.showProgressDialog("")

                            objRDOReply.Subject = strSubject
                            objRDOReply.Recipients.Add(strCallerEmail)
                            ' The caller details are set on the KB object before any of the
                            ' ReplyKBToEmail or InsertKBURLIntoEmail calls below.
                            objKB.SenderEmail = strCallerEmail
                            objKB.SenderName = strCallerName

                            ' Formats other than 2 and 5 produce a document attachment; 2 forwards
                            ' the KB into the message and 5 inserts a link.
                            If lngFormatEmbed <> 2 And lngFormatEmbed <> 5 Then 'Not  embed as URL - need attachment
                                ' Naming scheme 0 gives for example "KB 12", scheme 1 the KB
                                ' subject, and any other value both, as in "KB 12 - Printer
                                ' setup".
                                If intNamingScheme = 0 Then
                                    strAttachmentName = "KB " & objKB.ID
                                ElseIf intNamingScheme = 1 Then
                                    strAttachmentName = objKB.Subject
                                Else
                                    strAttachmentName = "KB " & objKB.ID
                                    strAttachmentName = strAttachmentName & " - " & objKB.Subject
                                End If

                                On Error GoTo l_ErrorHandler
                                ' The name is passed through GetValidFileName and trimmed; a name
                                ' that is blank, or becomes blank after that, falls back to
                                ' UnnamedAttachment.
                                If Not Trim(strAttachmentName) = "" Then
                                    strAttachmentName = Trim(mCommonCodes.GetValidFileName(strAttachmentName))
                                End If

                                If Trim(strAttachmentName) = "" Then
                                    strAttachmentName = "UnnamedAttachment"
                                End If
                                ' Translates the dialog's choice into the format code passed to
                                ' ReplyKBToEmail and SaveOutlookItemToWordDocuments, for example 3
                                ' becomes 17; a value with no case keeps its number.
                                Select Case lngFormatEmbed
                                    Case 0 'embed exact copy
                                        lngFormatEmbed = 0
                                    Case 1
                                        lngFormatEmbed = 9
                                    Case 2
                                        lngFormatEmbed = 10
                                    Case 3
                                        lngFormatEmbed = 17
                                    Case 4
                                        lngFormatEmbed = 18
                                End Select

                                Dim strEmailFile As String
                                ' In this branch ReplyKBToEmail returns a file path, which is
                                ' passed on together with the attachment name.
                                strEmailFile = objKB.ReplyKBToEmail(objRDOReply, strKBID, lngFormatEmbed, , bReplySameSubject)

                                strAttachmentPath = mExportToWordDocument.SaveOutlookItemToWordDocuments(strEmailFile, lngFormatEmbed, strAttachmentName)

                                ' The attachment is added only if a path came back and the file
                                ' exists, so a failed export leaves the reply without an
                                ' attachment instead of raising an error.
                                If strAttachmentPath <> "" Then
                                    If My.Computer.FileSystem.FileExists(strAttachmentPath) = True Then
                                        objRDOReply.Attachments.Add(strAttachmentPath)
                                    End If
                                End If

                            ElseIf lngFormatEmbed = 2 Then 'Embed as Forward Normally

                                ' Here the result of the same call is assigned back as the message
                                ' object itself.
                                objRDOReply = objKB.ReplyKBToEmail(objRDOReply, strKBID, lngFormatEmbed, , bReplySameSubject)
                            ElseIf lngFormatEmbed = 5 Then 'Embed as URL

                                objRDOReply = objKB.InsertKBURLIntoEmail(strKBID, objRDOReply)
                            End If

                            ' ensure the temp attachment folder gets cleared to free up memory
                            On Error Resume Next
                            ' Resume Next lets this cleanup fail, for example on files still in
                            ' use, without aborting the reply.
                            Dim strWindowsTempFolder As String
                            strWindowsTempFolder = mDownloadFilesFromWWW.GetWindowsTempFolder
                            If My.Computer.FileSystem.DirectoryExists(strWindowsTempFolder) = True Then
                                My.Computer.FileSystem.DeleteDirectory(strWindowsTempFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
                                Call Err.Clear()
                            End If
                            On Error GoTo l_ErrorHandler

                            ' Saving stores the filled message in its .msg file, whose path is
                            ' sent below.
                            objRDOReply.Save()

                            'set the object to nothing

                            objRDOReply = Nothing

                            ' The message has the form 4|path|, for example
                            ' 4|C:\Temp\Ab12Cd3.msg|.
                            Call mCommonCodes.subSendMessage(CStr(4) & "|" & strNewMsgFilePath & "|")

                            mCommonCodes.EndProgressDialog()

                        End If

                    End If
                End If
            Else
                ' Sent when Redemption could not create the message from the temp file path.
                mCommonCodes.subSendMessage("Could not create a new email!")
            End If
        End If
        Exit Sub

l_ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "App.ReplyEmailWithKB_FromSearchDialog", "")
    End Sub

    ''' <summary>
    ''' Follows the same selection and format steps as ReplyEmailWithKB_FromSearchDialog, but builds
    ''' an Outlook MailItem through oua and displays it instead of saving a .msg file and sending
    ''' its path.
    ''' </summary>
    Public Sub ReplyEmailWithKB_FromSearchDialog2(strSubject As String, strCallerEmail As String, strCallerName As String)
        On Error GoTo l_ErrorHandler

        Dim objMailItem As Outlook.MailItem = Nothing
        Dim lngFormatEmbed As Integer
        Dim intNamingScheme As Integer
        Dim strKBID As String
        Dim strAttachmentName As String
        Dim strAttachmentPath As String
        Dim objKB As cKB

        ' The mail item is created before the dialog is shown, so it exists even if the user
        ' cancels.
        objMailItem = CType(oua.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)

        Dim frmSelectKB As New frmSelectKB
        Dim bReplySameSubject As Boolean = False

        If (frmSelectKB.ShowDialog() = DialogResult.OK) Then

            If frmSelectKB IsNot Nothing Then
                lngFormatEmbed = frmSelectKB.intSelectedFormatEmbed
                intNamingScheme = frmSelectKB.intSelectedNamingScheme
                strKBID = frmSelectKB.SelectedID
                objKB = frmSelectKB.objKB
                frmSelectKB.Close()
                frmSelectKB = Nothing

                ' An empty SelectedID means nothing was chosen, so the mail item is never filled
                ' or displayed.
                If strKBID <> "" Then

                    mCommonCodes.showProgressDialog("")

                    objKB.SenderName = strCallerName
                    objKB.SenderEmail = strCallerEmail
                    objMailItem.Subject = strSubject
                    objMailItem.Recipients.Add(strCallerEmail)

                    ' Formats other than 2 and 5 produce a document attachment; for example,
                    ' format 4 is converted to 18 below before the export.
                    If lngFormatEmbed <> 2 And lngFormatEmbed <> 5 Then 'Not  embed as URL - need attachment
                        If intNamingScheme = 0 Then
                            strAttachmentName = "KB " & objKB.ID
                        ElseIf intNamingScheme = 1 Then
                            strAttachmentName = objKB.Subject
                        Else
                            strAttachmentName = "KB " & objKB.ID
                            strAttachmentName = strAttachmentName & " - " & objKB.Subject
                        End If

                        On Error GoTo l_ErrorHandler
                        ' The same name cleanup as the other routine applies: a name that is
                        ' blank, or becomes blank after GetValidFileName, becomes
                        ' UnnamedAttachment.
                        If Not Trim(strAttachmentName) = "" Then
                            strAttachmentName = Trim(mCommonCodes.GetValidFileName(strAttachmentName))
                        End If

                        If Trim(strAttachmentName) = "" Then
                            strAttachmentName = "UnnamedAttachment"
                        End If
                        Select Case lngFormatEmbed
                            Case 0 'embed exact copy
                                lngFormatEmbed = 0
                            Case 1
                                lngFormatEmbed = 9
                            Case 2
                                lngFormatEmbed = 10
                            Case 3
                                lngFormatEmbed = 17
                            Case 4
                                lngFormatEmbed = 18
                        End Select

                        Dim strEmailFile As String
                        strEmailFile = objKB.ReplyKBToEmail(objMailItem, strKBID, lngFormatEmbed, , bReplySameSubject)

                        strAttachmentPath = mExportToWordDocument.SaveOutlookItemToWordDocuments(strEmailFile, lngFormatEmbed, strAttachmentName)

                        ' The attachment is added only when the exported file actually exists.
                        If strAttachmentPath <> "" Then
                            If My.Computer.FileSystem.FileExists(strAttachmentPath) = True Then
                                objMailItem.Attachments.Add(strAttachmentPath)
                            End If
                        End If

                    ElseIf lngFormatEmbed = 2 Then 'Embed as Forward Normally

                        objMailItem = objKB.ReplyKBToEmail(objMailItem, strKBID, lngFormatEmbed, , bReplySameSubject)
                    ElseIf lngFormatEmbed = 5 Then 'Embed as URL

                        objMailItem = objKB.InsertKBURLIntoEmail(strKBID, objMailItem)
                    End If

                    ' ensure the temp attachment folder gets cleared to free up memory
                    On Error Resume Next
                    ' Errors while deleting the temp folder are suppressed so the mail is still
                    ' shown.
                    Dim strWindowsTempFolder As String
                    strWindowsTempFolder = mDownloadFilesFromWWW.GetWindowsTempFolder
                    If My.Computer.FileSystem.DirectoryExists(strWindowsTempFolder) = True Then
                        My.Computer.FileSystem.DeleteDirectory(strWindowsTempFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
                        Call Err.Clear()
                    End If
                    On Error GoTo l_ErrorHandler

                    ' bReplySameSubject starts False and is passed to ReplyKBToEmail; when it is
                    ' True here, the item is saved before MoveToInboxAndBackToDraft, and the
                    ' returned item is shown instead of the original if one comes back.
                    If bReplySameSubject Then
                        Dim objInbox As Object = Nothing

                        objMailItem.Save()

                        'Then send this to the draft and inbox folder

                        objInbox = mReplyToTickets.MoveToInboxAndBackToDraft(objMailItem)

                        If objInbox IsNot Nothing Then
                            objInbox.Display()
                        Else
                            objMailItem.Display()
                        End If

                        ' Releases the returned COM reference once it has been displayed.
                        mRedemption.ReleaseCOM2(objInbox, True)
                    Else
                        objMailItem.Display()
                    End If

                    ' Releases the mail item after Display, and the progress dialog is closed only
                    ' after that.
                    mRedemption.ReleaseCOM2(objMailItem, True)

                    mCommonCodes.EndProgressDialog()

                End If

            End If
        End If
        Exit Sub

l_ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "App.ReplyEmailWithKB_FromSearchDialog", "")
    End Sub

End Module
