' Sets up Outlook folder views for the issue tracker by mapping view names to enNotification
' values, whose text from mNotifications.ExtractResourceTextContent becomes each view's XML
' definition. LoadView drives the flow: it finds a view by name or creates a table view, first
' registers the needed custom fields on the folder through a throwaway post item, then writes the
' XML and applies the view. PopulateTPOViews fills the shared objViewList with view names, and the
' PUBLISHED_ constants name the fields for the generic view type. Each routine sends unexpected
' errors to subGlobalErrorHandler along with the numeric line label from Erl, while expected
' Outlook failures are swallowed with On Error Resume Next.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports PeldeNor.IssueTrackerHelper

Module mViews

    '+++++++++++++++++++++++++++++++++++++++++++++
    'Release 4.200
    '+++++++++++++++++++++++++++++++++++++++++++++
    'Define the Views names
    Public Const VIEW_ID_DESC As String = "Mails with SharePoint Ticket ID"
    Public Const VIEW_LIST_DESC As String = "Mails grouped by SharePoint Ticket List"
    Public Const VIEW_SITE_DESC As String = "Mails grouped by SharePoint Ticket Site"
    Public Const VIEW_SITE_LIST_DESC As String = "Mails grouped by SharePoint Ticket Site and List"
    Public Const VIEW_TICKET_ASSIGNED_TO_DESC As String = "Assigned To"
    Public Const VIEW_TICKET_CATEGORIES_TYPES_DESC As String = "Categories and Types"
    Public Const VIEW_TICKET_COMPANIES_DESC As String = "Companies"
    Public Const VIEW_TICKET_SLAS_DESC As String = "Service Levels"
    Public Const VIEW_TICKET_SHAREPOINT_LISTS_DESC As String = "SharePoint Lists"
    Public Const VIEW_TICKET_ID_DESC As String = "Ticket ID"
    Public Const VIEW_TICKET_STATUS_DESC As String = "Ticket Status"
    Public Const VIEW_KB_AUTHORS_DESC As String = "Authors"
    ''' <summary>
    ''' This has the same text as VIEW_TICKET_CATEGORIES_TYPES_DESC, so GetViewID resolves this name
    ''' to FormViewTicketCategoriesTypes and PopulateTPOViews lists it only once.
    ''' </summary>
    Public Const VIEW_KB_CATEGORIES_TYPES_DESC As String = "Categories and Types"
    Public Const VIEW_KB_ID_DESC As String = "KB Articles ID"

    ''' <summary>
    ''' These are the names of the text user properties that AddTPOFieldsToOutlookFolder registers
    ''' on a folder for the Generic view type.
    ''' </summary>
    Public Const PUBLISHED_SITE As String = "TicketSite"
    Public Const PUBLISHED_LIST As String = "TicketList"
    Public Const PUBLISHED_LIST2 As String = "TicketList2"
    Public Const PUBLISHED_ID As String = "TicketID"

    ''' <summary>
    ''' Chooses which field set AddTPOFieldsToOutlookFolder registers; Generic is 0, which is the
    ''' default of that method's optional parameter.
    ''' </summary>
    Public Enum enFolderViewType
        Generic
        DraftTicket
        DraftKB
    End Enum

    ''' <summary>
    ''' Holds the view names set by PopulateTPOViews; it stays Nothing until that routine runs and
    ''' is replaced by a fresh list on each call.
    ''' </summary>
    Public objViewList As cSingleList


    ''' <summary>
    ''' Maps a view name to the enNotification that GetViewXML turns into view XML. Only mail and
    ''' post folders are matched; for any other folder, an unknown name or an error, the enum's
    ''' default value is returned, so a calendar folder asked for "Ticket ID" does not get
    ''' FormViewTicketID.
    ''' </summary>
    Private Function GetViewID(ByVal oufFolder As Outlook.MAPIFolder, ByVal strViewDesc As String) As enNotification
