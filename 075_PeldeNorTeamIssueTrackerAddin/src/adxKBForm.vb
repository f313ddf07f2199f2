' Edits a knowledge-base article held as an Outlook post item, keeping its metadata in the item's
' user properties (KB.Draft, KB.ID, KB.ProblemCategory and others) and handing it to the add-in's
' KB list routines on close. ADXNewInspector captures the post item and its inspector, then
' LoadDataToForm copies the properties into the controls. Combo handlers write edits back into the
' properties. The buttons set flags and KB.Draft and then close the inspector. The inspector Close
' handler reads KB.Draft, ArticleID and those flags to choose between publishing, deleting the
' Outlook item or doing nothing, and then releases the COM references. Each flag must therefore be
' set before the inspector closes.
Option Explicit On

Imports System.Windows.Forms
Imports PeldeNor.TeamIssueTrackerHelper
Imports System.ComponentModel
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class adxKBForm
    Inherits AddinExpress.OL.ADXOlForm

    ''' <summary>
    ''' True while LoadDataToForm fills the controls, so the combo handlers do not write
    ''' programmatic changes back into the item.
    ''' </summary>
    Private blnJustLoaded As Boolean = False
    ''' <summary>
    ''' Counts Write events on the item so that only the first one can set blnChangedMadeAndSaved.
    ''' </summary>
    Private iUnloadCount As Integer = 0
    Private blnSaved As Boolean
    ''' <summary>
    ''' Taken from KB.ID at load; 0 means the article has no list ID yet, and this value steers the
    ''' close, delete and browser logic.
    ''' </summary>
    Private ArticleID As Integer
    ''' <summary>
    ''' Set by the first uncancelled Write; on close of a non-draft article with an ID, true means
    ''' publish again and false means delete the local item.
    ''' </summary>
    Private blnChangedMadeAndSaved As Boolean
    ''' <summary>
    ''' Set only by the delete button for an article without an ID; the close handler then deletes
    ''' the item.
    ''' </summary>
    Private blnDeleteDraft As Boolean
    ''' <summary>
    ''' Category and type as loaded from the item; the Leave handlers compare against these, not
    ''' against the last value written.
    ''' </summary>
    Private strProblemType As String
    Private strProblemCategory As String
    Private blnNewEmptyKB As String
    ''' <summary>
    ''' Set by the publish button so the close handler publishes an article that has no ID yet.
    ''' </summary>
    Private blnExplicitUpdate As Boolean
    Private blnRaised As Boolean = False

    ''' <summary>
    ''' User properties of the current post item; every KB.* read and write goes through it, and
    ''' UnloadAllControls releases it.
    ''' </summary>
    Private objFields As Outlook.UserProperties = Nothing
    Private WithEvents ouiPostItem As Outlook.PostItem
    Private WithEvents ouiCurrInspector As Outlook.Inspector

