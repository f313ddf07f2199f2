' Builds the OLAP cube behind the form's pivot grid and chart from a single OLE DB query.
' subLoadAppointmentCube clears the grid, chart and cube, then fills a DataSet with every row of
' tblTable. It defines measures, dimensions and date hierarchies on TolapCube1, and adds many of
' them only when the matching column exists. Custom fields and lookup lists held in
' mGlobalVariables.objMySettings extend that structure. The cube is then reactivated and bound to
' both controls, and any error jumps to one handler that sends provider failures to a help dialog
' and everything else to the global handler.
Imports PeldeNor.TeamTimeSheetCommonSP.mCommonCodes
Imports PeldeNor.TeamTimeSheetCommonSP.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommonSP.mGlobalVariables
Imports System.Data.OleDb
Imports RadarSoft.WinForms
Imports PeldeNor.TeamTimeSheetCommonSP

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the cube from scratch on each call. The cube is deactivated before its measures and
    ''' dimensions are cleared, and is set Active again only after the whole structure is defined.
    ''' OleDbDataAdapter.Fill opens the closed connection built from strConn and closes it again
    ''' afterwards. If the query returns no table, the cube stays empty but is still bound to the
    ''' grid and chart. If the table has zero rows, a message is shown and SubEnd is called instead
    ''' of building measures. Custom fields are handled by Type: Numeric or Currency becomes a
    ''' summed measure, Date/Time becomes a date hierarchy, Note adds nothing, and any other type
    ''' becomes a dimension.
    ''' </summary>
    Public Sub subLoadAppointmentCube(strConn As String, Optional UserName As String = "")
10:     Dim m_Adapter As OleDbDataAdapter
20:     Dim MyDs As New DataSet
30:     Dim MyConnection As New OleDbConnection
40:
50:
60:
70:
80:     On Error GoTo subError
90:
100:
110:
120:    Dim m_Measure As TCubeMeasure
130:    Dim m_HierProjects, m_HierActivities As TCubeHierarchy
140:    Dim sSQL As String = ""

150:    ResetGrid()
160:    ResetChart()
170:    TolapCube1.Active = False

180:    TolapCube1.Measures.Clear()
190:    TolapCube1.Dimensions.Clear()

200:    MyConnection.ConnectionString = strConn
210:
220:    sSQL = "Select * FROM tblTable"
230:
240:
250:
260:    m_Adapter = New OleDbDataAdapter(sSql, MyConnection)
270:    Call m_Adapter.Fill(MyDs)

280:    If MyDs.Tables.Count > 0 Then
290:        Mytable = MyDs.Tables(0)

300:        If Mytable.Rows.Count > 0 Then
340:            TolapCube1.DataSource = Mytable

350:            With TolapCube1
                    '#Measure Configuration
360:                m_Measure = .AddMeasure(Mytable, "ID", "Items")
370:                m_Measure.DefaultFormat = ""
380:                m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Count

                    ' TolapCube1 gets five measures over TotalCost that differ only in caption and
                    ' aggregation: this summed one, then average, maximum and minimum. A pivot
                    ' cell can therefore show all of them over the same rows. For example, three
                    ' rows with costs 10, 20 and 60 give Total Cost 90, Cost (Average) 30, Cost
                    ' (Max) 60 and Cost (Min) 10. Over the same rows, the Items measure above
                    ' counts ID and shows 3.
                    m_Measure = .AddMeasure(Mytable, "TotalCost", "Total Cost")
390:                m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Sum

400:                m_Measure = .AddMeasure(Mytable, "TotalCost", "Cost (Average)")
410:                m_Measure.DefaultFormat = ""
420:                m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Average

430:                m_Measure = .AddMeasure(Mytable, "TotalCost", "Cost (Max)")
440:                m_Measure.DefaultFormat = ""
450:                m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Maximum

