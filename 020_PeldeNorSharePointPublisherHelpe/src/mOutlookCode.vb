Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Outlook object model helpers: the application, its namespace and folder look-ups by path.
''' </summary>
Public Module mOutlookCode

    Public oua As Outlook.Application
    Public ounCurrNameSpace As Outlook.NameSpace
    Public oufRootFolder As Outlook.MAPIFolder

    ''' <summary>
    ''' Opens Outlook's MAPI namespace and keeps the root (store) folder of the default folder
    ''' olFolder.
    ''' </summary>
    Public Sub subGetRootCurrent(ByVal olFolder As Outlook.OlDefaultFolders)
10:     On Error GoTo L0
20:     If oua Is Nothing Then oua = New Outlook.Application
30:     If ounCurrNameSpace Is Nothing Then ounCurrNameSpace = oua.GetNamespace("MAPI")
40:     Dim objFolder As Outlook.MAPIFolder = ounCurrNameSpace.GetDefaultFolder(olFolder)
50:     Do While TypeOf objFolder.Parent Is Outlook.MAPIFolder
60:         objFolder = objFolder.Parent
70:     Loop
80:     oufRootFolder = objFolder
        Exit Sub
L0:
90:     Call subGlobalErrorHandler(Err, Erl(), "OutlookCode.subGetRootCurrent")
    End Sub

    ''' <summary>
    ''' The folder at a path such as "\\Mailbox - Jo\Inbox\Done"; with blnCreate the missing
    ''' sub-folders are made. Nothing when the store or a folder is not there.
    ''' </summary>
    Public Function funcFolderFromPath(ByVal strFolderPath As String, Optional ByVal blnCreate As Boolean = False) As Outlook.MAPIFolder
10:     On Error GoTo L0
20:     If ounCurrNameSpace Is Nothing Then subGetRootCurrent(Outlook.OlDefaultFolders.olFolderInbox)
30:     Dim strParts() As String = Split(Replace(strFolderPath, "\\", ""), "\")
40:     If UBound(strParts) < 0 Then Return Nothing
50:     Dim objFolder As Outlook.MAPIFolder = Nothing
60:     For Each objStore As Outlook.MAPIFolder In ounCurrNameSpace.Folders
70:         If LCase(objStore.Name) = LCase(strParts(0)) Then objFolder = objStore : Exit For
80:     Next
90:     If objFolder Is Nothing Then Return Nothing
100:    For i As Integer = 1 To UBound(strParts)
110:        If strParts(i) = "" Then Continue For
120:        Dim objNext As Outlook.MAPIFolder = Nothing
130:        For Each objSub As Outlook.MAPIFolder In objFolder.Folders
140:            If LCase(objSub.Name) = LCase(strParts(i)) Then objNext = objSub : Exit For
150:        Next
160:        If objNext Is Nothing Then
170:            If Not blnCreate Then Return Nothing
180:            objNext = objFolder.Folders.Add(strParts(i))
190:        End If
200:        objFolder = objNext
210:    Next
220:    Return objFolder
L0:
230:    Call subGlobalErrorHandler(Err, Erl(), "OutlookCode.funcFolderFromPath", strFolderPath)
        Return Nothing
    End Function

End Module