#Region "Event Handlers On Item"

    ''' <summary>
    ''' Only the first Write counts: a later save cannot change the flag once it is set. For
    ''' example, Publish sets KB.Draft false, saves, this fires and sets the flag, and the close
    ''' that follows republishes an article with ID 42.
    ''' </summary>
    Private Sub ouiPostItem_Write(ByRef Cancel As Boolean) Handles ouiPostItem.Write

10:     On Error GoTo L0

20:     iUnloadCount = iUnloadCount + 1

30:     If iUnloadCount = 1 Then

40:         If Cancel = False Then

                blnChangedMadeAndSaved = True

60:         End If
70:     End If

80:     Exit Sub

' Erl returns the numeric label of the failing statement, which is why each statement carries one;
' the shared handler receives it with Err.
L0:
90:     subGlobalErrorHandler(Err, Erl, "KBForm.Item.Write", "")

    End Sub

    ''' <summary>
    ''' With KB.Draft true nothing is published or deleted. Otherwise, with ArticleID 42, a save
    ''' since opening publishes again and no save deletes the local item; with ArticleID 0 the
    ''' publish and delete flags act independently. Resume Next lets UnloadAllControls run even if a
    ''' step fails.
    ''' </summary>
    Private Sub ouiCurrInspector_Close() Handles ouiCurrInspector.Close

10:     On Error Resume Next

20:     Dim blnIsDraft As Boolean
30:     blnIsDraft = funcGetUserDefinedFieldValue(objFields, "KB.Draft", VariantType.Boolean, "")

40:     If blnIsDraft = False Then

50:         If ArticleID > 0 Then

60:             If blnChangedMadeAndSaved = True Then

70:                 Call AddUpdateKBOutlookToSharePoint()

80:             Else

90:                 DeleteItemFromOutlookPermanently(ouiPostItem)

100:            End If

110:        Else

120:            If blnExplicitUpdate = True Then

130:                Call AddUpdateKBOutlookToSharePoint()

140:            End If

150:            If blnDeleteDraft = True Then

160:                DeleteItemFromOutlookPermanently(ouiPostItem)

170:            End If
180:        End If

190:    End If

200:    UnloadAllControls()

210:    Exit Sub
220:    subGlobalErrorHandler(Err, Erl, "KBForm.Inspector.close", "")

    End Sub

#End Region

#Region "Click Events"

    ''' <summary>
    ''' With no ID, the flag is set before closing with discard, because the close handler reads it;
    ''' it acts only when KB.Draft is false. With an ID, the confirmation fills [ID] and [LIST]
    ''' (list name plus site URL); on Yes the list entry is removed first, then the inspector closes
    ''' and the local item is deleted.
    ''' </summary>
    Private Sub cbDeleteKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDeleteKB.Click

10:     On Error GoTo L0

        Dim iAns As MsgBoxResult

20:     If ArticleID = 0 Then

30:         blnDeleteDraft = True

40:         CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)

50:     Else

60:         iAns = MsgBox(Replace(Replace(LANG_CONFIRMATION_DELETE_KB_FORM, "[ID]", ArticleID), "[LIST]", objTeamSettings.KBListName & " (" & objTeamSettings.KBListSiteURL & ")"), vbQuestion + vbYesNo, "Issue Tracker Addin")

70:         If iAns = vbYes Then

80:             DeleteKBFromSharePointList(ArticleID)

90:             CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)
100:            DeleteItemFromOutlookPermanently(ouiPostItem)

110:        End If
120:    End If

130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err, Erl, "KBform.cbDeleteKB_Click", "")

    End Sub

    ''' <summary>
    ''' The subject is read under Resume Next so a missing subject leaves it empty. The earlier
    ''' KB.Draft value is kept before the item is marked as a draft, so the draft-saved message
    ''' appears only when an article first becomes a draft; for example, subject "Printer fails"
    ''' fills [SUBJECT], and an empty subject uses the message without it. The draft folder is used
    ''' only for its path in that message. Closing with olSave then reaches the close handler with
    ''' KB.Draft true, so nothing is published.
    ''' </summary>
    Private Sub cbSaveDraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSaveDraft.Click

10:     On Error GoTo L0

20:     Dim strSubject As String = ""

        'get value of subject ignore if it's not created

30:     On Error Resume Next

40:     strSubject = ouiPostItem.Subject

50:     Err.Clear()

60:     On Error GoTo L0

70:     Dim blnIsDraft As Boolean = False

80:     blnIsDraft = funcGetUserDefinedFieldValue(objFields, "KB.Draft", VariantType.Boolean, "")

90:     subSetUserDefinedFieldValue(objFields, "KB.Draft", True, VariantType.Boolean, False, False)

100:    Dim ofoDraftFolder As Outlook.MAPIFolder = Nothing

110:    ofoDraftFolder = GetTITDraftFolder(eDraftFolder.KB)

120:    Dim strDraftPathFolder As String = ""

130:    strDraftPathFolder = ofoDraftFolder.FolderPath

140:    If blnIsDraft = False Then

150:        If strSubject <> "" Then

160:            PopupMessage(Replace(Replace(LANG_KB_DRAFT_SAVED_INFO, "[SUBJECT]", strSubject), "[PATH]", strDraftPathFolder), "Team Issue Tracker")

170:        Else

180:            PopupMessage(Replace(LANG_KB_DRAFT_SAVED_INFO2, "[PATH]", strDraftPathFolder), "Team Issue Tracker")

190:        End If

200:    End If

210:    ofoDraftFolder = Nothing

220:    ouiPostItem.Save()

230:    CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)
240:    Exit Sub
L0:
250:    subGlobalErrorHandler(Err, Erl, "KBForm.cbSaveDraft_Click", "")

    End Sub

    ''' <summary>
    ''' olPromptForSave lets Outlook ask the user; choosing to save fires Write, so a non-draft
    ''' article with an ID is published again, while declining leads the close handler to delete the
    ''' local copy.
    ''' </summary>
    Private Sub cbExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbExit.Click

