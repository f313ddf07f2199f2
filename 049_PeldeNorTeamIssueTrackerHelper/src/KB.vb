Imports PeldeNor.Core.SP.Lists

Imports Microsoft.Office.Interop
Imports Microsoft.SharePoint.Client

Public Class cKBList
    Public dicList As New Dictionary(Of String, cKB)
    Public Sub New()
        MyBase.New
    End Sub

End Class

Public Class cMapping
    Public OutlookField As String
    Public SharePointField As String
End Class

''' <summary>
''' One knowledge-base entry read from a mail item. Values bound for SharePoint collect in
''' dicFieldsToUpdate, keyed by column name.
''' </summary>
Public Class cKBData
    Public Subject As String
    Public ProblemCategory As String
    Public ProblemType As String
    Public HTMLBody As String
    Public ID As Integer = 0

    Public dicFieldsToUpdate As New Dictionary(Of String, cNameValuePair)
    Public dicAttachments As New Dictionary(Of String, cNameValuePair)

    ''' <summary>
    ''' Kept so the body's **X** placeholder can be replaced with the new item ID once the item
    ''' exists.
    ''' </summary>
    Private BodyNamePairValue As cNameValuePair
    Private Const CHOICE_SEPARATOR As String = ";#0;#"
    Private Const strStartingHTMLPart As String = "<html><head><title></title></head>"

    ''' <summary>
    ''' Points each cid: image reference in the HTML body at the list attachment URL. With KBID 0
    ''' the item folder is **X**, which ToSharePoint fills in later. Example: sub-site team, folder
    ''' KB, KBID 12 and friendly name a b.png give /team/Lists/KB/Attachments/12/a%20b.png. On error
    ''' the handler logs and Nothing is returned.
    ''' </summary>
    Private Function GetCaseBodyOptimizedForSharePoint(ByVal objSafeItem As Object, Optional ByVal KBID As Integer = 0) As String

50:     On Error GoTo PROC_ERR

60:     Dim objAttachment As Object
        Dim strAttachmentName As String
        Dim strOldValue As String
        Dim strNewValue As String
        Dim strFixedValue As String
        Dim strAttachmentsFolder As String = ""

        Dim strNewAttachmentName As String = ""

        ' A registry value for KBActualListName overrides the name filtered from the team
        ' settings. An empty value falls back to that name.
        Dim strRelativeFolder As String

70:     strRelativeFolder = ReadSettingFromRegistry("", "KBActualListName", "")
80:     If strRelativeFolder = "" Then strRelativeFolder = FilterOutSymbolsFromListName(objTeamSettings.KBListName)

90:     strFixedValue = objSafeItem.HTMLBody

100:    strAttachmentsFolder = GetSubSiteName(objTeamSettings.KBListSiteURL)

110:    For Each objAttachment In objSafeItem.Attachments

120:        strAttachmentName = ""
130:        strOldValue = ""

140:        strAttachmentName = Trim(objAttachment.Fields(&H3712001E))

150:        If strAttachmentName <> "" Then

                ' The URL uses the friendly file name. The attachment's field value is only the
                ' text searched for after cid:.
                strNewAttachmentName = getSharePointFriendlyFileName(objAttachment.filename)

160:            If KBID = 0 Then
170:                strOldValue = "/Lists/" & strRelativeFolder & "/Attachments/**X**/" & strNewAttachmentName
180:            Else
190:                strOldValue = "/Lists/" & strRelativeFolder & "/Attachments/" & KBID & "/" & strNewAttachmentName
200:            End If

210:            If strAttachmentsFolder <> "" Then
                    ' prepend sub-site name
220:                strOldValue = "/" & fncClearEndSlash(strAttachmentsFolder) & strOldValue
230:            End If

                ' Only spaces are escaped here, and other characters go into the URL unchanged.
                strOldValue = Replace(strOldValue, " ", "%20") ' 26/11/2014

240:            strFixedValue = Replace(strFixedValue, "cid:" & strAttachmentName, strOldValue)

250:        End If

260:    Next

310:    Return strFixedValue

PROC_EXIT:
        Exit Function

