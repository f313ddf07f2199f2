' Handlers for an Outlook ticket form. Each Leave handler compares a control's trimmed text with
' the value held since the ticket loaded, and writes only a changed value into a Ticket.*
' user-defined field through subSetUserDefinedFieldValue on the shared objFields. The
' blnJustLoaded flag holds back every one of those writes. The button handlers set the Resolved,
' Rejected and Draft fields, raise blnExplicitUpdate, then save ouiPostItem and close
' ouiCurrInspector with olSave. The resolve and reject paths first need OK from a frmMarkResolve
' dialog, whose checkboxes fill blnSendAlert and blnInstantAlert. Other handlers open pages in the
' browser, owner-draw the status combos, match drop-down widths to the form and persist the layout
' and size on hide, while cFoldersList turns a set of strings into one delimited string and back.
Imports Microsoft.Office.Interop

Imports PeldeNor.TeamIssueTrackerHelper

Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

#Region "******** VARIABLES ********"


    'these are the original values obtained from fields

    'Added In V2

    'Added In V5.1

#End Region
#Region "Custom Detail Properties - Item Level"


    ''' <summary>
    ''' The trimmed texts are compared, but the untrimmed text is what gets stored. So changing
    ''' "a@b" to " a@b " writes nothing, while a real change keeps any spaces the user typed. Resume
    ''' Next followed by Err.Clear means a failed write leaves no pending error and does not stop
    ''' the focus change.
    ''' </summary>
    Private Sub txtCallerEmail_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCallerEmail.Leave
        ' No field is written while blnJustLoaded is True, so focus moving between controls during
        ' population cannot turn loaded values into edits.
        If blnJustLoaded Then Exit Sub