10:     On Error GoTo L0

20:     CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olPromptForSave)

30:     Exit Sub

L0:
40:     subGlobalErrorHandler(Err, Erl, "KBForm.cbExit_Click", "")

    End Sub

    ''' <summary>
    ''' KB.Draft is cleared before Save so the stored item is no longer a draft when the close
    ''' handler checks it, and the save fires Write for articles that already have an ID.
    ''' </summary>
    Private Sub cbPublishToSharePoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPublishKB.Click

10:     On Error GoTo L0

20:     blnExplicitUpdate = True

30:     subSetUserDefinedFieldValue(objFields, "KB.Draft", False, VariantType.Boolean, False, False)

        ouiPostItem.Save()

50:     CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)

130:    Exit Sub

L0:
140:    subGlobalErrorHandler(Err, Erl, "KBForm.cbPublishToSharePoint_Click", "")

    End Sub

    ''' <summary>
    ''' Sets blnRaised and passes the post item to CreateKBSharePoint; a failure goes to the shared
    ''' handler, so the close handler still reaches UnloadAllControls.
    ''' </summary>
    Private Sub AddUpdateKBOutlookToSharePoint()

10:     On Error GoTo L0

        blnRaised = True

50:     CreateKBSharePoint(ouiPostItem)

60:     Exit Sub

L0:
70:     subGlobalErrorHandler(Err, Erl, "KBForm.AddUpdateKBOutlookToSharePoint", "")

    End Sub


#End Region

    ''' <summary>
    ''' Runs last in the close handler. The properties collection is released before the item it
    ''' belongs to; the inspector reference is only cleared. Resume Next makes each step run even if
    ''' an earlier one fails.
    ''' </summary>
    Private Sub UnloadAllControls()

10:     On Error Resume Next

20:     ReleaseCOM(objFields)
30:     objFields = Nothing

40:     ReleaseCOM(ouiPostItem)
50:     ouiPostItem = Nothing

70:     ouiCurrInspector = Nothing
80:     Err.Clear()

90:     Exit Sub
100:    subGlobalErrorHandler(Err, Erl, "KBForm.UnloadAllControls", "")

    End Sub

    ''' <summary>
    ''' Persists the left or right layout held by AddinModule, which the cbLeft and cbRight handlers
    ''' set, into the saved KB form settings.
    ''' </summary>
    Private Sub adxKBForm_ADXAfterFormHide(sender As Object, e As AddinExpress.OL.ADXOlForm.ADXAfterFormHideEventArgs) Handles Me.ADXAfterFormHide

10:     On Error GoTo L0

20:     Dim objSettings As cUISettings

30:     objSettings = objUISettings

40:     objSettings.KBForm_Layout = AddinModule.getKBFormLayOut

50:     objSettings.SaveKBFormvalues()

60:     objSettings = Nothing

        Err.Clear()

70:     Exit Sub

L0:
80:     subGlobalErrorHandler(Err, Erl, "KBform.adxKBForm_ADXAfterFormHide", "")

    End Sub

    ''' <summary>
    ''' Only a post item is captured from the form's inspector; for any other item ouiPostItem stays
    ''' as it was, and nothing loads while it is Nothing. strSubject here receives the EntryID,
    ''' which is empty for an item never saved, and that sets blnNewEmptyKB.
    ''' </summary>
    Private Sub adxKBForm_ADXNewInspector(sender As Object, args As AddinExpress.OL.ADXOlForm.ADXNewInspectorEventArgs) Handles Me.ADXNewInspector

10:     On Error GoTo L0

20:     If IsNothing(InspectorObj) = False Then

