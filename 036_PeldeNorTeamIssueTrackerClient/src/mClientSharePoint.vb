Imports Microsoft.SharePoint.Client

''' <summary>
''' SharePoint calls of the client that the helper (049) does not carry: reading the tickets a
''' search asks for, and keeping a caller in the team's SharePoint contacts list.
''' </summary>
Public Module mClientSharePoint

    ''' <summary>
    ''' Set by a cancel during a batch publish; the loop stops at the next item.
    ''' </summary>
    Public blnSkipBatchProcessing As Boolean = False

    ''' <summary>
    ''' The items of the selected ticket list (objSelectedConfigureList) that the CAML query
    ''' (&lt;Query&gt;...&lt;/Query&gt;, empty for all) returns, with the given view fields, keyed by item
    ''' ID. Nothing when the list cannot be reached.
    ''' </summary>
    Public Function fncReturnSharePointListItems(ByVal lstFields As List(Of String), ByVal strQueryXML As String, ByVal blnNoCalculatedFields As Boolean, ByVal blnOLAP As Boolean) As Dictionary(Of String, cSearchData)
10:     On Error GoTo subError
20:     Dim blnAuthenticated As Boolean = False
30:     Dim objConnection As cSharePointConnection = mSharePoint.ConnectToSharePointListCommonCode(mSharePoint.OperationMode.ConfigureList)
40:     If objConnection Is Nothing Then Return Nothing
50:     Dim colItems As IEnumerable(Of ListItem) = objConnection.GetListItems(lstFields, strQueryXML, blnAuthenticated)
60:     If colItems Is Nothing Then Return Nothing
70:     Dim dicResult As New Dictionary(Of String, cSearchData)
80:     For Each objListItem As ListItem In colItems
90:         Dim objData As New cSearchData
100:        objData.FromSharePointListItem(objListItem, blnNoCalculatedFields, blnOLAP)
110:        dicResult(CStr(objListItem.Id)) = objData
120:    Next
130:    Return dicResult
subError:
140:    subGlobalErrorHandler(Err, Erl, "mClientSharePoint.fncReturnSharePointListItems", "")
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds the caller to the team's SharePoint contacts list, or updates the entry of the same
    ''' e-mail address, when the team settings enable the list and its automatic saving.
    ''' </summary>
    Public Function AddUpdateCallerInfoToSharePointContactsList(ByVal objCaller As cCaller) As Boolean
