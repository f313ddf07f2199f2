' The add-in's saved Outlook views, adapted from the database twin's add-in (038) to this library's
' list class (PersonalTimeSheetCommonSP.cSingleList).
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop
Imports PeldeNor.PersonalTimeSheetCommon

Module mViews

    ''' <summary>
    ''' Each constant is the name the view carries in Outlook; the [PROJECT] and [ACTIVITY]
    ''' placeholders are replaced with the configured titles by GetActualViewName before use.
    ''' </summary>
    Public Const VIEW_REPORTED_ID As String = "Reported ID"
    Public Const VIEW_REPORTED_STATE As String = "Reported State"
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
    ''' Rebuilt by PopulateTPOViews; its keys are actual view names, so they reflect the titles
    ''' at the time it last ran.
    ''' </summary>
    Public objViewList As cSingleList

    ''' <summary>
    ''' Stored view XML uses the literal text "Project" and "Activity" between tags. With
    ''' ProjectTitle "Client", "&gt;Project&lt;" becomes "&gt;Client&lt;". Element text such as
    ''' "&gt;Project and Activity&lt;" is not matched, and a blank title leaves the text
    ''' unchanged.
    ''' </summary>
    Private Function ReplaceProjectTask(ByVal strViewXML As String) As String

        ReplaceProjectTask = strViewXML

        If Trim(objMySettings.ProjectTitle) <> "" Then
            ReplaceProjectTask = Replace(ReplaceProjectTask, ">Project<", ">" & objMySettings.ProjectTitle & "<")
        End If
        If Trim(objMySettings.ActivityTitle) <> "" Then
            ReplaceProjectTask = Replace(ReplaceProjectTask, ">Activity<", ">" & objMySettings.ActivityTitle & "<")
        End If
    End Function

    ''' <summary>
    ''' Only appointment and task folders are handled. A missing view is created from the stored
    ''' XML; an existing view is only applied, and its XML is never rewritten here.
    ''' </summary>
    Public Sub LoadView(ByRef oufFolder As MAPIFolder, ByVal ViewName As String)
10:         Dim objView As View
20:         Dim Views As Views
30:         Dim strXML As String
40:         Dim eViewType As OlViewType
50:         Dim blnSupported As Boolean = False

60:         On Error GoTo L0

70:         If oufFolder.DefaultItemType = OlItemType.olAppointmentItem Or oufFolder.DefaultItemType = OlItemType.olTaskItem Then
80:             blnSupported = True
90:         End If

100:        If Not blnSupported Then Exit Sub

110:        Views = oufFolder.Views

120:        On Error Resume Next
130:        objView = Views.Item(ViewName)
140:        Err.Clear()
150:        On Error GoTo L0
160:        If objView Is Nothing Then
            'FEB 20, 2015
170:            eViewType = GetViewTypeIndex(ViewName)
180:            On Error Resume Next
190:            objView = Views.Add(ViewName, eViewType, OlViewSaveOption.olViewSaveOptionThisFolderEveryone)
200:            Err.Clear()
210:            If objView Is Nothing Then
220:                On Error Resume Next
230:                objView = Views.Add(ViewName, eViewType, OlViewSaveOption.olViewSaveOptionThisFolderOnlyMe)
240:                Err.Clear()
250:            End If

260:            If objView Is Nothing = False Then
                ' The custom fields are added to the folder before the new view's XML is set
                ' and saved.
                AddTPOFieldsToOutlookFolder(oufFolder)
270:                strXML = GetViewXML(oufFolder, ViewName)
280:                objView.XML = ReplaceProjectTask(strXML)
                ' Save and Apply failures are ignored; the view stays created either way.
                On Error Resume Next
290:                objView.Save()
                objView.Apply()
300:                Err.Clear()
310:            End If

320:        Else
330:            On Error Resume Next
340:            objView.Apply()
350:            Err.Clear()
360:        End If

370:        objView = Nothing

380:        Exit Sub

' Only errors raised outside the Resume Next sections reach the global handler, with Erl giving
' the label line.
L0:
390:        subGlobalErrorHandler(Err, Erl, "Views.LoadView", "")

    End Sub

    ''' <summary>
    ''' A view that does not exist is skipped, not treated as an error, because a failed lookup
    ''' leaves objView as Nothing.
    ''' </summary>
    Private Sub DeleteView(ByRef oufFolder As MAPIFolder, ByVal strViewName As String)

10:         On Error GoTo L0

20:         Dim objView As View
30:         Dim Views As Views

60:         Views = oufFolder.Views
70:         On Error Resume Next
80:         objView = Views.Item(strViewName)
90:         Err.Clear()
100:        On Error GoTo L0
110:        If objView Is Nothing = False Then
120:            objView.Delete()
130:        End If
140:        objView = Nothing
150:        Views = Nothing

160:        Exit Sub

L0:
170:        subGlobalErrorHandler(Err, Erl, "Views.DeleteView", "")
    End Sub

    ''' <summary>
    ''' ViewID must be the actual view name. Placeholder names are compared after title
    ''' substitution, so a name built from older titles finds no XML. A blank name, an unknown
    ''' name or another folder type gives an empty string.
    ''' </summary>
    Private Function GetViewXML(ByRef oufFolder As MAPIFolder, ByVal ViewID As String) As String
