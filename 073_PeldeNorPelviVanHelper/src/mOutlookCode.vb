''' <summary>
''' The Outlook pieces the library uses by name: the Outlook application, its version, Outlook's
''' own field names and the user-defined KB fields of an item.
''' </summary>
Public Module mOutlookCode
    Public oua As Object = Nothing
    ''' <summary>
    ''' Outlook's own field names, lower case to the display name: a custom field may not take one.
    ''' </summary>
    Public OutlookPredefinedFieldsDic As New Dictionary(Of String, String)
    Public Const Outlook_Predefined_Fields As String = "Attachment,BCC,Body,Categories,CC,Company,Contacts,Conversation,Created,Due Date,Flag Status,Follow Up Flag,From,Importance,In Folder,Message Class,Modified,Received,Sensitivity,Sent,Size,Start Date,Subject,To"

    Public Sub PopulatedOutlookPredefinedFieldsDictionary()
        On Error GoTo L0
        For Each vField As String In Split(Outlook_Predefined_Fields, ",")
            If Trim(vField) <> "" AndAlso Not OutlookPredefinedFieldsDic.ContainsKey(LCase(Trim(vField))) Then
                OutlookPredefinedFieldsDic.Add(LCase(Trim(vField)), Trim(vField))
            End If
        Next
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "OutlookCode.PopulatedOutlookPredefinedFieldsDictionary", "")
    End Sub

    ''' <summary>
    ''' The major version of the Outlook application ("16.0.0.0" gives 16); without Outlook the
    ''' version cached in the registry, else 0.
    ''' </summary>
    Public Function OutlookVersion2(ByVal ouaTemp As Object) As Integer
        On Error Resume Next
        Dim strVersion As String = ""
        If Not ouaTemp Is Nothing Then strVersion = CStr(ouaTemp.Version)
        If strVersion = "" Then strVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")
        OutlookVersion2 = CInt(Val(Split(strVersion, ".")(0)))
        Err.Clear()
    End Function

    Public Function IsOutlook64Bit() As Boolean
        Return Environment.Is64BitProcess
    End Function


    ''' <summary>
    ''' The value of a user-defined field of an item; a field the item lacks gives Nothing.
    ''' </summary>
    Public Function GetFieldValueFromItem(ByVal ouiItem As Object, ByVal strFieldName As String, Optional ByVal intDataType As VariantType = VariantType.String, Optional ByVal blnOutlookAPI As Boolean = False) As Object
        On Error Resume Next
        Dim objProp As Object = ouiItem.UserProperties.Find(strFieldName)
        If objProp Is Nothing Then Return Nothing
        GetFieldValueFromItem = fnz(objProp.Value, intDataType)
        Err.Clear()
    End Function

    ''' <summary>
    ''' Sets a user-defined field of an item, adding it where absent (to the folder's fields too
    ''' when blnAddToFolderFields).
    ''' </summary>
    Public Sub subSetUserDefinedFieldValueRDO(ByRef ouiItem As Object, ByVal strPropName As String, ByVal varValue As Object, Optional ByVal intDataType As VariantType = VariantType.String, Optional ByVal blnIgnoreErrors As Boolean = False, Optional ByVal blnAddToFolderFields As Boolean = False)
        On Error GoTo L0
        Dim objProp As Object = ouiItem.UserProperties.Find(strPropName)
        If objProp Is Nothing Then
            ' olText = 1, olNumber = 3, olDateTime = 5, olYesNo = 6
            Dim intType As Integer = 1
            Select Case intDataType
                Case VariantType.Integer, VariantType.Long, VariantType.Double : intType = 3
                Case VariantType.Date : intType = 5
                Case VariantType.Boolean : intType = 6
            End Select
            objProp = ouiItem.UserProperties.Add(strPropName, intType, blnAddToFolderFields)
        End If
        objProp.Value = varValue
        Exit Sub
L0:
        If Not blnIgnoreErrors Then Call subGlobalErrorHandler(Err, Erl, "OutlookCode.subSetUserDefinedFieldValueRDO", strPropName)
    End Sub
End Module

''' <summary>
''' The Redemption (RDO) pieces: the session for mail work outside Outlook, the current user,
''' folders and items by path or ID, and copying a mail's body and attachments to a new item.
''' </summary>
Public Module mRedemption
    Public objRdoSession As Object = Nothing
    Public RedemptionLoaded As cAMTLibLoader
    Public OutlookCurrentUserName As String = ""
    Public OutlookCurrentUserEmail As String = ""
    Public Bit64App As Boolean

    ''' <summary>
    ''' Redemption is loaded with its session.
    ''' </summary>
    Public Function funcStartRedemption() As Boolean
        Return StartRdoSession()
    End Function

    ''' <summary>
    ''' Opens the Redemption session, on the Outlook namespace where Outlook runs, else by logon.
    ''' </summary>
    Public Function StartRdoSession() As Boolean
        On Error GoTo L0
        If objRdoSession Is Nothing Then
            If RedemptionLoaded Is Nothing Then RedemptionLoaded = New cAMTLibLoader
            objRdoSession = RedemptionLoaded.new_RDOSession()
            If Not oua Is Nothing Then
                objRdoSession.MAPIOBJECT = oua.GetNamespace("MAPI").MAPIOBJECT
            Else
                objRdoSession.Logon()
            End If
            If OutlookCurrentUserName = "" Then OutlookCurrentUserName = fnz(objRdoSession.CurrentUser.Name, VariantType.String)
        End If
        Return Not objRdoSession Is Nothing
L0:
        objRdoSession = Nothing
        Call subGlobalErrorHandler(Err, Erl, "Redemption.StartRdoSession", "")
    End Function

    Public Function funcFolderFromPathRDO(ByVal strPath As String, Optional ByVal blnReportError As Boolean = False) As Object
        On Error GoTo L0
        If objRdoSession Is Nothing Then StartRdoSession()
        Return objRdoSession.GetFolderFromPath(strPath)
L0:
        If blnReportError Then Call subGlobalErrorHandler(Err, Erl, "funcFolderFromPathRDO", strPath)
    End Function

    Public Function GetItemFromID_RDO(ByVal strEntryID As String, Optional ByVal strStoreID As String = "") As Object
        On Error GoTo L0
        If objRdoSession Is Nothing Then StartRdoSession()
        If strStoreID = "" Then Return objRdoSession.GetMessageFromID(strEntryID)
        Return objRdoSession.GetMessageFromID(strEntryID, strStoreID)
L0:
        Call subGlobalErrorHandler(Err, Erl, "GetItemFromID_RDO", "")
    End Function

    ''' <summary>
    ''' Copies the HTML body of the source item to the destination and, with blnAttachAll, every
    ''' attachment (inline images keep their content IDs through the saved file names).
    ''' </summary>
    Public Function CopyHTMLCIDImagesFromItemToItemRDO(ByRef SafeSourceItem As Object, ByRef SafeDestinationItem As Object, Optional ByVal blnAttachAll As Boolean = True, Optional ByVal intHTMLBodyCopy As Object = Nothing, Optional ByVal strReplacePlaceHolder As String = "", Optional ByVal blnExplicitSave As Boolean = False, Optional ByVal strSubPartBody As String = "", Optional ByRef strNewAttachmentsAdded As String = "", Optional ByRef blnHasAttachments As Boolean = True) As String
        On Error GoTo L0
        Dim strHTML As String = fnz(SafeSourceItem.HTMLBody, VariantType.String)
        If strHTML = "" Then
            SafeDestinationItem.Body = SafeSourceItem.Body
        Else
            SafeDestinationItem.HTMLBody = strHTML
        End If
        blnHasAttachments = False
        If blnAttachAll Then
            Dim strTemp As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Guid.NewGuid().ToString("N"))
            System.IO.Directory.CreateDirectory(strTemp)
            For Each objAttachment As Object In SafeSourceItem.Attachments
                Dim strFile As String = System.IO.Path.Combine(strTemp, CStr(objAttachment.FileName))
                objAttachment.SaveAsFile(strFile)
                SafeDestinationItem.Attachments.Add(strFile)
                strNewAttachmentsAdded = strNewAttachmentsAdded & objAttachment.FileName & ";"
                blnHasAttachments = True
            Next
        End If
        If blnExplicitSave Then SafeDestinationItem.Save()
        Return strHTML
