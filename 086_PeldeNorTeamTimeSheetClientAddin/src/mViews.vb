''' <summary>
''' Creates, applies and removes the add-in's custom views on Outlook appointment and task folders.
''' View names are kept as constants, some with [PROJECT] and [ACTIVITY] tokens that
''' GetActualViewName swaps for the configured titles, and PopulateTPOViews stores the resolved
''' names in objViewList. LoadView looks a view up by its resolved name. If the view is absent,
''' LoadView registers the add-in's user fields on the folder, pulls the matching XML from resources
''' through GetViewXML, relabels it with ReplaceProjectTask, and then saves and applies it.
''' DeleteOrphanedViews removes views that still carry the default Project and Activity wording, and
''' most Outlook calls run under Resume Next or report to the shared global error handler.
''' </summary>
Module mViews
    Public Const VIEW_REPORTED_ID As String = "Reported ID"
    Public Const VIEW_REPORTED_STATE As String = "Reported State"
    ''' <summary>
    ''' Tokens in square brackets are placeholders: names built from VIEW_PROJECT and VIEW_ACTIVITY
    ''' must go through GetActualViewName before they are shown or matched, while names without
    ''' tokens are used as they stand.
    ''' </summary>
    Public Const VIEW_PROJECT_ACTIVITY As String = "[PROJECT] and [ACTIVITY]"
    Public Const VIEW_PROJECT As String = "[PROJECT]"
    Public Const VIEW_ACTIVITY As String = "[ACTIVITY]"
    Public Const VIEW_REPORTED_DATE As String = "Reported Date (Filtered)"
    Public Const VIEW_DUE_DATE As String = "Due Date"
    Public Const VIEW_EMPTY_PROJECT As String = "Items without [PROJECT] (Filtered)"
    Public Const VIEW_EMPTY_ACTIVITY As String = "Items without [ACTIVITY] (Filtered)"
    Public Const VIEW_EMPTY_PROJECT_ACTIVITY As String = "Items without [PROJECT] and [ACTIVITY] (Filtered)"
    Public Const VIEW_REPORTED_ITEMS As String = "Reported Items (Filtered)"
    Public Const VIEW_UNREPORTED_ITEMS As String = "Unreported Items (Filtered)"
    Public Const VIEW_REPORTED_ITEMS_CAL As String = "Calendar view of Reported Items (Filtered)"
    Public Const VIEW_UNREPORTED_ITEMS_CAL As String = "Calendar view of Unreported Items (Filtered)"
    ''' <summary>
    ''' Filled by PopulateTPOViews with one entry per view, keyed by the resolved view name; it is
    ''' replaced wholesale on each call, so its keys reflect the titles in force at that moment.
    ''' </summary>
    Public objViewList As TeamTimeSheetCommon.cSingleList
    ''' <summary>
    ''' Each tokenised name is resolved once for the key and again for GetPair, so both carry the
    ''' configured titles; e.g. with ProjectTitle "Client" the key for VIEW_EMPTY_PROJECT is "Items
    ''' without Client (Filtered)". Because objViewList is assigned before the adds, an error
    ''' part-way through leaves it holding only the entries added so far.
    ''' </summary>
    Public Sub PopulateTPOViews()
10:     On Error GoTo ErrHandler
20:     objViewList = New TeamTimeSheetCommon.cSingleList
30:     With objViewList
40:         .dicList.Add(VIEW_REPORTED_ID, mCommonFunctions.GetPair(VIEW_REPORTED_ID))
50:         .dicList.Add(VIEW_REPORTED_STATE, mCommonFunctions.GetPair(VIEW_REPORTED_STATE))
60:         .dicList.Add(GetActualViewName(VIEW_PROJECT_ACTIVITY), mCommonFunctions.GetPair(GetActualViewName(VIEW_PROJECT_ACTIVITY)))
70:         .dicList.Add(GetActualViewName(VIEW_PROJECT), mCommonFunctions.GetPair(GetActualViewName(VIEW_PROJECT)))
80:         .dicList.Add(GetActualViewName(VIEW_ACTIVITY), mCommonFunctions.GetPair(GetActualViewName(VIEW_ACTIVITY)))
90:         .dicList.Add(VIEW_REPORTED_DATE, mCommonFunctions.GetPair(VIEW_REPORTED_DATE))
100:        .dicList.Add(VIEW_DUE_DATE, mCommonFunctions.GetPair(VIEW_DUE_DATE))
110:        .dicList.Add(GetActualViewName(VIEW_EMPTY_PROJECT), mCommonFunctions.GetPair(GetActualViewName(VIEW_EMPTY_PROJECT)))
120:        .dicList.Add(GetActualViewName(VIEW_EMPTY_ACTIVITY), mCommonFunctions.GetPair(GetActualViewName(VIEW_EMPTY_ACTIVITY)))
130:        .dicList.Add(GetActualViewName(VIEW_EMPTY_PROJECT_ACTIVITY), mCommonFunctions.GetPair(GetActualViewName(VIEW_EMPTY_PROJECT_ACTIVITY)))
140:        .dicList.Add(VIEW_REPORTED_ITEMS, mCommonFunctions.GetPair(VIEW_REPORTED_ITEMS))
150:        .dicList.Add(VIEW_UNREPORTED_ITEMS, mCommonFunctions.GetPair(VIEW_UNREPORTED_ITEMS))
160:        .dicList.Add(VIEW_REPORTED_ITEMS_CAL, mCommonFunctions.GetPair(VIEW_REPORTED_ITEMS_CAL))
170:        .dicList.Add(VIEW_UNREPORTED_ITEMS_CAL, mCommonFunctions.GetPair(VIEW_UNREPORTED_ITEMS_CAL))
180:    End With
190:    Exit Sub
' Erl() returns the numeric label of the last executed line, which is why each statement in these
' routines carries a label; the handler reports it and the routine ends.
ErrHandler:
200:    TeamTimeSheetCommon.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Views.PopulateTPOViews", "")
    End Sub
    ''' <summary>
    ''' Replaces the [PROJECT] token first and then [ACTIVITY], so "[PROJECT] and [ACTIVITY]" with
    ''' titles "Client" and "Task" becomes "Client and Task"; names with no token come back
    ''' unchanged. GetViewXML compares against the same calls, so both sides must see the same
    ''' settings.
    ''' </summary>
    Public Function GetActualViewName(ByVal strViewName As String) As String
10:     Dim strOut As String
20:     On Error GoTo ErrHandler
30:     strOut = Replace(strViewName, VIEW_PROJECT, TeamTimeSheetCommon.mGlobalVariables.objMySettings.ProjectTitle)
40:     strOut = Replace(strOut, VIEW_ACTIVITY, TeamTimeSheetCommon.mGlobalVariables.objMySettings.ActivityTitle)
50:     GetActualViewName = strOut
60:     Exit Function
' On an error the return value is never assigned, so the function returns Nothing.
ErrHandler:
70:     TeamTimeSheetCommon.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Main.GetActualViewName", "")
    End Function
    ''' <summary>
    ''' Registers the add-in's user properties as folder fields so view XML can refer to them. It
    ''' creates a throwaway appointment or task matching the folder's default item type, adds each
    ''' property with the add-to-folder flag set to True, saves the item and then deletes it.
    ''' Folders of any other type leave itemTask as Nothing and nothing happens. The property adds
    ''' run under Resume Next, so one property that fails to add does not stop the rest.
    ''' </summary>
    Public Sub AddTPOFieldsToOutlookFolder(ByVal oufFolder As Microsoft.Office.Interop.Outlook.MAPIFolder)