10:     On Error GoTo HandleError

30:     If (oufFolder.DefaultItemType = Outlook.OlItemType.olMailItem) Or _
            (oufFolder.DefaultItemType = Outlook.OlItemType.olPostItem) Then
40:         Select Case strViewDesc
                Case VIEW_ID_DESC
50:                 GetViewID = enNotification.FormView_ID

                Case VIEW_LIST_DESC
70:                 GetViewID = enNotification.FormView_List

                Case VIEW_SITE_DESC
90:                 GetViewID = enNotification.FormView_Site

                Case VIEW_SITE_LIST_DESC
110:                GetViewID = enNotification.FormView_Site_List

                Case VIEW_TICKET_ASSIGNED_TO_DESC
130:                GetViewID = enNotification.FormViewAssignedTo

                ' Matching on the literal text also catches VIEW_KB_CATEGORIES_TYPES_DESC, which
                ' has the same value.
                Case "Categories and Types"
150:                GetViewID = enNotification.FormViewTicketCategoriesTypes

                Case VIEW_TICKET_COMPANIES_DESC
170:                GetViewID = enNotification.FormViewTicketCompanies

                Case VIEW_TICKET_SLAS_DESC
190:                GetViewID = enNotification.FormViewTicketSla

                Case VIEW_TICKET_SHAREPOINT_LISTS_DESC
210:                GetViewID = enNotification.FormViewTicketSharePointLists

                Case VIEW_TICKET_ID_DESC
230:                GetViewID = enNotification.FormViewTicketID

                ' Ticket Status is resolved here but has no entry in PopulateTPOViews.
                Case VIEW_TICKET_STATUS_DESC
250:                GetViewID = enNotification.FormViewTicketStatus

                Case VIEW_KB_AUTHORS_DESC
270:                GetViewID = enNotification.FormViewKBAuthors

                Case VIEW_KB_ID_DESC
310:                GetViewID = enNotification.FormViewKBId

            End Select
        End If
330:    Exit Function

' Erl returns the most recent numeric line label reached, which lets the handler report where in
' the routine the error occurred.
HandleError:
350:    subGlobalErrorHandler(Err, Erl, "Views.GetViewID", "")
    End Function

    ''' <summary>
    ''' Rebuilds objViewList with twelve view names, each stored as both key and value; the shared
    ''' "Categories and Types" caption is added only once.
    ''' </summary>
    Public Sub PopulateTPOViews()

10:     On Error GoTo HandleError

20:     objViewList = New cSingleList
30:     With objViewList
40:         .dicList.Add(VIEW_ID_DESC, VIEW_ID_DESC)
50:         .dicList.Add(VIEW_LIST_DESC, VIEW_LIST_DESC)
60:         .dicList.Add(VIEW_SITE_DESC, VIEW_SITE_DESC)
70:         .dicList.Add(VIEW_SITE_LIST_DESC, VIEW_SITE_LIST_DESC)
80:         .dicList.Add(VIEW_TICKET_ASSIGNED_TO_DESC, VIEW_TICKET_ASSIGNED_TO_DESC)
90:         .dicList.Add("Categories and Types", "Categories and Types")
100:        .dicList.Add(VIEW_TICKET_COMPANIES_DESC, VIEW_TICKET_COMPANIES_DESC)
110:        .dicList.Add(VIEW_TICKET_SLAS_DESC, VIEW_TICKET_SLAS_DESC)
120:        .dicList.Add(VIEW_TICKET_SHAREPOINT_LISTS_DESC, VIEW_TICKET_SHAREPOINT_LISTS_DESC)
130:        .dicList.Add(VIEW_TICKET_ID_DESC, VIEW_TICKET_ID_DESC)
140:        .dicList.Add(VIEW_KB_AUTHORS_DESC, VIEW_KB_AUTHORS_DESC)
160:        .dicList.Add(VIEW_KB_ID_DESC, VIEW_KB_ID_DESC)
        End With

