' Holds the two SharePoint connection objects, the KB.* field names used on SharePoint items, the
' separators and tokens used in notification messages, and the shared popup form.
Imports Microsoft.SharePoint.Client

Partial Module mVariables

   Public objSharePoint As cSharePointConnection
   Public objSettingsDataSharePoint As cSharePointConnection

   ' Lists and fields on the SharePoint instance:
   Public Const LANG_HTML As String = "HTML"
   ''' <summary>
   ''' Field names used when reading and writing KB items. Each name must match the item property or
   ''' column name exactly.
   ''' </summary>
   Public Const KB_MODE As String = "KB.Mode"
   Public Const KB_PREFIXCODEIDS As String = "KB.PrefixCodeIDS"
   Public Const KB_PREFIXCODEID As String = "KB.PrefixCodeID"
   Public Const KB_SHAREPOINTLIST As String = "KB.SharePointListKey"
   Public Const KB_PROBLEMCATEGORY As String = "KB.ProblemCategory"
   Public Const KB_PROBLEMTYPE As String = "KB.ProblemType"
   Public Const KB_ID As String = "KB.ID"
   Public Const KB_IDS As String = "KB.IDS"
   Public Const KB_AUTHOR As String = "KB.Author"
   Public Const KB_CREATEDON As String = "KB.CreatedOn"
   Public Const KB_MODIFIED As String = "KB.LastModified"
   Public Const KB_EDITOR As String = "KB.Editor"
   Public Const KB_DRAFT As String = "KB.Draft"
   Public Const KB_NOTREADYFORUSE As String = "KB.NotReadyForUse"
   Public Const TICKET_SORTABLE_DIGITS As Long = 100000000
   Public Const CONST_TIT_REPLY As String = "TKB_REPLY"
   Public Const LINE_BREAK As String = "[SEP]"
   ''' <summary>
   ''' strSeparator is a tab character, distinct from LINE_BREAK, which is the literal text "[SEP]".
   ''' </summary>
   Public Const strSeparator As String = vbTab
   Public Const CONST_LINFO As String = "titLinfo"

   ''' <summary>
   ''' The five tokens all begin with "9" and are distinct, so a message can be told apart by its
   ''' token alone.
   ''' </summary>
   Public Const strNewItemToken As String = "9100"
   Public Const strUpdatedItemToken As String = "9200"
   Public Const strCommentAddedToken As String = "9400"
   Public Const strNewKBToken As String = "9500"
   Public Const strTicketIDNoLongerExist As String = "9900"

   Public fPopupMessage As frmPopupMessage
End Module
