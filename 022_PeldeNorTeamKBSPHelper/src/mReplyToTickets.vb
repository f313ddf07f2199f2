Imports Microsoft.Office.Interop.Outlook
Imports System.Windows.Forms
Public Module mReplyToTickets

  ''' <summary>
  ''' Builds the reply body from the ticket and adds its files. Files referenced in the body are
  ''' embedded by content ID, and the rest are plain attachments. Returns the item moved back to
  ''' Drafts only when at least one image was embedded, otherwise Nothing. When the result is not
  ''' Nothing, callers should work with that returned item.
  ''' </summary>
  Public Function SetEmailWithTicketBodyFromID(ByRef objEmail As Object, TicketID As Integer) As Object
    '------------------------------------------------------------
    'Purpose: Populate email item given ticket body and attachments.
    '       
    'Inputs : objEmail = Email to set.
    '         TicketID = ID of ticket to retrieve data.   
    '           
    'Returns: The draft moved back from the Inbox when images were embedded, otherwise Nothing.
    'Notes  : 22/09/2011: Changed to work on Attach & Image files even when no @attributes set.
    '------------------------------------------------------------

10: On Error GoTo PROC_ERR

20: Dim strBody As String = ""
30: Dim strHTMLBody As String = ""
40: Dim kb As cKB = New cKB()
50: Dim CounterImages As Integer = 0
60: Dim blHistory As Boolean = False
70: Dim Attachments As Dictionary(Of String, SharePointAttachment)
80: Dim ob As Object = Nothing
    
    ' If the ticket cannot be read, the email is left untouched and Nothing is returned.
    With kb
90:   If .FromSharePointKB(TicketID, blHistory) Then
100:    strHTMLBody = "<HTML><HEAD></HEAD><BODY><BR><BR><div><div style=""border:none;border-top:solid #B5C4DF 1.0pt;padding:3.0pt 0in 0in 0in""><br>" & vbCrLf & _
                  .HTMLBody & _
                  "</div></div></BODY></HTML>"

110:    strBody = strHTMLBody
130:    If blHistory Then
140:      Dim strFileName As String
150:      Dim strFilePath As String
160:      Dim FileAttachment As SharePointAttachment
170:      Dim strMessage As String = ""
180:      Dim blHTMLBodyChanged As Boolean = False

          '  Get all attachments - when in version history, no attachments fetched from ticket list.
200:      ConnectToSharePointListCommonCode()
210:      Attachments = objSharePoint.GetAttachmentsFromListItem(TicketID, True, strMessage)
220:      If Attachments.Count > 0 Then
240:        For Each FileAttachment In Attachments.Values
              ' A name counts as referenced only when it is followed by a double quote. For
              ' example, "pic.png" matches src="pic.png" but not "pic.png~". A local file that is
              ' missing is skipped without notice. Each handled file is deleted locally
              ' afterwards, and failures to delete are ignored.
              strFilePath = FileAttachment.FileLocalPath
250:          strFileName = fncGetFileName(strFilePath)
260:          If My.Computer.FileSystem.FileExists(strFilePath) Then
                '  Check @@@@ and Attach: to see if file is designated to be an attachment.
270:            blHTMLBodyChanged = False

                ' Lets assume that if image is referenced in teh text, it is an image.
