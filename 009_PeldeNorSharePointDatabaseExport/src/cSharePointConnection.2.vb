Imports Microsoft.SharePoint.Client

Partial Public Class cSharePointConnection

    ''' <summary>
    ''' The settings item of the settings list (ListName or ListGUID); 0 means its first item.
    ''' </summary>
    Public SettingsItemID As Integer = 0

    ''' <summary>
    ''' The note columns a new settings list gets.
    ''' </summary>
    Public SettingsFieldNames As New List(Of String)(New String() {"strTPS0", "strTPS1", "strTPS2", "strTPS3", "strTPS4", "strTPS5", "strTPS6"})

    Private Function ListGUIDorName() As String
        If ListGUID <> "" Then Return replaceCurlyBracket(ListGUID)
        Return ListName
    End Function

    ''' <summary>
    ''' True when the site at ServerPath signs in and has the list ListName (or ListGUID).
    ''' </summary>
    Public Function SettingsListExists() As Boolean

10:     On Error GoTo PROC_ERR

20:     If objCSOM.Authenticate(ServerPath) Then
30:         Return objCSOM.ListExists(ListGUIDorName)
40:     End If
50:     Return False

PROC_ERR:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.SettingsListExists")
        Return False

    End Function

    ''' <summary>
    ''' Reads the settings item (SettingsItemID, else the first item). With blnCreateIfMissing the
    ''' list and its item are made when absent. Nothing when sign-in fails or there is no item.
    ''' </summary>
    Public Function GetSettingsFromSP(ByRef blnCreateIfMissing As Boolean, ByRef dtCreated As Date) As ListItem

10:     On Error GoTo PROC_ERR

20:     Dim blnAuthenticated As Boolean = False
30:     If objCSOM.Authenticate(ServerPath) Then
40:         Return objCSOM.GetSettingsFromSP(IIf(blnCreateIfMissing, ListName, ListGUIDorName), SettingsFieldNames, SettingsItemID, blnCreateIfMissing, blnAuthenticated, dtCreated)
50:     End If
60:     Return Nothing

PROC_ERR:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetSettingsFromSP")
        Return Nothing

    End Function

    ''' <summary>
    ''' Writes the values of dicFields (column and value) to the settings item.
    ''' </summary>
    Public Function UpdateSettingsDataSP(dicFields As Dictionary(Of String, cNameValuePair)) As Boolean

10:     On Error GoTo PROC_ERR

20:     If objCSOM.Authenticate(ServerPath) Then
30:         Return objCSOM.UpdateSettingsDataSP(ListGUIDorName, SettingsItemID, dicFields)
40:     End If
50:     Return False

PROC_ERR:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.UpdateSettingsDataSP")
        Return False

    End Function

    ''' <summary>
    ''' Adds an item with the values of dicFields (internal name and value) to the list and returns its
    ''' ID; 0 when it could not be added.
    ''' </summary>
    Public Function AddNewListItem(dicFields As Dictionary(Of String, cNameValuePair), ByRef blnAuthenticated As Boolean) As Integer

10:     On Error GoTo PROC_ERR

20:     If objCSOM.Authenticate(ServerPath) Then
30:         Return objCSOM.AddNewListItem(ListGUIDorName, dicFields, blnAuthenticated)
40:     End If
50:     Return 0

PROC_ERR:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.AddNewListItem")
        Return 0

    End Function

    ''' <summary>
    ''' Writes the values of dicFields to item ItemID. False when the item is not there.
    ''' </summary>
    Public Function UpdateListItem(ByVal ItemID As Integer, dicFields As Dictionary(Of String, cNameValuePair)) As Boolean

10:     On Error GoTo PROC_ERR

20:     If objCSOM.Authenticate(ServerPath) Then
30:         Return objCSOM.UpdateListItems(ListGUIDorName, ItemID, dicFields)
40:     End If
50:     Return False

PROC_ERR:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.UpdateListItem")
        Return False

    End Function

    ''' <summary>
    ''' Uploads local files as attachments of item ItemID (FieldName: name in SharePoint, FieldValue:
    ''' local path).
    ''' </summary>
    Public Function AddAttachments(ByVal ItemID As Integer, dicFiles As Dictionary(Of String, cNameValuePair)) As Boolean

10:     On Error GoTo PROC_ERR

20:     If objCSOM.Authenticate(ServerPath) Then
30:         Return objCSOM.AddAttachmentThroughCSOM(ListGUIDorName, ItemID, dicFiles)
40:     End If
50:     Return False

PROC_ERR:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.AddAttachments")
        Return False

    End Function

End Class
