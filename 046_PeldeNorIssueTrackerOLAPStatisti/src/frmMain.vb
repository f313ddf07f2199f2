' Builds OLAP statistics over ticket records held in an Access database and shows them in a pivot
' grid and a chart that share one cube. At load, the command line supplies a version number and a
' database path. When the add-in DLL sits beside the executable, saved UI and registry settings
' are restored and subLoadDB reads tblTable into a DataTable. subLoadDB rebuilds the cube from
' nothing: fixed measures and hierarchies first, then entries for extra columns, then date
' hierarchies through AddDateHierarchy, and only then activates the cube and attaches grid and
' chart. Settings are saved again when the form closes.
Imports RadarSoft.WinForms
Imports RadarSoft.WinForms.GridChart
Imports RadarSoft.WinForms.Grid
Imports RadarSoft.Common

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Const DB_ACCESS As String = "TeamIssueTrackerTickets.mdb"

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Strips at most one trailing "/" or "\", so "C:\App\" becomes "C:\App" while "C:\App\\" keeps
    ''' one slash. An empty string compares as no slash and comes back unchanged.
    ''' </summary>
    Function fncClearEndSlash(ByVal strPath As String) As String
10:     On Error Resume Next
20:     If Strings.Right(strPath, 1) = "/" Or Strings.Right(strPath, 1) = "\" Then
30:         fncClearEndSlash = Strings.Left(strPath, Len(strPath) - 1)
40:
        Else
50:         fncClearEndSlash = strPath
60:
        End If
70:     Err.Clear()
    End Function

    ''' <summary>
    ''' Persists UI state and registry settings when the window closes, mirroring the OpenUISettings
    ''' and ReadSettingsFromRegistry calls made during load.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call SaveUISettings()
        Call SaveSettingsToRegistry()
    End Sub

    ''' <summary>
    ''' Expects a command line of the form "version||path", with spaces written as "*_*". For
    ''' example, "12||C:\My*_*Docs\t.mdb" gives version 12 and path "C:\My Docs\t.mdb". The database
    ''' is loaded only when strProductCode ends up non-empty, which here depends on the add-in DLL
    ''' existing. An empty command line does nothing. A line without "||" fails on strArray(1) and
    ''' jumps to L0.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:
20:
30:
40:     Dim strDBPath As String = ""
50:     Dim strArray() As String
60:     Dim buffer As String = Command()

70:     Me.TopMost = False

80:     On Error GoTo L0

90:     If buffer <> "" Then
100:        buffer = Replace(buffer, "*_*", " ")
110:        strArray = Split(buffer, "||")
120:        intOutlookVersion = strArray(0)
130:        strDBPath = strArray(1)

140:        Dim strReportPath As String = fncClearEndSlash(Application.StartupPath) & "\PeldeNor.IssueTrackerAddin.dll"
150:        If My.Computer.FileSystem.FileExists(strReportPath) Then
160:            strProductCode = "TIT"
220:
            End If

230:        If strProductCode <> "" Then
240:            Call OpenUISettings()
250:            Call ReadSettingsFromRegistry()

260:            Call subLoadDB(DecodeParameterFriendly(strDBPath))
270:
            End If
280:
        End If
290:    Exit Sub
' Erl returns the nearest numeric line label before the failing statement, so the handler can
' report where in Load the error arose.
L0:
300:    Call subGlobalErrorHandler(Err, Erl, "fMain.Load", "")
    End Sub

    ''' <summary>
    ''' Makes a path safe to pass as one command-line argument by turning each space into "*_*". For
    ''' example, "C:\My Docs" becomes "C:\My*_*Docs".
    ''' </summary>
    Public Function EncodeParameterFriendly(ByVal strDBPath As String) As String
        EncodeParameterFriendly = Replace(strDBPath, " ", "*_*")
    End Function
    ''' <summary>
    ''' Inverse of EncodeParameterFriendly. It turns every "*_*" back into a space.
    ''' </summary>
    Public Function DecodeParameterFriendly(ByVal strRawPath As String) As String
        DecodeParameterFriendly = Replace(strRawPath, "*_*", " ")
    End Function

    ''' <summary>
    ''' Rebuilds the whole cube from the ticket table. The grid and chart are reset, and the cube is
    ''' deactivated and emptied of measures and dimensions first, so calling this again does not
    ''' stack up duplicates. Versions below 12 use the Jet 4.0 provider and others use ACE 12.0.
    ''' When the table has no rows, a message is shown and the method returns before the grid and
    ''' chart are bound. Otherwise the cube is activated only after every measure and hierarchy is
    ''' defined.
    ''' </summary>
    Sub subLoadDB(ByVal strDBPath As String)