180:    Exit Sub
HandleError:
190:    subGlobalErrorHandler(Err, Erl, "Views.PopulateTPOViews", "")
    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++
    'Release 4.200
    '+++++++++++++++++++++++++++++++++++++++++++++
    'This has been moved from mSharePointIntegartion to here
    'In addition, the fields have been completed
    Public Sub AddTPOFieldsToOutlookFolder(ByVal oufFolder As Outlook.MAPIFolder, _
                                       Optional ByVal FolderViewType As enFolderViewType = 0)
        ' A temporary post item is created only when the folder's default item type is mail; for
        ' post or other folders this stays Nothing and the routine does nothing. It is declared As
        ' Object, so the calls on it are late bound, which Option Strict Off permits.
        Dim objItem As Object 'Outlook.MailItem
        Dim obcUP As Outlook.UserProperty

10:     On Error GoTo HandleError
20:     objItem = Nothing
30:     obcUP = Nothing
40:     On Error Resume Next
50:     If oufFolder.DefaultItemType = Outlook.OlItemType.olMailItem Then
60:         objItem = oufFolder.Items.Add("IPM.POST")
        End If
80:     Err.Clear()

        'Populate the propert with data
90:     On Error GoTo HandleError
100:    If Not (objItem Is Nothing) Then
110:        On Error Resume Next
120:        Select Case FolderViewType

                ' Passing True as the third argument of UserProperties.Add also adds each property
                ' to the folder's fields, and those fields outlive the item once it is deleted
                ' below. Every Add runs under Resume Next, so one failing property does not stop
                ' the rest.
                Case enFolderViewType.Generic
                    'Common
130:                obcUP = objItem.UserProperties.Add(PUBLISHED_ID, Outlook.OlUserPropertyType.olText, True)
140:                obcUP = objItem.UserProperties.Add(PUBLISHED_LIST, Outlook.OlUserPropertyType.olText, True)
150:                obcUP = objItem.UserProperties.Add(PUBLISHED_LIST2, Outlook.OlUserPropertyType.olText, True)
160:                obcUP = objItem.UserProperties.Add(PUBLISHED_SITE, Outlook.OlUserPropertyType.olText, True)

                ' Draft tickets get the full ticket field set: mostly text, with Resolved and
                ' Rejected as yes/no and the due, response, received, created, completed and
                ' first-response times as date-time.
                Case enFolderViewType.DraftTicket
180:                obcUP = objItem.UserProperties.Add("Ticket.ID", Outlook.OlUserPropertyType.olText, True)        '4.000
                    obcUP = objItem.UserProperties.Add("Ticket.PrefixCodeID", Outlook.OlUserPropertyType.olText, True)   '5.000
                    obcUP = objItem.UserProperties.Add("Ticket.PrefixCodeIDS", Outlook.OlUserPropertyType.olText, True)   '5.000