280:            Dim lngInStr As Long = InStr(strHTMLBody, strFileName & """")    ' Ends with apostrophe, otherwise may match name.ext~
290:            If lngInStr = 0 Then
                  '  Not match found in image or attachment.
310:              blHTMLBodyChanged = True

                Else
                  '  Not match in image, look for attach.
350:              blHTMLBodyChanged = True

                End If

380:            If blHTMLBodyChanged Then  ' Attach

390:              If lngInStr = 0 Then
                    '---------------------------------------
                    '  ATTACHMENT ONLY - NOT IMAGE REF
400:                objEmail.Attachments.Add(strFilePath)
                    '---------------------------------------
                  Else
                    '------------------------
                    '  ATTACHMENT & IMAGE REFERENCE 
420:                CounterImages += 1
430:                Call AttachImageWithCIDToOutlookItem(objEmail, strFilePath, strFileName)
440:                strBody = Trim(AppendHTMLBodyWithCIDImage(strBody, strFileName, _
                        "cid:" & strFileName))
450:                If strBody = "" Then strBody = strHTMLBody
                    '------------------------
                  End If

470:              On Error Resume Next
480:              My.Computer.FileSystem.DeleteFile(strFilePath)
490:              Err.Clear()

                End If
              End If
            Next

530:        strBody = FixOrphanedImageLink(strBody, fncClearEndSlash(GetSiteURLLeftOfFirstSlash(objSelectedConfigureList.ListSiteURL)) & "/")

          End If

        End If

570:    objEmail.BodyFormat = OlBodyFormat.olFormatHTML
580:    objEmail.HTMLBody = strBody
590:    objEmail.Save()

600:    If CounterImages > 0 Then
610:      ob = MoveToInboxAndBackToDraft(objEmail)
        End If
      End If
    End With
    
640: kb = Nothing

650: Return ob

' Errors are reported under the name "MyTickets.cmdReply_Click", and Nothing is returned.
PROC_ERR:
670: subGlobalErrorHandler(Err, Erl(), "MyTickets.cmdReply_Click", "")

  End Function
  ''' <summary>
  ''' Moves the item to the Inbox and then back to Drafts. Every lookup and move error is
  ''' suppressed. If the Inbox cannot be found or the first move fails, Nothing is returned and the
  ''' item stays where it was. If only the second move fails, the item stays in the Inbox.
  ''' </summary>
  Public Function MoveToInboxAndBackToDraft(ByRef objEmail As Object) As Object

    '---------------------
    'PURPOSE: Move mail to Inbox & then back to Drafts - through intermediate file 
    'folder onto touch PST that referencs underlying Exchange message and attachments.
    'PARAMETERS: objEmail - Email to process, passed byRef so that original item is 
    '                       updated.
    'RETURNS:   Object - Drafts message moved back to draft to allow otehr code
    '                     to manipulate it.
    '---------------------
10: On Error GoTo PROC_ERR

20: Dim objMoveItem As Object = Nothing
30: Dim objFolderDefault As Object = Nothing
40: Dim objFolderDrafts As Object = Nothing
    ' Stays Nothing unless both moves succeed.
    Dim objEmailBack As Object = Nothing

50: On Error Resume Next ' Goes to PST if not open
60: objFolderDefault = GetDefaultFolder(OlDefaultFolders.olFolderInbox)

70: Err.Clear()
80: On Error GoTo PROC_ERR

90: If objFolderDefault IsNot Nothing Then
      ' Need to get Mailbox\Inbox
      ' Lets move it from drafts to here.
100:  On Error Resume Next
110:  objMoveItem = objEmail.Move(objFolderDefault)

120:  Err.Clear()
130:  On Error GoTo PROC_ERR

140:  If objMoveItem IsNot Nothing Then
150:    objFolderDrafts = GetDefaultFolder(OlDefaultFolders.olFolderDrafts)

160:    If objFolderDrafts IsNot Nothing Then
          '  Move it back to drafts.
170:      On Error Resume Next

          ' <== Move fails unacceptably under Exchange/Outlook 2010 when Outlook is not active (is when called from during
          '     cmdSelectTicket_Click())
180:      objEmailBack = objMoveItem.Move(objFolderDrafts)
190:      Err.Clear()
        End If
      End If
    End If

230: objFolderDrafts = Nothing
240: objMoveItem = Nothing
250: objFolderDefault = Nothing

    Return (objEmailBack)

PROC_ERR:
270: subGlobalErrorHandler(Err, Erl(), "CaseHelper.MoveToInboxAndBackToDraft", "")

  End Function
  
  ''' <summary>
  ''' Adds the file as an attachment and sets its MAPI content ID to strFileName. That ID must match
  ''' the "cid:" name used in the HTML body for the image to render inline. The return value is
  ''' never assigned, so it is always Nothing.
  ''' </summary>
  Public Function AttachImageWithCIDToOutlookItem(ouiItem As Object, _
                                                  strFilePath As String, _
                                                  strFileName As String) As String

    '---------------------
    'PURPOSE: Attaches supplied file to passed Outlook item with a  ContentID.
    'PARAMETERS: ouiItem - Outlook item to attach to.
    '            strFilePath - Path to look to attach. 
    '            strFileName - Filename to give the attachment. 
    'RETURNS:  Nothing.
    '---------------------
20: Dim colAttachments As Object = Nothing
30: Dim objNewAtmt As Object
40: Dim MyCID As String = strFileName

60: On Error GoTo PROC_ERR

    '-------------------
    '  Add the attachment
170: colAttachments = ouiItem.Attachments

    '  set the contentID for the attachment. this is the
    '  attachment's filename.

    '  Specify the ContentID for the attachment. ie, the 
    '  way the image appears by name in the component list
180: objNewAtmt = colAttachments.Add(strFilePath)
190: objNewAtmt.Fields(&H3712001E) = MyCID

    '--------------------------------------------------

    '  Clean up, release the objects
210: objNewAtmt = Nothing
230: colAttachments = Nothing

270: Exit Function

' If setting the field fails, the attachment is already added but has no content ID.
PROC_ERR:
280: subGlobalErrorHandler(Err, Erl(), "CaseData.AttachImageWithCIDToOutlookItem", "")

  End Function


End Module
