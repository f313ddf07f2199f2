''' <summary>
''' Writing a KB to its SharePoint list and the printable page of a KB: the list's field mappings
''' (objSelectedConfigureList.Mappings) carry each Outlook-side value of dicList to its column.
''' </summary>
Partial Public Class cKB

    ''' <summary>
    ''' Creates the KB as a new item of the list in use, or updates the item of this KB's ID (a
    ''' KB whose ID is no longer in the list is created anew). Returns the item's ID, 0 on failure.
    ''' </summary>
    Public Function ToSharePoint(ByVal iOperationMode As mSharePoint.SharePointActionMode, ByVal blnMailItem As Boolean, ByVal objMailItem As Object) As Integer
10:     On Error GoTo L0
        Dim dicFields As New Dictionary(Of String, PeldeNor.TeamIssueTrackerHelper.cNameValuePair)
        Dim blnAuthenticated As Boolean
        Dim intNewID As Integer = 0

20:     If mSharePoint.ConnectToSharePointListCommonCode() Is Nothing Then Return 0

30:     For Each itmMapping As PeldeNor.TeamIssueTrackerHelper.cMapping In objSelectedConfigureList.Mappings.dicList.Values
40:         If itmMapping Is Nothing OrElse Trim(itmMapping.SharePointField & "") = "" Then Continue For
50:         If Not Me.dicList.ContainsKey(itmMapping.OutlookField) Then Continue For
60:         dicFields(itmMapping.SharePointField) = New PeldeNor.TeamIssueTrackerHelper.cNameValuePair With {.FieldName = itmMapping.SharePointField, .FieldValue = Me.dicList(itmMapping.OutlookField)}
70:     Next

80:     If iOperationMode = mSharePoint.SharePointActionMode.UpdateListItem And Me.ID > 0 Then
90:         If mSharePoint.ItemIDExistsInSharePointList(Me.ID) Then
100:            If objSharePoint.UpdateListItem(Me.ID, dicFields) Then WriteKBIDToMail(objMailItem) : Return Me.ID
110:            Return 0
120:        End If
130:    End If

140:    intNewID = objSharePoint.AddNewListItem(dicFields, blnAuthenticated)
150:    If intNewID > 0 Then Me.ID = intNewID : WriteKBIDToMail(objMailItem)
160:    Return intNewID
L0:
170:    Call subGlobalErrorHandler(Err, Erl, "cKB.ToSharePoint", CStr(Me.ID))
        Return 0
    End Function

    ''' <summary>
    ''' Links the published mail to this KB: its user property KB.ID (which FromItem and
    ''' FromMailItem read) holds the KB's ID, so that the mail's next publication updates the KB.
    ''' </summary>
    Private Sub WriteKBIDToMail(ByVal objMailItem As Object)
10:     On Error GoTo L0
20:     If objMailItem Is Nothing Then Exit Sub
30:     subSetUserDefinedFieldValueRDO(objMailItem, "KB.ID", Me.ID, VariantType.String, False, False)
40:     objMailItem.Save()
        Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err, Erl, "cKB.WriteKBIDToMail", CStr(Me.ID))
    End Sub

    ''' <summary>
    ''' The KB as one HTML page: its title with the KB number, the list it lives in, category and
    ''' type, and the article body.
    ''' </summary>
    Private Function GetTicketHTMLFile(Optional ByVal MSWordProcessing As Boolean = False) As String
10:     On Error GoTo L0
        Dim strHTML As String
        Dim strTitle As String = "KB #" & Me.ID & ": " & Me.Subject