460:                m_Measure = .AddMeasure(Mytable, "TotalCost", "Cost (Min)")
470:                m_Measure.DefaultFormat = ""
480:                m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Minimum

                    ' The calculated measures take no source column, only the table, a Double
                    ' result type and a caption, so their values do not come straight from a
                    ' column of Mytable. Each one is summed across the rows of a cell. Duration
                    ' and BillableHours below follow one pattern, but only when that column
                    ' exists: a raw summed measure, a calculated "(hrs)" measure, and average,
                    ' maximum and minimum measures. Later, the Activity and Project hierarchies
                    ' both go into the Projects dimension and are joined into "Activities per
                    ' Project". Projects are listed first so that they sit above activities.
                    ' Optional columns each add a dimension only when present, so a list without
                    ' Rate simply gets no Rate dimension.
                    m_Measure = .AddCalculatedMeasure(Mytable, GetType(Double), "Hours between Start time and End time")
490:                m_Measure.DefaultFormat = ""
500:                m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Sum

510:                m_Measure = .AddCalculatedMeasure(Mytable, GetType(Double), "Hours between Start time and Reported time")
520:                m_Measure.DefaultFormat = ""
530:                m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Sum

540:                m_Measure = .AddCalculatedMeasure(Mytable, GetType(Double), "Hours between End time and Reported time")
550:                m_Measure.DefaultFormat = ""
560:                m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Sum


570:                If Mytable.Columns.Contains("Duration") Then
580:                    m_Measure = .AddMeasure(Mytable, "Duration", "Duration")
590:                    m_Measure.DefaultFormat = ""
600:                    m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Sum

610:                    m_Measure = .AddCalculatedMeasure(Mytable, GetType(Double), "Duration (hrs)")
620:                    m_Measure.DefaultFormat = ""
630:                    m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Sum

640:                    m_Measure = .AddMeasure(Mytable, "Duration", "Duration (Average)")
650:                    m_Measure.DefaultFormat = ""
660:                    m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Average

670:                    m_Measure = .AddMeasure(Mytable, "Duration", "Duration (Max)")
680:                    m_Measure.DefaultFormat = ""
690:                    m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Maximum

700:                    m_Measure = .AddMeasure(Mytable, "Duration", "Duration (Min)")
710:                    m_Measure.DefaultFormat = ""
720:                    m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Minimum

730:                End If

740:                If Mytable.Columns.Contains("BillableHours") Then
750:                    m_Measure = .AddMeasure(Mytable, "BillableHours", "Billable Hours")
760:                    m_Measure.DefaultFormat = ""
770:                    m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Sum

780:                    m_Measure = .AddCalculatedMeasure(Mytable, GetType(Double), "Billable Hours (hrs)")
790:                    m_Measure.DefaultFormat = ""
800:                    m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Sum

810:                    m_Measure = .AddMeasure(Mytable, "BillableHours", "Billable Hours (Average)")
820:                    m_Measure.DefaultFormat = ""
830:                    m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Average

840:                    m_Measure = .AddMeasure(Mytable, "BillableHours", "Billable Hours (Max)")
850:                    m_Measure.DefaultFormat = ""
860:                    m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Maximum

870:                    m_Measure = .AddMeasure(Mytable, "BillableHours", "Billable Hours (Min)")
880:                    m_Measure.DefaultFormat = ""
890:                    m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Minimum
900:                End If

                    '#Dimension Configuration

                    '#Compound Dimension Configuration
910:                m_HierActivities = .AddHierarchy("Projects", Mytable, "ActivityValue", "", "Activity")
920:                m_HierProjects = .AddHierarchy("Projects", Mytable, "ProjectValue", "", "Project")
930:                .MakeUpCompositeHierarchy("Projects", "Activities per Project", {m_HierProjects, m_HierActivities})

940:                .AddDimension("Reported By")
950:                .AddHierarchy("Reported By", Mytable, "ReportedBy", "", "Reported By")

960:                .AddDimension("Subject")
970:                .AddHierarchy("Subject", Mytable, "Subject", "", "Subject")

980:                If Mytable.Columns.Contains("Importance") Then
990:                    .AddDimension("Importance")
1000:                   .AddHierarchy("Importance", Mytable, "Importance", "", "Importance")
1010:               End If

1020:               If Mytable.Columns.Contains("BillingInformation") Then
1030:                   .AddDimension("Billing Information")
1040:                   .AddHierarchy("Billing Information", Mytable, "BillingInformation", "", "Billing Information")
1050:               End If

1060:               If Mytable.Columns.Contains("Categories") Then
1070:                   .AddDimension("Categories")
1080:                   .AddHierarchy("Categories", Mytable, "Categories", "", "Categories")
1090:               End If