190:                obcUP = objItem.UserProperties.Add("Ticket.ProblemCategory", Outlook.OlUserPropertyType.olText, True)
200:                obcUP = objItem.UserProperties.Add("Ticket.ProblemType", Outlook.OlUserPropertyType.olText, True)
210:                obcUP = objItem.UserProperties.Add("Ticket.Importance", Outlook.OlUserPropertyType.olText, True)
220:                obcUP = objItem.UserProperties.Add("Ticket.CallerEmail", Outlook.OlUserPropertyType.olText, True)
230:                obcUP = objItem.UserProperties.Add("Ticket.CallerName", Outlook.OlUserPropertyType.olText, True)
240:                obcUP = objItem.UserProperties.Add("Ticket.CallerPhone", Outlook.OlUserPropertyType.olText, True)
250:                obcUP = objItem.UserProperties.Add("Ticket.CallerMobile", Outlook.OlUserPropertyType.olText, True)
260:                obcUP = objItem.UserProperties.Add("Ticket.CallerCompany", Outlook.OlUserPropertyType.olText, True)
270:                obcUP = objItem.UserProperties.Add("Ticket.CallerAddress", Outlook.OlUserPropertyType.olText, True)
280:                obcUP = objItem.UserProperties.Add("Ticket.Technicians", Outlook.OlUserPropertyType.olText, True)
290:                obcUP = objItem.UserProperties.Add("Ticket.ServiceLevel", Outlook.OlUserPropertyType.olText, True)
300:                obcUP = objItem.UserProperties.Add("Ticket.Status", Outlook.OlUserPropertyType.olText, True)
310:                obcUP = objItem.UserProperties.Add("Ticket.TotalTimeSpent", Outlook.OlUserPropertyType.olText, True)
320:                obcUP = objItem.UserProperties.Add("Ticket.Rate", Outlook.OlUserPropertyType.olText, True)
330:                obcUP = objItem.UserProperties.Add("Ticket.Resolved", Outlook.OlUserPropertyType.olYesNo, True)
340:                obcUP = objItem.UserProperties.Add("Ticket.Rejected", Outlook.OlUserPropertyType.olYesNo, True)
350:                obcUP = objItem.UserProperties.Add("Ticket.SharePointListKey", Outlook.OlUserPropertyType.olText, True)
420:                obcUP = objItem.UserProperties.Add("Ticket.CompletedBy", Outlook.OlUserPropertyType.olText, True)
400:                obcUP = objItem.UserProperties.Add("Ticket.Author", Outlook.OlUserPropertyType.olText, True)
360:                obcUP = objItem.UserProperties.Add("Ticket.DueDate", Outlook.OlUserPropertyType.olDateTime, True)
370:                obcUP = objItem.UserProperties.Add("Ticket.ResponseDate", Outlook.OlUserPropertyType.olDateTime, True)
380:                obcUP = objItem.UserProperties.Add("Ticket.ReceivedTime", Outlook.OlUserPropertyType.olDateTime, True)
390:                obcUP = objItem.UserProperties.Add("Ticket.CreatedOn", Outlook.OlUserPropertyType.olDateTime, True)
410:                obcUP = objItem.UserProperties.Add("Ticket.CompletedOn", Outlook.OlUserPropertyType.olDateTime, True)
430:                obcUP = objItem.UserProperties.Add("Ticket.FirstResponseTime", Outlook.OlUserPropertyType.olDateTime, True)


                ' Knowledge base drafts register only five text fields.
                Case enFolderViewType.DraftKB
450:                obcUP = objItem.UserProperties.Add("KB.ProblemCategory", Outlook.OlUserPropertyType.olText, True)
460:                obcUP = objItem.UserProperties.Add("KB.ProblemType", Outlook.OlUserPropertyType.olText, True)
470:                obcUP = objItem.UserProperties.Add("KB.ID", Outlook.OlUserPropertyType.olText, True)
                    obcUP = objItem.UserProperties.Add("KB.IDS", Outlook.OlUserPropertyType.olText, True)
480:                obcUP = objItem.UserProperties.Add("KB.Author", Outlook.OlUserPropertyType.olText, True)


            End Select

            ' Save the item 
510:        On Error Resume Next
520:        objItem.save()
            ' Delete the item 
530:        objItem.Delete()
540:        Err.Clear()
        End If

560:    objItem = Nothing
570:    Exit Sub

