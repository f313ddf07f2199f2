Imports System.Data.OleDb

''' <summary>
''' The OLAP statistics database of the personal time sheets (tblOLAP in
''' PersonalTimeSheetSPAppointment.mdb / PersonalTimeSheetSPTask.mdb), written after the team OLAP
''' manager's (047): one row per list item, one column per mapped Outlook field, typed as the
''' Outlook field list says; MailID holds the list item's ID (the key the OLAP viewer reads).
''' </summary>
Public Module mDBCode

    Public strFullAccessFilePathOLAP As String = ""

    Private Function OutlookFieldList() As cOutlookFields
        Dim colFields As New cOutlookFields
        If mGlobalVariables.blnAppointmentMode Then colFields.LoadAppointmentFields() Else colFields.LoadTaskFields()
        Return colFields
    End Function

    ''' <summary>The value type of an Outlook field in the database (custom fields by their own type).</summary>
    Public Function GetDBType(ByVal strOutlookField As String) As VariantType
        Dim strType As String = ""
10:     On Error GoTo L0
20:     If IsCustomFieldOthers(strOutlookField) Then
30:         Dim strName As String = Replace(strOutlookField, "CF_", "")
40:         If objMySettings.objCustomFields.dicList.ContainsKey(strName) Then strType = objMySettings.objCustomFields.dicList(strName).Type
50:     ElseIf IsCustomFieldList(strOutlookField) Then
60:         strType = "Text"
70:     Else
80:         Dim colFields As cOutlookFields = OutlookFieldList()
90:         If colFields.dicList.ContainsKey(strOutlookField) Then strType = colFields.dicList(strOutlookField).DataType
100:    End If
110:    Select Case strType
            Case "Text", "Note" : Return VariantType.String
            Case "Numeric" : Return VariantType.Double
            Case "Currency" : Return VariantType.Currency
            Case "Date/Time" : Return VariantType.Date
            Case "Yes/No" : Return VariantType.Boolean
        End Select
120:    Return VariantType.Object
L0:
130:    subGlobalErrorHandler(Err, Erl, "DB.GetDBType", strOutlookField)
        Return VariantType.Object
    End Function

    Public Function IsCustomFieldList(ByVal strOutlookField As String) As Boolean
        Return strOutlookField.StartsWith("CL_", StringComparison.Ordinal)
    End Function

    Public Function IsCustomFieldOthers(ByVal strOutlookField As String) As Boolean
        Return strOutlookField.StartsWith("CF_", StringComparison.Ordinal)
    End Function

    Public Function GetSQLFriendlyField(ByVal strField As String) As String
        Return Replace(Replace(strField, ".", ""), " ", "_")
    End Function

    Public Function GetSQLFriendlyCustomField(ByVal strField As String) As String
        Return GetSQLFriendlyField(strField)
    End Function

    Private Function JetType(ByVal strDataType As String) As String
        Select Case strDataType
            Case "Note" : Return "MEMO"
            Case "Numeric" : Return "DOUBLE"
            Case "Currency" : Return "CURRENCY"
            Case "Date/Time" : Return "DATETIME"
            Case "Yes/No" : Return "YESNO"
            Case Else : Return "TEXT(255)"
        End Select
    End Function

    ''' <summary>
    ''' Writes a new, empty OLAP database at strDBPath: the library's template (My.Resources OLAP, as
    ''' its schema script, which the Access stand-in builds on first open), with a column added for
    ''' every field of the item type and the custom fields and lists.
    ''' </summary>
    Public Function fncCopyNewOLAP_MDBToFile(ByVal strDBPath As String) As Boolean
        Dim colCols As New List(Of String)
10:     On Error GoTo L0
20:     If Not ExtractOLAP_MDB(strDBPath) Then Return False
30:     For Each objField As cOutlookField In OutlookFieldList().dicList.Values
40:         If Not IsCustomFieldList(objField.FieldName) And Not IsCustomFieldOthers(objField.FieldName) And objField.FieldName <> "Body" Then
50:             colCols.Add("[" & GetSQLFriendlyField(objField.FieldName) & "] " & JetType(objField.DataType))
60:         End If
70:     Next
80:     For Each objCF As cCustomField In objMySettings.objCustomFields.dicList.Values
90:         If objCF.Type <> "Note" Then colCols.Add("[" & GetSQLFriendlyCustomField(objCF.Name) & "] " & JetType(objCF.Type))
100:    Next
110:    For Each objCL As cCustomList In objMySettings.objCustomLists.DicList.Values
120:        colCols.Add("[" & GetSQLFriendlyCustomField(objCL.Name) & "] TEXT(255)")
130:    Next
140:    Dim strScript As String = System.IO.File.ReadAllText(strDBPath)
150:    For Each strCol As String In colCols.Distinct
160:        If InStr(strScript, Split(strCol, " ")(0), CompareMethod.Text) = 0 Then strScript = strScript & vbCrLf & "ALTER TABLE tblOLAP ADD " & strCol & ";"
170:    Next
180:    System.IO.File.WriteAllText(strDBPath, strScript)
190:    Return System.IO.File.Exists(strDBPath)
L0:
200:    subGlobalErrorHandler(Err, Erl, "DB.fncCopyNewOLAP_MDBToFile", strDBPath)
        Return False
    End Function

    ''' <summary>Adds one row of tblOLAP per time sheet read from the list, showing the progress.</summary>
    Public Sub subFillDataToDB(ByRef dicData As Dictionary(Of String, cData), ByRef pb As ProgressBar, ByRef lblProgressMain As Label)
        Dim objConnection As OleDbConnection = Nothing
        Dim da As OleDbDataAdapter
        Dim dt As New DataTable
        Dim objMappings As cMappings
10:     On Error GoTo L0
20:     objMappings = IIf(mGlobalVariables.blnAppointmentMode, objMySettings.MappingAppointments, objMySettings.MappingTasks)
30:     objConnection = New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strFullAccessFilePathOLAP)
40:     da = New OleDbDataAdapter("SELECT * FROM tblOLAP", objConnection)
50:     da.Fill(dt)
60:     pb.Maximum = Math.Max(dicData.Count, 1)
70:     pb.Value = 0
80:     For Each objData As cData In dicData.Values
90:         Dim objRow As DataRow = dt.NewRow
100:        objData.ToRS(objRow, objMappings)
110:        If objData.dicList.ContainsKey("ID") Then objRow("MailID") = CLng(objData.dicList("ID"))
120:        dt.Rows.Add(objRow)
130:        pb.Value = Math.Min(pb.Value + 1, pb.Maximum)
140:        lblProgressMain.Text = "Please wait... " & pb.Value & " of " & dicData.Count
150:        Application.DoEvents()
160:    Next
170:    Dim cb As New OleDbCommandBuilder(da)
180:    cb.QuotePrefix = "["
190:    cb.QuoteSuffix = "]"
200:    da.Update(dt)
210:    objConnection.Close()
        Exit Sub
L0:
220:    subGlobalErrorHandler(Err, Erl, "DB.subFillDataToDB", "")
        If Not objConnection Is Nothing Then objConnection.Close()
    End Sub

End Module