10:     Dim adp As Data.OleDb.OleDbDataAdapter
20:     Dim OS_DS As New DataSet
30:     Dim Mytable As New DataTable
40:     Dim cnnDB As New Data.OleDb.OleDbConnection
50:
60:
70:
80:
90:     On Error GoTo L2
100:
110:
120:
130:
140:
150:
160:    Call ResetGrid()
170:    Call ResetChart()

180:    TolapCube1.Active = False
190:    TolapCube1.Measures.Clear()
200:    TolapCube1.Dimensions.Clear()

210:    If intOutlookVersion < 12 Then
220:        cnnDB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBPath 'Access
230:
        Else
240:        cnnDB.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strDBPath 'Access
250:
        End If
260:    adp = New Data.OleDb.OleDbDataAdapter("Select * FROM tblTable", cnnDB)
270:    adp.Fill(OS_DS)

280:    If OS_DS.Tables.Count > 0 Then
290:        Mytable = OS_DS.Tables(0)
300:        If Mytable.Rows.Count > 0 Then
310:            TolapCube1.DataSource = Mytable

                ''cube settings
320:            With TolapCube1
                    'create measure
330:                .AddMeasure(Mytable, "Rate", "Ticket Rate")
340:                Dim myMem As TCubeMeasure = .AddMeasure(Mytable, "OpenDurationHrs", "Open Duration (Hrs)")
350:                myMem.DefaultFormat = "##.##"
360:                myMem = .AddMeasure(Mytable, "OpenDurationMins", "Open Duration (Mins)")
370:                myMem.DefaultFormat = "####"

380:                myMem = .AddMeasure(Mytable, "ResolutionDurationHrs", "Resolution Duration (Hrs)")
390:                myMem.DefaultFormat = "##.##"
400:                myMem = .AddMeasure(Mytable, "ResolutionDurationMins", "Resolution Duration (Mins)")
410:                myMem.DefaultFormat = "####"

420:                myMem = .AddMeasure(Mytable, "BreachDurationHrs", "Breach Duration (Hrs)")
430:                myMem.DefaultFormat = "##.##"
440:                myMem = .AddMeasure(Mytable, "BreachDurationMins", "Breach Duration (Mins)")
450:                myMem.DefaultFormat = "####"

460:                myMem = .AddMeasure(Mytable, "RaiseDurationHrs", "Raise Duration (Hrs)")
470:                myMem.DefaultFormat = "##.##"
480:                myMem = .AddMeasure(Mytable, "RaiseDurationMins", "Raise Duration (Mins)")
490:                myMem.DefaultFormat = "####"

500:                myMem = .AddMeasure(Mytable, "ResponseDurationHrs", "Response Duration (Hrs)")
510:                myMem.DefaultFormat = "##.##"
520:                myMem = .AddMeasure(Mytable, "ResponseDurationMins", "Response Duration (Mins)")
530:                myMem.DefaultFormat = "####"

540:                myMem = .AddMeasure(Mytable, "TimeSpent", "Time Spent")
550:                myMem.DefaultFormat = ""
560:                myMem.AggregateFunction = TFunction.flSum

570:                myMem = .AddMeasure(Mytable, "TotalCost", "Total Cost")
580:                myMem.DefaultFormat = ""
590:                myMem.AggregateFunction = TFunction.flSum

600:                myMem = .AddMeasure(Mytable, "AutoID", "Tickets")
610:                myMem.DefaultFormat = ""
620:                myMem.AggregateFunction = TFunction.flCount

630:                myMem = .AddCalculatedMeasure(Mytable, GetType(Double), "Average Time Spent")
640:                myMem.DefaultFormat = ""
650:                myMem.AggregateFunction = TFunction.flSum

660:                Dim hrc As TCubeHierarchy = .AddHierarchy("Problems", Mytable, "ProblemType", , "Problem Type")
670:                Dim hrc2 As TCubeHierarchy = .AddHierarchy("Problems", Mytable, "ProblemCategory", , "Problem Category")
680:                .MakeUpCompositeHierarchy("Problems", "Category by Type", New TCubeHierarchy() {hrc2, hrc})
690:                .AddHierarchy("Problems", Mytable, "ProblemStatus", , "Problem Status")

