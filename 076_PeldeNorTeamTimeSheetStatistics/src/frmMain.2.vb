' Loads reported appointments from the database into the TolapCube1 OLAP cube and shows that cube
' in the TolapGrid1 grid and TolapChart1 chart. The method clears the grid, chart and cube, opens
' a connection through mDBFunctions and fills a DataSet from tReportedAppointments. It keeps the
' first table in the form-level Mytable. It then defines measures and dimensions for the columns
' that table actually has, plus the custom fields and lists from mGlobalVariables.objMySettings.
' Finally it activates the cube and binds it to both views. Runtime errors are routed by On Error
' GoTo to a handler that reports the statement label through Erl.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports PeldeNor.TeamTimeSheetCommon.modAdminMode
Imports RadarSoft.WinForms
Imports PeldeNor.TeamTimeSheetCommon.mDBFunctions
Imports System.Data
Imports PeldeNor.TeamTimeSheetCommon
Imports RadarSoft.Common
Imports RadarSoft
Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' strConn becomes the ConnectionString of the connection object returned by
    ''' mDBFunctions.GetConnection. UserName is read only when blnAdminModeForStatistics is False;
    ''' then only rows whose ReportedBy equals it are selected. Single quotes are doubled before
    ''' concatenation so the name stays one SQL literal, for example ab'c is sent as 'ab''c'. If the
    ''' query returns a table with no rows, the user is told to publish appointments from Outlook
    ''' first and SubEnd is called. The cube must be inactive with its measures and dimensions
    ''' cleared before redefinition, which is why those three steps come first.
    ''' </summary>
    Public Sub subLoadAppointmentCube(strConn As String, Optional UserName As String = "")
        'PURPOSE: Load Manual Time sheet Data into a olap Cube
        'ARGUMENTS: strConn = Current DB Connection
        'RETURNS: N/A

80:     On Error GoTo Err_Handler

10:     Dim adoCommand As Object = Nothing
20:     Dim DSMessage As New DataSet
30:     Dim cmd As Object = Nothing
140:    Dim strSQL As String = ""
        ' MyMeasure is reused for every measure: each AddMeasure or AddCalculatedMeasure result is
        ' configured immediately with DefaultFormat and AggregateFunction before the variable is
        ' overwritten. TotalCost feeds five measures (Sum, Avg, Max, Min, with ID counted as
        ' Items). "Total Cost" is the only one whose DefaultFormat is left untouched. The
        ' calculated hour measures are only declared here with a Double type and Sum aggregation;
        ' nothing in this method computes their values. The Duration and BillableHours groups,
        ' including their calculated hour measures, are created only when those columns exist, so
        ' tables lacking them still load.
        Dim MyMeasure As TCubeMeasure

        ' cFieldObject walks the custom field definitions in settings, and a field is used only
        ' when Mytable has a column with exactly its Name. Numeric and Currency fields become
        ' summed measures. Date/Time fields get a date hierarchy through AddDateHierarchy. Note
        ' fields are skipped, and any other type becomes its own dimension with one hierarchy of
        ' the same name. For example, a Currency field named Km present in the table yields a
        ' measure Km aggregated with Sum. The built-in dimensions before this loop follow a
        ' similar pattern: Reported By, Subject, Approved, Approved By and the three date
        ' hierarchies are added without a column check, while the rest depend on Contains.
        Dim cFieldObject As cCustomField
        ' cListObject walks the custom lists in settings, and each list whose Name matches a
        ' column becomes a dimension plus a hierarchy, both named after the list. The Projects
        ' dimension is built differently from these: Activity and Project hierarchies are combined
        ' into "Activities per Project", with project listed first so it is the outer level above
        ' activity. Setting Active only after every measure and dimension is defined keeps the
        ' cube from being built half-configured. If the DataSet has no table at all, the
        ' definitions are skipped, but the grid and chart are still bound to the cleared, inactive
        ' cube and the connection is closed.
        Dim cListObject As cCustomList
150:    ResetGrid()
160:    ResetChart()

        'Clear the Cube
170:    TolapCube1.Active = False
180:    TolapCube1.Measures.Clear()
190:    TolapCube1.Dimensions.Clear()

200:    adoCommand = mDBFunctions.GetConnection
210:    adoCommand.ConnectionString = strConn


        'Retrieve Manual Time sheet from the users specified
220:    If blnAdminModeForStatistics Then
230:        strSQL = "Select * FROM tReportedAppointments"
240:    Else
250:        strSQL = "Select * FROM tReportedAppointments where ReportedBy = '" & Replace(UserName, "'", "''") & "'"
260:    End If


270:    cmd = mDBFunctions.GetDataAdapter(strSQL, adoCommand)
280:    cmd.Fill(DSMessage)

290:    If DSMessage.Tables.Count > 0 Then

300:        Mytable = DSMessage.Tables(0)

310:        If Mytable.Rows.Count = 0 Then
320:            mCommonCodes.subSendMessage("There are no reported appointment data in the database yet!" & vbNewLine &
                    "Publish a few appointment items from Outlook first and try again!", False)
330:            SubEnd()

340:        End If

350:        TolapCube1.DataSource = Mytable
360:        With TolapCube1
                'Add all measures--------------------------------------------
                'Group 1 type is numeric
370:            MyMeasure = .AddMeasure(Mytable, "ID", "Items")
380:            MyMeasure.DefaultFormat = ""
390:            MyMeasure.AggregateFunction = TFunction.Count
400:            MyMeasure = .AddMeasure(Mytable, "TotalCost", "Total Cost")
410:            MyMeasure.AggregateFunction = TFunction.Sum
420:            MyMeasure = .AddMeasure(Mytable, "TotalCost", "Cost (Average)")
430:            MyMeasure.DefaultFormat = ""
440:            MyMeasure.AggregateFunction = TFunction.Avg
450:            MyMeasure = .AddMeasure(Mytable, "TotalCost", "Cost (Max)")
460:            MyMeasure.DefaultFormat = ""
470:            MyMeasure.AggregateFunction = TFunction.Max
480:            MyMeasure = .AddMeasure(Mytable, "TotalCost", "Cost (Min)")
490:            MyMeasure.DefaultFormat = ""
500:            MyMeasure.AggregateFunction = TFunction.Min

                'Calculated Measures
510:            MyMeasure = .AddCalculatedMeasure(Mytable, GetType(Double),
                                                  "Hours between Start time and End time")
520:            MyMeasure.DefaultFormat = ""
530:            MyMeasure.AggregateFunction = TFunction.Sum
540:            MyMeasure = .AddCalculatedMeasure(Mytable, GetType(Double),
                                                  "Hours between Start time and Reported time")
550:            MyMeasure.DefaultFormat = ""
560:            MyMeasure.AggregateFunction = TFunction.Sum
570:            MyMeasure = .AddCalculatedMeasure(Mytable, GetType(Double),
                                                  "Hours between End time and Reported time")
580:            MyMeasure.DefaultFormat = ""
590:            MyMeasure.AggregateFunction = TFunction.Sum

600:            If Mytable.Columns.Contains("Duration") Then
610:                MyMeasure = .AddMeasure(Mytable, "Duration", "Duration")
620:                MyMeasure.DefaultFormat = ""
630:                MyMeasure.AggregateFunction = TFunction.Sum
640:                MyMeasure = .AddCalculatedMeasure(Mytable, GetType(Double), "Duration (hrs)")
650:                MyMeasure.DefaultFormat = ""
660:                MyMeasure.AggregateFunction = TFunction.Sum
670:                MyMeasure = .AddMeasure(Mytable, "Duration", "Duration (Average)")
680:                MyMeasure.DefaultFormat = ""
690:                MyMeasure.AggregateFunction = TFunction.Avg
700:                MyMeasure = .AddMeasure(Mytable, "Duration", "Duration (Max)")
710:                MyMeasure.DefaultFormat = ""
720:                MyMeasure.AggregateFunction = TFunction.Max
730:                MyMeasure = .AddMeasure(Mytable, "Duration", "Duration (Min)")
740:                MyMeasure.DefaultFormat = ""
750:                MyMeasure.AggregateFunction = TFunction.Min
760:                MyMeasure = .AddCalculatedMeasure(Mytable, GetType(Double), "Reported Duration %")
770:                MyMeasure.DefaultFormat = ""
780:                MyMeasure.AggregateFunction = TFunction.Sum
790:            End If

800:            If Mytable.Columns.Contains("BillableHours") Then
810:                MyMeasure = .AddMeasure(Mytable, "BillableHours", "Billable Hours")
820:                MyMeasure.DefaultFormat = ""
830:                MyMeasure.AggregateFunction = TFunction.Sum
840:                MyMeasure = .AddCalculatedMeasure(Mytable, GetType(Double), "Billable Hours (hrs)")
850:                MyMeasure.DefaultFormat = ""
860:                MyMeasure.AggregateFunction = TFunction.Sum
870:                MyMeasure = .AddMeasure(Mytable, "BillableHours", "Billable Hours (Average)")
880:                MyMeasure.DefaultFormat = ""
890:                MyMeasure.AggregateFunction = TFunction.Avg
900:                MyMeasure = .AddMeasure(Mytable, "BillableHours", "Billable Hours (Max)")
910:                MyMeasure.DefaultFormat = ""
920:                MyMeasure.AggregateFunction = TFunction.Max
930:                MyMeasure = .AddMeasure(Mytable, "BillableHours", "Billable Hours (Min)")
940:                MyMeasure.DefaultFormat = ""
950:                MyMeasure.AggregateFunction = TFunction.Min
960:            End If


                'Create Project&Activity composite hierarchy
970:            Dim activityHierarchy As TCubeHierarchy = .AddHierarchy("Projects", Mytable, "ActivityValue", "",
                                                                        "Activity")
980:            Dim projectHierarchy As TCubeHierarchy = .AddHierarchy("Projects", Mytable, "ProjectValue", "",
                                                                       "Project")
990:            .MakeUpCompositeHierarchy("Projects", "Activities per Project",
                                          New TCubeHierarchy() {projectHierarchy, activityHierarchy})

1000:           .AddDimension("Reported By")
1010:           .AddHierarchy("Reported By", Mytable, "ReportedBy", "", "Reported By")


1020:           .AddDimension("Subject")
1030:           .AddHierarchy("Subject", Mytable, "Subject", "", "Subject")

1040:           If Mytable.Columns.Contains("Importance") Then
1050:               .AddDimension("Importance")
1060:               .AddHierarchy("Importance", Mytable, "Importance", "", "Importance")
1070:           End If

1080:           If Mytable.Columns.Contains("BillingInformation") Then
1090:               .AddDimension("Billing Information")
1100:               .AddHierarchy("Billing Information", Mytable, "BillingInformation", "", "Billing Information")
1110:           End If

1120:           If Mytable.Columns.Contains("Categories") Then
1130:               .AddDimension("Categories")
1140:               .AddHierarchy("Categories", Mytable, "Categories", "", "Categories")
1150:           End If

1160:           If Mytable.Columns.Contains("Companies") Then
1170:               .AddDimension("Companies")
1180:               .AddHierarchy("Companies", Mytable, "Companies", "", "Companies")
1190:           End If

1200:           If Mytable.Columns.Contains("Location") Then
1210:               .AddDimension("Location")
1220:               .AddHierarchy("Location", Mytable, "Location", "", "Location")
1230:           End If

1240:           If Mytable.Columns.Contains("IsRecurring") Then
1250:               .AddDimension("Is Recurring")
1260:               .AddHierarchy("Is Recurring", Mytable, "IsRecurring", "", "Is Recurring")
1270:           End If

1280:           If Mytable.Columns.Contains("Mileage") Then
1290:               .AddDimension("Mileage")
1300:               .AddHierarchy("Mileage", Mytable, "Mileage", "", "Mileage")
1310:           End If

1320:           If Mytable.Columns.Contains("NoAging") Then
1330:               .AddDimension("No Aging")
1340:               .AddHierarchy("No Aging", Mytable, "NoAging", "", "No Aging")
1350:           End If

1360:           If Mytable.Columns.Contains("MeetingStatus") Then
1370:               .AddDimension("MeetingStatus")
1380:               .AddHierarchy("MeetingStatus", Mytable, "MeetingStatus", "", "Meeting Status")
1390:           End If

1400:           If Mytable.Columns.Contains("OptionalAttendees") Then
1410:               .AddDimension("OptionalAttendees")
1420:               .AddHierarchy("OptionalAttendees", Mytable, "OptionalAttendees", "", "Optional Attendees")
1430:           End If

1440:           If Mytable.Columns.Contains("Organizer") Then
1450:               .AddDimension("Organizer")
1460:               .AddHierarchy("Organizer", Mytable, "Organizer", "", "Organizer")
1470:           End If

1480:           If Mytable.Columns.Contains("RecurrenceState") Then
1490:               .AddDimension("RecurrenceState")
1500:               .AddHierarchy("RecurrenceState", Mytable, "RecurrenceState", "", "Recurrence State")
1510:           End If


1520:           If Mytable.Columns.Contains("Sensitivity") Then
1530:               .AddDimension("Sensitivity")
1540:               .AddHierarchy("Sensitivity", Mytable, "Sensitivity", "", "Sensitivity")
1550:           End If

1560:           If Mytable.Columns.Contains("Resources") Then
1570:               .AddDimension("Resources")
1580:               .AddHierarchy("Resources", Mytable, "Resources", "", "Resources")
1590:           End If

1600:           If Mytable.Columns.Contains("ResponseRequested") Then
1610:               .AddDimension("Response Requested")
1620:               .AddHierarchy("Response Requested", Mytable, "ResponseRequested", "", "Response Requested")
1630:           End If

1640:           If Mytable.Columns.Contains("RequiredAttendees") Then
1650:               .AddDimension("Required Attendees")
1660:               .AddHierarchy("Required Attendees", Mytable, "RequiredAttendees", "", "Required Attendees")
1670:           End If

1680:           If Mytable.Columns.Contains("ResponseStatus") Then
1690:               .AddDimension("Response Status")
1700:               .AddHierarchy("Response Status", Mytable, "ResponseStatus", "", "Response Status")
1710:           End If

1720:           .AddDimension("Approved")
1730:           .AddHierarchy("Approved", Mytable, "Approved", "", "Approved")

1740:           .AddDimension("Approved By")
1750:           .AddHierarchy("Approved By", Mytable, "ApprovedBy", "", "Approved By")

1760:           If Mytable.Columns.Contains("ProjectManager") Then
1770:               .AddDimension("Project Manager")
1780:               .AddHierarchy("Project Manager", Mytable, "ProjectManager", "", "Project Manager")
1790:           End If

1800:           If Mytable.Columns.Contains("ActivityCoordinator") Then
1810:               .AddDimension("Activity Coordinator")
1820:               .AddHierarchy("Activity Coordinator", Mytable, "ActivityCoordinator", "", "Activity Coordinator")
1830:           End If

1840:           If Mytable.Columns.Contains("Rate") Then
1850:               .AddDimension("Rate")
1860:               .AddHierarchy("Rate", Mytable, "Rate", "", "Rate")
1870:           End If


1880:           AddDateHierarchy("ReportedDate", "Reported Date", Mytable)
1890:           AddDateHierarchy("StartDate", "Start Date", Mytable)
1900:           AddDateHierarchy("EndDate", "End Date", Mytable)
1910:           If Mytable.Columns.Contains("CreationTime") Then
1920:               AddDateHierarchy("CreationTime", "Creation Time", Mytable)
1930:           End If
1940:           If Mytable.Columns.Contains("LastModificationTime") Then
1950:               AddDateHierarchy("LastModificationTime", "Last Modification Time", Mytable)
1960:           End If


1980:           If mGlobalVariables.objMySettings.objCustomFields.dicList.Count > 0 Then
1990:               For Each cFieldObject In mGlobalVariables.objMySettings.objCustomFields.dicList.Values
2000:                   If Mytable.Columns.Contains(cFieldObject.Name) Then
2010:                       If cFieldObject.Type = "Numeric" Or cFieldObject.Type = "Currency" Then
                                'Group 1 type is numeric
2020:                           MyMeasure = .AddMeasure(Mytable, cFieldObject.Name, cFieldObject.Name)
2030:                           MyMeasure.DefaultFormat = ""
2040:                           MyMeasure.AggregateFunction = TFunction.Sum
2050:                       ElseIf cFieldObject.Type = "Date/Time" Then
                                'Create date hierarchy on the custom field
2060:                           AddDateHierarchy(cFieldObject.Name, cFieldObject.Name, Mytable)
2070:                       ElseIf cFieldObject.Type <> "Note" Then
                                'Create custom dimension
2080:                           .AddDimension(cFieldObject.Name)
2090:                           .AddHierarchy(cFieldObject.Name, Mytable, cFieldObject.Name, "", cFieldObject.Name)
2100:                       End If
2110:                   End If
2120:               Next
2130:           End If

                'Add Custom List
2150:           If mGlobalVariables.objMySettings.objCustomLists.DicList.Count > 0 Then
2160:               For Each cListObject In mGlobalVariables.objMySettings.objCustomLists.DicList.Values
2170:                   If Mytable.Columns.Contains(cListObject.Name) Then
                            'Create custom dimension
2180:                       .AddDimension(cListObject.Name)
2190:                       .AddHierarchy(cListObject.Name, Mytable, cListObject.Name, "", cListObject.Name)
2200:                   End If
2210:               Next
2220:           End If

2230:           .Active = True
2240:       End With

        End If

2250:   TolapChart1.Cube = TolapCube1
2260:   TolapGrid1.Cube = TolapCube1
2270:   TolapGrid1.ShowToolbox = True
2280:   TolapChart1.ShowToolbox = True

2290:   adoCommand.Close()
2300:   Exit Sub

' Reached from any failing statement after On Error GoTo. A description mentioning the
' Microsoft.ACE.OLEDB.12.0 provider opens a knowledge-base dialog with the description, error
' number, Erl label and routine name, and then clears the error. Any other error goes to
' modErrorHandling.subGlobalErrorHandler with the same routine name. Either branch falls through
' to End Sub, so the close of adoCommand and the grid and chart binding are skipped whenever an
' error occurs earlier.
Err_Handler:
2310:   If InStr(Err.Description, "Microsoft.ACE.OLEDB.12.0") > 0 Then
2320:       mErrorKBDialog.ShowErrorPeldeNorKBSite("https://support.example/kb/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-2/",
                                                       Err.Description, Err.Number, Erl, "OLAP.fMain.subLoadAppointmentCube")
2330:       Err.Clear()
2340:   Else
2350:       modErrorHandling.subGlobalErrorHandler(Err, Erl, "OLAP.fMain.subLoadAppointmentCube", "")
2360:   End If
    End Sub

End Class