L0:
        Call subGlobalErrorHandler(Err, Erl, "Redemption.CopyHTMLCIDImagesFromItemToItemRDO", "")
    End Function

    Public Sub ReleaseCOM(ByRef objCOM As Object)
        On Error Resume Next
        If Not objCOM Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(objCOM) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
        objCOM = Nothing
        Err.Clear()
    End Sub
End Module

''' <summary>
''' Mail thread kinds and the test of which items can become KB articles.
''' </summary>
Public Module mThreading
    Public Enum EmailThreadEntries
        Reply_Received = 0
        Reply_Sent
        Original_Message
        Automated_Message
        Comment_Added
        Mark_Resolved
        Reopen
        Rejected
    End Enum

    ''' <summary>
    ''' True for the plain mail classes a KB article can be made from (the name is the callers').
    ''' </summary>
    Public Function IsUnSupportedEmailFormat(ByVal Item As Object) As Boolean
        On Error Resume Next
        If Item Is Nothing Then Return False
        Select Case UCase(CStr(Item.MessageClass))
            Case "IPM.NOTE", "IPM.NOTE.MICROSOFT.CONVERSATION", "IPM.NOTE.SMIME.MULTIPARTSIGNED", "IPM.NOTE.SMIME"
                Return True
        End Select
        Return False
    End Function
End Module

''' <summary>
''' Shell and date helpers, and the progress payload a background worker reports.
''' </summary>
Public Module mFileHandling

    ''' <summary>
    ''' What EnsureIDsToKBItems reports: the label to write, its text and the total count.
    ''' </summary>
    Public Class ControlWithText
        Public Ctrl As Control
        Public Text As String
        Public Total As Integer

        Public Sub New(ByVal objCtrl As Control, ByVal strText As String, ByVal intTotal As Integer)
            Ctrl = objCtrl
            Text = strText
            Total = intTotal
        End Sub
    End Class

    Public Sub ExecuteShell(ByVal strFileorURL As String)
        On Error Resume Next
        System.Diagnostics.Process.Start(strFileorURL)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Reads a date in the current culture; "" or text that is no date gives the default Date.
    ''' </summary>
    Public Function GetCuluturedDate(ByVal strDateString As String) As Date
        On Error Resume Next
        Dim dtRet As Date
        If strDateString = "" Then Return dtRet
        If Not Date.TryParse(strDateString, System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.None, dtRet) Then
            Date.TryParse(strDateString, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, dtRet)
        End If
        Return dtRet
    End Function
End Module