700:                hrc = .AddHierarchy("Callers", Mytable, "SenderName", , "Caller Name")
710:                .AddHierarchy("Callers", Mytable, "SenderEmailAddress", , "Caller Email")
720:                .AddHierarchy("Callers", Mytable, "SenderMobile", , "Caller Mobile")
730:                .AddHierarchy("Callers", Mytable, "SenderAddress", , "Caller Address")
740:                .AddHierarchy("Callers", Mytable, "SenderContactNumber", , "Caller Phone")
750:                hrc2 = .AddHierarchy("Callers", Mytable, "SenderCompanyName", , "Caller Company")
760:                .MakeUpCompositeHierarchy("Callers", "Caller by Company", New TCubeHierarchy() {hrc2, hrc})

770:                .AddDimension("Technicians")
780:                .AddHierarchy("Technicians", Mytable, "AssignTo", , "Technicians")

790:                .AddHierarchy("Ticket", Mytable, "Author", , "Created By")
800:                .AddHierarchy("Ticket", Mytable, "Subject", , "Subject")
810:                .AddHierarchy("Ticket", Mytable, "CompletedBy", , "Completed By")
820:                .AddHierarchy("Ticket", Mytable, "Rejected", , "Rejected")
830:                .AddHierarchy("Ticket", Mytable, "ServiceLevel", , "Service Level")
                    ' The ordinal of the AssociatedUsers column matters beyond this hierarchy.
                    ' Every table column after it is treated as a custom field by the loop below,
                    ' so moving this column in the table changes which columns are picked up.
                    .AddHierarchy("Ticket", Mytable, "AssociatedUsers", , "Associated Users")

840:                .AddHierarchy("Ticket", Mytable, "Importance", , "Importance")
850:                .AddHierarchy("Ticket", Mytable, "PrefixCode", , "Ticket Prefix Code")
                    ' Like the other Ticket entries, this maps one column to a hierarchy. The
                    ' third argument is the column name and the last is the caption users see.
                    .AddHierarchy("Ticket", Mytable, "SharePointList", , "SharePoint List")
860:                .AddHierarchy("Ticket", Mytable, "ID", , "Ticket ID")
870:                .AddHierarchy("Ticket", Mytable, "Resolved", , "Resolved")
880:                .AddHierarchy("Ticket", Mytable, "TicketType", , "Ticket Type")

890:                Dim intStartCol As Integer = 0, intTotalCustomCols As Integer = 0
900:                intTotalCustomCols = Mytable.Columns.Count - 1
910:                intStartCol = Mytable.Columns("AssociatedUsers").Ordinal

920:                If intTotalCustomCols > intStartCol Then
930:                    intStartCol = intStartCol + 1
940:                    Dim strDataTypeName As String
                        ' Walks the columns from one past AssociatedUsers to the last index. For
                        ' example, with 40 columns and AssociatedUsers at ordinal 30, c runs 31 to
                        ' 39. If AssociatedUsers is the last column, 39 is not greater than 39 and
                        ' the loop is skipped.
                        Dim c As Integer
950:                    For c = intStartCol To intTotalCustomCols
960:                        strDataTypeName = Mytable.Columns(c).DataType.Name
970:                        Select Case strDataTypeName
                                ' Numeric columns become summed measures. Their caption has
                                ' underscores shown as spaces, so "Extra_Cost" appears as "Extra
                                ' Cost".
                                Case "Decimal", "Double"
980:                                Dim aMeasure As TCubeMeasure = .AddMeasure(Mytable, Mytable.Columns(c).Caption, Replace(Mytable.Columns(c).Caption, "_", " "))
990:                                aMeasure.DefaultFormat = ""
1000:                               aMeasure.AggregateFunction = TFunction.flSum
1010:
                                ' Date columns get a full dimension of year, quarter, month and
                                ' other time levels, named after the caption with spaces.
                                Case "DateTime"
1020:                               Call AddDateHierarchy(Mytable.Columns(c).Caption, Replace(Mytable.Columns(c).Caption, "_", " "), Mytable)
1030:
                                ' Other types get no extra treatment from the Select Case.
                                Case Else
                            End Select
                            ' Sits after End Select, so it runs for every custom column whatever
                            ' its type. It adds the column to the "Custom Fields" dimension using
                            ' the underscore-free caption.
                            .AddHierarchy("Custom Fields", Mytable, Mytable.Columns(c).Caption, , Replace(Mytable.Columns(c).Caption, "_", " "))