10:     On Error Resume Next
20:     If Trim(txtCallerEmail.Text) <> Trim(strCallerEmail) Then
30:         Call subSetUserDefinedFieldValue(objFields, "Ticket.CallerEmail", txtCallerEmail.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()

    End Sub

    ''' <summary>
    ''' Writes Ticket.CallerPhone only when the trimmed text differs from strCallerPhone.
    ''' </summary>
    Private Sub txtCallerPhone_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCallerPhone.Leave
        If blnJustLoaded Then Exit Sub

10:     On Error Resume Next
20:     If Trim(txtCallerPhone.Text) <> Trim(strCallerPhone) Then
30:         Call subSetUserDefinedFieldValue(objFields, "Ticket.CallerPhone", txtCallerPhone.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes Ticket.CallerMobile only when the trimmed text differs from strCallerMobile, by the
    ''' same pattern as the email handler.
    ''' </summary>
    Private Sub tbCallerMobile_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbCallerMobile.Leave
        If blnJustLoaded Then Exit Sub

10:     On Error Resume Next
20:     If Trim(tbCallerMobile.Text) <> Trim(strCallerMobile) Then
30:         Call subSetUserDefinedFieldValue(objFields, "Ticket.CallerMobile", tbCallerMobile.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub
    ''' <summary>
    ''' The test reads the combo's Text rather than its selected item, so a typed company that is
    ''' not in the list is written just like a picked one.
    ''' </summary>
    Private Sub cmbCompany_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCompany.Leave
        If blnJustLoaded Then Exit Sub

10:     On Error Resume Next
20:     If Trim(cmbCompany.Text) <> Trim(strCallerCompany) Then
30:         Call subSetUserDefinedFieldValue(objFields, "Ticket.CallerCompany", cmbCompany.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes Ticket.CallerAddress only when the trimmed text differs from strCallerAddress.
    ''' </summary>
    Private Sub tbCallerAddress_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbCallerAddress.Leave
        If blnJustLoaded Then Exit Sub

10:     On Error Resume Next
20:     If Trim(tbCallerAddress.Text) <> Trim(strCallerAddress) Then
30:         Call subSetUserDefinedFieldValue(objFields, "Ticket.CallerAddress", tbCallerAddress.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub

#End Region

#Region "Added V5"
    ''' <summary>
    ''' This handler compares with an empty string instead of a loaded value. Any non-blank entry is
    ''' written trimmed, even one equal to the loaded time. Clearing the box never writes, so a
    ''' blank cannot replace a stored time.
    ''' </summary>
    Private Sub txtTimeSpent_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimeSpent.Leave
        If blnJustLoaded Then Exit Sub

10:     On Error Resume Next
20:     If Trim(txtTimeSpent.Text) <> "" Then
30:         Call subSetUserDefinedFieldValue(objFields, "Ticket.TimeSpent", Trim(txtTimeSpent.Text), VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub
    ''' <summary>
    ''' The rate is written as VariantType.String, so nothing here checks that the text is numeric.
    ''' </summary>
    Private Sub txtRate_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate.Leave
        If blnJustLoaded Then Exit Sub

10:     On Error Resume Next
20:     If Trim(txtRate.Text) <> Trim(strRate) Then
30:         Call subSetUserDefinedFieldValue(objFields, "Ticket.Rate", txtRate.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes Ticket.ProblemCategory from cboProblemCategoryOwn only when it differs from
    ''' strProblemCategory.
    ''' </summary>
    Private Sub cboProblemCategoryOwn_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProblemCategoryOwn.Leave
        If blnJustLoaded Then Exit Sub

10:     On Error Resume Next
20:     If Trim(cboProblemCategoryOwn.Text) <> Trim(strProblemCategory) Then
30:         Call subSetUserDefinedFieldValue(objFields, "Ticket.ProblemCategory", cboProblemCategoryOwn.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes Ticket.ProblemType from cboProblemTypeOwn only when it differs from strProblemType.
    ''' </summary>
    Private Sub cboProblemTypeOwn_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProblemTypeOwn.Leave
        If blnJustLoaded Then Exit Sub

10:     On Error Resume Next
20:     If Trim(cboProblemTypeOwn.Text) <> Trim(strProblemType) Then
30:         Call subSetUserDefinedFieldValue(objFields, "Ticket.ProblemType", cboProblemTypeOwn.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub
    ''' <summary>
    ''' The status combo writes to the field named Ticket.Status, not Ticket.ProblemStatus, when its
    ''' text differs from strProblemStatus.
    ''' </summary>
    Private Sub cboProblemStatusOwn_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProblemStatusOwn.Leave
        If blnJustLoaded Then Exit Sub

10:     On Error Resume Next
20:     If Trim(cboProblemStatusOwn.Text) <> Trim(strProblemStatus) Then
30:         Call subSetUserDefinedFieldValue(objFields, "Ticket.Status", cboProblemStatusOwn.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub
#End Region

    ''' <summary>
    ''' Runs only for a saved ticket (TicketID &gt; 0) with a configured list. The address comes
    ''' from GetTicketURLToEmbedToMail, and an empty result opens nothing. Errors while building the
    ''' address reach the global handler, but a failed Process.Start is ignored because of the local
    ''' Resume Next.
    ''' </summary>
    Private Sub OpenTicketIDInWebBrowser()
10:     On Error GoTo L0
20:     If TicketID > 0 And objConfiguredList IsNot Nothing Then
30:         Dim myURL As String = ""
40:         myURL = mCommonCodes.GetTicketURLToEmbedToMail(TicketID, objConfiguredList.ListSiteURL, objConfiguredList.ListName)
50:         If myURL <> "" Then
60:             On Error Resume Next
70:             System.Diagnostics.Process.Start(myURL)
80:             Err.Clear()
90:         End If
100:    End If
110:    Exit Sub
' Erl passes the numeric label of the failing statement, which is why the bodies carry line
' labels.
L0:
120:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "adxTicketForm.OpenTicketIDInWebBrowser", "")
    End Sub

    ''' <summary>
    ''' Double-clicking the ticket ID label opens the same page as double-clicking txtPrefix.
    ''' </summary>
    Private Sub lblTicketID_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTicketID.DoubleClick
        OpenTicketIDInWebBrowser()
    End Sub
    ''' <summary>
    ''' Builds the list root as the site address with its trailing slash removed by
    ''' fncClearEndSlash, then "/Lists/", the list name and "/". For example, site "S/" with list
    ''' "Tickets" gives "S/Lists/Tickets/". Unlike OpenTicketIDInWebBrowser, a failing Process.Start
    ''' here goes to the global handler.
    ''' </summary>
    Private Sub txtSite_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSite.DoubleClick
10:     On Error GoTo L0
20:     If objConfiguredList IsNot Nothing Then
30:         Dim myListName As String = objConfiguredList.ListName
40:         Dim myURL As String = ""
50:         myURL = mCommonCodes.fncClearEndSlash(objConfiguredList.ListSiteURL) & "/Lists/" & myListName & "/"
60:         System.Diagnostics.Process.Start(myURL)
70:         Err.Clear()
80:     End If
90:     Exit Sub
L0:
100:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "adxTicketForm.txtSite_DoubleClick", "")
    End Sub
    Private Sub txtPrefix_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrefix.DoubleClick
        OpenTicketIDInWebBrowser()
    End Sub

    ''' <summary>
    ''' Owner-draws each status entry. The brush colour comes from IdealTextColor of the combo's
    ''' BackColor, so the text contrasts with whatever back colour is set.
    ''' </summary>
    Private Sub cboProblemStatus_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboProblemStatus.DrawItem
10:     On Error GoTo L0
20:     Dim Index As Integer = If(e.Index >= 0, e.Index, -1)
        ' DrawItem can arrive with Index -1 when there is no item to draw, and Items(-1) would
        ' throw, so nothing is drawn.
        If Index = -1 Then Exit Sub
30:     Dim p As New SolidBrush(mFileHandling.IdealTextColor(cboProblemStatus.BackColor))
40:     e.DrawBackground()
50:     e.Graphics.DrawString(cboProblemStatus.Items(Index).ToString, e.Font, p, e.Bounds, StringFormat.GenericDefault)
60:     e.DrawFocusRectangle()
70:     Exit Sub
L0:
80:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "adxTicketForm.cboProblemStatus_DrawItem", "")
    End Sub
    ''' <summary>
    ''' Draws the same way as cboProblemStatus_DrawItem, but for cboProblemStatusOwn and its own
    ''' BackColor.
    ''' </summary>
    Private Sub cboProblemStatusOwn_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboProblemStatusOwn.DrawItem
10:     On Error GoTo L0
20:     Dim Index As Integer = If(e.Index >= 0, e.Index, -1)
        If Index = -1 Then Exit Sub
30:     Dim p As New SolidBrush(mFileHandling.IdealTextColor(cboProblemStatusOwn.BackColor))
40:     e.DrawBackground()
50:     e.Graphics.DrawString(cboProblemStatusOwn.Items(Index).ToString, e.Font, p, e.Bounds, StringFormat.GenericDefault)
60:     e.DrawFocusRectangle()
70:     Exit Sub
L0:
80:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "adxTicketForm.cboProblemStatusOwn_DrawItem", "")
    End Sub
    ''' <summary>
    ''' Once the form is hidden, the current layout from getTicketFormLayOut and the form's width
    ''' and height are copied into objUISettings and saved through SaveTicketFormUIValues.
    ''' </summary>
    Private Sub adxTicketForm_ADXAfterFormHide(ByVal sender As Object, ByVal e As AddinExpress.OL.ADXOlForm.ADXAfterFormHideEventArgs) Handles Me.ADXAfterFormHide
10:     On Error GoTo L0
20:     With mVariables.objUISettings
30:         .TicketForm_Layout = CInt(AddinModule.getTicketFormLayOut)
40:         .TicketForm_Width = Me.Width
50:         .TicketForm_Height = Me.Height
60:         Call .SaveTicketFormUIValues()
70:     End With
80:     Exit Sub
L0:
90:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "adxTicketForm.adxTicketForm_ADXAfterFormHide", "")

    End Sub
    ''' <summary>
    ''' Both ResizeEnd and SizeChanged call ResizeDropDownWidths, so widths follow a finished drag
    ''' as well as any other size change.
    ''' </summary>
    Private Sub adxTicketForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Call ResizeDropDownWidths()
    End Sub
    ''' <summary>
    ''' Sets each combo's list width to its current control width. Resume Next lets the remaining
    ''' combos still be set if one assignment fails.
    ''' </summary>
    Private Sub ResizeDropDownWidths()
