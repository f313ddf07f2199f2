' Handles ribbon and command-bar clicks that switch the active Outlook explorer folder's view or
' publish items, and sets which ticket and knowledge-base commands are visible. Both view handlers
' choose a loader by matching text inside the button Id. A match passes the view name and a folder
' view type to LoadView; otherwise the name is set directly as the explorer's CurrentView. Each
' handler records the chosen name in the shared SelectedViewID and invalidates the views dropdown
' so it redraws. The visibility routines change only Visible flags, then invalidate the explorer
' ribbon tab.
Imports Outlook = Microsoft.Office.Interop.Outlook

Imports PeldeNor.TeamIssueTrackerHelper
Imports PeldeNor.TeamIssueTrackerHelper.modErrorHandling
Imports PeldeNor.TeamIssueTrackerHelper.mVariables
Imports PeldeNor.TeamIssueTrackerHelper.mOutlookCode


Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Every error here is skipped by Resume Next, so a failed step never reaches the handler
    ''' below.
    ''' </summary>
    Private Sub ExecuteListsInspector(ByVal blnExplorer As Boolean, ByVal sender As Object)
10:     On Error Resume Next
20:     Dim oButton As AddinExpress.MSO.ADXCommandBarButton
30:     Dim strView As String

        ' If sender is not a command-bar button, the cast fails and oButton.Tag fails too, leaving
        ' strView Nothing. In VB, Nothing equals "", so PublishItems_Ribbon is not called.
        oButton = sender
40:     strView = oButton.Tag
50:     If strView <> "" Then
60:         PublishItems_Ribbon(blnExplorer, strView)
70:     End If
80:     Err.Clear()
90:     Exit Sub