10:         Dim strView As String = ""
20:         On Error GoTo L0

30:         If Trim(ViewID) <> "" Then

40:             If oufFolder.DefaultItemType = OlItemType.olAppointmentItem Then

50:                 Select Case ViewID
                    Case VIEW_REPORTED_ID
60:                         strView = My.Resources.Appointment.Reported_ID.ToString
70:                     Case VIEW_REPORTED_STATE
80:                         strView = My.Resources.Appointment.Reported_State.ToString
90:                     Case GetActualViewName(VIEW_PROJECT_ACTIVITY)
100:                        strView = My.Resources.Appointment.Project_and_Activity.ToString
110:                    Case GetActualViewName(VIEW_PROJECT)
120:                        strView = My.Resources.Appointment.Project.ToString
130:                    Case GetActualViewName(VIEW_ACTIVITY)
140:                        strView = My.Resources.Appointment.Activity.ToString
150:                    Case VIEW_REPORTED_DATE
160:                        strView = My.Resources.Appointment.Reported_Date__Filtered_.ToString
170:                    Case VIEW_DUE_DATE
180:                        strView = My.Resources.Appointment.Due_Date.ToString
190:                    Case GetActualViewName(VIEW_EMPTY_PROJECT)
200:                        strView = My.Resources.Appointment.Items_without_Project__Filtered_.ToString
210:                    Case GetActualViewName(VIEW_EMPTY_ACTIVITY)
220:                        strView = My.Resources.Appointment.Items_without_Activity__Filtered_.ToString
230:                    Case GetActualViewName(VIEW_EMPTY_PROJECT_ACTIVITY)
240:                        strView = My.Resources.Appointment.Items_Without_Project_and_Activity__Filtered_.ToString
250:                    Case VIEW_REPORTED_ITEMS
260:                        strView = My.Resources.Appointment.Reported_Items__Filtered_.ToString
270:                    Case VIEW_UNREPORTED_ITEMS
280:                        strView = My.Resources.Appointment.Unreported_Items__Filtered_.ToString
290:                    Case VIEW_REPORTED_ITEMS_CAL
300:                        strView = My.Resources.Appointment.Calendar_view_of_Reported_Items__Filtered_.ToString
310:                    Case VIEW_UNREPORTED_ITEMS_CAL
320:                        strView = My.Resources.Appointment.Calendar_view_of_Unreported_Items__Filtered_.ToString
330:                    Case Else
340:                        strView = ""
350:                End Select
            ElseIf oufFolder.DefaultItemType = OlItemType.olTaskItem Then

360:                Select Case ViewID
                    ' Task folders use the same set of view names, mapped to the T-prefixed
                    ' resources.
                    Case VIEW_REPORTED_ID
370:                        strView = My.Resources.Task.TReported_ID.ToString
380:                    Case VIEW_REPORTED_STATE
390:                        strView = My.Resources.Task.TReported_State.ToString
400:                    Case GetActualViewName(VIEW_PROJECT_ACTIVITY)
410:                        strView = My.Resources.Task.TProject_and_Activity.ToString
420:                    Case GetActualViewName(VIEW_PROJECT)
430:                        strView = My.Resources.Task.TProject.ToString
440:                    Case GetActualViewName(VIEW_ACTIVITY)
450:                        strView = My.Resources.Task.TActivity.ToString
460:                    Case VIEW_REPORTED_DATE
470:                        strView = My.Resources.Task.TReported_Date__Filtered_.ToString
480:                    Case VIEW_DUE_DATE
490:                        strView = My.Resources.Task.TDue_Date.ToString
500:                    Case GetActualViewName(VIEW_EMPTY_PROJECT)
510:                        strView = My.Resources.Task.TItems_without_Project__Filtered_.ToString
520:                    Case GetActualViewName(VIEW_EMPTY_ACTIVITY)
530:                        strView = My.Resources.Task.TItems_without_Activity__Filtered_.ToString
540:                    Case GetActualViewName(VIEW_EMPTY_PROJECT_ACTIVITY)
550:                        strView = My.Resources.Task.TItems_Without_Project_and_Activity__Filtered_.ToString
560:                    Case VIEW_REPORTED_ITEMS
570:                        strView = My.Resources.Task.TReported_Items__Filtered_.ToString
580:                    Case VIEW_UNREPORTED_ITEMS
590:                        strView = My.Resources.Task.TUnreported_Items__Filtered_.ToString
600:                    Case VIEW_REPORTED_ITEMS_CAL
610:                        strView = My.Resources.Task.TCalendar_view_of_Reported_Items__Filtered_.ToString
620:                    Case VIEW_UNREPORTED_ITEMS_CAL
630:                        strView = My.Resources.Task.TCalendar_view_of_Unreported_Items__Filtered_.ToString
640:                    Case Else
650:                        strView = ""
660:                End Select

            Else