10:     On Error Resume Next
20:     cboLists.DropDownWidth = cboLists.Width
30:     cboProblemCategory.DropDownWidth = cboProblemCategory.Width
40:     cboProblemType.DropDownWidth = cboProblemType.Width
50:     cboProblemCategoryOwn.DropDownWidth = cboProblemCategoryOwn.Width
60:     cboProblemTypeOwn.DropDownWidth = cboProblemTypeOwn.Width
70:     cmbServiceLevel.DropDownWidth = cmbServiceLevel.Width
80:     cmbImportance.DropDownWidth = cmbImportance.Width
90:     cboProblemStatus.DropDownWidth = cboProblemStatus.Width
100:    cboProblemStatusOwn.DropDownWidth = cboProblemStatusOwn.Width
110:    Err.Clear()
    End Sub
    Private Sub adxTicketForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Call ResizeDropDownWidths()
    End Sub

    ''' <summary>
    ''' Opens a fixed web address through ExecuteShell rather than Process.Start.
    ''' </summary>
    Private Sub lblAMT_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAMT.LinkClicked
        Dim myAMTLink As String = "http://www.vendor.example"
        Call mFileHandling.ExecuteShell(myAMTLink)
    End Sub
    ''' <summary>
    ''' Double-clicking the email box does the same as the Reply button.
    ''' </summary>
    Private Sub txtCallerEmail_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCallerEmail.DoubleClick
        ReplyToCaller()
    End Sub
    Private Sub cmdReplyToCaller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReplyToCaller.Click
        ReplyToCaller()
    End Sub

    ''' <summary>
    ''' With a ticket ID, the resolve dialog decides: OK sets direct mode and the alert flags from
    ''' its checkboxes and allows the update, and any other result cancels it. With TicketID 0 no
    ''' dialog appears, and the update runs only when the caller email box is non-empty. For
    ''' example, ID 0 with an empty email does nothing.
    ''' </summary>
    Private Sub cmdMarkComplete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMarkComplete.Click