100:    subGlobalErrorHandler(Err, Erl(), "Addin.ExecuteListsInspector", "")
    End Sub

    ''' <summary>
    ''' Description carries the name used by the LoadView branches. Caption is used as a built-in
    ''' Outlook view name. Because InStr matches substrings, the Id order of the checks decides
    ''' which loader wins.
    ''' </summary>
    Private Sub ExecuteView(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
10:     On Error GoTo L0
20:     Dim oButton As AddinExpress.MSO.ADXRibbonButton = sender
30:     Dim oActive As Object = Nothing

40:     oActive = oua.ActiveExplorer()

50:     Dim oFolder As Outlook.MAPIFolder = oActive.CurrentFolder
60:     If oFolder IsNot Nothing Then

70:         If oButton IsNot Nothing Then
80:             Dim strView As String = oButton.Description

90:             If InStr(oButton.Id, "cmdTicketDraftView") > 0 Then
100:                LoadView(oFolder, strView, enFolderViewType.DraftTicket)
110:            ElseIf InStr(oButton.Id, "cmdKBDraftView") > 0 Then
120:                LoadView(oFolder, strView, enFolderViewType.DraftKB)
130:            ElseIf InStr(oButton.Id, "cmdDefinedView") > 0 Then
140:                LoadView(oFolder, strView, enFolderViewType.Generic)
150:            Else
160:                strView = oButton.Caption
170:                oActive.CurrentView = strView
180:            End If

200:            If dnViewsE.Controls.Count > 0 Then
                    ' Clearing every dropdown image before setting AcceptTask on the clicked
                    ' button leaves exactly one entry marked.
                    Dim objView As AddinExpress.MSO.ADXRibbonButton
210:                For Each objView In dnViewsE.Controls
220:                    objView.ImageMso = ""
230:                Next
240:            End If

250:            oButton.ImageMso = "AcceptTask"
                ' This unlabelled line reports the Erl of label 250 if it fails.
                SelectedViewID = strView
260:            dnViewsE.Invalidate()
270:        End If
        End If

290:    oFolder = Nothing
300:    If intOutlookVersion > 14 Then
            ' The explorer COM reference is released explicitly only when intOutlookVersion is
            ' above 14.
            mRedemption.ReleaseCOM(oActive)
        End If
310:    oActive = Nothing
320:    Exit Sub

L0:
330:    subGlobalErrorHandler(Err, Erl(), "Addin.ExecuteView", "")
    End Sub

    ''' <summary>
    ''' Command-bar counterpart of ExecuteView: Tag supplies both the view name and SelectedViewID,
    ''' and no button images change.
    ''' </summary>
    Private Sub ExecuteViewCommandBar(ByVal sender As Object)
10:     On Error GoTo L0
20:     Dim oButton As AddinExpress.MSO.ADXCommandBarButton = sender
30:     Dim oFolder As Outlook.MAPIFolder = Nothing
40:     Dim oExplorer As Outlook.Explorer = Nothing

50:     oExplorer = oua.ActiveExplorer()
60:     oFolder = oExplorer.CurrentFolder

70:     If InStr(oButton.Id, "cmdTicketDraftView") > 0 Then
80:         LoadView(oFolder, oButton.Tag, enFolderViewType.DraftTicket)
90:     ElseIf InStr(oButton.Id, "cmdKBDraftView") > 0 Then
100:        LoadView(oFolder, oButton.Tag, enFolderViewType.DraftKB)
110:    ElseIf InStr(oButton.Id, "cmdDefinedView") > 0 Then
120:        LoadView(oFolder, oButton.Tag, enFolderViewType.Generic)
130:    Else
140:        oExplorer.CurrentView = oButton.Tag
150:    End If
        ' SelectedViewID is set on every branch, including built-in views applied through
        ' CurrentView.
        SelectedViewID = oButton.Tag
160:    dnViewsE.Invalidate()

170:    If intOutlookVersion > 14 Then
            mRedemption.ReleaseCOM(oExplorer)
        End If
180:    oExplorer = Nothing

200:    oFolder = Nothing
210:    oButton = Nothing
220:    Exit Sub

L0:
230:    subGlobalErrorHandler(Err, Erl(), "Addin.ExecuteViewCommandBar", "")
    End Sub

    ''' <summary>
    ''' Hides all ticket and knowledge-base commands in one pass, then invalidates the explorer tab
    ''' once so the ribbon re-reads every Visible flag.
    ''' </summary>
    Private Sub HideAll()
10:     On Error GoTo L0
        ' Tickets
        'Main
20:     cmdAddToIssue.Visible = False
30:     cmdAddToTicketE.Visible = False
40:     cmdAddToTicketC.Visible = False
50:     cmdAddComment.Visible = False
60:     cmdAddCommentC.Visible = False
70:     cmdEditMenuE.Visible = False
80:     cmdUpdate.Visible = False
90:     cmdUpdateE.Visible = False
100:    cmdUpdateC.Visible = False
110:    cmdUnTag.Visible = False
120:    cmdUntagE.Visible = False
        'KB
130:    dnPublishToE.Visible = False
        ' These two unlabelled lines report Erl 130 if they fail.
        cmdKBMenuE.Visible = False
        sepMail2E.Visible = False
140:    dnPublishToC.Visible = False
        'Main
150:    dnPublishTo.Visible = False
160:    cmdConvertToKB.Visible = False

180:    cmdConvertToKBC.Visible = False

190:    cmdReplyWithKB.Visible = False

210:    cmdReplyWithKBC.Visible = False
220:    objExplorerRibbonTab.Invalidate()

230:    Exit Sub

L0:
240:    subGlobalErrorHandler(Err, Erl(), "Addin.HideAll", "")
    End Sub

    ''' <summary>
    ''' Only the listed commands change. All others keep the visibility set by earlier calls such as
    ''' HideAll.
    ''' </summary>
    Private Sub ShowMultipleItemsMode()

10:     On Error GoTo L0


20:     cmdUpdate.Visible = False
30:     cmdUpdateE.Visible = False
40:     cmdUpdateC.Visible = False

50:     cmdUnTag.Visible = False

60:     cmdAddToIssue.Visible = True
70:     cmdAddToTicketE.Visible = True

80:     cmdOpenTicketInSharePoint.Visible = False

90:     objExplorerRibbonTab.Invalidate()

100:    Exit Sub
' The handler receives this routine's name so the logged label identifies the failing step.
L0:
110:    subGlobalErrorHandler(Err, Erl(), "Addin.ShowMultipleItemsMode", "")
    End Sub
End Class
