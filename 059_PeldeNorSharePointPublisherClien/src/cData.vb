''' <summary>
''' One Outlook item being published: its field values by the mapping of the selected configured
''' list, written to a new or to its earlier SharePoint item.
''' </summary>
Public Class cData

    Private ouiItem As Object

    ''' <summary>
    ''' Takes the item and returns the ID of the SharePoint item it was published to before, 0 when
    ''' it was never published.
    ''' </summary>
    Public Function FromItem(ByVal objItem As Object) As Integer
10:     On Error GoTo L0
20:     ouiItem = objItem
30:     Return CInt(Val(GetFieldValueFromItemRDO(ouiItem, "SharePointItemID", VariantType.String, False)))
L0:
40:     Call subGlobalErrorHandler(Err, Erl(), "Data.FromItem")
        Return 0
    End Function

    ''' <summary>
    ''' The value of an Outlook field of the item (a property such as Subject, else a user
    ''' property); Nothing when the item has neither.
    ''' </summary>
    Public Function GetOutlookFieldValue(ByVal strField As String) As Object
10:     On Error Resume Next
20:     Dim objValue As Object = CallByName(ouiItem, strField, CallType.Get)
30:     If Err.Number = 0 Then
40:         If TypeOf objValue Is Date Then
50:             If CDate(objValue) = #1/1/4501# Or Year(CDate(objValue)) < 1900 Then objValue = Nothing
60:         End If
70:         Return objValue
80:     End If
90:     Err.Clear()
100:    Dim objProperty As Object = ouiItem.UserProperties.Find(strField)
110:    If Not objProperty Is Nothing Then Return objProperty.Value
120:    Return Nothing
    End Function

    ''' <summary>
    ''' The list column values of the item by the mapping of objSelectedConfigureList.
    ''' </summary>
    Public Function GetMappedValues() As Dictionary(Of String, cNameValuePair)
10:     On Error GoTo L0
20:     Dim dicFields As New Dictionary(Of String, cNameValuePair)
30:     For Each kv As KeyValuePair(Of String, String) In objSelectedConfigureList.dicMappings
40:         Dim objPair As New cNameValuePair
50:         objPair.FieldName = kv.Key
60:         objPair.FieldValue = GetOutlookFieldValue(kv.Value)
70:         dicFields(kv.Key) = objPair
80:     Next
90:     Return dicFields
L0:
100:    Call subGlobalErrorHandler(Err, Erl(), "Data.GetMappedValues")
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds the item to the selected list (Add) or writes it over SharePoint item intItemID
    ''' (Update; a SharePoint item that is gone is added again). With the team option the item's
    ''' attachments are uploaded. The Outlook item keeps the SharePoint item's ID, site and list.
    ''' Returns the SharePoint item's ID, 0 when nothing was written.
    ''' </summary>
    Public Function ToSharePoint(ByVal intMode As mSharePoint.SharePointActionMode, ByVal intItemID As Integer, ByVal blnIsEmailItem As Boolean) As Integer
10:     On Error GoTo L0
20:     Dim intNewID As Integer = 0
30:     Dim blnAuthenticated As Boolean = False
40:     If objSharePoint Is Nothing Then objSharePoint = New cSharePointConnection
50:     objSharePoint.ServerPath = objSelectedConfigureList.ListSiteURL
60:     objSharePoint.ListName = objSelectedConfigureList.ListName
70:     objSharePoint.ListGUID = objSelectedConfigureList.ListGUID
80:     Dim dicFields As Dictionary(Of String, cNameValuePair) = GetMappedValues()
90:     If intMode = mSharePoint.SharePointActionMode.Update And intItemID > 0 And objTeamSettings.intAllowUpdateToExistingSharePointItem <> 0 Then
100:        If objSharePoint.UpdateListItem(intItemID, dicFields) Then intNewID = intItemID
110:    End If
120:    If intNewID = 0 Then intNewID = objSharePoint.AddNewListItem(dicFields, blnAuthenticated)
130:    If intNewID = 0 Then Return 0

140:    If objTeamSettings.intRetainAttachmentsInSharePoint <> 0 Then UploadAttachments(intNewID)
145:    If objTeamSettings.intUploadOutlookItemAsMSG <> 0 And blnIsEmailItem Then UploadItemAsMsg(intNewID)

150:    SetFieldValueToItemRDO(ouiItem, "SharePointItemID", intNewID)
160:    SetFieldValueToItemRDO(ouiItem, "SharePointSite", objSelectedConfigureList.ListSiteURL)
170:    SetFieldValueToItemRDO(ouiItem, "SharePointList", objSelectedConfigureList.ListName)
172:    If objTeamSettings.intEmbedSharePointURLToOutlook <> 0 Then
174:        SetFieldValueToItemRDO(ouiItem, "SharePointURL", fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/" & objSelectedConfigureList.ListName & "/DispForm.aspx?ID=" & intNewID)
176:    End If
178:    ApplyTeamOptionsToOutlookItem()
180:    Return intNewID
L0:
190:    Call subGlobalErrorHandler(Err, Erl(), "Data.ToSharePoint")
        Return 0
    End Function

    ''' <summary>
    ''' What the team options ask of the published Outlook item: attachments removed (once they are
    ''' in SharePoint), the item marked complete, or the item deleted.
    ''' </summary>
    Private Sub ApplyTeamOptionsToOutlookItem()
10:     On Error GoTo L0
20:     If objTeamSettings.intRetainAttachmentsInSharePoint <> 0 And objTeamSettings.intRemoveAttachmentsFromOutlook <> 0 Then
30:         Do While ouiItem.Attachments.Count > 0
40:             ouiItem.Attachments.Remove(1)
50:         Loop
60:         ouiItem.Save()
70:     End If
80:     If objTeamSettings.intMarkComplete <> 0 Then
90:         On Error Resume Next
100:        ouiItem.FlagStatus = Microsoft.Office.Interop.Outlook.OlFlagStatus.olFlagComplete
110:        ouiItem.Save()
120:        Err.Clear()
130:        On Error GoTo L0
140:    End If
150:    If objTeamSettings.intDeleteOutlookItem <> 0 Then ouiItem.Delete()
        Exit Sub
L0:
160:    Call subGlobalErrorHandler(Err, Erl(), "Data.ApplyTeamOptionsToOutlookItem")
    End Sub

    ''' <summary>
    ''' Uploads the e-mail itself, saved as a .msg file named after its subject, as an attachment of
    ''' SharePoint item intID.
    ''' </summary>
    Private Sub UploadItemAsMsg(ByVal intID As Integer)
10:     On Error GoTo L0
20:     Dim strName As String = CStr(fNZ(ouiItem.Subject, VariantType.String))
30:     For Each c As Char In System.IO.Path.GetInvalidFileNameChars()
40:         strName = Replace(strName, c, "_")
50:     Next
60:     If Trim(strName) = "" Then strName = "Message"
70:     Dim strPath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "PeldeNorSPP_" & Guid.NewGuid.ToString("N") & ".msg")
80:     ouiItem.SaveAs(strPath, Microsoft.Office.Interop.Outlook.OlSaveAsType.olMSG)
90:     Dim dicFiles As New Dictionary(Of String, cNameValuePair)
100:    dicFiles(strName & ".msg") = New cNameValuePair With {.FieldName = strName & ".msg", .FieldValue = strPath}
110:    objSharePoint.AddAttachments(intID, dicFiles)
120:    System.IO.File.Delete(strPath)
        Exit Sub
L0:
130:    Call subGlobalErrorHandler(Err, Erl(), "Data.UploadItemAsMsg")
    End Sub

    ''' <summary>
    ''' Saves the item's attachments to a temporary folder and uploads them to SharePoint item
    ''' intID.
    ''' </summary>
    Private Sub UploadAttachments(ByVal intID As Integer)
10:     On Error GoTo L0
20:     If ouiItem.Attachments.Count = 0 Then Exit Sub
30:     Dim strFolder As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "PeldeNorSPP_" & Guid.NewGuid.ToString("N"))
40:     System.IO.Directory.CreateDirectory(strFolder)
50:     Dim dicFiles As New Dictionary(Of String, cNameValuePair)
60:     For Each objAttachment As Object In ouiItem.Attachments
70:         Dim strName As String = objAttachment.FileName
80:         Dim strPath As String = System.IO.Path.Combine(strFolder, strName)
90:         objAttachment.SaveAsFile(strPath)
100:        dicFiles(strName) = New cNameValuePair With {.FieldName = strName, .FieldValue = strPath}
110:    Next
120:    objSharePoint.AddAttachments(intID, dicFiles)
130:    System.IO.Directory.Delete(strFolder, True)
        Exit Sub
L0:
140:    Call subGlobalErrorHandler(Err, Erl(), "Data.UploadAttachments")
    End Sub

End Class