PROC_ERR:
330:    subGlobalErrorHandler(Err, Erl, "KBData.GetCaseBodyOptimizedForSharePoint", "")
        Resume PROC_EXIT

    End Function

    ''' <summary>
    ''' Fills this entry from an Outlook mail. Returns True on success, and False if the safe object
    ''' cannot be made or any step fails. Plain-text bodies are copied without image rewriting.
    ''' </summary>
    Public Function GetKBFromOutlookItem(ByRef ouiMail As Object) As Boolean

10:     '30/01/2014
20:     On Error GoTo PROC_ERR

        ' Body and attachments are read through the safe object, while Subject and BodyFormat come
        ' from the mail itself.
        Dim objSelectedItem As Object

30:     funcStartRedemption()
40:     objSelectedItem = GetSafeObject(ouiMail)

50:     If objSelectedItem Is Nothing Then
60:         MsgBox("A library file is missing!" & vbCrLf & "Please re-install the client tool application using the setup.exe" & vbCrLf & vbCrLf & _
                   "Error was: " & Err.Description & " (" & Err.Number & ")", vbCritical, "Team Issue Tracker Helper")
70:         Err.Clear()
80:         Exit Function
90:     End If

100:    On Error GoTo PROC_ERR

110:    Subject = ouiMail.Subject

        ' body content stuff has been added on 26/11/2014 /STARTS/
120:    If ouiMail.BodyFormat = Outlook.OlBodyFormat.olFormatHTML Then
130:        HTMLBody = GetCaseBodyOptimizedForSharePoint(objSelectedItem, 0)
140:    Else
150:        HTMLBody = objSelectedItem.body
160:    End If
        ' body content stuff has been added on 26/11/2014 /ENDS/

170:    ProblemCategory = GetFieldValueFromItem(ouiMail, "KB.ProblemCategory", VariantType.String, False)
180:    ProblemType = GetFieldValueFromItem(ouiMail, "KB.ProblemType", VariantType.String, False)

190:    ID = fncNZ(GetFieldValueFromItem(ouiMail, "KB.ID", VariantType.String, False), VariantType.Integer)

200:    On Error GoTo PROC_ERR

220:    CopyAttachmentsToTicket(objSelectedItem, dicAttachments, False)

230:    objSelectedItem = Nothing

240:    Return True

PROC_EXIT:
        Exit Function

PROC_ERR:
260:    subGlobalErrorHandler(Err, Erl, "KBData.GetKBFromOutlookItem", "")
        Resume PROC_EXIT

    End Function
    ''' <summary>
    ''' Sends the entry to SharePoint and returns the operation's result, which is also used as the
    ''' item ID. Returns 0 without any operation when no mappings exist, and 0 on error. The body is
    ''' written again only for non-delete operations with embedded images.
    ''' </summary>
    Public Function ToSharePoint(ByVal iOperationMode As SharePointActionMode) As Integer

        '18/12/2015

10:     On Error GoTo PROC_ERR

20:     Dim objMapping As cMapping
        Dim iResult As Integer = 0

40:     If objTeamSettings.KBMapping.dicList.Count > 0 Then

50:         ProcessBodyFieldsFirst()

60:         For Each objMapping In objTeamSettings.KBMapping.dicList.Values

70:             If Not objMapping Is Nothing Then

80:                 If objMapping.OutlookField <> "HTMLBody" Then

90:                     AddFieldValuePair(objMapping.SharePointField, GetOutlookFieldValue(objMapping.OutlookField), GetOutlookKBFieldCaption(objMapping.OutlookField))

100:                End If

110:            End If

120:        Next

130:        iResult = PerformSharePointOperation(OperationMode.KBMode, iOperationMode, dicFieldsToUpdate, dicAttachments, ID, Nothing, False)

140:        If iResult > 0 And iOperationMode <> SharePointActionMode.DeleteListItem Then

150:            If dicAttachments.Count > 0 Then

                    ' embedded image fix begin
160:                If ContainsEmbeddedImage(dicAttachments) = True Then

170:                    If Not BodyNamePairValue Is Nothing Then

180:                        BodyNamePairValue.FieldValue = Replace(BodyNamePairValue.FieldValue, "**X**", iResult)

190:                        UpdateCaseBodyInSharePoint(OperationMode.KBMode, iResult, BodyNamePairValue, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

200:                    End If

210:                End If
                    ' embedded image fix end

220:            End If

230:        End If

240:    End If

250:    Return iResult

PROC_EXIT:
        Exit Function

PROC_ERR:
270:    subGlobalErrorHandler(Err, Erl, "KBData.ToSharePoint", "")
        Resume PROC_EXIT

    End Function
    ''' <summary>
    ''' Adds the body first so it opens its column's value, and any other field mapped to the same
    ''' column is appended after it. An empty body adds nothing, so a standalone pair is kept only
    ''' for the image patch.
    ''' </summary>
    Private Sub ProcessBodyFieldsFirst()

        ' body fields MUST be processed first in order to maintain "embedded image" transfer
