Imports System.Data.OleDb
Imports PeldeNor.OLAP.Helper

''' <summary>
''' Writes the items read from an Outlook folder into the folder's OLAP database (table tblOLAP,
''' one column per chosen field) and opens the OLAP viewer on it.
''' </summary>
Public Module mExportToDB

    ''' <summary>Set by the progress window's Cancel button; the read and the write stop.</summary>
    Public blnCancelProcessing As Boolean

    Public Const DB_ACCESS As String = "OSO.mdb"
    Public Const OLAP_CLIENT As String = "PeldeNor.OLAP.Client"

    ''' <summary>
    ''' The database of a folder: OSO.mdb in a folder named after the Outlook folder path under the
    ''' settings folder.
    ''' </summary>
    Public Function GetFolderDatabasePath(ByVal strFolderPath As String) As String
        Dim strDir As String = System.IO.Path.Combine(GetSettingsFolder(), GetValidDatabaseTableName(EncodeFolderPath(strFolderPath)))
        If Not System.IO.Directory.Exists(strDir) Then System.IO.Directory.CreateDirectory(strDir)
        Return System.IO.Path.Combine(strDir, DB_ACCESS)
    End Function

    ''' <summary>The column type a field is stored as (choice fields are stored as their text).</summary>
    Public Function GetColumnSQLType(ByVal objField As cOutlookField) As String
        If IsEnumOutlookField(objField) Then Return "TEXT(255)"
        Select Case GetDBType(objField.FieldType)
            Case DBDataType.eDate : Return "DATETIME"
            Case DBDataType.eDouble : Return "DOUBLE"
            Case DBDataType.eLong : Return "LONG"
            Case DBDataType.eCurrency : Return "CURRENCY"
            Case DBDataType.eMemo : Return "MEMO"
        End Select
        Return "TEXT(255)"
    End Function

    ''' <summary>Spaces are sent on the command line as "*_*" (the viewer turns them back).</summary>
    Public Function EncodeParameterFriendly(ByVal strRawPath As String) As String
        EncodeParameterFriendly = Replace(strRawPath, " ", "*_*")
    End Function

    ''' <summary>
    ''' Starts a fresh database from the template, adds a column for each stored field, writes one
    ''' row per item and opens the viewer with "folder|database|outlookVersion". Returns the
    ''' database path, or "" when nothing was written.
    ''' </summary>
    Public Function subFillDataToDB(ByVal dicData As Dictionary(Of String, cData), ByVal cofOutlookFields As cOutlookFields, ByVal ofrmOutlookAlert As fOutlookAlert, ByVal strFolderPath As String) As String
        Dim strDBPath As String
        Dim adcConnection As New OleDbConnection
        Dim da As OleDbDataAdapter
        Dim dbTable As New DataTable
        Dim objField As cOutlookField
        Dim objRow As DataRow
        Dim lngCt As Long

10:     On Error GoTo L0
20:     subFillDataToDB = ""
30:     If dicData Is Nothing OrElse dicData.Count = 0 Then Exit Function

40:     strDBPath = GetFolderDatabasePath(strFolderPath)
50:     If Not ExtractFileFromResDBEO(strDBPath) Then Exit Function

60:     If mOutlookCode.intOutlookVersion < 12 And mOutlookCode.intOutlookVersion <> 0 Then
70:         adcConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBPath
        Else
80:         adcConnection.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strDBPath
        End If
90:     adcConnection.Open()

        'One column per stored field; calculated and composite fields are worked out by the viewer.
100:    For Each objField In cofOutlookFields.dicList.Values
110:        If objField.Settings = "" And UCase(GetSQLFriendlyField(objField.FieldName)) <> "DOMAINNAME" And UCase(GetSQLFriendlyField(objField.FieldName)) <> "MAILID" Then
120:            Using cmd As New OleDbCommand("ALTER TABLE tblOLAP ADD COLUMN [" & GetSQLFriendlyField(objField.FieldName) & "] " & GetColumnSQLType(objField), adcConnection)
130:                cmd.ExecuteNonQuery()
                End Using
            End If
        Next

140:    da = New OleDbDataAdapter("SELECT * FROM tblOLAP", adcConnection)
150:    da.Fill(dbTable)

160:    If Not ofrmOutlookAlert Is Nothing Then
170:        ofrmOutlookAlert.lblMessage.Text = "Writing the items to the statistics database." & vbCrLf & "Please wait..."
180:        ofrmOutlookAlert.pb.Minimum = 0
190:        ofrmOutlookAlert.pb.Maximum = dicData.Count
200:        ofrmOutlookAlert.pb.Visible = True
210:        ofrmOutlookAlert.Show()
        End If

220:    For Each objCurData As cData In dicData.Values
230:        If blnCancelProcessing Then Exit For
240:        objRow = dbTable.NewRow()
250:        objCurData.ToRS(objRow, cofOutlookFields)
260:        dbTable.Rows.Add(objRow)
270:        lngCt = lngCt + 1
280:        If Not ofrmOutlookAlert Is Nothing Then ofrmOutlookAlert.pb.Value = lngCt
290:        Application.DoEvents()
        Next

        'The inserts are built by the command builder, each value a parameter.
300:    Dim cb As New OleDbCommandBuilder(da)
302:    cb.QuotePrefix = "["
304:    cb.QuoteSuffix = "]"
306:    da.Update(dbTable)
310:    adcConnection.Close()
320:    If Not ofrmOutlookAlert Is Nothing Then ofrmOutlookAlert.Close()

330:    subFillDataToDB = strDBPath
340:    If Not blnCancelProcessing Then
350:        subExecute(OLAP_CLIENT, EncodeParameterFriendly(EncodeFolderPath(strFolderPath)) & "|" & EncodeParameterFriendly(strDBPath) & "|" & mOutlookCode.intOutlookVersion)
        End If
360:    Exit Function
L0:
370:    If InStr(Err.Description, "Microsoft.ACE.OLEDB.12.0") > 0 Then
380:        ShowErrorPeldeNorKBSite(mErrorKBDialog.KB_422, Err.Description, Err.Number, Erl(), "mExportToDB.subFillDataToDB")
390:        Err.Clear()
        Else
400:        subGlobalErrorHandler(Err, Erl, "mExportToDB.subFillDataToDB", strFolderPath)
        End If
410:    On Error Resume Next
420:    adcConnection.Close()
    End Function

    ''' <summary>Ends the process: the Redemption session and Outlook references are released and
    ''' any open window is closed.</summary>
    Public Sub subEnd()
        On Error Resume Next
        subEndCommon()
        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Application.OpenForms(i).Close()
        Next
        Err.Clear()
    End Sub

End Module
