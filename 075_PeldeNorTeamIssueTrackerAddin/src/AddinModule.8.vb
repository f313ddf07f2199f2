' Handles outgoing mail and builds menus of configured SharePoint lists for an Outlook add-in. On
' send, an item whose subject yields both an issue ID and a prefix is saved and has four ticket
' user properties set to empty strings. Depending on team settings, it may also be sent on behalf
' of a common account and have its SharePoint URL emptied. The menu builders read
' mVariables.objTeamSettings.objConfiguredListsMail and add one button per configured list to a
' ribbon menu or command bar popup. A flag picks the explorer or inspector click handler, and the
' list routines pass errors to subGlobalErrorHandler with a routine label.
Imports PeldeNor.TeamIssueTrackerHelper
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Private Sub adxOutlookEvents_ItemSend(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXOlItemSendEventArgs) Handles adxOutlookEvents.ItemSend
        On Error GoTo ErrorHandler
        Dim strSubject As String = ""
        Dim lngIssueID As Integer = 0
        Dim strIssuePrefix As String = ""
        Dim blnUseImpersonation As Boolean = False
        Dim strCommonAccount As String = ""
        Dim blnBCCUsers As Boolean = False
        Dim objItem As Object = Nothing
        Dim objUDP As Outlook.UserProperties = Nothing

        blnUseImpersonation = False
        ' Without team settings, nothing happens and the item is sent unchanged.
        If mVariables.objTeamSettings Is Nothing Then Exit Sub
        ' Impersonation needs intAccountOutgoingMails equal to 1 and a common account that is not
        ' blank after trimming. A setting of 1 with an account of "  " leaves it off.
        If mVariables.objTeamSettings.intAccountOutgoingMails = 1 Then
            strCommonAccount = Trim(mVariables.objTeamSettings.strCommonAccount)
            If strCommonAccount <> "" Then
                blnUseImpersonation = True
            End If
        End If

        ' From here on, a failing COM call is skipped and the next line runs. A failed save or
        ' property write neither stops the send nor reaches ErrorHandler.
        On Error Resume Next

        objItem = e.Item
        If Not objItem Is Nothing Then

            objUDP = objItem.UserProperties
            strSubject = objItem.subject
            lngIssueID = mCommonCodes.GetIssueID(strSubject)
            strIssuePrefix = mCommonCodes.GetIssuePrefixCode(strSubject, blnBCCUsers)
            ' Both parts must come from the subject. If the ID is 0 or the prefix is empty, the
            ' item goes out with no changes.
            If lngIssueID > 0 And strIssuePrefix <> "" Then
                On Error Resume Next
                ' The item is saved before its user properties are changed.
                objItem.save()

                ' Each of the four ticket properties is written as an empty string. What the two
                ' trailing flags do is decided inside subSetUserDefinedFieldValue.
                subSetUserDefinedFieldValue(objUDP, "TicketSite", "", VariantType.String, True, False)
                subSetUserDefinedFieldValue(objUDP, "TicketList", "", VariantType.String, True, False)
                subSetUserDefinedFieldValue(objUDP, "TicketList2", "", VariantType.String, True, False)
                subSetUserDefinedFieldValue(objUDP, "TicketID", "", VariantType.String, True, False)

                If blnUseImpersonation Then
                    objItem.SentOnBehalfOfName = strCommonAccount
                End If

                ' Any nonzero setting empties the SharePoint URL, not only 1.
                If mVariables.objTeamSettings.intRemoveTickerURLFromOutgoingMail <> 0 Then
                    Call mMain.EmptySharePointURLFromOutlookMailItem(objUDP)
                End If
            End If
        End If

        ' Clears any error skipped under Resume Next before the properties collection is released.
        Err.Clear()
        mRedemption.ReleaseCOM(objUDP)
        objUDP = Nothing
        objItem = Nothing
        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl(), "Explorer.ouaMonitorApp_ItemSend", "")
    End Sub