30:         If InspectorObj.CurrentItem.Class = Outlook.OlObjectClass.olPost Then

40:             ouiPostItem = InspectorObj.CurrentItem

50:             ouiCurrInspector = InspectorObj

60:         End If
70:     End If

80:     If Not ouiPostItem Is Nothing Then

90:         Dim strSubject As String = ""

100:        On Error Resume Next

110:        strSubject = ouiPostItem.EntryID

120:        Err.Clear()

130:        On Error GoTo L0

140:        If strSubject = "" Then

150:            blnNewEmptyKB = True

160:        Else

170:            blnNewEmptyKB = False

180:        End If

            ' Must be assigned before LoadDataToForm, which reads every field through it.
            objFields = ouiPostItem.UserProperties

190:        LoadDataToForm()

200:    End If

210:    Exit Sub

L0:
220:    subGlobalErrorHandler(Err, Erl, "KBForm.Load", "")

    End Sub

    ''' <summary>
    ''' Reloads the KB form settings into the shared objUISettings. A configured logo path replaces
    ''' the link label. The type list is filled from the category text the combo shows right after
    ''' its list is filled, before the stored category and type are assigned. ArticleID 17 gives the
    ''' Update captions and "#17" in the number box; 0 clears the dates and shows the Publish
    ''' captions. A nonzero layout checks cbRight. EditPostItem runs while blnJustLoaded is still
    ''' true.
    ''' </summary>
    Private Sub LoadDataToForm()

10:     On Error GoTo L0

20:     blnJustLoaded = True

30:     objUISettings = New cUISettings

40:     objUISettings.ReadKBFormValues()

50:     Dim strPicLogoPath As String = ""

60:     strPicLogoPath = objTeamSettings.FormLogoPath

70:     If strPicLogoPath <> "" Then

80:         picAMT.ImageLocation = strPicLogoPath
90:         picAMT.Visible = False
100:        picAMT.Visible = True

110:        lblAMT.Visible = False

120:    End If

130:    tbDateCreated.Text = funcGetUserDefinedFieldValue(objFields, "KB.CreatedOn", VariantType.Date, "")
140:    tbLastModified.Text = funcGetUserDefinedFieldValue(objFields, "KB.LastModified", VariantType.Date, "")
150:    tbAuthor.Text = funcGetUserDefinedFieldValue(objFields, "KB.Author", VariantType.String, "")
160:    tbLastModifiedBy.Text = funcGetUserDefinedFieldValue(objFields, "KB.Editor", VariantType.String, "")

170:    cboCategory.Items.Clear()

180:    subAddToComboOrList(cboCategory, objTeamSettings.dicProblemCategories.dicList, True)

200:    cboType.Items.Clear()

210:    If cboCategory.Text <> "" Then

220:        If objTeamSettings.dicProblemCategories.dicList.ContainsKey(cboCategory.Text) Then

230:            On Error Resume Next

                ' The lookup runs under Resume Next, so a category with no type list leaves this
                ' Nothing and adds no types.
                Dim oSingleList As cSingleList
240:            oSingleList = objTeamSettings.problemCategoryTypes.Item(cboCategory.Text)

250:            Err.Clear()

260:            If Not oSingleList Is Nothing Then

270:                subAddToComboOrList(cboType, oSingleList.dicList, True)

280:            End If

290:        End If

300:    End If

310:    strProblemType = Trim(funcGetUserDefinedFieldValue(objFields, "KB.ProblemType", VariantType.String, ""))
320:    strProblemCategory = Trim(funcGetUserDefinedFieldValue(objFields, "KB.ProblemCategory", VariantType.String, ""))

330:    cboCategory.Text = strProblemCategory
340:    cboType.Text = strProblemType

350:    ArticleID = fncNZ(funcGetUserDefinedFieldValue(objFields, "KB.ID", VariantType.String, ""), vbInteger)

360:    If ArticleID > 0 Then

370:        txtID.Text = ArticleID

380:        tbKBNumber.Text = LANG_KB_ARTICLE & " #" & ArticleID
390:        tbKBNumber.Tag = ArticleID