1100:               If Mytable.Columns.Contains("Companies") Then
1110:                   .AddDimension("Companies")
1120:                   .AddHierarchy("Companies", Mytable, "Companies", "", "Companies")
1130:               End If

1140:               If Mytable.Columns.Contains("Location") Then
1150:                   .AddDimension("Location")
1160:                   .AddHierarchy("Location", Mytable, "Location", "", "Location")
1170:               End If
1180:               If Mytable.Columns.Contains("IsRecurring") Then
1190:                   .AddDimension("Is Recurring")
1200:                   .AddHierarchy("Is Recurring", Mytable, "IsRecurring", "", "Is Recurring")
1210:               End If

1220:               If Mytable.Columns.Contains("Mileage") Then
1230:                   .AddDimension("Mileage")
1240:                   .AddHierarchy("Mileage", Mytable, "Mileage", "", "Mileage")
1250:               End If

1260:               If Mytable.Columns.Contains("NoAging") Then
1270:                   .AddDimension("No Aging")
1280:                   .AddHierarchy("No Aging", Mytable, "NoAging", "", "No Aging")
1290:               End If

1300:               If Mytable.Columns.Contains("MeetingStatus") Then
1310:                   .AddDimension("MeetingStatus")
1320:                   .AddHierarchy("MeetingStatus", Mytable, "MeetingStatus", "", "Meeting Status")
1330:               End If


1340:               If Mytable.Columns.Contains("OptionalAttendees") Then
1350:                   .AddDimension("OptionalAttendees")
1360:                   .AddHierarchy("OptionalAttendees", Mytable, "OptionalAttendees", "", "Optional Attendees")
1370:               End If

1380:               If Mytable.Columns.Contains("Organizer") Then
1390:                   .AddDimension("Organizer")
1400:                   .AddHierarchy("Organizer", Mytable, "Organizer", "", "Organizer")
1410:               End If

1420:               If Mytable.Columns.Contains("RecurrenceState") Then
1430:                   .AddDimension("RecurrenceState")
1440:                   .AddHierarchy("RecurrenceState", Mytable, "RecurrenceState", "", "Recurrence State")
1450:               End If

1460:               If Mytable.Columns.Contains("Sensitivity") Then
1470:                   .AddDimension("Sensitivity")
1480:                   .AddHierarchy("Sensitivity", Mytable, "Sensitivity", "", "Sensitivity")
1490:               End If

1500:               If Mytable.Columns.Contains("Resources") Then
1510:                   .AddDimension("Resources")
1520:                   .AddHierarchy("Resources", Mytable, "Resources", "", "Resources")
1530:               End If

1540:               If Mytable.Columns.Contains("ResponseRequested") Then
1550:                   .AddDimension("Response Requested")
1560:                   .AddHierarchy("Response Requested", Mytable, "ResponseRequested", "", "Response Requested")
1570:               End If

1580:               If Mytable.Columns.Contains("RequiredAttendees") Then
1590:                   .AddDimension("Required Attendees")
1600:                   .AddHierarchy("Required Attendees", Mytable, "RequiredAttendees", "", "Required Attendees")
1610:               End If

1620:               If Mytable.Columns.Contains("ResponseStatus") Then
1630:                   .AddDimension("Response Status")
1640:                   .AddHierarchy("Response Status", Mytable, "ResponseStatus", "", "Response Status")
1650:               End If
1660:               If Mytable.Columns.Contains("ProjectManager") Then
1670:                   .AddDimension("Project Manager")
1680:                   .AddHierarchy("Project Manager", Mytable, "ProjectManager", "", "Project Manager")
1690:               End If
1700:               If Mytable.Columns.Contains("ActivityCoordinator") Then
1710:                   .AddDimension("Activity Coordinator")
1720:                   .AddHierarchy("Activity Coordinator", Mytable, "ActivityCoordinator", "", "Activity Coordinator")
1730:               End If

1740:               If Mytable.Columns.Contains("Rate") Then
1750:                   .AddDimension("Rate")
1760:                   .AddHierarchy("Rate", Mytable, "Rate", "", "Rate")
1770:               End If

1780:               AddDateHierarchy("ReportedDate", "Reported Date", Mytable)

