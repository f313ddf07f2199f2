' Creates and applies custom Outlook table views for the issue tracker add-in. LoadView is the
' entry point. It finds a view by name on a folder or creates one, then calls
' AddTPOFieldsToOutlookFolder so the ticket or KB user properties exist as folder fields. It maps
' the view name to a notification enum value through GetViewID and sets the view's XML from the
' resource text GetViewXML returns for that value. View names double as lookup keys, so a view
' only gets its own layout when its name equals one of the description constants. Every routine
' reports failures through subGlobalErrorHandler and then exits instead of rethrowing.
#Region " Option Statements "

Option Explicit On
Option Strict Off

#End Region

#Region " Imports Statements "

Imports PeldeNor.TeamIssueTrackerHelper
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports sc = PeldeNor.TeamIssueTrackerHelper.cStrings
Imports sh = PeldeNor.TeamIssueTrackerHelper.modSharedFunctions
Imports sk = PeldeNor.TeamIssueTrackerHelper.cKBSharedFunctions
Imports sn = PeldeNor.TeamIssueTrackerHelper.mNotifications
Imports ss = PeldeNor.TeamIssueTrackerHelper.cSharedFunctions
Imports sv = PeldeNor.TeamIssueTrackerHelper.mDebugViewer
Imports st = PeldeNor.TeamIssueTrackerHelper.mStopWatch
Imports sm = PeldeNor.TeamIssueTrackerHelper.modMessageTemplate
Imports su = PeldeNor.TeamIssueTrackerHelper.cUserAction
Imports s = PeldeNor.TeamIssueTrackerHelper.enNotification

#End Region

Module mViews

#Region " Enumerations "

''' <summary>
''' Selects which set of user properties AddTPOFieldsToOutlookFolder registers on a folder: the four
''' published ticket fields, the full draft ticket field set, or the draft KB field set.
''' </summary>
Enum enFolderViewType
    [Generic]
    DraftTicket
    DraftKB
End Enum

#End Region

#Region " Constants "

''' <summary>
''' View description strings. LoadView uses them as the actual view names and GetViewID matches on
''' them, so changing one renames the view and also changes which layout it gets. The two
''' "Categories and Types" constants hold the same text.
''' </summary>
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
Public Const VIEW_KB_CATEGORIES_TYPES_DESC As String = "Categories and Types"
Public Const VIEW_KB_ID_DESC As String = "KB Articles ID"

''' <summary>
''' Names of the user properties registered for the Generic folder type.
''' </summary>
Public Const PUBLISHED_SITE As String = "TicketSite"
Public Const PUBLISHED_LIST As String = "TicketList"
Public Const PUBLISHED_LIST2 As String = "TicketList2"
Public Const PUBLISHED_ID As String = "TicketID"

#End Region

#Region " Private Methods "

