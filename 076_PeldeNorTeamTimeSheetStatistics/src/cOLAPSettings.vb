' Loads key/value settings from tGeneralSettings into a dictionary and, when a user name is given,
' also reads that member's AdminAccess flag. Both queries share one connection object. Errors are
' routed to a provider-specific dialog or to the global handler.
Imports System.Collections.Generic
Imports System.Data
Imports PeldeNor.TeamTimeSheetCommon.mErrorKBDialog
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommon.mDBFunctions
Public Class cOLAPSettings
    Private GeneralTable As DataTable
    ''' <summary>
    ''' Keys come from each row's second column and values from its third. When a key repeats, the
    ''' first row read wins. The dictionary is rebuilt empty on every ReadDBSettings call.
    ''' </summary>
    Public dicList As Dictionary(Of String, String)
    ''' <summary>
    ''' Only a matching tMembers row with a non-null value changes this flag. No call sets it back
    ''' to False, so an earlier True persists.
    ''' </summary>
    Public AdminAccess As Boolean = False

    ''' <summary>
    ''' An empty strUserName skips the member lookup. Quotes in the name are doubled inside the
    ''' query text, so a'b becomes a''b.
    ''' </summary>
    Public Sub ReadDBSettings(ByVal strConn As String, Optional ByVal strUserName As String = "")
10:     On Error GoTo errHandler
20:     Dim DataAdapter As Object = Nothing
30:     Dim ds As New DataSet()
40:     Dim Connection As Object = Nothing
50:     Connection = GetConnection()
60:     Connection.ConnectionString = strConn
70:     DataAdapter = GetDataAdapter("Select * FROM tGeneralSettings", Connection)

80:     dicList = New Dictionary(Of String, String)

90:     DataAdapter.Fill(ds)

100:    If ds.Tables.Count > 0 Then
110:        GeneralTable = ds.Tables(0)

120:        If Not GeneralTable Is Nothing Then
130:            If GeneralTable.Rows.Count > 0 Then
140:
150:                Dim strKey As String
160:                Dim strValue As String

170:                For i As Long = 0 To GeneralTable.Rows.Count - 1
180:                    strKey = GeneralTable.Rows(i).Item(1)
190:                    strValue = GeneralTable.Rows(i).Item(2)
200:                    If Not dicList.ContainsKey(strKey) Then
210:                        dicList.Add(strKey, strValue)
220:                    End If
230:                Next

240:            End If
250:        End If
260:    End If

270:    If strUserName <> "" Then
280:        Dim dt As New DataTable
290:        DataAdapter = GetDataAdapter("Select AdminAccess FROM tMembers where Name = '" & Replace(strUserName, "'", "''") & "'", Connection)

300:        DataAdapter.Fill(dt)

310:        If dt.Rows.Count > 0 Then
320:            If Not IsDBNull(dt.Rows(0).Item(0)) Then
330:                AdminAccess = dt.Rows(0).Item(0)
340:            End If
350:        End If
360:    End If
370:    Exit Sub
' Errors whose text mentions the ACE OLEDB provider show a knowledge-base dialog and are cleared,
' and all others go to the global handler. Either way the sub ends, and dicList may hold only part
' of the rows.
errHandler:
380:    If InStr(Err.Description, "Microsoft.ACE.OLEDB.12.0") > 0 Then
390:        Call ShowErrorPeldeNorKBSite("https://kb.example/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-2/", Err.Description, Err.Number, Erl, "OLAP.GeneralSettings.ReadDBSettings")
400:        Err.Clear()
410:    Else
420:        Call subGlobalErrorHandler(Err, Erl, "OLAP.GeneralSettings.ReadDBSettings", "")
430:    End If

    End Sub
End Class