10:     '17/12/2016

20:     On Error GoTo PROC_ERR

        Dim objMapping As cMapping

30:     If objTeamSettings.KBMapping.dicList.ContainsKey("HTMLBody") Then

40:         objMapping = objTeamSettings.KBMapping.dicList("HTMLBody")

50:         AddFieldValuePair(objMapping.SharePointField, GetOutlookFieldValue(objMapping.OutlookField), GetOutlookKBFieldCaption(objMapping.OutlookField))

60:         If dicFieldsToUpdate.ContainsKey(objMapping.SharePointField) Then
70:             BodyNamePairValue = dicFieldsToUpdate.Item(objMapping.SharePointField)
80:         Else
90:             BodyNamePairValue = New cNameValuePair()
100:            BodyNamePairValue.FieldName = objMapping.SharePointField
110:            BodyNamePairValue.FieldValue = GetOutlookFieldValue(objMapping.OutlookField)
120:        End If

130:    End If

140:    Exit Sub

PROC_ERR:
150:    subGlobalErrorHandler(Err, Erl, "KBData.ProcessBodyFieldsFirst", "")

    End Sub

    ''' <summary>
    ''' Empty values are skipped. The first value for a column starts its pair, and later ones are
    ''' appended after a blank line, with the caption in bold when given. Example: Printer down,
    ''' then caption Problem Type with Hardware, gives Printer
    ''' down&lt;BR&gt;&lt;BR&gt;&lt;B&gt;Problem Type:&lt;/B&gt; Hardware.
    ''' </summary>
    Private Sub AddFieldValuePair(ByVal strFieldName As String, ByVal strFieldValue As String, ByVal strCaption As String)

10:     '23/09/2016

20:     If IsDBNull(strFieldName) Then Exit Sub
30:     If IsDBNull(strFieldValue) Then Exit Sub

40:     On Error GoTo PROC_ERR

50:     If strFieldValue <> "" Then

60:         Dim objPair As cNameValuePair

            If dicFieldsToUpdate.ContainsKey(strFieldName) Then

70:             objPair = dicFieldsToUpdate.Item(strFieldName)

80:             If strCaption <> "" Then
90:                 objPair.FieldValue = objPair.FieldValue & "<BR><BR><B>" & strCaption & ":</B> " & strFieldValue
100:            Else
110:                objPair.FieldValue = objPair.FieldValue & "<BR><BR>" & strFieldValue
120:            End If

130:        Else

140:            objPair = New cNameValuePair

150:            With objPair
160:                .FieldName = strFieldName
170:                .FieldValue = strFieldValue
180:            End With

                dicFieldsToUpdate.Add(strFieldName, objPair)

190:        End If

200:    End If

210:    Exit Sub

PROC_ERR:
220:    subGlobalErrorHandler(Err, Erl, "KBData.ValuePair", "")

    End Sub

    ''' <summary>
    ''' Only the four names below give a value. Any other name returns an empty string, which
    ''' AddFieldValuePair drops, and a Nothing field compares equal to an empty string and is
    ''' dropped too.
    ''' </summary>
    Private Function GetOutlookFieldValue(ByVal strOutlookField As String) As Object

10:     Dim objValue As Object = ""

20:     On Error GoTo PROC_ERR

30:     Select Case strOutlookField

            Case "Subject"
40:             objValue = Subject

50:         Case "HTMLBody"
60:             objValue = HTMLBody

70:         Case "ProblemCategory"
80:             objValue = ProblemCategory

90:         Case "ProblemType"
100:            objValue = ProblemType

110:    End Select

PROC_EXIT:
120:    Return objValue

' The handler does not resume, so on error the function returns Nothing.
PROC_ERR:
140:    subGlobalErrorHandler(Err, Erl, "KBData.GetOutlookFieldValue", "")

    End Function
End Class