1040:
                        Next
1050:
                    End If

1060:               Call AddDateHierarchy("Created", "Date Created", Mytable)
1070:               Call AddDateHierarchy("ResolvedDate", "Date Resolved", Mytable)
1080:               Call AddDateHierarchy("DueDate", "Date Due", Mytable)
1090:               Call AddDateHierarchy("ResponseDate", "Response Date", Mytable)
1100:               Call AddDateHierarchy("Modified", "Date Modified", Mytable)
1110:               Call AddDateHierarchy("FirstResponseTime", "First Response Time", Mytable)
1120:               Call AddDateHierarchy("ReceivedTime", "Received Time", Mytable)

                    'activate cube
1130:               .Active = True
1140:           End With
            Else
1150:           MsgBox("There are no tickets in this particular SharePoint List to run statistics")
1160:           cnnDB.Close()
1170:           Exit Sub
            End If
1190:
        End If

1200:   TolapChart1.Cube = TolapCube1
1210:   TolapGrid1.Cube = TolapCube1
1220:   TolapGrid1.ShowToolbox = True
1230:   TolapChart1.ShowToolbox = True
1240:   cnnDB.Close()
1250:   Exit Sub
' When the error text names the ACE 12.0 provider, a help page is shown with the error details
' instead of calling the general handler. Erl identifies the labelled line that failed.
L2:
1260:   If InStr(Err.Description, "Microsoft.ACE.OLEDB.12.0") > 0 Then
1270:       Call ShowErrorPeldeNorKBSite("https://support.example/kb/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-3/", Err.Description, Err.Number, Erl, "OLAP.fMain.LoadDB")
1280:       Err.Clear()
1290:
        Else
1300:       Call subGlobalErrorHandler(Err, Erl, "OLAP.fMain.LoadDB", "")
1310:
        End If
    End Sub

    ''' <summary>
    ''' Creates one dimension named by the caption, holding nine time hierarchies derived from the
    ''' single date column strFieldName. Each hierarchy name is a level prefix plus the caption,
    ''' such as "Year - Date Created".
    ''' </summary>
    Private Sub AddDateHierarchy(ByVal strFieldName As String, ByVal strFieldCaption As String, ByRef Mytable As DataTable)
        With TolapCube1
            ' The hierarchy names built here are looked up by exact string in the composite below,
            ' so a prefix changed here must be changed there too.
            .AddBIHierarchy(strFieldCaption, Mytable, "Year - " & strFieldCaption, strFieldName, TBIMembersType.ltTimeYear)
            .AddBIHierarchy(strFieldCaption, Mytable, "Quarter - " & strFieldCaption, strFieldName, TBIMembersType.ltTimeQuarter)
            .AddBIHierarchy(strFieldCaption, Mytable, "Month - " & strFieldCaption, strFieldName, TBIMembersType.ltTimeMonthLong)
            .AddBIHierarchy(strFieldCaption, Mytable, "Day of the Week - " & strFieldCaption, strFieldName, TBIMembersType.ltTimeDayOfWeekLong)
            .AddBIHierarchy(strFieldCaption, Mytable, "Day of the Month - " & strFieldCaption, strFieldName, TBIMembersType.ltTimeDayOfMonth)
            .AddBIHierarchy(strFieldCaption, Mytable, "Day of the Year - " & strFieldCaption, strFieldName, TBIMembersType.ltTimeDayOfYear)
            .AddBIHierarchy(strFieldCaption, Mytable, "Week Of the year - " & strFieldCaption, strFieldName, TBIMembersType.ltTimeWeekOfYear)
            .AddBIHierarchy(strFieldCaption, Mytable, "Month Number - " & strFieldCaption, strFieldName, TBIMembersType.ltTimeMonthNumber)
            ' The hour level is only meaningful when the column stores times as well as dates.
            .AddBIHierarchy(strFieldCaption, Mytable, "Hour - " & strFieldCaption, strFieldName, TBIMembersType.ltTimeHour)

            ' Chains Year, Quarter, Month, Day of the Month and Hour into one drill-down under the
            ' caption. Day of week, day of year, week of year and month number stay standalone
            ' views.
            .MakeUpCompositeHierarchy(strFieldCaption, strFieldCaption, New String() {"Year - " & strFieldCaption, "Quarter - " & strFieldCaption, "Month - " & strFieldCaption, "Day of the Month - " & strFieldCaption, "Hour - " & strFieldCaption})
        End With
    End Sub

End Class