''' <summary>
''' Returns the enum value whose resource holds the XML for the named view. Only mail and post
''' folders are mapped. For any other folder type, or a name that matches no case, the uninitialised
''' local is returned, which is the enum's zero value.
''' </summary>
Private Function GetViewID(ByVal oufFolder As Outlook.MAPIFolder, ByVal strViewDesc As String) As s

    Const cTHIS_SUB_NAME As String = "Views.GetViewID"

    Dim enViewID As s
    On Error GoTo EventError

    If oufFolder.DefaultItemType = Outlook.OlItemType.olMailItem _
                Or oufFolder.DefaultItemType = Outlook.OlItemType.olPostItem Then

        ' Select Case takes the first matching case. VIEW_KB_CATEGORIES_TYPES_DESC has the same
        ' text as VIEW_TICKET_CATEGORIES_TYPES_DESC, so a view named "Categories and Types" always
        ' resolves to TicketCategoriesTypes.
        Select Case strViewDesc

            Case VIEW_ID_DESC
                enViewID = s.MailsId

            Case VIEW_LIST_DESC
                enViewID = s.MailsList

            Case VIEW_SITE_DESC
                enViewID = s.MailsSite

            Case VIEW_SITE_LIST_DESC
                enViewID = s.MailsSiteList

            Case VIEW_TICKET_ASSIGNED_TO_DESC
                enViewID = s.TicketAssignedTo

            Case VIEW_TICKET_CATEGORIES_TYPES_DESC
                enViewID = s.TicketCategoriesTypes

            Case VIEW_TICKET_COMPANIES_DESC
                enViewID = s.TicketCompanies

            Case VIEW_TICKET_SLAS_DESC
                enViewID = s.TicketSLAs

            Case VIEW_TICKET_SHAREPOINT_LISTS_DESC
                enViewID = s.TicketSharePointLists

            Case VIEW_TICKET_ID_DESC
                enViewID = s.TicketID

            Case VIEW_TICKET_STATUS_DESC
                enViewID = s.TicketStatus

            Case VIEW_KB_AUTHORS_DESC
                enViewID = s.KBAuthors

            Case VIEW_KB_ID_DESC
                enViewID = s.KBId

        End Select

    End If

    ' If an error is raised above, control goes to the handler and the function returns the
    ' default enum value instead.
    Return enViewID

EventExit:

    Exit Function

EventError:

    subGlobalErrorHandler(Err, Erl, cTHIS_SUB_NAME, "")
    GoTo EventExit

End Function

#End Region

#Region " Subs and Functions "

''' <summary>
''' Shared list of view names, replaced with a new object on each PopulateTPOViews call.
''' </summary>
Public objViewList As TeamIssueTrackerHelper.cSingleList

