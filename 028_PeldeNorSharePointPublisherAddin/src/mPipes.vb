' Turns short text messages from another process into actions inside the add-in.
' InterProcessMessages takes the text before the first "|" as a token. Numeric codes 0 to 5 reload
' settings, restart folder monitoring or refresh the ribbon, and other numbers are turned into a
' result notice by getMessageToDisplayOnSharePointAction. All user feedback goes through
' PopupMessage, which needs the shared popup form to exist.
Imports PeldeNor.SharePointPublisherHelperP

Public Module mPipes

#Region "Functions and Subroutines"
    ''' <summary>
    ''' Shows a tray balloon through the shared popup form; when that form has not been created the
    ''' message is dropped without an error.
    ''' </summary>
    Public Sub PopupMessage(ByVal strMsg As String, Optional ByVal strTitle As String = "PeldeNor SharePoint Publisher")
        On Error GoTo L0

        If Not fPopupMessage Is Nothing Then
            fPopupMessage.PopupSystrayBalloonInteractive(strMsg, strTitle)
        End If


        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "SettingsData.PopupMessage", "")
    End Sub

    Public Sub InterProcessMessages(ByVal iMsg As String)
        On Error GoTo L0
        Dim strMsg As String = ""
        Dim strHeader As String = "PeldeNor SharePoint Publisher Addin"
        Dim intRetCode As Long
        Dim strArgs() As String
        Dim strToken As String = ""
        Dim objRibbonAddinModule As Object

        ' Only a message containing "|" yields a token, so text without it never reaches the
        ' numeric branch.
        If InStr(iMsg, "|") > 0 Then
            strArgs = Split(iMsg, "|")
            strToken = strArgs(0)
        End If

        If IsNumeric(strToken) Then
            ' From here on, errors inside the numeric branch are skipped instead of reaching the
            ' handler at L0.
            On Error Resume Next
            intRetCode = strToken
            Err.Clear()

            ' Code 0 reloads settings and redraws the ribbon so its controls reflect the new
            ' values.
            If intRetCode = 0 Then
                objRegistrySettings.ReadSettings(False)
                objRibbonAddinModule = AddinExpress.MSO.ADXAddinModule.CurrentInstance
                objRibbonAddinModule.InvalidateRibbon()

            ElseIf intRetCode = 1 Then

                objRegistrySettings.ReadSettings(False)
                RefreshMonitorMailFolders()

            ElseIf intRetCode = 2 Then
                ' Code 2 stops monitoring and discards the shared monitor collection before the
                ' session is read again.
                StopAutomatedMonitoring()
                colFolderMonitors = Nothing
                ReadValidSession()

            ElseIf intRetCode = 3 Then
                strMsg = LANG_TRAIL_EXTENDED
                PopupMessage(strMsg, strHeader)
                RefreshRibbonControls()

            ElseIf intRetCode = 4 Then
                strMsg = LANG_LICENSE_APPLIED_SUCCESSFULLY
                PopupMessage(strMsg, strHeader)
                RefreshRibbonControls()

            ElseIf intRetCode = 5 Then
                strMsg = "SUCCESS: " & LANG_PUBLISH_FOLDER_TO_SHAREPOINT_TOOLTIP
                PopupMessage(strMsg, strHeader)

            Else
                On Error Resume Next
                objRibbonAddinModule = AddinExpress.MSO.ADXAddinModule.CurrentInstance
                If Not objRibbonAddinModule Is Nothing Then
                    objRibbonAddinModule.InvalidateRibbon()
                End If

                ' Any other number is treated as an item result code; when it maps to no text, the
                ' raw token is shown instead.
                strMsg = getMessageToDisplayOnSharePointAction(strToken, strHeader)
                If Not strMsg = "" Then
                    PopupMessage(strMsg, strHeader)
                Else
                    PopupMessage(strToken, "PeldeNor SharePoint Publisher Addin")
                End If
            End If
        Else
            PopupMessage(strToken, "PeldeNor SharePoint Publisher Addin")
        End If
        objRibbonAddinModule = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "Main.InterProcessMessages", "")
    End Sub

    Public Function getMessageToDisplayOnSharePointAction(ByVal strToken As String, ByRef strHeader As String) As String
        Dim strItemID As String = ""
        Dim strMessageFull As String = ""
        On Error GoTo L0

        ' The first four characters select the action and the rest is the item ID; for example
        ' "100042" inserts ID "42" into the new-item text. A token of four characters or fewer
        ' returns no message.
        strItemID = Mid(strToken, 5)
        If strItemID = "" Then
            Exit Function
        End If

        If Left(strToken, 4) = "1000" Then
            strMessageFull = Replace(LANG_NEW_ITEM_PUBLISHED, "[ID]", strItemID)
        ElseIf Left(strToken, 4) = "2000" Then
            strMessageFull = Replace(LANG_EXISTING_ITEM_UPDATED, "[ID]", strItemID)
        ElseIf Left(strToken, 4) = "3000" Then
            strMessageFull = Replace(LANG_ITEM_REMOVED_FROM_SHAREPOINT, "[ID]", strItemID)
        ElseIf strToken = "70001" Then
            strMessageFull = LANG_SHAREPOINT_LIST_NOT_CONFIGURED_FOR_PUBLISHING
        End If
        ' Sets the caller's header through the ByRef parameter.
        strHeader = "PeldeNor SharePoint Publisher Addin"

        getMessageToDisplayOnSharePointAction = strMessageFull
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "Main.getMessageToDisplayOnSharePointAction", "")
    End Function

#End Region


End Module