400:        cbPublishKB.Text = LANG_UPDATE & " KB"
410:        tt.SetToolTip(cbPublishKB, LANG_UPDATE_KB_TT)

420:    Else

430:        tbDateCreated.Text = ""
440:        tbLastModified.Text = ""
450:        tbKBNumber.Text = LANG_NEW_KB

460:        tt.SetToolTip(cbPublishKB, LANG_RAISE_KB_TT)
470:        cbPublishKB.Text = LANG_PUBLISH & " KB"

480:    End If

490:    lblProblemCategory.Text = LANG_CATEGORY

500:    lblProblemType.Text = LANG_TYPE

510:    lblDateCreated.Text = LANG_CREATED
520:    lblModified.Text = LANG_MODIFIED
530:    lblAuthor.Text = LANG_AUTHOR
540:    lblLastModifiedBy.Text = LANG_MODIFIED_BY

550:    cbEditSolution.Text = LANG_EDIT_SOLUTION
560:    cbSaveDraft.Text = LANG_SAVE_DRAFT
570:    cbDeleteKB.Text = LANG_DELETE & " KB"
580:    cbExit.Text = LANG_EXIT

590:    If objUISettings.KBForm_Layout <> 0 Then
600:        cbRight.Checked = True
610:    Else
620:        cbLeft.Checked = True
630:    End If

640:    With tt

650:        .SetToolTip(lblProblemCategory, LANG_CATEGORY_TT)
660:        .SetToolTip(cboCategory, LANG_CATEGORY_TT)

670:        .SetToolTip(lblProblemType, Replace(LANG_TYPE_TT, "[CATEGORY]", cboCategory.Text))
680:        .SetToolTip(cboType, Replace(LANG_TYPE_TT, "[CATEGORY]", cboCategory.Text))
690:        .SetToolTip(cbEditSolution, LANG_EDIT_SOLUTION_TT)
700:        .SetToolTip(cbSaveDraft, LANG_SAVE_DRAFT_TT)
710:        .SetToolTip(cbDeleteKB, LANG_DELETE_KB_TT)
720:        .SetToolTip(cbExit, LANG_EXIT_TT)

730:        .SetToolTip(cbRight, LANG_PLACE_FORM_RIGHT_SIDE)

740:        .SetToolTip(cbLeft, LANG_PLACE_FORM_LEFT_SIDE)

750:        .SetToolTip(tbKBNumber, LANG_KB_NUMBER_TT)

760:    End With

770:    EditPostItem()

780:    blnJustLoaded = False

790:    Exit Sub

L0:
800:    subGlobalErrorHandler(Err, Erl, "KBForm.LoadDataToForm", "")

    End Sub

#Region "Changes"


    ''' <summary>
    ''' Stores the new category and empties the type list and text. The type collection is loaded on
    ''' first need when empty, and the trimmed category text is its key.
    ''' </summary>
    Private Sub cboCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCategory.SelectedIndexChanged
10:     On Error GoTo L0
20:     If blnJustLoaded Then Exit Sub

40:     subSetUserDefinedFieldValue(objFields, "KB.ProblemCategory", cboCategory.Text, VariantType.String, False, False)
50:     cboType.Items.Clear()
60:     cboType.Text = ""

70:     If objTeamSettings.dicProblemCategories.dicList.ContainsKey(Trim(cboCategory.Text)) Then

80:         If objTeamSettings.problemCategoryTypes.Count = 0 Then

90:             objTeamSettings.LoadProblemTypeCollection()

100:        End If

110:        On Error Resume Next

            Dim oSingleList As cSingleList
120:        oSingleList = objTeamSettings.problemCategoryTypes.Item(Trim(cboCategory.Text))

130:        Err.Clear()

140:        If Not oSingleList Is Nothing Then

150:            subAddToComboOrList(cboType, oSingleList.dicList, True)

160:        End If

170:        oSingleList = Nothing

180:    End If

190:    Err.Clear()

200:    Exit Sub