1790:               AddDateHierarchy("StartDate", "Start Date", Mytable)

1800:               AddDateHierarchy("EndDate", "End Date", Mytable)

1810:               If Mytable.Columns.Contains("CreationTime") Then
1820:                   AddDateHierarchy("CreationTime", "Creation Time", Mytable)
1830:               End If
1840:               If Mytable.Columns.Contains("LastModificationTime") Then
1850:                   AddDateHierarchy("LastModificationTime", "Last Modification Time", Mytable)
1860:               End If

                    '#Add Custom Fields
1870:               If mGlobalVariables.objMySettings.objCustomFields.dicList.Count > 0 Then
1880:                   For Each objCustomField As cCustomField In mGlobalVariables.objMySettings.objCustomFields.dicList.Values
1890:                       If Mytable.Columns.Contains(objCustomField.Name) Then
1900:                           If objCustomField.Type = "Numeric" Or objCustomField.Type = "Currency" Then
1910:                               m_Measure = .AddMeasure(Mytable, objCustomField.Name, objCustomField.Name)
1920:                               m_Measure.DefaultFormat = ""
1930:                               m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Sum

1940:                           ElseIf objCustomField.Type = "Date/Time" Then
1950:                               AddDateHierarchy(objCustomField.Name, objCustomField.Name, Mytable)

1960:                           ElseIf objCustomField.Type = "Note" Then
                                Else
1970:                               .AddDimension(objCustomField.Name)
1980:                               .AddHierarchy(objCustomField.Name, Mytable, objCustomField.Name, "", objCustomField.Name)
1990:                           End If
2000:                       End If
2010:                   Next
2020:               End If
2030:
                    '#Add Lookup List
2040:               If objMySettings.objCustomLists.DicList.Count > 0 Then
2050:                   For Each objCustomList As cCustomList In objMySettings.objCustomLists.DicList.Values
2060:                       If Mytable.Columns.Contains(objCustomList.Name) Then
2070:                           .AddDimension(objCustomList.Name)
2080:                           .AddHierarchy(objCustomList.Name, Mytable, objCustomList.Name, "", objCustomList.Name)
2090:                       End If
2100:                   Next
2110:               End If

2120:               .Active = True
2130:           End With
            Else
310:            subSendMessage("There are no records in the particular SharePoint list to analzye!", False)
320:            SubEnd()
            End If
        End If


2140:   TolapChart1.Cube = TolapCube1
2150:   TolapGrid1.Cube = TolapCube1

2160:   TolapGrid1.ShowToolbox = True
2170:   TolapChart1.ShowToolbox = True

2180:   MyConnection.Close()

2190:   Exit Sub

' On Error GoTo at the start sends every run-time error in the method here. The handler has no
' Resume, so once it finishes, the method ends. On this path the grid and chart are not bound to
' the cube, and the toolboxes are not shown. Erl reports the numeric label of the last labelled
' statement reached before the failure. That is why the method's statements carry numeric labels,
' and both reporting routes below receive that value.
subError:
        ' InStr returns the 1-based position of the provider name within the error text, or 0 when
        ' the name does not appear. Any positive result therefore means the error message mentions
        ' the Microsoft.ACE.OLEDB.12.0 OLE DB provider. The connection string is used only when
        ' Fill opens the connection and when the connection is closed, so a provider-related
        ' message arises from those steps.
        If InStr(Err.Description, "Microsoft.ACE.OLEDB.12.0") > 0 Then
            ' Provider errors go to the knowledge-base dialog. It receives Err, Erl and the same
            ' context string, "OLAP.fMain.subLoadAppointmentCube", that the global handler would
            ' get. Err.Clear then resets the Err object after the dialog has read it. Every other
            ' error goes to subGlobalErrorHandler with an empty final argument. Each error is
            ' therefore reported through exactly one of the two routes, never both.
            mErrorKBDialog.ShowErrorPeldeNorKBSite("https://support.example/kb/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-2/", Err, Erl, "OLAP.fMain.subLoadAppointmentCube")
            Err.Clear()
        Else
2200:       subGlobalErrorHandler(Err, Erl, "OLAP.fMain.subLoadAppointmentCube", "")
        End If
    End Sub

End Class