10:     On Error GoTo L0
20:     Dim blnDoExplicitUpdate As Boolean = False

30:     If txtCallerEmail.Text <> "" Then
40:         blnDoExplicitUpdate = True
50:     End If
        'V5 change
60:     If TicketID > 0 Then
70:         Dim objViewResolve As New frmMarkResolve
80:         objViewResolve.Setup(TicketID, objConfiguredList, False)
90:         If objViewResolve.ShowDialog = Windows.Forms.DialogResult.OK Then
100:            blnDirectMode = True
110:            blnSendAlert = objViewResolve.chkSendAlert.Checked
120:            blnInstantAlert = Not (objViewResolve.chkCustomizeAlert.Checked)
130:            blnDoExplicitUpdate = True
140:        Else
150:            blnDoExplicitUpdate = False
160:        End If
170:        On Error Resume Next
180:        objViewResolve.Close()
190:        Err.Clear()
200:    End If
210:    If blnDoExplicitUpdate Then

220:        blnExplicitUpdate = True
230:        Call subSetUserDefinedFieldValue(objFields, "Ticket.Resolved", True, VariantType.Boolean, False, False)
240:        Call subSetUserDefinedFieldValue(objFields, "Ticket.Draft", False, VariantType.Boolean, False, False)

250:        ouiPostItem.Save()
260:        CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)
270:    End If

280:    Exit Sub
L0:
290:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdMarkComplete_Click", "")
    End Sub

    ''' <summary>
    ''' Reopens without a dialog by writing Resolved False and Draft False. blnExplicitUpdate is set
    ''' before the save, and the inspector is then closed with olSave.
    ''' </summary>
    Private Sub cmdReOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReOpen.Click