20:     strHTML = "<html><head><title>" & System.Net.WebUtility.HtmlEncode(strTitle) & "</title></head><body>"
30:     strHTML &= "<p align='center'><font size='4'><b>" & System.Net.WebUtility.HtmlEncode(strTitle) & "</b></font></p>"
40:     strHTML &= "<table border='0' width='100%'>"
50:     If objSelectedConfigureList IsNot Nothing Then
60:         strHTML &= "<tr><td width='250' align='right' valign='top'>SharePoint Site</td><td valign='top'>" & System.Net.WebUtility.HtmlEncode(objSelectedConfigureList.ListSiteURL & "") & "</td></tr>"
70:         strHTML &= "<tr><td width='250' align='right' valign='top'>List Name</td><td valign='top'>" & System.Net.WebUtility.HtmlEncode(objSelectedConfigureList.ListName & "") & "</td></tr>"
80:     End If
90:     strHTML &= "<tr><td width='250' align='right' valign='top'>Category</td><td valign='top'>" & System.Net.WebUtility.HtmlEncode(Me.ProblemCategory & "") & "</td></tr>"
100:    strHTML &= "<tr><td width='250' align='right' valign='top'>Type</td><td valign='top'>" & System.Net.WebUtility.HtmlEncode(Me.ProblemType & "") & "</td></tr>"
110:    strHTML &= "</table><hr/>" & Me.HTMLBody & "</body></html>"
120:    Return strHTML
L0:
130:    Call subGlobalErrorHandler(Err, Erl, "cKB.GetTicketHTMLFile", "")
        Return ""
    End Function

    ''' <summary>
    ''' Saves this KB to a file the user names (or to strPath): as a web page (HTM/HTML), plain text
    ''' (TXT), XML of its fields, an Excel sheet (XLS/XLSX) of its fields filled into the window's
    ''' grid (fps), or its web page converted by Word (PDF, XPS, MHT, DOC, DOCX, RTF, ODT).
    ''' </summary>
    Public Sub ExportToFile(ByVal Ext As String, ByVal fps As Object, ByVal SaveFileDialog1 As SaveFileDialog, Optional ByVal strPath As String = "")
10:     On Error GoTo L0
        Dim strFileName As String = strPath
        Dim strFilter As String
20:     Select Case UCase(Ext)
            Case "HTM", "HTML" : strFilter = "Web page (*.htm)|*.htm"
            Case "TXT" : strFilter = "Plain text (*.txt)|*.txt"
            Case "XML" : strFilter = "XML (*.xml)|*.xml"
            Case "XLS" : strFilter = "Excel SpreadSheets 93-2007 (*.xls)|*.xls"
            Case "XLSX" : strFilter = "Excel SpreadSheets 2007-2013 (*.xlsx)|*.xlsx"
            Case "PDF", "XPS", "MHT", "DOC", "DOCX", "RTF", "ODT" : strFilter = UCase(Ext) & " files (*." & LCase(Ext) & ")|*." & LCase(Ext)
            Case Else : Exit Sub
        End Select
30:     If strFileName = "" Then
40:         SaveFileDialog1.FileName = ""
50:         SaveFileDialog1.Filter = strFilter
60:         If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
70:         strFileName = SaveFileDialog1.FileName
80:     End If
90:     If strFileName = "" Then Exit Sub
100:    Select Case UCase(Ext)
            Case "HTM", "HTML"
110:            IO.File.WriteAllText(strFileName, GetTicketHTMLFile(False))
            Case "TXT"
120:            IO.File.WriteAllText(strFileName, "KB #" & Me.ID & ": " & Me.Subject & vbCrLf & "Category: " & Me.ProblemCategory & vbCrLf & "Type: " & Me.ProblemType & vbCrLf & vbCrLf & System.Text.RegularExpressions.Regex.Replace(Me.HTMLBody & "", "<[^>]+>", ""))
            Case "XML"
130:            Dim xKB As New XElement("KB", New XAttribute("ID", Me.ID), New XElement("Subject", Me.Subject & ""), New XElement("ProblemCategory", Me.ProblemCategory & ""), New XElement("ProblemType", Me.ProblemType & ""), New XElement("HTMLBody", Me.HTMLBody & ""))
140:            xKB.Save(strFileName)
            Case "XLS", "XLSX"
                ' one row a field of the KB: its name and its value
141:            With fps.ActiveSheet
142:                .ColumnCount = 2
143:                .RowCount = Me.dicList.Count
144:                Dim intRow As Integer = 0
145:                For Each strKey As String In Me.dicList.Keys
146:                    .SetText(intRow, 0, strKey)
147:                    .SetText(intRow, 1, CStr(Me.dicList(strKey) & ""))
148:                    intRow += 1
149:                Next
            End With
            If UCase(Ext) = "XLS" Then
                fps.SaveExcel(strFileName, FarPoint.Excel.ExcelSaveFlags.DataOnly)
            Else
                fps.SaveExcel(strFileName, FarPoint.Excel.ExcelSaveFlags.UseOOXMLFormat Or FarPoint.Excel.ExcelSaveFlags.DataOnly)
            End If
            Case "PDF", "XPS", "MHT", "DOC", "DOCX", "RTF", "ODT"
                ' the KB's page saved by Word in the chosen format, as the tickets' export does (Word adds the extension)
151:            Dim intFormat As typExportToFile = typExportToFile.wdFormatPDF
152:            Select Case UCase(Ext)
                    Case "XPS" : intFormat = typExportToFile.wdFormatXPS
                    Case "MHT" : intFormat = typExportToFile.wdFormatMHT
                    Case "DOC" : intFormat = typExportToFile.wdFormatDocument
                    Case "DOCX" : intFormat = typExportToFile.wdFormatDocumentDefault
                    Case "RTF" : intFormat = typExportToFile.wdFormatRTF
                    Case "ODT" : intFormat = typExportToFile.wdFormatOpenDocumentText
                End Select
153:            Dim strTempHTML As String = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID() & ".htm"
154:            IO.File.WriteAllText(strTempHTML, GetTicketHTMLFile(True))
155:            fncConvertRTF2WordDocuments(strTempHTML, GetFileNameWithoutExtension(strFileName), intFormat, False, 0.0F)
        End Select
        Exit Sub
L0:
150:    Call subGlobalErrorHandler(Err, Erl, "cKB.ExportToFile", Ext)
    End Sub

End Class