670:                strView = ""

680:            End If

690:        End If

700:        GetViewXML = strView

710:        Exit Function

L0:
720:        subGlobalErrorHandler(Err, Erl, "Views.GetViewXML", "")

    End Function

    ''' <summary>
    ''' A throwaway item carries the user properties with AddToFolderFields set to True. It is
    ''' saved and then deleted, so only the folder field definitions remain. Every step runs
    ''' under Resume Next, so a failed step is skipped silently.
    ''' </summary>
    Public Sub AddTPOFieldsToOutlookFolder(ByVal oufFolder As MAPIFolder)
10:         On Error GoTo L0
        Dim objItem As Object

20:         objItem = Nothing

40:         On Error Resume Next

50:         If oufFolder.DefaultItemType = OlItemType.olAppointmentItem Then
60:             objItem = oufFolder.Items.Add("IPM.APPOINTMENT")
70:         ElseIf oufFolder.DefaultItemType = OlItemType.olTaskItem Then
80:             objItem = oufFolder.Items.Add("IPM.TASK")
90:         End If

100:        Err.Clear()

110:        On Error GoTo L0

120:        If Not objItem Is Nothing Then
130:            On Error Resume Next

            ' "ReportedDate" (date) and "Reported Date" (text) are two separate properties
            ' that differ only by the space.
            Dim objProp As UserProperty

140:            objProp = objItem.UserProperties.Add("ProjectValue", OlUserPropertyType.olText, True)
150:            objProp = objItem.UserProperties.Add("ActivityValue", OlUserPropertyType.olText, True)

160:            mCustomFields.SaveCustomFieldsToFolder(objItem)

            '*************** NOVEMBER 4,2016 Billable - Start ******************
170:            objProp = objItem.UserProperties.Add("BillableHours", OlUserPropertyType.olText, True)
            '*************** NOVEMBER 4,2016 Billable - End *******************

180:            objProp = objItem.UserProperties.Add("ReportedDate", OlUserPropertyType.olDateTime, True)

            'END MAY 13, 2015
190:            objProp = objItem.UserProperties.Add("Reported Date", OlUserPropertyType.olText, True)
            'END MAY 13, 2015
200:            objProp = objItem.UserProperties.Add("ReportedID", OlUserPropertyType.olText, True)

210:            objProp = objItem.UserProperties.Add("ReportedIDHidden", OlUserPropertyType.olText, True)
220:            objProp = objItem.UserProperties.Add("Reported", OlUserPropertyType.olYesNo, True)

240:            On Error Resume Next
250:            objItem.save()
260:            objItem.Delete()

270:            Err.Clear()

280:        End If

290:        objItem = Nothing

300:        Exit Sub

L0:
310:        subGlobalErrorHandler(Err, Erl, "Views.AddTPOFieldsToOutlookFolder", "")

    End Sub

    ''' <summary>
    ''' With ProjectTitle "Client" and ActivityTitle "Phase", "Items without [PROJECT] and
    ''' [ACTIVITY] (Filtered)" becomes "Items without Client and Phase (Filtered)".
    ''' </summary>
    Public Function GetActualViewName(ByVal strViewName As String) As String
10:         Dim strActualName As String
20:         On Error GoTo L0

30:         strActualName = Replace(strViewName, VIEW_PROJECT, mGlobalVariables.objMySettings.ProjectTitle)
40:         strActualName = Replace(strActualName, VIEW_ACTIVITY, mGlobalVariables.objMySettings.ActivityTitle)
50:         GetActualViewName = strActualName

60:         Exit Function
L0:
70:         subGlobalErrorHandler(Err, Erl, "Main.GetActualViewName", "")

    End Function

    ''' <summary>
    ''' Keys are actual names, so this must run again after a title change for lookups to match.
    ''' Equal project and activity titles would make two actual names equal.
    ''' </summary>
    Public Sub PopulateTPOViews()
10:         On Error GoTo L0

20:         objViewList = New cSingleList
30:         With objViewList
40:             .dicList.add(VIEW_REPORTED_ID, mCommonFunctions.GetPair(VIEW_REPORTED_ID))
50:             .dicList.Add(VIEW_REPORTED_STATE, mCommonFunctions.GetPair(VIEW_REPORTED_STATE))
60:             .dicList.Add(GetActualViewName(VIEW_PROJECT_ACTIVITY), mCommonFunctions.GetPair(GetActualViewName(VIEW_PROJECT_ACTIVITY)))
70:             .dicList.Add(GetActualViewName(VIEW_PROJECT), mCommonFunctions.GetPair(GetActualViewName(VIEW_PROJECT)))
80:             .dicList.Add(GetActualViewName(VIEW_ACTIVITY), mCommonFunctions.GetPair(GetActualViewName(VIEW_ACTIVITY)))
90:             .dicList.Add(VIEW_REPORTED_DATE, mCommonFunctions.GetPair(VIEW_REPORTED_DATE))
100:            .dicList.Add(VIEW_DUE_DATE, mCommonFunctions.GetPair(VIEW_DUE_DATE))
110:            .dicList.Add(GetActualViewName(VIEW_EMPTY_PROJECT), mCommonFunctions.GetPair(GetActualViewName(VIEW_EMPTY_PROJECT)))
120:            .dicList.Add(GetActualViewName(VIEW_EMPTY_ACTIVITY), mCommonFunctions.GetPair(GetActualViewName(VIEW_EMPTY_ACTIVITY)))
130:            .dicList.Add(GetActualViewName(VIEW_EMPTY_PROJECT_ACTIVITY), mCommonFunctions.GetPair(GetActualViewName(VIEW_EMPTY_PROJECT_ACTIVITY)))
140:            .dicList.Add(VIEW_REPORTED_ITEMS, mCommonFunctions.GetPair(VIEW_REPORTED_ITEMS))
150:            .dicList.Add(VIEW_UNREPORTED_ITEMS, mCommonFunctions.GetPair(VIEW_UNREPORTED_ITEMS))
160:            .dicList.Add(VIEW_REPORTED_ITEMS_CAL, mCommonFunctions.GetPair(VIEW_REPORTED_ITEMS_CAL))
170:            .dicList.Add(VIEW_UNREPORTED_ITEMS_CAL, mCommonFunctions.GetPair(VIEW_UNREPORTED_ITEMS_CAL))
180:        End With
190:        Exit Sub
L0:
200:        subGlobalErrorHandler(Err, Erl, "Views.PopulateTPOViews", "")

    End Sub

    ''' <summary>
    ''' Only the two calendar-view names produce a calendar view. Every other name, including an
    ''' unknown one, produces a table view.
    ''' </summary>
    Public Function GetViewTypeIndex(ByVal strViewName As String) As OlViewType
        Dim retValue As OlViewType
        Select Case strViewName

            Case VIEW_REPORTED_ITEMS_CAL, VIEW_UNREPORTED_ITEMS_CAL
                retValue = OlViewType.olCalendarView
            Case Else
                retValue = OlViewType.olTableView
        End Select

        GetViewTypeIndex = retValue
    End Function

    ''' <summary>
    ''' This matches the views named with the default "Project" and "Activity" wording, and any
    ''' name that contains "Items without". That includes the "Items without" views built from
    ''' the current titles. Any other name is left alone.
    ''' </summary>
    Public Sub DeleteOrphanedViews(ByRef oufFolder As MAPIFolder, ByVal strViewName As String)

10:         On Error GoTo L4
20:         Dim blnIsOrphaned As Boolean
30:         Select Case strViewName
            Case "Project and Activity"
40:                 blnIsOrphaned = True
50:             Case "Project"
60:                 blnIsOrphaned = True
70:             Case "Activity"
80:                 blnIsOrphaned = True
90:             Case Else
100:                If InStr(strViewName, "Items without") > 0 Then
110:                    blnIsOrphaned = True
120:                End If
130:        End Select
140:        If blnIsOrphaned Then
150:            DeleteView(oufFolder, strViewName)
160:        End If
170:        Exit Sub
L4:
180:        subGlobalErrorHandler(Err, Erl, "Views.DeleteOrphanedViews", "")
    End Sub

End Module
