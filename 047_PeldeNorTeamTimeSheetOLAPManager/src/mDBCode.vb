Imports System.Data.OleDb

Namespace Global.PeldeNor.TeamTimeSheetCommonSP

    ''' <summary>
    ''' The local OLAP database of the published time sheets (tblTable in
    ''' TeamTimeSheetSPAppointment.mdb / TeamTimeSheetSPTask.mdb): its columns are the time-sheet
    ''' fields of the item type, named and typed as the Outlook field list says.
    ''' </summary>
    Public Module mDBCode

        Private Function OutlookFieldList() As cOutlookFields
            Dim colFields As New cOutlookFields
            If mGlobalVariables.blnAppointmentMode Then colFields.LoadAppointmentFields() Else colFields.LoadTaskFields()
            Return colFields
        End Function

        ''' <summary>The value type of an Outlook field in the database (custom fields by their own type).</summary>
        Public Function GetDBType(ByVal strOutlookField As String) As VariantType
            Dim strType As String = ""
10:         On Error GoTo L0
20:         If IsCustomFieldOthers(strOutlookField) Then
30:             Dim strName As String = Replace(strOutlookField, "CF_", "")
40:             If objGlobalSettings.objCustomFields.dicList.ContainsKey(strName) Then strType = objGlobalSettings.objCustomFields.dicList(strName).Type
50:         ElseIf IsCustomFieldList(strOutlookField) Then
60:             strType = "Text"
70:         Else
80:             Dim colFields As cOutlookFields = OutlookFieldList()
90:             If colFields.dicList.ContainsKey(strOutlookField) Then strType = colFields.dicList(strOutlookField).DataType
100:        End If
110:        Select Case strType
                Case "Text", "Note" : Return VariantType.String
                Case "Numeric" : Return VariantType.Double
                Case "Currency" : Return VariantType.Currency
                Case "Date/Time" : Return VariantType.Date
                Case "Yes/No" : Return VariantType.Boolean
            End Select
120:        Return VariantType.Object
L0:
130:        subGlobalErrorHandler(Err, Erl, "DB.GetDBType", strOutlookField)
            Return VariantType.Object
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
        ''' Writes a new, empty OLAP database at strDBPath as its schema script (the Access stand-in
        ''' builds it on first open): tblTable with ID, ReportedDate, ReportedBy, every field of the
        ''' item type and the team's custom fields and lists.
        ''' </summary>
        Public Function fncCopyNewOLAP_MDBToFile(ByVal strDBPath As String) As Boolean
            Dim colCols As New List(Of String)
10:         On Error GoTo L0
20:         colCols.Add("[ID] LONG")
30:         colCols.Add("[ReportedDate] DATETIME")
40:         colCols.Add("[ReportedBy] TEXT(255)")
50:         For Each objField As cOutlookField In OutlookFieldList().dicList.Values
60:             If Not IsCustomFieldList(objField.FieldName) And Not IsCustomFieldOthers(objField.FieldName) And objField.FieldName <> "Body" Then
70:                 colCols.Add("[" & GetSQLFriendlyField(objField.FieldName) & "] " & JetType(objField.DataType))
80:             End If
90:         Next
100:        For Each objCF As cCustomField In objGlobalSettings.objCustomFields.dicList.Values
110:            If objCF.Type <> "Note" Then colCols.Add("[" & GetSQLFriendlyCustomField(objCF.Name) & "] " & JetType(objCF.Type))
120:        Next
130:        For Each objCL As cCustomList In objGlobalSettings.objCustomLists.DicList.Values
140:            colCols.Add("[" & GetSQLFriendlyCustomField(objCL.Name) & "] TEXT(255)")
150:        Next
160:        System.IO.File.WriteAllText(strDBPath, "CREATE TABLE tblTable (" & String.Join(", ", colCols.Distinct) & ");")
170:        Return System.IO.File.Exists(strDBPath)
L0:
180:        subGlobalErrorHandler(Err, Erl, "DB.fncCopyNewOLAP_MDBToFile", strDBPath)
            Return False
        End Function

        ''' <summary>Adds one row of tblTable per time sheet read from the list, showing the progress.</summary>
        Public Sub subFillDataToDB(ByVal strDBPath As String, ByRef dicData As Dictionary(Of String, Object), ByRef pb As ProgressBar, ByRef lblProgressMain As Label)
            Dim objConnection As OleDbConnection = Nothing
            Dim da As OleDbDataAdapter
            Dim dt As New DataTable
            Dim objMappings As cMappings
10:         On Error GoTo L0
20:         objMappings = IIf(mGlobalVariables.blnAppointmentMode, objGlobalSettings.MappingAppointments, objGlobalSettings.MappingTasks)
30:         objConnection = New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strDBPath)
40:         da = New OleDbDataAdapter("SELECT * FROM tblTable", objConnection)
50:         da.Fill(dt)
60:         pb.Maximum = Math.Max(dicData.Count, 1)
70:         pb.Value = 0
80:         For Each objData As Object In dicData.Values
90:             Dim objRow As DataRow = dt.NewRow
100:            objData.ToRS(objRow, objMappings)
110:            dt.Rows.Add(objRow)
120:            pb.Value = Math.Min(pb.Value + 1, pb.Maximum)
130:            lblProgressMain.Text = "Please wait... " & pb.Value & " of " & dicData.Count
140:            Application.DoEvents()
150:        Next
160:        Dim cb As New OleDbCommandBuilder(da)
170:        cb.QuotePrefix = "["
180:        cb.QuoteSuffix = "]"
190:        da.Update(dt)
200:        objConnection.Close()
            Exit Sub
L0:
210:        subGlobalErrorHandler(Err, Erl, "DB.subFillDataToDB", "")
            If Not objConnection Is Nothing Then objConnection.Close()
        End Sub

    End Module

End Namespace