10:     On Error GoTo L0
20:     Call subSetUserDefinedFieldValue(objFields, "Ticket.Resolved", False, VariantType.Boolean, False, False)

30:     blnExplicitUpdate = True
40:     Call subSetUserDefinedFieldValue(objFields, "Ticket.Draft", False, VariantType.Boolean, False, False)

50:     ouiPostItem.Save()
60:     CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)
70:     Exit Sub
L0:
80:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdReOpen_Click", "")
    End Sub
    ''' <summary>
    ''' Accepts by writing Rejected False and Draft False, then saves and closes the inspector
    ''' exactly as cmdReOpen_Click does.
    ''' </summary>
    Private Sub cmdAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAccept.Click
10:     On Error GoTo L0
20:     Call subSetUserDefinedFieldValue(objFields, "Ticket.Rejected", False, VariantType.Boolean, False, False)

30:     blnExplicitUpdate = True
40:     Call subSetUserDefinedFieldValue(objFields, "Ticket.Draft", False, VariantType.Boolean, False, False)

50:     ouiPostItem.Save()
60:     CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)
70:     Exit Sub
L0:
80:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdAccept_Click", "")
    End Sub
    ''' <summary>
    ''' Passes True as the third Setup argument, where mark-complete passes False. Only an OK result
    ''' leads to writing Rejected True and Draft False, then saving and closing.
    ''' </summary>
    Private Sub cmdReject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReject.Click
10:     On Error GoTo L0

        ' A ticket with no ID is left alone before any dialog is created.
        If TicketID = 0 Then
            Exit Sub
        End If

20:     Dim blnDoExplicitUpdate As Boolean = False

        'V5 change
30:     Dim objViewResolve As New frmMarkResolve
40:     objViewResolve.Setup(TicketID, objConfiguredList, True)
50:     If objViewResolve.ShowDialog = Windows.Forms.DialogResult.OK Then
70:         blnDirectMode = True
80:         blnSendAlert = objViewResolve.chkSendAlert.Checked
90:         blnInstantAlert = Not (objViewResolve.chkCustomizeAlert.Checked)

100:        blnDoExplicitUpdate = True
110:    End If
120:    On Error Resume Next
130:    objViewResolve.Close()
140:    Err.Clear()



150:    If blnDoExplicitUpdate Then
160:        blnExplicitUpdate = True
60:         Call subSetUserDefinedFieldValue(objFields, "Ticket.Rejected", True, VariantType.Boolean, False, False)

170:        Call subSetUserDefinedFieldValue(objFields, "Ticket.Draft", False, VariantType.Boolean, False, False)

180:        ouiPostItem.Save()
190:        CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)
200:    End If
210:    Exit Sub
L0:
220:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdReject_Click", "")
    End Sub
    ''' <summary>
    ''' This link and the next two open a section of the admin UI through subLoadSection, each
    ''' passing a different eAdminSections value.
    ''' </summary>
    Private Sub lbCF_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbCF.LinkClicked
        Call mMain.subLoadSection(mMain.eAdminSections.CustomFields)
    End Sub

    Private Sub lbCL_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbCL.LinkClicked
        Call mMain.subLoadSection(mMain.eAdminSections.CustomLists)
    End Sub
    Private Sub lbPCL_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbPCL.LinkClicked
        Call mMain.subLoadSection(mMain.eAdminSections.ParentChildLists)
    End Sub
    ''' <summary>
    ''' Adds up the entries in the custom lists, custom fields and parent lists. If there is at
    ''' least one, mapping is launched for the field name kept in lblNoCustomFields.Tag. Otherwise a
    ''' message is shown with [LIST_NAME] replaced by the configured list's name.
    ''' </summary>
    Private Sub lbMapFields_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbMapFields.LinkClicked
10:     On Error GoTo L0
20:     Dim iCount As Integer = 0
30:     iCount = objTeamSettings.objCustomLists.DicList.Count
40:     iCount += objTeamSettings.objCustomFields.dicList.Count
50:     iCount += objTeamSettings.objParentLists.DicList.Count
60:     If iCount > 0 Then
70:         Dim mapFieldName As String = ""
80:         mapFieldName = CStr(lblNoCustomFields.Tag)
90:         Call LaunchMappingForUnamppedField(mapFieldName)
100:    Else
110:        PopupMessage(LANG_MAPPING & ":" & Replace(LANG_NO_CUSTOM_FIELDS_DEFINED, "[LIST_NAME]", objConfiguredList.ListName), "Team Issue Tracker")
120:    End If
130:    Exit Sub
L0:
140:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "adxTicketForm.lbMapFields_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Layout 0 is written on every checked-state change of cbLeft. ADXAfterFormHide later reads it
    ''' back through getTicketFormLayOut to persist it.
    ''' </summary>
    Private Sub cbLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLeft.CheckedChanged
10:     On Error GoTo L0

20:     AddinModule.setTicketFormLayOut(0)
30:     Exit Sub
L0:
40:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbLeft_CheckedChanged", "")
    End Sub

    ''' <summary>
    ''' Layout 1 is written on every checked-state change of cbRight.
    ''' </summary>
    Private Sub cbRight_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbRight.CheckedChanged