10:     On Error GoTo ErrHandler
20:     Dim itemTask As Object = Nothing
30:     Dim upNew As Microsoft.Office.Interop.Outlook.UserProperty
40:     On Error Resume Next
50:     If oufFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem Then
            '.Items.Add returns an object as we are doing late binding
60:         itemTask = oufFolder.Items.Add("IPM.APPOINTMENT")
70:     ElseIf oufFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem Then
80:         itemTask = oufFolder.Items.Add("IPM.TASK")
90:     End If
100:    Err.Clear()
110:    On Error GoTo ErrHandler
120:    If Not itemTask Is Nothing Then
130:        On Error Resume Next
140:        upNew = itemTask.UserProperties.Add("ProjectValue", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, True)
150:        upNew = itemTask.UserProperties.Add("ActivityValue", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, True)
160:        TeamTimeSheetCommon.mCustomFields.SaveCustomFieldsToFolder(itemTask)
170:        upNew = itemTask.UserProperties.Add("BillableHours", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, True)
180:        upNew = itemTask.UserProperties.Add("ReportedDate", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olDateTime, True)
190:        upNew = itemTask.UserProperties.Add("Reported Date", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, True)
200:        upNew = itemTask.UserProperties.Add("ReportedID", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, True)
210:        upNew = itemTask.UserProperties.Add("ReportedIDHidden", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, True)
220:        upNew = itemTask.UserProperties.Add("Reported", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olYesNo, True)
230:        upNew = itemTask.UserProperties.Add("ReportedBy", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, True)
240:        On Error Resume Next
250:        itemTask.save()
260:        itemTask.Delete()
270:        Err.Clear()
280:    End If
290:    itemTask = Nothing
300:    Exit Sub
ErrHandler:
310:    TeamTimeSheetCommon.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Views.AddTPOFieldsToOutlookFolder", "")
    End Sub
    ''' <summary>
    ''' Only the two calendar-named views become calendar views; every other name, including unknown
    ''' ones, gets a table view. Those two names contain no tokens, so raw and resolved names
    ''' compare alike.
    ''' </summary>
    Public Function GetViewTypeIndex(ByVal strViewName As String) As Microsoft.Office.Interop.Outlook.OlViewType
        Select Case strViewName
            Case VIEW_REPORTED_ITEMS_CAL, VIEW_UNREPORTED_ITEMS_CAL
                Return Microsoft.Office.Interop.Outlook.OlViewType.olCalendarView
            Case Else
                Return Microsoft.Office.Interop.Outlook.OlViewType.olTableView
        End Select
    End Function
    ''' <summary>
    ''' Does nothing for folders whose default item type is neither appointment nor task. The lookup
    ''' by name raises an error when the view is absent; Resume Next swallows it and leaves vwNew as
    ''' Nothing, which is the signal to build the view. Creation first tries a view shared with
    ''' everyone on the folder and falls back to a private one if that add fails. ViewName must be
    ''' the resolved name, since GetViewXML matches against resolved names; an unmatched name yields
    ''' an empty XML string.
    ''' </summary>
    Public Sub LoadView(ByRef oufFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, ByVal ViewName As String)
10:     Dim vwNew As Microsoft.Office.Interop.Outlook.View
20:     Dim vwsAll As Microsoft.Office.Interop.Outlook.Views
30:     Dim strViewXML As String
40:     Dim lngViewTypeIndex As Microsoft.Office.Interop.Outlook.OlViewType
50:     Dim blnValidFolder As Boolean = False

60:     On Error GoTo ErrHandler
70:     If oufFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem Or oufFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem Then
80:         blnValidFolder = True
90:     End If
100:    If blnValidFolder = False Then Exit Sub

110:    vwsAll = oufFolder.Views
        'check if this view exists already
120:    On Error Resume Next
130:    vwNew = vwsAll.Item(ViewName)
140:    Err.Clear()

150:    On Error GoTo ErrHandler
160:    If vwNew Is Nothing Then
            'didn't find the view
170:        lngViewTypeIndex = GetViewTypeIndex(ViewName)
            'create a new one
            'attempt to create a view which is shared with everyone in this folder
180:        On Error Resume Next
190:        vwNew = vwsAll.Add(ViewName, lngViewTypeIndex, Microsoft.Office.Interop.Outlook.OlViewSaveOption.olViewSaveOptionThisFolderEveryone)
200:        Err.Clear()
210:        If vwNew Is Nothing Then
                'attempt to create a view only for me in this folder
220:            On Error Resume Next
230:            vwNew = vwsAll.Add(ViewName, lngViewTypeIndex, Microsoft.Office.Interop.Outlook.OlViewSaveOption.olViewSaveOptionThisFolderOnlyMe)
240:            Err.Clear()
250:        End If
260:        If Not vwNew Is Nothing Then
                ' Fields are registered before the XML is assigned, so the fields the view
                ' definition refers to are already defined on the folder.
                AddTPOFieldsToOutlookFolder(oufFolder)
                'load the folder specific view definition
270:            strViewXML = GetViewXML(oufFolder, ViewName)
280:            vwNew.XML = ReplaceProjectTask(strViewXML)
                ' Save and Apply share one Resume Next, so a failed Save still lets Apply switch
                ' the folder to the new view.
                On Error Resume Next
290:            vwNew.Save()
                vwNew.Apply()
300:            Err.Clear()
310:        End If
320:    Else
            'just calling Apply will reset the sort within the view
            'to what is stored within the view object
330:        On Error Resume Next
340:        vwNew.Apply()
350:        Err.Clear()
360:    End If
370:    vwNew = Nothing
380:    Exit Sub
ErrHandler:
390:    TeamTimeSheetCommon.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Views.LoadView", "")
    End Sub
    ''' <summary>
    ''' Rewrites the view XML by swapping element text that is exactly Project or Activity for the
    ''' configured titles, e.g. "&gt;Project&lt;" becomes "&gt;Client&lt;" when ProjectTitle is
    ''' "Client". A blank or whitespace-only title leaves the default text in place, so no element
    ''' is emptied.
    ''' </summary>
    Private Function ReplaceProjectTask(ByVal strViewXML As String) As String
        Dim strOut As String
        strOut = strViewXML
        If Trim(TeamTimeSheetCommon.mGlobalVariables.objMySettings.ProjectTitle) <> "" Then
            ' Only text bounded by > and < is matched, so attribute values or longer words that
            ' merely contain Project are left untouched.
            strOut = Replace(strOut, ">Project<", ">" & TeamTimeSheetCommon.mGlobalVariables.objMySettings.ProjectTitle & "<")
        End If
        If Trim(TeamTimeSheetCommon.mGlobalVariables.objMySettings.ActivityTitle) <> "" Then
            strOut = Replace(strOut, ">Activity<", ">" & TeamTimeSheetCommon.mGlobalVariables.objMySettings.ActivityTitle & "<")
        End If
        ReplaceProjectTask = strOut
    End Function
    ''' <summary>
    ''' Looks the view up by name with errors suppressed, so a missing view is not an error and
    ''' nothing is deleted; only a failure reading Views or in Delete itself reaches the handler.
    ''' </summary>
    Private Sub DeleteView(ByRef oufFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, ByVal strViewName As String)
10:     On Error GoTo ErrHandler
20:     Dim vwNew As Microsoft.Office.Interop.Outlook.View
30:     Dim vwsAll As Microsoft.Office.Interop.Outlook.Views
60:     vwsAll = oufFolder.Views
70:     On Error Resume Next
80:     vwNew = vwsAll.Item(strViewName)
90:     Err.Clear()
100:    On Error GoTo ErrHandler
110:    If Not vwNew Is Nothing Then
120:        vwNew.Delete()
130:    End If
140:    vwNew = Nothing
150:    vwsAll = Nothing
160:    Exit Sub
ErrHandler:
170:    TeamTimeSheetCommon.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Views.DeleteView", "")
    End Sub
    'these views are defined as resources
    Private Function GetViewXML(ByRef oufFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, ByVal ViewID As String) As String
10:     Dim strXML As String = ""
20:     On Error GoTo ErrHandler
30:     If Trim(ViewID) <> "" Then
40:         If oufFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem Then
50:             Select Case ViewID
                    ' Appointment folders map each view name to an appointment-specific XML
                    ' resource. Tokenised cases call GetActualViewName at match time, so resources
                    ' stored under the default wording still match whatever titles are configured.
                    ' Select Case takes the first matching case, so if ProjectTitle and
                    ' ActivityTitle were both "Work", a request for "Work" returns the Project
                    ' resource, not Activity. Blank IDs, unknown names and other folder types all
                    ' give an empty string.
                    Case VIEW_REPORTED_ID
60:                     strXML = My.Resources.Appointment.Reported_ID.ToString
70:                 Case VIEW_REPORTED_STATE
80:                     strXML = My.Resources.Appointment.Reported_State.ToString
90:                 Case GetActualViewName(VIEW_PROJECT_ACTIVITY)
100:                    strXML = My.Resources.Appointment.Project_and_Activity.ToString
110:                Case GetActualViewName(VIEW_PROJECT)
120:                    strXML = My.Resources.Appointment.Project.ToString
130:                Case GetActualViewName(VIEW_ACTIVITY)
140:                    strXML = My.Resources.Appointment.Activity.ToString
150:                Case VIEW_REPORTED_DATE
160:                    strXML = My.Resources.Appointment.Reported_Date__Filtered_.ToString
170:                Case VIEW_DUE_DATE
180:                    strXML = My.Resources.Appointment.Due_Date.ToString
190:                Case GetActualViewName(VIEW_EMPTY_PROJECT)
200:                    strXML = My.Resources.Appointment.Items_without_Project__Filtered_.ToString
210:                Case GetActualViewName(VIEW_EMPTY_ACTIVITY)
220:                    strXML = My.Resources.Appointment.Items_without_Activity__Filtered_.ToString
230:                Case GetActualViewName(VIEW_EMPTY_PROJECT_ACTIVITY)
240:                    strXML = My.Resources.Appointment.Items_Without_Project_and_Activity__Filtered_.ToString
250:                Case VIEW_REPORTED_ITEMS
260:                    strXML = My.Resources.Appointment.Reported_Items__Filtered_.ToString
270:                Case VIEW_UNREPORTED_ITEMS
280:                    strXML = My.Resources.Appointment.Unreported_Items__Filtered_.ToString
290:                Case VIEW_REPORTED_ITEMS_CAL
300:                    strXML = My.Resources.Appointment.Calendar_view_of_Reported_Items__Filtered_.ToString
310:                Case VIEW_UNREPORTED_ITEMS_CAL
320:                    strXML = My.Resources.Appointment.Calendar_view_of_Unreported_Items__Filtered_.ToString
330:                Case Else
340:                    strXML = ""
350:            End Select
            ElseIf oufFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem Then
360:            Select Case ViewID
                    ' Task folders use the parallel set of resources whose names start with T,
                    ' with the same case order and the same resolved-name matching as the
                    ' appointment branch.
                    Case VIEW_REPORTED_ID
370:                    strXML = My.Resources.Task.TReported_ID.ToString
380:                Case VIEW_REPORTED_STATE
390:                    strXML = My.Resources.Task.TReported_State.ToString
400:                Case GetActualViewName(VIEW_PROJECT_ACTIVITY)
410:                    strXML = My.Resources.Task.TProject_and_Activity.ToString
420:                Case GetActualViewName(VIEW_PROJECT)
430:                    strXML = My.Resources.Task.TProject.ToString
440:                Case GetActualViewName(VIEW_ACTIVITY)
450:                    strXML = My.Resources.Task.TActivity.ToString
460:                Case VIEW_REPORTED_DATE
470:                    strXML = My.Resources.Task.TReported_Date__Filtered_.ToString
480:                Case VIEW_DUE_DATE
490:                    strXML = My.Resources.Task.TDue_Date.ToString
500:                Case GetActualViewName(VIEW_EMPTY_PROJECT)
510:                    strXML = My.Resources.Task.TItems_without_Project__Filtered_.ToString
520:                Case GetActualViewName(VIEW_EMPTY_ACTIVITY)
530:                    strXML = My.Resources.Task.TItems_without_Activity__Filtered_.ToString
540:                Case GetActualViewName(VIEW_EMPTY_PROJECT_ACTIVITY)
550:                    strXML = My.Resources.Task.TItems_Without_Project_and_Activity__Filtered_.ToString
560:                Case VIEW_REPORTED_ITEMS
570:                    strXML = My.Resources.Task.TReported_Items__Filtered_.ToString
580:                Case VIEW_UNREPORTED_ITEMS
590:                    strXML = My.Resources.Task.TUnreported_Items__Filtered_.ToString
600:                Case VIEW_REPORTED_ITEMS_CAL
610:                    strXML = My.Resources.Task.TCalendar_view_of_Reported_Items__Filtered_.ToString
620:                Case VIEW_UNREPORTED_ITEMS_CAL
630:                    strXML = My.Resources.Task.TCalendar_view_of_Unreported_Items__Filtered_.ToString
640:                Case Else
650:                    strXML = ""
660:            End Select
            Else
670:            strXML = ""
680:        End If
690:    End If
700:    GetViewXML = strXML
710:    Exit Function
' If reading a resource fails, the return value was never set and the function returns Nothing
' rather than an empty string.
ErrHandler:
720:    TeamTimeSheetCommon.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Views.GetViewXML", "")
    End Function
    ''' <summary>
    ''' Removes views whose names still use the default wording: an exact "Project and Activity",
    ''' "Project" or "Activity", or any name containing "Items without". That substring test also
    ''' matches the current filtered views such as "Items without Client (Filtered)", and with
    ''' ProjectTitle set to "Project" the live project view resolves to "Project" too. Those views
    ''' are removed as well, and LoadView rebuilds any of them the next time it is asked for that
    ''' name. Names that match nothing leave blnShouldDelete at its default False.
    ''' </summary>
    Public Sub DeleteOrphanedViews(ByRef oufFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, ByVal strViewName As String)
10:     On Error GoTo ErrHandler
20:     Dim blnShouldDelete As Boolean
30:     Select Case strViewName
            Case "Project and Activity"
40:             blnShouldDelete = True
50:         Case "Project"
60:             blnShouldDelete = True
70:         Case "Activity"
80:             blnShouldDelete = True
90:         Case Else
100:            If InStr(strViewName, "Items without") > 0 Then
110:                blnShouldDelete = True
120:            End If
130:    End Select
140:    If blnShouldDelete Then
150:        DeleteView(oufFolder, strViewName)
160:    End If
170:    Exit Sub
ErrHandler:
180:    TeamTimeSheetCommon.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Views.DeleteOrphanedViews", "")
    End Sub
End Module
