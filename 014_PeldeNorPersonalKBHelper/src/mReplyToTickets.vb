Option Explicit On
Imports Microsoft.Office.Interop.Outlook
Public Module mReplyToTickets

    ''' <summary>
    ''' Moves the item to the Inbox and then to Drafts. It returns the item as it now sits in
    ''' Drafts, or Nothing when any step fails. Move yields a new item reference, so callers must
    ''' continue with the returned object.
    ''' </summary>
    Public Function MoveToInboxAndBackToDraft(ByRef objEmail As Object) As Object
        'objEmail MUST be Non Ignorable Email

        On Error GoTo L1
        Dim objFolder As Object = Nothing
        Dim objFolder2 As Object = Nothing
        Dim objTmp As Object = Nothing
        Dim objReturn As Object = Nothing


        'Step 1) Move to Inbox
        On Error Resume Next
        ' A missing Inbox or a failed first move is cleared, so the function returns Nothing
        ' instead of reaching L1.
        objTmp = mOutlookCode.GetDefaultFolder(OlDefaultFolders.olFolderInbox)
        Err.Clear()
        On Error GoTo L1

        If Not objTmp Is Nothing Then
            On Error Resume Next
            objFolder = objEmail.Move(objTmp)
            Err.Clear()
            On Error GoTo L1
            'Save Email to Draft again
            If Not objFolder Is Nothing Then
                ' An error here goes to L1 and the item stays in the Inbox.
                objFolder2 = mOutlookCode.GetDefaultFolder(OlDefaultFolders.olFolderDrafts)
                If Not objFolder2 Is Nothing Then
                    On Error Resume Next
                    objReturn = objFolder.Move(objFolder2)
                    Err.Clear()
                End If
            End If
        End If
        objFolder2 = Nothing
        objFolder = Nothing
        objTmp = Nothing
        Return objReturn
    L1:
        subGlobalErrorHandler(Err, Erl, "CaseHelper.MoveToInboxAndBackToDraft", "")

    End Function

    ''' <summary>
    ''' Adds the file as an attachment and sets its content ID to strFileName. The HTML body can
    ''' then show it with src="cid:" followed by that same name, which must match exactly.
    ''' </summary>
    Public Function AttachImageWithCIDToOutlookItem(ByVal ouiItem As Object, ByVal strFilePath As String, ByVal strFileName As String) As String
        Dim oAtts As Object = Nothing    ' Outlook.MailItem.Attachments
        Dim oAtt As Object = Nothing     ' Outlook.MailItem.Attachments.Add()
        Dim strContentID As String
        ' MAPI property tag for the attachment content ID, string-typed.
        Const PR_ATTACH_CONTENT_ID As Integer = &H3712001E


        On Error GoTo L0

        ' Reference the collection of attachments in the message
        oAtts = ouiItem.Attachments

        ' Add the image to the attachment collection
        oAtt = oAtts.Add(strFilePath)

        ' Set the Content-ID so that it can be used in an HTML image tag
        ' <img src="cid:MyPicture.JPG@123">
        strContentID = strFileName
        oAtt.Fields(PR_ATTACH_CONTENT_ID) = strContentID


        oAtt = Nothing
        oAtts = Nothing
        Exit Function

L0:
        subGlobalErrorHandler(Err, Erl, "CaseData.AttachImageWithCIDToOutlookItem", "")

    End Function

End Module