10:     On Error GoTo L0
20:     AddinModule.setTicketFormLayOut(1)
30:     Exit Sub
L0:
40:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "adxTicketForm.cbRight_CheckedChanged", "")
    End Sub

End Class
''' <summary>
''' Holds a set of unique strings and serialises it as one string joined with LINE_BREAK.
''' </summary>
Public Class cFoldersList
#Region "Class Variables"
    Public Const LINE_BREAK As String = "[SEP]"
    ''' <summary>
    ''' When filled by FromString, each key and its value are the same string, so the dictionary
    ''' also serves as a duplicate check.
    ''' </summary>
    Public dicList As Dictionary(Of String, String)
#End Region

    Public Sub New()
        Me.dicList = New Dictionary(Of String, String)
    End Sub

    ''' <summary>
    ''' Copies the values into an array sized to the count, or a single slot when empty so the ReDim
    ''' range stays valid, then joins them with LINE_BREAK. For example, A and B give "A[SEP]B".
    ''' Trim acts only on the ends of the whole result, not around each item.
    ''' </summary>
    Public Function ToText() As String
10:     Dim lItem As Integer
20:     Dim MyItem As String
30:     Dim strStringValue As String
40:     Dim myFoldersList As Object
50:     On Error GoTo L0

60:     If dicList.Count > 0 Then
70:         ReDim myFoldersList(0 To dicList.Count - 1)
80:     Else
90:         ReDim myFoldersList(0 To 0)
100:    End If
110:    For Each MyItem In dicList.Values
120:        myFoldersList(lItem) = MyItem
130:        lItem = lItem + 1
140:    Next
150:    strStringValue = Join(myFoldersList, LINE_BREAK)
160:    ToText = Trim(strStringValue)
170:    Exit Function
L0:
180:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "cFoldersList.GetString", "")
    End Function

    ''' <summary>
    ''' Replaces the contents rather than merging, since a new dictionary is created first, so empty
    ''' input leaves the list empty. Empty segments are skipped and repeats are kept once. For
    ''' example, "A[SEP][SEP]A[SEP]B" gives A and B.
    ''' </summary>
    Public Sub FromString(JoinedList As String)
10:     Dim arrFields As Object
        Dim vData As Object
20:     Dim strStringValue As String = ""
30:     On Error GoTo L0
40:     dicList = New Dictionary(Of String, String)
50:     If JoinedList <> "" Then
            ' Turning the separator into CRLF lets one Split accept text separated by either [SEP]
            ' or CRLF.
            strStringValue = Replace(JoinedList, LINE_BREAK, vbCrLf)
60:         arrFields = Split(strStringValue, vbCrLf)
70:         For Each vData In arrFields
80:             If vData <> "" Then
90:                 If Not dicList.ContainsKey(vData) Then
100:                    Call dicList.Add(vData, vData)
110:                End If
120:            End If
130:        Next
140:    End If
150:    Exit Sub
L0:
160:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "cFoldersList.SetString", "")
    End Sub

End Class