' Reached only outside the Resume Next sections, because the item creation, the property adds and
' the save and delete all suppress their own errors.
HandleError:
580:    subGlobalErrorHandler(Err, Erl, "Views.AddTPOFieldsToOutlookFolder", "")
    End Sub

    ''' <summary>
    ''' Applies the named view to the folder and creates it first if the folder lacks it. A new view
    ''' is tried as shared with everyone and, if that fails, as private to the current user; if both
    ''' fail, the user is told they lack permission. An existing view is only applied, so its XML is
    ''' not refreshed from the resource text.
    ''' </summary>
    Public Sub LoadView(ByRef oufFolder As Outlook.MAPIFolder, ByVal ViewName As String, ByVal FolderViewType As enFolderViewType)
        Dim oview As Outlook.View
        Dim oviews As Outlook.Views
        ' Fields are registered before this XML is assigned, so the folder already has the custom
        ' fields the view's columns may name; the view is then saved before it is applied.
        Dim strXML As String
        ' Stays at its default when GetViewID finds no match, and that value is still passed to
        ' GetViewXML.
        Dim ViewID As enNotification

50:     On Error GoTo HandleError

60:     oviews = oufFolder.Views

70:     On Error Resume Next
80:     oview = oviews(ViewName)
90:     Err.Clear()
100:    On Error GoTo HandleError

110:    If (oview Is Nothing) Then
120:        On Error Resume Next
130:        oview = oviews.Add(ViewName, Outlook.OlViewType.olTableView, Outlook.OlViewSaveOption.olViewSaveOptionThisFolderEveryone)
140:        Err.Clear()
150:        If (oview Is Nothing) Then
160:            On Error Resume Next
170:            oview = oviews.Add(ViewName, Outlook.OlViewType.olTableView, Outlook.OlViewSaveOption.olViewSaveOptionThisFolderOnlyMe)
180:            Err.Clear()
            End If

200:        If Not (oview Is Nothing) Then
210:            AddTPOFieldsToOutlookFolder(oufFolder, FolderViewType)
220:            ViewID = GetViewID(oufFolder, ViewName)
230:            strXML = GetViewXML(ViewID)
240:            oview.XML = strXML

250:            On Error Resume Next
260:            oview.Save()
270:            oview.Apply()
280:            Err.Clear()
            Else
300:            PopupMessage("You don't have permission to create a new View in this folder!", "PeldeNor Issue Tracker")
            End If
        Else
330:        On Error Resume Next
340:        oview.Apply()
350:        Err.Clear()
        End If

370:    oview = Nothing
380:    Exit Sub

' Reached for an error outside the Resume Next sections, such as reading oufFolder.Views or
' assigning oview.XML.
HandleError:
390:    subGlobalErrorHandler(Err, Erl, "Views.LoadView", "")
    End Sub

    ''' <summary>
    ''' Returns the text mNotifications.ExtractResourceTextContent yields for the ID, or Nothing
    ''' when that call fails, because the handler leaves the return value unset.
    ''' </summary>
    Private Function GetViewXML(ByVal ViewID As enNotification) As String
        Dim strXML As String

30:     On Error GoTo HandleError
40:     strXML = mNotifications.ExtractResourceTextContent(ViewID)
50:     GetViewXML = strXML
60:     Exit Function

HandleError:
70:     subGlobalErrorHandler(Err, Erl, "Views.GetViewXML", "")
    End Function

    ''' <summary>
    ''' Removes a view by name; a missing view leaves oview as Nothing, so nothing is deleted.
    ''' </summary>
    Private Sub DeleteView(ByRef oufFolder As Outlook.MAPIFolder, ByVal strViewName As String)
        Dim oview As Outlook.View
        Dim oviews As Outlook.Views

10:     On Error GoTo HandleError

60:     oviews = oufFolder.Views

70:     On Error Resume Next
80:     oview = oviews(strViewName)
90:     Err.Clear()
100:    On Error GoTo HandleError

110:    If Not (oview Is Nothing) Then
120:        oview.Delete()
        End If

140:    oview = Nothing
150:    oviews = Nothing
160:    Exit Sub

' Reached if reading oufFolder.Views or View.Delete fails, because only the lookup by name runs
' under Resume Next.
HandleError:
170:    subGlobalErrorHandler(Err, Erl, "Views.DeleteView", "")
    End Sub

End Module