L0:
210:    subGlobalErrorHandler(Err, Erl, "KBForm.cmbProblemCategory.Change", "")

    End Sub


    ''' <summary>
    ''' Writes a type picked from the list straight into KB.ProblemType.
    ''' </summary>
    Private Sub cboType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboType.SelectedIndexChanged
        If blnJustLoaded Then Exit Sub

        subSetUserDefinedFieldValue(objFields, "KB.ProblemType", cboType.Text, VariantType.String, False, False)
    End Sub

    ''' <summary>
    ''' Covers text typed rather than picked; the trimmed text is written only when it differs from
    ''' the category loaded at open.
    ''' </summary>
    Private Sub cboCategory_Leave(sender As Object, e As EventArgs) Handles cboCategory.Leave
        If blnJustLoaded Then Exit Sub

10:     On Error Resume Next

20:     If Trim(cboCategory.Text) <> Trim(strProblemCategory) Then

30:         subSetUserDefinedFieldValue(objFields, "KB.ProblemCategory", cboCategory.Text, VariantType.String, False, False)

40:     End If

50:     Err.Clear()

    End Sub

    ''' <summary>
    ''' Same rule as the category Leave handler, for KB.ProblemType against the type loaded at open.
    ''' </summary>
    Private Sub cboType_Leave(sender As Object, e As EventArgs) Handles cboType.Leave

        If blnJustLoaded Then Exit Sub

10:     On Error Resume Next

20:     If Trim(cboType.Text) <> Trim(strProblemType) Then

30:         subSetUserDefinedFieldValue(objFields, "KB.ProblemType", cboType.Text, VariantType.String, False, False)

40:     End If

50:     Err.Clear()


    End Sub

#End Region

#Region "Workaround Just to Double Click"

    ''' <summary>
    ''' Calls EditPostItem again, the same routine LoadDataToForm ends with.
    ''' </summary>
    Private Sub cbEditSolution_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEditSolution.Click

        EditPostItem()

    End Sub

    Private Sub lblID_DoubleClick(sender As Object, e As EventArgs) Handles lblID.DoubleClick
        OpenArticleIDInBrowser()
    End Sub

    ''' <summary>
    ''' Needs both an ID above 0 and a site URL; the address comes from GetTicketURLToEmbedToMail
    ''' with the KB list name, and a failure to launch it is ignored.
    ''' </summary>
    Private Sub OpenArticleIDInBrowser()

10:     On Error GoTo L0

20:     If ArticleID > 0 And objTeamSettings.KBListSiteURL <> "" Then

30:         Dim strTicketURL As String = ""

40:         strTicketURL = GetTicketURLToEmbedToMail(ArticleID, objTeamSettings.KBListSiteURL, objTeamSettings.KBListName)

50:         If strTicketURL <> "" Then

60:             On Error Resume Next

70:             Process.Start(strTicketURL)

80:             Err.Clear()

90:         End If
100:    End If

110:    Exit Sub

L0:
120:    subGlobalErrorHandler(Err, Erl, "KBForm.OpenArticleIDInBrowser", "")

    End Sub

    Private Sub txtID_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtID.DoubleClick
        OpenArticleIDInBrowser()
    End Sub

    Private Sub tbKBNumber_DoubleClick(sender As Object, e As EventArgs) Handles tbKBNumber.DoubleClick
        OpenArticleIDInBrowser()
    End Sub

    ''' <summary>
    ''' Opens the fixed site address through ExecuteShell; LoadDataToForm hides this label when a
    ''' custom logo is set.
    ''' </summary>
    Private Sub lblAMT_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAMT.LinkClicked

        Dim strURL As String

        strURL = "http://www.peldenor.com"

        ExecuteShell(strURL)

    End Sub
#End Region


    ''' <summary>
    ''' Stores 0 (left); setting Checked in LoadDataToForm can also raise this, and AfterFormHide
    ''' saves the value.
    ''' </summary>
    Private Sub cbLeft_CheckedChanged(sender As Object, e As EventArgs) Handles cbLeft.CheckedChanged
        AddinModule.setKBFormLayOut(0)
    End Sub

    ''' <summary>
    ''' Stores 1 (right); any nonzero layout makes LoadDataToForm check this button.
    ''' </summary>
    Private Sub cbRight_CheckedChanged(sender As Object, e As EventArgs) Handles cbRight.CheckedChanged
        AddinModule.setKBFormLayOut(1)
    End Sub
End Class
