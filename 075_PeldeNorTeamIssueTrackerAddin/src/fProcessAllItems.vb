' Copied from the single-user add-in (066): the prompt to publish the mail already in newly monitored folders.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.TeamIssueTrackerHelper
''' <summary>
''' Lists newly monitored folders and, if the user chooses, publishes the mail already in them.
''' </summary>
Public Class fProcessAllItems
    Public objNewFoldersList As cMonitoredFolderDataList
    ''' <summary>
    ''' The form is hidden before publishing so it is not left on screen while every folder is
    ''' processed.
    ''' </summary>
    Private Sub cmdProceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProceed.Click
        '10:
        On Error GoTo L0
        '20:
        '30:

        '40:

        '50:
        Me.Hide()

        '60:
        Dim objFolder As Outlook.MAPIFolder
        ' Only optNew publishes. optNothing, checked by default, falls through to the refresh.
        If Me.optNew.Checked = True Then
            '70:
            If objNewFoldersList.dicList.Count > 0 Then
                '80:
                Dim strKeyName As String
                ' Only folders with a SharePointList are processed, the same ones PromptToProcess
                ' lists.
                For Each objFolderData As cMonitoredFolderData In objNewFoldersList.dicList.Values
                    '90:
                    If objFolderData.SharePointList <> "" Then
                        '100:
                        On Error Resume Next
                        '110:
                        objFolder = funcFolderFromPath(objFolderData.FolderPath, False)
                        '120:
                        Err.Clear()
                        '130:
                        On Error GoTo L0
                        '140:
                        If objFolder Is Nothing = False Then
                            '150:
                            strKeyName = mVariables.GetKeyName(objFolderData.objConfiguredList.ListSiteURL, objFolderData.objConfiguredList.ListName)
                            '160:
                            Call mMain.subPublishItems(objFolder, strKeyName, objFolder, strKeyName, False, objFolderData)
                            '170:
                        End If
                        '180:
                    End If
                    '190:
                Next objFolderData
                '200:
            End If
            '210:
        End If

        '220:
        objFolder = Nothing


        '230:
        Call RefreshMonitorMailFolders()
        '240:
        Exit Sub
L0:
        '250:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fProcessAllItems.cmdProceed_Click", "")
    End Sub
    ''' <summary>
    ''' Returns True only when at least one new folder has a SharePointList. With no new folders the
    ''' choice controls are disabled. With folders but none mapped, they stay enabled and the result
    ''' is False.
    ''' </summary>
    Public Function PromptToProcess() As Boolean
        '10:
        On Error GoTo L0
        '20:

        '30:
        If objNewFoldersList.dicList.Count > 0 Then
            '40:
            For Each objFolderData As cMonitoredFolderData In objNewFoldersList.dicList.Values
                '50:
                If objFolderData.SharePointList <> "" Then
                    '60:
                    Me.lstNew.Items.Add(objFolderData.FolderPath)
                    '70:
                End If
                '80:
            Next objFolderData
            '90:
        Else
            '100:
            lblNewAutomatic.Enabled = False
            '110:
            lblNew2.Enabled = False
            '120:
            lstNew.Enabled = False
            '130:
            optNew.Enabled = False
            '140:
            optNothing.Enabled = False
            '150:
        End If

        '160:
        If lstNew.Items.Count = 0 Then
            '170:
            PromptToProcess = False
            '180:
        Else
            '190:
            PromptToProcess = True
            '200:
        End If
        '210:
        Exit Function
L0:
        '220:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fProcessAllItems.PromptToProcess", "")
    End Function

    ''' <summary>
    ''' Cancel also refreshes monitoring, so new folders are still monitored even when their
    ''' existing mail is left alone.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Call RefreshMonitorMailFolders()

        Me.Close()
    End Sub

    Private Sub fProcessAllItems_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = LANG_AUTO_PROCESS_CONFIRMATION
        lblNewAutomatic.Text = LANG_lblNewAutomatic
        lblNew2.Text = LANG_lblNew2
        optNew.Text = LANG_optNew_Auto
        optNothing.Text = LANG_DO_NOTHING
        cmdProceed.Text = LANG_PROCEED
        cmdCancel.Text = LANG_CANCEL
    End Sub

End Class
