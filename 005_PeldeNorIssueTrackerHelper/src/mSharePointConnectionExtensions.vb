Imports System.Runtime.CompilerServices
Imports Microsoft.SharePoint.Client

''' <summary>
''' What the issue tracker asks of 009's cSharePointConnection and cSharePointFields beyond their
''' own members: item attachments (as SharePointAttachment), the pictures of a ticket's body, the
''' columns of a list by caption and type.
''' </summary>
Namespace SharePointExtensions

Public Module mSharePointConnectionExtensions

    ''' <summary>GetListItems2 with the caller's wish to hear of errors (blnReportErrors).</summary>
    <Extension()>
    Public Function GetListItems2(ByVal objConnection As cSharePointConnection, ByVal ViewFields As List(Of String), ByVal strQueryXML As String, ByRef blnAuthenticated As Boolean, ByRef blnFurtherQueryAction As Boolean, ByVal blnReportErrors As Boolean) As List(Of ListItem)
        Dim colItems As List(Of ListItem) = objConnection.GetListItems2(ViewFields, strQueryXML, blnAuthenticated, blnFurtherQueryAction)
        If colItems Is Nothing And blnReportErrors Then subSendMessage("The list '" & objConnection.ListName & "' (" & objConnection.ServerPath & ") could not be read.")
        Return colItems
    End Function

    ''' <summary>
    ''' The attachments of the item, keyed by file name in lower case; with blnDownload each is
    ''' saved to a temp folder (FileLocalPath). strError gets the reason when it fails.
    ''' </summary>
    <Extension()>
    Public Function GetAttachmentsFromListItem(ByVal objConnection As cSharePointConnection, ByVal intItemID As Integer, ByVal blnDownload As Boolean, ByRef strError As String) As Dictionary(Of String, SharePointAttachment)
        Dim dicReturn As New Dictionary(Of String, SharePointAttachment)
        Try
            Dim ctx As ClientContext = GetListClientContext(objConnection.ServerPath)
            Dim objItem As ListItem = GetListOfConnection(ctx, objConnection).GetItemById(intItemID)
            ctx.Load(objItem.AttachmentFiles)
            ctx.ExecuteQuery()
            Dim strFolder As String = ""
            Dim strRoot As String = GetSiteURLLeftOfFirstSlash(objConnection.ServerPath)
            For Each objAtt As Attachment In objItem.AttachmentFiles
                Dim objFile As New SharePointAttachment With {.ServerRelativeUrl = objAtt.ServerRelativeUrl, .FileUrl = strRoot & objAtt.ServerRelativeUrl}
                If blnDownload Then
                    If strFolder = "" Then
                        strFolder = fncGetTempPath() & "\" & GenerateRandomString(7)
                        IO.Directory.CreateDirectory(strFolder)
                    End If
                    objFile.FileLocalPath = strFolder & "\" & objAtt.FileName
                    Dim info As FileInformation = File.OpenBinaryDirect(ctx, objAtt.ServerRelativeUrl)
                    Using fs As IO.FileStream = IO.File.Create(objFile.FileLocalPath)
                        info.Stream.CopyTo(fs)
                    End Using
                    info.Stream.Dispose()
                    objFile.FileSize = CInt(New IO.FileInfo(objFile.FileLocalPath).Length)
                Else
                    Dim f As File = ctx.Web.GetFileByServerRelativeUrl(objAtt.ServerRelativeUrl)
                    ctx.Load(f)
                    ctx.ExecuteQuery()
                    objFile.FileSize = CInt(f.Length)
                End If
                dicReturn(LCase(objAtt.FileName)) = objFile
            Next
            strError = ""
        Catch ex As Exception
            strError = ex.Message
            subGlobalErrorHandler(Err, 0, "SharePointConnection.GetAttachmentsFromListItem", CStr(intItemID))
            Return Nothing
        End Try
        Return dicReturn
    End Function

    ''' <summary>
    ''' The body with the pictures it shows from the item's attachments made local: with
    ''' blnDownloadImages each attachment is saved to a temp folder, the links to it in the body
    ''' become the local file, dicAttachmentsLocal gets it (name, path) and dicTempPaths its address
    ''' and local path. Without it the body comes back as it is.
    ''' </summary>
    <Extension()>
    Public Function DownloadImagesFromListItem(ByVal objConnection As cSharePointConnection, ByVal intItemID As Integer, ByVal strBody As String, ByRef dicAttachmentsLocal As Dictionary(Of String, cNameValuePair), ByRef dicTempPaths As Dictionary(Of String, String), ByVal blnDownloadImages As Boolean) As String
        Dim strError As String = ""
        If Not blnDownloadImages Or intItemID <= 0 Then Return strBody
        Dim dicFiles As Dictionary(Of String, SharePointAttachment) = objConnection.GetAttachmentsFromListItem(intItemID, True, strError)
        If dicFiles Is Nothing Then Return strBody
        For Each objFile As SharePointAttachment In dicFiles.Values
            Dim strName As String = fncGetFileName(objFile.FileLocalPath)
            For Each strLink As String In New String() {objFile.FileUrl, objFile.ServerRelativeUrl, Replace(objFile.FileUrl, " ", "%20"), Replace(objFile.ServerRelativeUrl, " ", "%20")}
                If InStr(strBody, strLink, CompareMethod.Text) > 0 Then strBody = Replace(strBody, strLink, objFile.FileLocalPath, , , CompareMethod.Text)
            Next
            If dicAttachmentsLocal IsNot Nothing Then dicAttachmentsLocal(LCase(strName)) = New cNameValuePair With {.FieldName = strName, .FieldValue = objFile.FileLocalPath, .ServerRelativeUrl = objFile.ServerRelativeUrl, .Size = objFile.FileSize}
            If dicTempPaths IsNot Nothing Then dicTempPaths(objFile.FileUrl) = objFile.FileLocalPath
        Next
        Return strBody
    End Function

    ''' <summary>Writes the settings item from the helper's own name and value pairs.</summary>
    <Extension()>
    Public Function UpdateSettingsDataSP(ByVal objConnection As cSharePointConnection, ByVal dicFields As Dictionary(Of String, cNameValuePair)) As Boolean
        Dim dicValues As New Dictionary(Of String, Global.PeldeNor.SharePoint.DatabaseExporter.cNameValuePair)
        For Each kv As KeyValuePair(Of String, cNameValuePair) In dicFields
            dicValues(kv.Key) = New Global.PeldeNor.SharePoint.DatabaseExporter.cNameValuePair With {.FieldName = kv.Value.FieldName, .FieldValue = kv.Value.FieldValue}
        Next
        Return objConnection.UpdateSettingsDataSP(dicValues)
    End Function

    ''' <summary>
    ''' The internal name of the list column whose caption (or internal name) is strCaption, and,
    ''' when intType is given, of that type; "" when there is none.
    ''' </summary>
    <Extension()>
    Public Function GetSharePointFieldName(ByVal objFields As cSharePointFields, ByVal strCaption As String, Optional ByVal intType As FieldType = FieldType.Invalid) As String
        If objFields Is Nothing OrElse objFields.dicList Is Nothing Then Return ""
        For Each objField As cSharePointField In objFields.dicList.Values
            If (String.Equals(objField.Caption, strCaption, StringComparison.OrdinalIgnoreCase) Or String.Equals(objField.Name, strCaption, StringComparison.OrdinalIgnoreCase)) AndAlso (intType = FieldType.Invalid Or objField.FieldType = intType) Then Return objField.Name
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Fills the list box with "[NEW LIST FIELD]" and the captions of the list's visible columns
    ''' that can hold an Outlook field of type strDataType (GetDataType names); text fields take
    ''' text and choice columns.
    ''' </summary>
    <Extension()>
    Public Sub ToListBox(ByVal objFields As cSharePointFields, ByVal lstBox As ListBox, ByVal strDataType As String)
        Dim intWanted As FieldType = GetEquivalentSharePointDataType(strDataType)
        lstBox.Items.Clear()
        lstBox.Items.Add("[NEW LIST FIELD]")
        If objFields Is Nothing OrElse objFields.dicList Is Nothing Then Exit Sub
        For Each objField As cSharePointField In objFields.dicList.Values
            If objField.Hidden Or objField.bReadOnly Then Continue For
            Dim blnFits As Boolean = (objField.FieldType = intWanted) Or (intWanted = FieldType.Text And (objField.FieldType = FieldType.Choice Or objField.FieldType = FieldType.Note)) Or (intWanted = FieldType.Choice And objField.FieldType = FieldType.Text)
            If blnFits AndAlso Not lstBox.Items.Contains(objField.Caption) Then lstBox.Items.Add(objField.Caption)
        Next
    End Sub

End Module

End Namespace
