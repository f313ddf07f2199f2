Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.Office.Interop.Outlook

Public Module mReplyToTickets
  ''' <summary>
  ''' objEmail is changed in place. The return value is the moved item when images were embedded and
  ''' Nothing otherwise, including when the ticket cannot be read, so callers that embed images must
  ''' use the returned item.
  ''' </summary>
  Public Function SetEmailWithTicketBodyFromID(ByRef objEmail As Object, ByVal TicketID As Integer) As Object
    ' ************************************************************************************************
    ' 
    ' Purpose   : Update Email to be replied with Ticket Body
    '             this inline code is from cmdReply_Click, before function was refactored
    '             Helper used by ReplyOnHandledInScheduler and cmdReply_Click
    ' Inputs    : The ID of the ticket to reply; Email Object.
    ' Outputs   : Email Object
    ' ************************************************************************************************

    On Error GoTo ErrorHandler

    Dim strBody As String = ""
    Dim strOriginalBody As String = ""
    Dim objDataEmpty As New cDataEmpty

    Dim lngImageCount As Integer = 0

    Dim booLocalStorage As Boolean = False

    If objDataEmpty.FromSharePointTicket(TicketID, booLocalStorage) Then
      ' The ticket body goes below two blank lines and a top-bordered divider, leaving room for
      ' the reply above it. strOriginalBody stays unchanged as the fallback when a CID rewrite
      ' yields nothing.
      strOriginalBody = "<HTML><HEAD></HEAD><BODY><BR><BR><div><div style=""border:none;border-top:solid #B5C4DF 1.0pt;padding:3.0pt 0in 0in 0in""><br>" & vbNewLine & objDataEmpty.strLocalBody & "</div></div></BODY></HTML>"
      strBody = strOriginalBody

      If objTeamSettings.intEmbedTicketBodyInEmailReply Then
        ' Attachments are only processed when the ticket was read with local storage.
        If booLocalStorage Then
          'check for image links in HTML body and re-Add attachments as embedded image attachments
          Dim strFilePath As String
          Dim sstAttachments As Dictionary(Of String, SharePointAttachment)
          Dim strFileNameOnly As String
          Dim strError As String = ""
          Dim booSkip As Boolean = False

          ConnectToSharePointListCommonCode(mSharePoint.OperationMode.TicketMode)
          sstAttachments = objSharePoint.GetAttachmentsFromListItem(TicketID, True, strError)

          If sstAttachments.Count > 0 Then
            'then check if embedded images should be retained
            'find embedded image link in HTML body

            For Each objAttachment As SharePointAttachment In sstAttachments.Values
              strFilePath = objAttachment.FileLocalPath
              strFileNameOnly = fncGetFileName(strFilePath)
              If My.Computer.FileSystem.FileExists(strFilePath) Then
                booSkip = False
                ' A file name followed by a double quote marks the end of an attribute value, such
                ' as src="...name.png". A match is treated as an embedded image and no match as an
                ' ordinary attachment.
                Dim strTempFileName As Long = InStr(strOriginalBody, strFileNameOnly & """")
                If strTempFileName = 0 Then
                  ' booSkip set means the file is kept in the reply: ordinary files under the
                  ' other-attachments setting, images under the images setting.
                  If objTeamSettings.intRetainOtherAttachmentsInEmailReply Then
                    booSkip = True
                  End If
                Else
                  If objTeamSettings.intRetainImagesInEmailReply Then
                    booSkip = True
                  End If
                End If
                If booSkip Then
                  If strTempFileName = 0 Then
                    objEmail.Attachments.Add(strFilePath)
                  Else
                    lngImageCount = lngImageCount + 1
                    ' The image is attached with its file name as Content ID and the body link
                    ' rewritten to cid:name, so both must use the same name.
                    AttachImageWithCIDToOutlookItem(objEmail, strFilePath, strFileNameOnly)
                    strBody = Trim(AppendHTMLBodyWithCIDImage(strBody, strFileNameOnly, "cid:" & strFileNameOnly))
                    If strBody = "" Then
                      strBody = strOriginalBody
                    End If
                  End If
                  On Error Resume Next 'To avoid any error in case file is in use
                  ' Only kept files have their local copy removed. Errors are ignored so that a
                  ' file still in use does not stop the loop.
                  My.Computer.FileSystem.DeleteFile(strFilePath)
                  Err.Clear()
                End If
              End If
            Next

            ' Runs once after the loop so it works on the body with all CID links already in
            ' place.
            strBody = FixOrphanedImageLink(strBody, fncClearEndSlash(GetSiteURLLeftOfFirstSlash(objSelectedConfigureList.ListSiteURL)) & "/")
          End If
        End If
      End If

      objEmail.BodyFormat = OlBodyFormat.olFormatHTML
      objEmail.HTMLBody = strBody

      ' The item is saved before any move, so the body and attachments are stored first.
      objEmail.Save()

      ' Only embedded images trigger the move, which changes the item returned to the caller.
      If lngImageCount > 0 Then
        Return MoveToInboxAndBackToDraft(objEmail)
      End If

    End If

    objDataEmpty = Nothing

    Exit Function

ErrorHandler:
    subGlobalErrorHandler(Err, Erl(), "MyTickets.cmdReply_Click", "")
  End Function

  ''' <summary>
  ''' Each move failure is cleared rather than raised, so Nothing means a step failed. If only the
  ''' second move fails, the item stays in the Inbox.
  ''' </summary>
  Public Function MoveToInboxAndBackToDraft(ByRef objEmail As Object) As Object
    ' 
    ' ************************************************************************************************
    ' Purpose   : Move Ticket to Inbox and back to Draft
    '             RITM0011853,  workaround to macro issue for InlineResponse.HTMLBody always returning blank
    '             Helper used by ReplyOnHandledInScheduler and cmdReply_Click
    ' Inputs    : Email Object
    ' Result    : Returns the Email Object moved back to Draft or Nothing if unsuccessful
    ' ************************************************************************************************
    ' 
    On Error GoTo ErrorHandler

    Dim objInboxMovedEmailReply As Object = Nothing
    Dim oFolderInbox As MAPIFolder = Nothing
    Dim oFolderDraft As MAPIFolder = Nothing
    Dim objDraftMovedEmailReply As Object = Nothing

    ' Get the Inbox folder and check it exists
    On Error Resume Next
    oFolderInbox = GetDefaultFolder(OlDefaultFolders.olFolderInbox)
    Err.Clear()

    On Error GoTo ErrorHandler
    If oFolderInbox IsNot Nothing Then
      On Error Resume Next
      objInboxMovedEmailReply = objEmail.Move(oFolderInbox)
      Err.Clear()
      On Error GoTo ErrorHandler

      ' Verify the mail has been successfully moved to inbox
      If objInboxMovedEmailReply IsNot Nothing Then
        ' Get the draft folder
        oFolderDraft = GetDefaultFolder(OlDefaultFolders.olFolderDrafts)

        If oFolderDraft IsNot Nothing Then
          On Error Resume Next
          objDraftMovedEmailReply = objInboxMovedEmailReply.Move(oFolderDraft)
          Err.Clear()
        End If
      End If
    End If

    MoveToInboxAndBackToDraft = objDraftMovedEmailReply

    oFolderDraft = Nothing
    objInboxMovedEmailReply = Nothing
    oFolderInbox = Nothing

    Exit Function

ErrorHandler:
    subGlobalErrorHandler(Err, Erl(), "CaseHelper.MoveToInboxAndBackToDraft", "")
  End Function

  Public Function AttachImageWithCIDToOutlookItem(ByVal ouiItem As Object, ByVal strFilePath As String, ByVal strFileName As String) As String
    ' 
    ' Purpose   : Attach pictures with Content IDs to Outlook Items
    ' ************************************************************************************************
    ' 
    Dim objSafePostItem As Object = Nothing
    Dim objAttachments As Object = Nothing
    Dim objAttachment As Object
    Dim strPropAttachContentID As String

    ' The Content ID is the bare file name. The caller links the body with cid: plus the same
    ' name, so two files with one name would share an ID.
    strPropAttachContentID = strFileName

    On Error GoTo ErrorHandler

    objSafePostItem = RedemptionLoaded.SafePostItem()
    ' Without Redemption the file is not attached and no error is raised.
    If objSafePostItem Is Nothing Then Exit Function

    objSafePostItem.AuthKey = "REDEMPTION_AUTH_KEY_PLACEHOLDER"
    objSafePostItem.Item = ouiItem

    ' Errors from here on are ignored so that the COM references below are still released if Add
    ' or the property write fails.
    On Error Resume Next

    objAttachments = objSafePostItem.Attachments
    objAttachment = objAttachments.Add(strFilePath)

    objAttachment.Fields(&H3712001E) = strPropAttachContentID ' define Content ID so Outlook Item Body can point to file (I use ID since I can consistently find it alone if customer renames file)

    ' Released innermost first, in reverse order of acquisition.
    ReleaseCOM(objAttachment)
    objAttachment = Nothing
    ReleaseCOM(objAttachments)
    objAttachments = Nothing
    ReleaseCOM(objSafePostItem)
    objSafePostItem = Nothing

    Err.Clear()

    Exit Function


ErrorHandler:
    subGlobalErrorHandler(Err, Erl(), "CaseData.AttachImageWithCIDToOutlookItem", "")
  End Function

End Module