''' <summary>
''' Builds a new list holding twelve view descriptions, each stored as both key and value. The
''' ticket status and both "Categories and Types" descriptions are not added, so they are absent
''' from this list even though GetViewID handles them.
''' </summary>
Public Sub PopulateTPOViews()

    Const cTHIS_SUB_NAME As String = "Views.PopulateTPOViews"

    On Error GoTo EventError

    objViewList = New cSingleList
    With objViewList
        .dicList.Add(VIEW_ID_DESC, VIEW_ID_DESC)
        .dicList.Add(VIEW_LIST_DESC, VIEW_LIST_DESC)
        .dicList.Add(VIEW_SITE_DESC, VIEW_SITE_DESC)
        .dicList.Add(VIEW_SITE_LIST_DESC, VIEW_SITE_LIST_DESC)
        .dicList.Add(VIEW_TICKET_ASSIGNED_TO_DESC, VIEW_TICKET_ASSIGNED_TO_DESC)
        .dicList.Add(VIEW_TICKET_CATEGORIES_TYPES_DESC, VIEW_TICKET_CATEGORIES_TYPES_DESC)
        .dicList.Add(VIEW_TICKET_COMPANIES_DESC, VIEW_TICKET_COMPANIES_DESC)
        .dicList.Add(VIEW_TICKET_SLAS_DESC, VIEW_TICKET_SLAS_DESC)
        .dicList.Add(VIEW_TICKET_SHAREPOINT_LISTS_DESC, VIEW_TICKET_SHAREPOINT_LISTS_DESC)
        .dicList.Add(VIEW_TICKET_ID_DESC, VIEW_TICKET_ID_DESC)
        .dicList.Add(VIEW_KB_AUTHORS_DESC, VIEW_KB_AUTHORS_DESC)
        .dicList.Add(VIEW_KB_ID_DESC, VIEW_KB_ID_DESC)
    End With

EventExit:

    Exit Sub

EventError:

    subGlobalErrorHandler(Err, Erl, cTHIS_SUB_NAME, "")
    GoTo EventExit

End Sub

''' <summary>
''' Makes the properties a view will show exist as folder fields. It creates a throwaway post in a
''' mail folder and adds each property with AddToFolderFields set to True, so Outlook also defines
''' it on the folder. It then saves and deletes the post.
''' </summary>
Public Sub AddTPOFieldsToOutlookFolder(ByVal oufFolder As Outlook.MAPIFolder, ByVal FolderViewType As enFolderViewType)

    Const cTHIS_SUB_NAME As String = "Views.AddTPOFieldsToOutlookFolder"

    Dim oufItem As Object = Nothing
    Dim uprProperty As Outlook.UserProperty = Nothing

    On Error GoTo EventError

    ' Resume Next lets a failed item creation leave oufItem as Nothing instead of reaching the
    ' handler. Non-mail folders also leave it Nothing, and in both cases the sub then does
    ' nothing.
    On Error Resume Next

    If oufFolder.DefaultItemType = Outlook.OlItemType.olMailItem Then

        oufItem = CType(oufFolder.Items, Outlook.Items).Add("IPM.POST")

    End If

    Err.Clear()
    On Error GoTo EventError

    If oufItem IsNot Nothing Then

        ' Errors are ignored per Add, so a property that cannot be added does not stop the
        ' remaining ones. uprProperty is overwritten each time; only the effect on the folder is
        ' used.
        On Error Resume Next

        Select Case FolderViewType

            Case enFolderViewType.Generic

                ' These calls are late-bound on the Object item, which Option Strict Off allows.
                uprProperty = DirectCast(oufItem.UserProperties.Add(PUBLISHED_ID, Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add(PUBLISHED_LIST, Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add(PUBLISHED_LIST2, Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add(PUBLISHED_SITE, Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)

            Case enFolderViewType.DraftTicket

                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.ID", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.PrefixCodeID", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.PrefixCodeIDS", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.ProblemCategory", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.ProblemType", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.Importance", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.CallerEmail", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.CallerName", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.CallerPhone", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.CallerMobile", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.CallerCompany", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.CallerAddress", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.Technicians", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.ServiceLevel", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.Status", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.TotalTimeSpent", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.Rate", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                ' Resolved and Rejected are yes/no fields and the six fields after
                ' SharePointListKey, CompletedBy and Author are date/time; every other draft
                ' ticket field is text.
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.Resolved", Outlook.OlUserPropertyType.olYesNo, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.Rejected", Outlook.OlUserPropertyType.olYesNo, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.SharePointListKey", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.CompletedBy", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.Author", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.DueDate", Outlook.OlUserPropertyType.olDateTime, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.ResponseDate", Outlook.OlUserPropertyType.olDateTime, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.ReceivedTime", Outlook.OlUserPropertyType.olDateTime, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.CreatedOn", Outlook.OlUserPropertyType.olDateTime, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.CompletedOn", Outlook.OlUserPropertyType.olDateTime, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("Ticket.FirstResponseTime", Outlook.OlUserPropertyType.olDateTime, True), Outlook.UserProperty)

            Case enFolderViewType.DraftKB

                uprProperty = DirectCast(oufItem.UserProperties.Add("KB.ProblemCategory", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("KB.ProblemType", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("KB.ID", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("KB.IDS", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)
                uprProperty = DirectCast(oufItem.UserProperties.Add("KB.Author", Outlook.OlUserPropertyType.olText, True), Outlook.UserProperty)

        End Select

        On Error Resume Next

        ' Saving commits the item with its new properties. Deleting it straight afterwards keeps
        ' the placeholder post out of the folder's contents, and errors from either call are
        ' cleared.
        oufItem.save()
        oufItem.Delete()

        Err.Clear()

    End If

    oufItem = Nothing

EventExit:

    Exit Sub

EventError:

    subGlobalErrorHandler(Err, Erl, cTHIS_SUB_NAME, "")
    GoTo EventExit

End Sub

''' <summary>
''' Applies the named view to the folder, creating it first when it does not exist. A newly created
''' view gets its fields added and its XML set from the resource mapped to ViewName. An existing
''' view is only reapplied, so its XML is not refreshed unless the view is removed first.
''' </summary>
Public Sub LoadView(ByRef oufFolder As Outlook.MAPIFolder,
                    ByVal ViewName As String,
                    ByVal FolderViewType As enFolderViewType)

    Const cTHIS_SUB_NAME As String = "Views.LoadView"

    Dim viwView As Outlook.View
    Dim vewViews As Outlook.Views

    On Error GoTo EventError

    vewViews = oufFolder.Views

    ' Views.Item raises an error when no view has that name, so errors are suppressed and a
    ' missing view shows up as Nothing.
    On Error Resume Next

    viwView = vewViews.Item(ViewName)

    Err.Clear()
    On Error GoTo EventError

    If viwView Is Nothing Then

        On Error Resume Next

        ' Creation is tried first as a view shared with everyone on this folder, and only if that
        ' yields nothing as a view for the current user only.
        viwView = vewViews.Add(ViewName, Outlook.OlViewType.olTableView, Outlook.OlViewSaveOption.olViewSaveOptionThisFolderEveryone)

        Err.Clear()

        If viwView Is Nothing Then

            On Error Resume Next

            viwView = vewViews.Add(ViewName, Outlook.OlViewType.olTableView, Outlook.OlViewSaveOption.olViewSaveOptionThisFolderOnlyMe)

            Err.Clear()

        End If

        If viwView IsNot Nothing Then

            ' Fields are registered before the XML is assigned, so columns in the XML that name
            ' these properties can resolve to folder fields.
            AddTPOFieldsToOutlookFolder(oufFolder, FolderViewType)

            Dim strViewXML As String
            Dim enViewID As s

            enViewID = GetViewID(oufFolder, ViewName)
            strViewXML = GetViewXML(enViewID)

            ' This assignment runs under the normal handler, so if Outlook rejects the XML the sub
            ' ends before Save and Apply, leaving the newly created view in place.
            viwView.XML = strViewXML

            On Error Resume Next

            viwView.Save()
            viwView.Apply()

            Err.Clear()

        Else

            ' Reached only when both the shared and the personal creation attempts returned
            ' nothing.
            mPipes.PopupMessage("You don't have permission to create a new View in this folder!", "Issue Tracker Addin")

        End If

    Else

        On Error Resume Next

        viwView.Apply()

        Err.Clear()

    End If

    viwView = Nothing

EventExit:

    Exit Sub

EventError:

    subGlobalErrorHandler(Err, Erl, cTHIS_SUB_NAME, "")
    GoTo EventExit

End Sub

''' <summary>
''' Returns the resource text stored for the given view enum value. If that lookup raises an error,
''' the handler runs and the function returns Nothing.
''' </summary>
Private Function GetViewXML(ByVal ViewID As s) As String

    Const cTHIS_SUB_NAME As String = "Views.GetViewXML"

    On Error GoTo EventError

    GetViewXML = ExtractResourceTextContent(ViewID)

EventExit:

    Exit Function

EventError:

    subGlobalErrorHandler(Err, Erl, cTHIS_SUB_NAME, "")
    GoTo EventExit

End Function

''' <summary>
''' Removes the named view if present; a name with no view is not treated as an error. Once deleted,
''' the next LoadView for that name recreates the view with the current resource XML.
''' </summary>
Private Sub DeleteView(ByRef oufFolder As Outlook.MAPIFolder,
                       ByVal strViewName As String)

    Const cTHIS_SUB_NAME As String = "Views.DeleteView"

    Dim viwView As Outlook.View
    Dim vewViews As Outlook.Views

    On Error GoTo EventError

    vewViews = oufFolder.Views

    On Error Resume Next

    ' Same lookup pattern as LoadView: a missing view leaves viwView as Nothing rather than
    ' raising.
    viwView = vewViews.Item(strViewName)

    Err.Clear()
    On Error GoTo EventError

    If viwView IsNot Nothing Then

        viwView.Delete()

    End If

    viwView = Nothing
    vewViews = Nothing

EventExit:

    Exit Sub

EventError:

    subGlobalErrorHandler(Err, Erl, cTHIS_SUB_NAME, "")
    GoTo EventExit

End Sub

#End Region

End Module