#Region "Lists Ribbon Items"

    ''' <summary>
    ''' Both this menu and the C menu pass the E prefix with the explorer flag. Their buttons get
    ''' the same IDs, such as cmdRibbonButtonSPListE1, and clicks go to ExecuteListsExplorerRibbon.
    ''' </summary>
    Private Sub dnPublishToE_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToE.OnCreate

        ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListE", True)

    End Sub

    Private Sub dnPublishToC_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToC.OnCreate

        ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListE", True)

    End Sub

    ''' <summary>
    ''' The inspector menu uses its own ID prefix, and its buttons call ExecuteListsInspectorRibbon.
    ''' </summary>
    Private Sub dnPublishToI_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToI.OnCreate

        ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListI", False)

    End Sub

    Private Sub dnViewsE_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnViewsE.OnCreate
        Call ListAllViewsInDropDownRibbon(e, "cmdRibbonButtonViewsE")
    End Sub

    ''' <summary>
    ''' Clears the menu each time it is created, then adds one button per configured mail list. Each
    ''' button ID is strName plus a counter starting at 1. For example, the third list under
    ''' "cmdRibbonButtonSPListI" gets "cmdRibbonButtonSPListI3".
    ''' </summary>
    Private Sub ListAllSPSitesInDropDownRibbon(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByVal blnExplorer As Boolean)
        On Error GoTo ErrorHandler
        Dim RRB1 As AddinExpress.MSO.ADXRibbonButton = Nothing

        e.Clear()

        '-------------------------------assign the lists

        Dim objConfiguredList As cConfiguredList
        Dim objConfiguredLists As cConfiguredLists = mVariables.objTeamSettings.objConfiguredListsMail
        Dim intCount As Integer = 0
        Dim strListDescription As String

        On Error GoTo ErrorHandler

        If objConfiguredLists.DicList.Count > 0 Then
            For Each objConfiguredList In objConfiguredLists.DicList.Values
                ' A Nothing entry ends the loop, so lists after it get no button.
                If objConfiguredList Is Nothing Then Exit For
                intCount += 1

                ' The key from GetKeyFromConfiguredListObject is both the caption and the
                ' SuperTip. The Description names the list and its site URL.
                strListDescription = mCommonCodes.GetKeyFromConfiguredListObject(objConfiguredList)
                RRB1 = New AddinExpress.MSO.ADXRibbonButton(components)

                With RRB1
                    .Caption = mCommonCodes.GetKeyFromConfiguredListObject(objConfiguredList)
                    .ImageMso = "AccessListCustom"
                    .Id = strName & intCount
                    .SuperTip = strListDescription
                    .Description = "Raise Trouble Tickets from the selected mails to the SharePoint list '" & objConfiguredList.ListName & "' under " & objConfiguredList.ListSiteURL
                End With

                ' The flag only decides which click handler the button calls. The caption and ID
                ' are the same for either window type.
                If blnExplorer Then
                    AddHandler RRB1.OnClick, AddressOf ExecuteListsExplorerRibbon
                Else
                    AddHandler RRB1.OnClick, AddressOf ExecuteListsInspectorRibbon
                End If
                e.AddControl(RRB1)

            Next
        End If

        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl(), "Toolbar.Explorer.ListAllSPSitesInDropDownRibbon", "")
    End Sub

    ''' <summary>
    ''' Clears the menu, then adds a button for each value in the local dicSites. The button ID is
    ''' the value plus its position, so "Site" in second place gets "Site2". Every button here calls
    ''' the explorer handler, whatever strName or blnExplorer are.
    ''' </summary>
    Private Sub ListAllSPSitesInDropDownRibbon1(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByVal blnExplorer As Boolean)
        On Error GoTo ErrorHandler
        Dim RRB1 As AddinExpress.MSO.ADXRibbonButton = Nothing

        e.Clear()

        '-------------------------------assign the lists

        Dim intTotalSitesCount As Integer
        Dim strItem As String
        Dim dicSites As New Dictionary(Of String, String)

        intTotalSitesCount = 0

        On Error GoTo ErrorHandler
        For Each strItem In dicSites.Values
            intTotalSitesCount = intTotalSitesCount + 1
            RRB1 = New AddinExpress.MSO.ADXRibbonButton
            With RRB1
                .Caption = strItem
                .Id = strItem & intTotalSitesCount
            End With
            AddHandler RRB1.OnClick, AddressOf ExecuteListsExplorerRibbon
            e.AddControl(RRB1)
        Next

        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl(), "Toolbar.Explorer.ListAllSPSitesInDropDownRibbon", "")
    End Sub

    ''' <summary>
    ''' Rebuilds an existing ribbon menu through its Controls collection instead of the create-menu
    ''' arguments. The buttons are made without the components container.
    ''' </summary>
    Private Sub ListAllSPSitesInDropDownRibbon_Refresh(ByRef e As AddinExpress.MSO.ADXRibbonMenu, ByVal strName As String, ByVal blnExplorer As Boolean)
        On Error GoTo ErrorHandler
        Dim RRB1 As AddinExpress.MSO.ADXRibbonButton = Nothing

        '-------------------------------assign the lists

        e.Controls.Clear()

        Dim objConfiguredList As cConfiguredList
        Dim objConfiguredLists As cConfiguredLists = mVariables.objTeamSettings.objConfiguredListsMail
        Dim intCount As Integer = 0
        Dim strListDescription As String

        On Error GoTo ErrorHandler

        If objConfiguredLists.DicList.Count > 0 Then
            For Each objConfiguredList In objConfiguredLists.DicList.Values
                If objConfiguredList Is Nothing Then Exit For
                intCount += 1

                strListDescription = mCommonCodes.GetKeyFromConfiguredListObject(objConfiguredList)
                RRB1 = New AddinExpress.MSO.ADXRibbonButton()

                With RRB1
                    .Caption = mCommonCodes.GetKeyFromConfiguredListObject(objConfiguredList)
                    .ImageMso = "AccessListCustom"
                    .Id = strName & intCount
                    .SuperTip = strListDescription
                    .Description = "Raise Trouble Tickets from the selected mails to the SharePoint list '" & objConfiguredList.ListName & "' under " & objConfiguredList.ListSiteURL
                End With

                If blnExplorer Then
                    AddHandler RRB1.OnClick, AddressOf ExecuteListsExplorerRibbon
                Else
                    AddHandler RRB1.OnClick, AddressOf ExecuteListsInspectorRibbon
                End If
                e.Controls.Add(RRB1)

            Next
        End If

        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl(), "Toolbar.Explorer.ListAllSPSitesInDropDownRibbon_Refresh", "")
    End Sub

#End Region

    Private Sub ListAllSPSitesInCommandBarPopup(ByRef dbPopup As AddinExpress.MSO.ADXCommandBarPopup, ByVal strName As String, ByVal blnExplorer As Boolean)
        On Error GoTo ErrorHandler
        Dim objConfiguredList As cConfiguredList
        Dim strListDescription As String

        Dim CBB1 As AddinExpress.MSO.ADXCommandBarButton = Nothing

        ' When settings are missing, the method exits before clearing, so the popup keeps the
        ' buttons it already has.
        If mVariables.objTeamSettings Is Nothing Then Exit Sub

        '-------------------------------assign the lists
        dbPopup.Controls.Clear()

        ' Errors are skipped only while the list collection is read. If that collection is
        ' Nothing, the Count check below raises an error under GoTo and reaches ErrorHandler.
        On Error Resume Next

        Dim objConfiguredLists As cConfiguredLists = mVariables.objTeamSettings.objConfiguredListsMail
        Dim intCount As Integer = 0

        On Error GoTo ErrorHandler

        If objConfiguredLists.DicList.Count > 0 Then

            For Each objConfiguredList In objConfiguredLists.DicList.Values
                If objConfiguredList Is Nothing Then Exit For
                intCount += 1

                strListDescription = mCommonCodes.GetKeyFromConfiguredListObject(objConfiguredList)

                ' The button is added to the popup before its properties are set. Temporary marks
                ' it as a control that is not kept by the host.
                CBB1 = New AddinExpress.MSO.ADXCommandBarButton(components)
                dbPopup.Controls.Add(CBB1)

                With CBB1
                    ' ControlTag follows the same prefix-plus-counter scheme as the ribbon IDs,
                    ' such as strName & "2" for the second list.
                    .ControlTag = strName & intCount
                    .Caption = mCommonCodes.GetKeyFromConfiguredListObject(objConfiguredList)
                    .FaceID = 2765
                    .Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
                    .Tag = strListDescription
                    .DescriptionText = "Raise Trouble Tickets from the selected mails to the SharePoint list '" & objConfiguredList.ListName & "' under " & objConfiguredList.ListSiteURL
                    .Visible = True
                    .Temporary = True
                    .UpdateCounter = 10
                End With

                If blnExplorer Then
                    AddHandler CBB1.Click, AddressOf ExecuteListsCommandBarExplorer
                Else
                    AddHandler CBB1.Click, AddressOf ExecuteListsCommandBarInspector
                End If

                ' The button is updated after its click handler is attached. The popup is made
                ' visible only when at least one list produced a button. With no lists, the popup
                ' keeps its earlier visibility.
                CBB1.UpdateControlObj(Me)
                dbPopup.Visible = True

                objConfiguredList = Nothing
            Next
        End If

        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl(), "Toolbar.Explorer.ListAllSPSitesInCommandBarPopup", "")
    End Sub

End Class