10:     On Error GoTo ErrorHandler
20:     Dim blnAuthenticated As Boolean = False
30:     If objCaller Is Nothing OrElse Trim(objCaller.Email) = "" Then Return False
40:     If objTeamSettings.intEnableSharePointContactsList = 0 Or objTeamSettings.intAutoSaveCallersInSharePointContactsList = 0 Then Return False
50:     Dim objConnection As cSharePointConnection = mSharePoint.ConnectToSharePointListCommonCode(objTeamSettings.SharePointContactsListSiteURL, objTeamSettings.SharePointContactsListName, objTeamSettings.SharePoinContactsListGUID, False)
60:     If objConnection Is Nothing Then Return False
70:     Dim dicFields As New Dictionary(Of String, cNameValuePair)
80:     With objCaller
90:         AddField(dicFields, "Title", If(Trim(.LastName) = "" And Trim(.FirstName) = "", .FullName, .LastName))
100:        AddField(dicFields, "FirstName", .FirstName)
110:        AddField(dicFields, "FullName", .FullName)
120:        AddField(dicFields, "Email", .Email)
130:        AddField(dicFields, "Company", .Company)
140:        AddField(dicFields, "JobTitle", .JobTitle)
150:        AddField(dicFields, "WorkPhone", .BusinessPhone)
160:        AddField(dicFields, "HomePhone", .HomePhone)
170:        AddField(dicFields, "CellPhone", .Mobile)
180:        AddField(dicFields, "WorkAddress", .Address)
190:        AddField(dicFields, "WorkCity", .City)
200:        AddField(dicFields, "WorkCountry", .Country)
210:    End With
220:    Dim strQuery As String = "<Query><Where>" & mSharePoint.getQueryXMLLogicalOperator("Email", objCaller.Email, "Text", "Eq", False) & "</Where></Query>"
230:    Dim colItems As IEnumerable(Of ListItem) = objConnection.GetListItems(New List(Of String) From {"ID", "Email"}, strQuery, blnAuthenticated)
240:    If colItems IsNot Nothing AndAlso colItems.Count > 0 Then
250:        Return objConnection.UpdateListItem(colItems(0).Id, dicFields)
260:    End If
270:    Return objConnection.AddNewListItem(dicFields, blnAuthenticated) > 0
ErrorHandler:
280:    subGlobalErrorHandler(Err, Erl, "mClientSharePoint.AddUpdateCallerInfoToSharePointContactsList", objCaller.Email)
        Return False
    End Function

    Private Sub AddField(ByRef dicFields As Dictionary(Of String, cNameValuePair), ByVal strName As String, ByVal strValue As String)
        dicFields(strName) = New cNameValuePair With {.FieldName = strName, .FieldValue = strValue}
    End Sub

    ''' <summary>
    ''' Fills a combo box with the values of a child list for the parent value chosen. The helper
    ''' keeps a child list as plain values (its grid's first column), so every value is offered;
    ''' blnAddEmpty puts an empty entry first.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Sub ToComboBox(ByVal objList As cParentChildList, ByRef cboBox As ComboBox, ByVal strParentValue As String, ByVal blnAddEmpty As Boolean)
        On Error GoTo ErrorHandler
        cboBox.Items.Clear()
        If blnAddEmpty Then cboBox.Items.Add("")
        For Each strValue As String In objList.dicList.Values
            cboBox.Items.Add(strValue)
        Next
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mClientSharePoint.ToComboBox", strParentValue)
    End Sub

    ''' <summary>Files of the client: random names, valid file names, paths without extension.</summary>
    Public Function GenerateRandomString(ByVal intLength As Integer) As String
        Dim strChars As String = "abcdefghijklmnopqrstuvwxyz0123456789"
        Dim objRandom As New Random()
        Dim sb As New System.Text.StringBuilder
        For i As Integer = 1 To intLength
            sb.Append(strChars(objRandom.Next(strChars.Length)))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>The text with characters a Windows file name cannot hold replaced by "_".</summary>
    Public Function GetValidWindowsFileName2(ByVal strName As String) As String
        For Each c As Char In "\/:*?""<>|"
            strName = Replace(strName, c, "_")
        Next
        Return Trim(strName)
    End Function

    Public Function GetFilePathWithoutExtension(ByVal strPath As String) As String
        Return System.IO.Path.Combine(System.IO.Path.GetDirectoryName(strPath), System.IO.Path.GetFileNameWithoutExtension(strPath))
    End Function

    ''' <summary>Converts a spreadsheet to the format of the target's extension (LibreOffice).</summary>
    Public Sub fncConvertExcelDocuments(ByVal strSource As String, ByVal strTarget As String)
        On Error GoTo ErrorHandler
        Dim strExt As String = Mid(System.IO.Path.GetExtension(strTarget), 2)
        Dim strOutDir As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), GenerateRandomString(8))
        System.IO.Directory.CreateDirectory(strOutDir)
        Dim p As Process = Process.Start(New ProcessStartInfo("soffice", "--headless --convert-to " & strExt & " --outdir """ & strOutDir & """ """ & strSource & """") With {.UseShellExecute = False})
        p.WaitForExit(120000)
        Dim strOut As String = System.IO.Path.Combine(strOutDir, System.IO.Path.GetFileNameWithoutExtension(strSource) & "." & strExt)
        If System.IO.File.Exists(strOut) Then System.IO.File.Copy(strOut, strTarget, True)
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mClientSharePoint.fncConvertExcelDocuments", strSource)
    End Sub
End Module

''' <summary>A small progress window for batch publishing: a label over a progress bar.</summary>
Public Class frmProgressDialog2
    Inherits System.Windows.Forms.Form

    Public pb As New ProgressBar
    Public lblProgress As New Label

    Public Sub New()
        Me.Text = PRODUCTNAME
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(360, 70)
        lblProgress.SetBounds(10, 8, 340, 20)
        pb.SetBounds(10, 36, 340, 18)
        Me.Controls.Add(lblProgress)
        Me.Controls.Add(pb)
    End Sub
End Class
