' Shows a dialog that asks for a KB item number and one of the team's configured lists, then
' starts the external client with a pipe-delimited command. Callers set KBOpenAdd, and
' strCommandParameters for the add case, before showing the form. Load fills the combo from the
' shared team settings and restores the last chosen site. Open checks the input, builds one of two
' command layouts, hides the form with an OK result, and closes the loop by saving the combo text
' when the form closes.
Imports PeldeNor.PersonalKBSPHelper

Public Class frmOpenTicketID

    ''' <summary>
    ''' Picks the command layout in cmdOpen_Click. It also controls whether the browser checkbox is
    ''' visible.
    ''' </summary>
    Public KBOpenAdd As enKBOpenOrAdd
    ''' <summary>
    ''' Used only in the AddToKB layout. It is inserted as is, without EncodeValue.
    ''' </summary>
    Public strCommandParameters As String = ""

    Private Sub frmOpenTicketID_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error GoTo errorHandler

        lblEnterTicketID.Text = LANG_ENTER_TICKET_NUMBER_TO_EDIT
        lblTicketID.Text = LANG_KB_ID
        cmdCancel.Text = LANG_CANCEL
        Me.Text = LANG_ENTER_TICKET_NUMBER_TO_EDIT

        ' Replaces the shared settings object before reading. FormClosing later saves through this
        ' same object.
        mVariables.objUISettings = New cUISettings
        mVariables.objUISettings.ReadLastSPSiteInEditTicketIDDialogUI()

        ' prepare combo box
        Dim intCount As Integer
        intCount = mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count

        ' Now get all the possible team settings
        On Error GoTo errorHandler
        ' With no configured lists the combo stays empty, which also avoids setting SelectedIndex
        ' 0 on an empty list.
        If intCount > 0 Then
            Dim i As cConfiguredList

            With cmbLists
                For Each i In mVariables.objTeamSettings.objConfiguredListsMail.DicList.Values
                    .Items.Add(mCommonCodes.GetKeyFromConfiguredListObject(i))
                Next i
                If mVariables.objUISettings.EditTicketID_Site <> "" Then
                    ' Errors while restoring the saved site are suppressed and cleared so the rest
                    ' of Load still runs.
                    On Error Resume Next
                    .Text = mVariables.objUISettings.EditTicketID_Site
                    Err.Clear()
                Else
                    .SelectedIndex = 0
                End If
            End With

        End If

        If KBOpenAdd = enKBOpenOrAdd.AddToKB Then
            chkShowTicketInBrowser.Visible = True
        Else
            chkShowTicketInBrowser.Visible = False
        End If


        Exit Sub
errorHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmOpenTicketID.frmOpenTicketID_Load", "")
        Exit Sub
    End Sub

    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
        On Error GoTo errorHandler

        Dim id As Integer = 0
        Dim sel_list As String = ""

        id = mCommonCodes.fnz(tbID.Text, VariantType.Integer)
        sel_list = cmbLists.Text

        ' The list is checked before the ID. Either failure leaves a warning and keeps the dialog
        ' open.
        If sel_list = "" Then
            lblWarning.Text = "Select a valid SharePoint KB list"
            Exit Sub
        ElseIf id = 0 Then
            lblWarning.Text = "Enter a valid existing KB ID"
            Exit Sub
        End If

        If mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count = 0 Then
            mPipes.PopupMessage(LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN, "Personal Knowledgebase Add-in")
            Exit Sub
        End If

        On Error GoTo errorHandler

        Dim objSelectedConfigureList As cConfiguredList
        Dim pipeCommand As String = ""
        objSelectedConfigureList = mVariables.objTeamSettings.GetCommonConfigureListFromKey(sel_list)

        If Not objSelectedConfigureList Is Nothing Then
            Dim intView As Integer
            If chkShowTicketInBrowser.Checked Then
                intView = 1
            Else
                intView = 0
            End If
            If KBOpenAdd = enKBOpenOrAdd.AddToKB Then
                ' Field order: code, parameters, list key, ID, view flag, then three empty fields.
                ' For example, ID 42 with the box checked gives "5|params|key|42|1|||".
                pipeCommand = CStr(5) & "|" & strCommandParameters & "|" & EncodeValue(sel_list) & "|" & id & "|" & intView & "|||"
            Else
                pipeCommand = CStr(4) & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & id & "|" & EncodeValue(sel_list) & "|" & EncodeValue(objSelectedConfigureList.ListName) & "|" & EncodeValue(objSelectedConfigureList.ListSiteURL) & "|"
            End If
            ' Every space in the whole command becomes "*", including spaces inside encoded
            ' values.
            mFileHandling.subExecute("PeldeNor.PersonalKBSPClient", Replace(pipeCommand, " ", "*"))
        Else
            ' The form still hides with OK below, even though nothing was launched.
            mPipes.PopupMessage("Addin Error Code: 406 objSelectedConfigureList is nothing" & vbCrLf & "selectedListKey=" & sel_list, "Personal Knowledgebase Add-in")

        End If

        DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
        Exit Sub
errorHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmOpenTicketID.cmdOpen_Click", "")
        Exit Sub
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Hide does not dispose the form, so its fields keep their values if it is shown again.
        DialogResult = Windows.Forms.DialogResult.None
        Me.Hide()
    End Sub


    Private Sub tbID_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles tbID.KeyPress

        AllowOnlyNumericInTextBox(e.KeyChar)

    End Sub

    Private Sub frmOpenTicketID_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Hide does not raise FormClosing, so the site is saved only when the form is actually
        ' closed.
        On Error Resume Next
        mVariables.objUISettings.EditTicketID_Site = cmbLists.Text
        mVariables.objUISettings.SaveLastSPSiteInEditTicketIDDialogUI()
        Err.Clear()

    End Sub
End Class
