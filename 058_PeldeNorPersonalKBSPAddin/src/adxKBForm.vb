' Edits a knowledge-base article that is held in an Outlook post item, keeping the article's state
' in "KB.*" user-defined properties on that item. When a post item opens, ADXNewInspector captures
' the item and its inspector, and LoadDataToForm fills the combos, labels and custom-field grid
' from those properties. Edits in the combos, the checkbox and the grid are written straight back
' to the item, but each of those handlers skips the write while blnJustLoaded is set during
' loading. The buttons set flags such as blnDiscard, blnExplicitUpdate and blnDeleteDraft before
' they close the inspector. The Close handler reads those flags, the "KB.Draft" property and the
' outcome of the item's Write event to decide whether to upload, delete the item or leave it, and
' then releases its references.
Imports Microsoft.Office.Interop.Outlook

Imports AddinExpress.OL

Imports PeldeNor.PersonalKBSPHelper

''' <summary>
''' Inherits ADXOlForm, so the form is shown next to an Outlook inspector and receives the
''' ADXNewInspector and ADXAfterFormHide events handled below.
''' </summary>
Public Class adxKBForm
    Inherits AddinExpress.OL.ADXOlForm
    ''' <summary>
    ''' Read from "KB.Mode". asecKBPublishing shows the list combo instead of the site text box, and
    ''' asecKBEdit keeps subSetupCaptions from applying team defaults.
    ''' </summary>
    Dim KBMode As PeldeNor.PersonalKBSPHelper.mVariables.eAdminSections
    ''' <summary>
    ''' True only while LoadDataToForm runs. The combo, list, checkbox and grid handlers return at
    ''' once while it is set, so filling the controls from the item does not write the same values
    ''' back.
    ''' </summary>
    Dim blnJustLoaded As Boolean = False
    ''' <summary>
    ''' Counts Write events on the post item, so only the first save can set blnChangedMadeAndSaved.
    ''' </summary>
    Dim iUnloadCount As Integer
    ''' <summary>
    ''' Set only by the Exit button. For a published article it makes the Close handler delete the
    ''' Outlook copy instead of uploading it.
    ''' </summary>
    Dim blnDiscard As Boolean

    ''' <summary>
    ''' Parsed from "KB.ID". 0 means the article was never published, and the Close, Delete, load
    ''' and browser code all branch on whether it is above 0.
    ''' </summary>
    Dim ArticleID As Integer

    ''' <summary>
    ''' Read by the Close handler. An existing article is uploaded only when this is True and
    ''' blnDiscard is False.
    ''' </summary>
    Dim blnChangedMadeAndSaved As Boolean = False
    ''' <summary>
    ''' Set by Delete on an unpublished draft, so the Close handler removes the Outlook item
    ''' permanently.
    ''' </summary>
    Dim blnDeleteDraft As Boolean
    ''' <summary>
    ''' Category and type as loaded from the item. The Leave handlers compare against them so typed
    ''' text that matches the stored value is not written again.
    ''' </summary>
    Dim strProblemType As String
    Dim strProblemCategory As String
    ''' <summary>
    ''' Set True when the post item has no EntryID, meaning it was never saved. subSetupCaptions
    ''' applies team defaults only in that case.
    ''' </summary>
    Dim blnNewEmptyKB As String
    ''' <summary>
    ''' Set by Publish. It is the only thing that makes the Close handler upload a new, unpublished
    ''' article.
    ''' </summary>
    Dim blnExplicitUpdate As Boolean

    Dim blnRaised As Boolean = False

    ''' <summary>
    ''' Set by subSetupCaptions when it has already built the grid for the default list, so
    ''' LoadDataToForm does not build it a second time.
    ''' </summary>
    Dim GridLoaded As Boolean = False

    ''' <summary>
    ''' Key into objTeamSettings.objConfiguredListsMail.DicList, stored on the item as
    ''' "KB.SharePointListKey". Empty means no list has been resolved yet.
    ''' </summary>
    Dim strConfiguredListKey As String = ""
    Dim objConfiguredList As cConfiguredList
    ''' <summary>
    ''' The post item's UserProperties. Every KB.* read and write in this class goes through it, so
    ''' it must be set before LoadDataToForm runs, and it is released by UnloadAllControls.
    ''' </summary>
    Private objFields As UserProperties = Nothing ' Collection of User-Defined fields

    ''' <summary>
    ''' Declared WithEvents so its Write and Close events reach the handlers below. Both are
    ''' assigned only when the opened item is a post.
    ''' </summary>
    Private WithEvents ouiPostItem As PostItem
    Private WithEvents ouiCurrInspector As Inspector

    ''' <summary>
    ''' Outlook raises Write on every save of the item. Only the first event is counted, and it
    ''' marks the changes as saved unless that save was cancelled. Later saves leave the flag
    ''' unchanged either way.
    ''' </summary>
    Private Sub ouiPostItem_Write(ByRef Cancel As Boolean) Handles ouiPostItem.Write
10:     On Error GoTo ErrorHandler

20:     iUnloadCount = iUnloadCount + 1
30:     If iUnloadCount = 1 Then
40:         If Cancel = False Then
                blnChangedMadeAndSaved = True
60:         End If
70:     End If

80:     Exit Sub
ErrorHandler:
90:     subGlobalErrorHandler(Err, Erl(), "adxKBForm.Item.Write", "")
    End Sub

    ''' <summary>
    ''' Decides what happens to the item after the inspector closes. Items still marked "KB.Draft"
    ''' are left in Outlook untouched. Example: on article 42, Publish clears Draft and saves; Write
    ''' sets the saved flag; here ArticleID &gt; 0 with nothing discarded leads to the upload. If
    ''' the user pressed Exit instead, the Outlook copy is deleted. For a new article the upload
    ''' happens only after Publish, and the deletion only after Delete. Errors are skipped so that
    ''' UnloadAllControls is always reached.
    ''' </summary>
    Private Sub ouiCurrInspector_Close() Handles ouiCurrInspector.Close
10:     On Error Resume Next
20:     Dim blnDraft As Boolean
30:     blnDraft = funcGetUserDefinedFieldValue(objFields, "KB.Draft", VariantType.Boolean, "")
40:     If blnDraft = False Then

50:         If ArticleID > 0 Then 'existing ticket

60:             If blnChangedMadeAndSaved = True And blnDiscard = False Then
70:                 AddUpdateTicketOutlookToSharePoint()
80:             Else
90:                 mRedemption.DeleteItemFromOutlookPermanently(ouiPostItem)
100:            End If
110:        Else
                'new ticket

120:            If blnExplicitUpdate = True Then 'user published ticket
130:                AddUpdateTicketOutlookToSharePoint()
140:            End If

150:            If blnDeleteDraft Then
160:                mRedemption.DeleteItemFromOutlookPermanently(ouiPostItem)
170:            End If

180:        End If
190:    End If

200:    UnloadAllControls()

210:    Exit Sub
    End Sub

    ''' <summary>
    ''' An unpublished draft (ID 0) is closed with discard, and the deletion itself is left to the
    ''' Close handler through blnDeleteDraft. A published article is deleted only after the user
    ''' confirms a message in which [ID] and [LIST] are replaced by the article number and the list
    ''' name and site. The list entry is deleted first, then the inspector is closed, then the
    ''' Outlook item is removed.
    ''' </summary>
    Private Sub cbDeleteKB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbDeleteKB.Click
10:     On Error GoTo ErrorHandler

20:     If ArticleID = 0 Then 'draft KB
30:         blnDeleteDraft = True
40:         CType(ouiCurrInspector, _Inspector).Close(OlInspectorClose.olDiscard)
50:     Else 'existing KB

            'ask for confirmation
60:         Dim answer As MsgBoxResult = MsgBox(Replace(Replace(LANG_CONFIRMATION_DELETE_KB_FORM, "[ID]", CStr(ArticleID)), "[LIST]", objSelectedConfigureList.ListName & " (" & objSelectedConfigureList.ListSiteURL & ")"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Personal Knowledgebase Add-in")

70:         If answer = MsgBoxResult.Yes Then
80:             DeleteKBFromSharePointList(ArticleID, strConfiguredListKey)
90:             CType(ouiCurrInspector, _Inspector).Close(OlInspectorClose.olDiscard)
100:            mRedemption.DeleteItemFromOutlookPermanently(ouiPostItem)
110:        End If
120:    End If
130:    Exit Sub
ErrorHandler:
140:    subGlobalErrorHandler(Err, Erl(), "adxKBForm.cbDeleteKB_Click", "")
    End Sub

    ''' <summary>
    ''' Reads the subject with errors ignored, so an unreadable subject counts as empty. It
    ''' remembers the old Draft flag and then sets "KB.Draft" to True, which makes the Close handler
    ''' skip both the upload and the deletion. The draft folder path is shown only the first time an
    ''' item becomes a draft. Of the two messages, the one that includes the subject is chosen when
    ''' the subject is not empty. The item is then saved and the inspector closed with olSave.
    ''' </summary>
    Private Sub cbSaveDraft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSaveDraft.Click
10:     On Error GoTo ErrorHandler

20:     Dim strSubjectToStore As String = ""
30:     On Error Resume Next
40:     strSubjectToStore = ouiPostItem.Subject
50:     Err.Clear()
60:     On Error GoTo ErrorHandler

70:     Dim blnDraft As Boolean = False
80:     blnDraft = funcGetUserDefinedFieldValue(objFields, "KB.Draft", VariantType.Boolean, "")
90:     subSetUserDefinedFieldValue(objFields, "KB.Draft", True, VariantType.Boolean, False, False)

100:    Dim ouiFolder As MAPIFolder = Nothing
110:    ouiFolder = GetTITDraftFolder()
120:    Dim strFolder As String = ""
130:    strFolder = ouiFolder.FolderPath

140:    If blnDraft = False Then
150:        If strSubjectToStore <> "" Then
160:            PopupMessage(Replace(Replace(LANG_KB_DRAFT_SAVED_INFO, "[SUBJECT]", strSubjectToStore), "[PATH]", strFolder), "Personal Knowledgebase Add-in")
170:        Else
180:            PopupMessage(Replace(LANG_KB_DRAFT_SAVED_INFO2, "[PATH]", strFolder), "Personal Knowledgebase Add-in")
190:        End If
200:    End If
210:    ouiFolder = Nothing

220:    ouiPostItem.Save()

230:    CType(ouiCurrInspector, _Inspector).Close(OlInspectorClose.olSave)

240:    Exit Sub
ErrorHandler:
250:    subGlobalErrorHandler(Err, Erl(), "adxKBForm.cbSaveDraft_Click", "")
    End Sub

    ''' <summary>
    ''' Closes without saving. The Close handler then treats a published article as discarded and
    ''' deletes its Outlook copy.
    ''' </summary>
    Private Sub cbExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbExit.Click
10:     On Error GoTo ErrorHandler
        ' Must be set before Close is called, because closing raises the Close event whose handler
        ' reads this flag.
        blnDiscard = True
20:     CType(ouiCurrInspector, _Inspector).Close(OlInspectorClose.olDiscard)
30:     Exit Sub
ErrorHandler:
40:     subGlobalErrorHandler(Err, Erl(), "adxKBForm.cbExit_Click", "")
    End Sub

    ''' <summary>
    ''' Marks an explicit publish and clears "KB.Draft" so the Close handler does not skip the item.
    ''' It then saves and closes the inspector, and the upload itself happens in the Close handler.
    ''' </summary>
    Private Sub cbPublishToSharePoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbPublishKB.Click
10:     On Error GoTo ErrorHandler

20:     blnExplicitUpdate = True

30:     subSetUserDefinedFieldValue(objFields, "KB.Draft", False, VariantType.Boolean, False, False)
        ' This save raises Write, which sets blnChangedMadeAndSaved. An already published article
        ' needs that flag to reach the upload branch.
        ouiPostItem.Save()
50:     CType(ouiCurrInspector, _Inspector).Close(OlInspectorClose.olSave)

130:    Exit Sub
ErrorHandler:
140:    subGlobalErrorHandler(Err, Erl(), "adxKBForm.cbPublishToSharePoint_Click", "")
    End Sub

    ''' <summary>
    ''' Passes the item, together with the store and entry IDs of its originating email taken from
    ''' its properties, to RaiseNewTicketInSharePointFromOutlookEmail. The list key is resolved in
    ''' order: the field already in memory, then "KB.SharePointListKey" on the item, then the first
    ''' configured list. A failed dictionary lookup is ignored and leaves objConfiguredList as it
    ''' was. If no key can be found, a message is shown and nothing is uploaded.
    ''' </summary>
    Private Sub AddUpdateTicketOutlookToSharePoint()
10:     On Error GoTo ErrorHandler

20:     Dim strEntryID As String = ""
30:     Dim strStoreID As String = ""

40:     strEntryID = CStr(funcGetUserDefinedFieldValue(objFields, "KB.OriginEmailEntryID", VariantType.String, ""))
50:     strStoreID = CStr(funcGetUserDefinedFieldValue(objFields, "KB.OriginEmailStoreID", VariantType.String, ""))

60:     blnRaised = True

70:     If strConfiguredListKey = "" Then

80:         strConfiguredListKey = CStr(funcGetUserDefinedFieldValue(objFields, "KB.SharePointListKey", VariantType.String, ""))

90:         If strConfiguredListKey <> "" Then
100:            On Error Resume Next
110:            objConfiguredList = objTeamSettings.objConfiguredListsMail.DicList(strConfiguredListKey)
120:            Err.Clear()
130:        Else
140:            If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
150:                objConfiguredList = objTeamSettings.objConfiguredListsMail.GetFirst
160:                strConfiguredListKey = GetKeyFromConfiguredListObject(objConfiguredList)
170:            End If
180:        End If

190:    End If

200:    If strConfiguredListKey <> "" Then

210:        RaiseNewTicketInSharePointFromOutlookEmail(strConfiguredListKey, ouiPostItem, strStoreID, strEntryID)
220:    Else
230:        PopupMessage("strConfiguredListKey is empty", "Personal Knowledgebase Add-in")
240:    End If

250:    Exit Sub
ErrorHandler:
260:    subGlobalErrorHandler(Err, Erl(), "adxKBForm.AddUpdateTicketOutlookToSharePoint", "")
    End Sub

    ''' <summary>
    ''' Releases the UserProperties collection before the item that owns it. The inspector reference
    ''' is only cleared, and errors are ignored. After this runs, any handler that touches objFields
    ''' or ouiPostItem works on Nothing.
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
    End Sub

    ''' <summary>
    ''' Copies the left or right layout held by AddinModule into the shared objUISettings, which
    ''' LoadDataToForm creates, and saves it, so the next opened article restores the same side.
    ''' </summary>
    Private Sub adxKBForm_ADXAfterFormHide(ByVal sender As Object, ByVal e As AddinExpress.OL.ADXOlForm.ADXAfterFormHideEventArgs) Handles Me.ADXAfterFormHide
10:     On Error GoTo ErrorHandler

20:     Dim objLocalUISettings As cUISettings

30:     objLocalUISettings = objUISettings

40:     objLocalUISettings.KBForm_Layout = AddinModule.getKBFormLayOut
50:     objLocalUISettings.SaveKBFormvalues()

60:     objLocalUISettings = Nothing

        Err.Clear()

70:     Exit Sub
ErrorHandler:
80:     subGlobalErrorHandler(Err, Erl(), "adxKBForm.adxKBForm_ADXAfterFormHide", "")
    End Sub

    ''' <summary>
    ''' Only post items are captured. For any other item class the previous references are kept. An
    ''' EntryID that is empty or unreadable marks a new, never-saved article, which is then given
    ''' team defaults during loading.
    ''' </summary>
    Private Sub adxKBForm_ADXNewInspector(sender As Object, args As AddinExpress.OL.ADXOlForm.ADXNewInspectorEventArgs) Handles Me.ADXNewInspector
10:     On Error GoTo ErrorHandler

20:     If Not IsNothing(InspectorObj) Then
30:         If InspectorObj.CurrentItem.Class = OlObjectClass.olPost Then
40:             ouiPostItem = InspectorObj.CurrentItem
50:             ouiCurrInspector = InspectorObj
60:         End If
70:     End If

80:     If Not ouiPostItem Is Nothing Then

90:         Dim EntryID As String = ""

100:        On Error Resume Next
110:        EntryID = ouiPostItem.EntryID
120:        Err.Clear()
130:        On Error GoTo ErrorHandler
140:        If EntryID = "" Then
150:            blnNewEmptyKB = True
160:        Else
170:            blnNewEmptyKB = False
180:        End If
            ' Must be assigned before LoadDataToForm, since every property read during loading
            ' goes through objFields.
            objFields = ouiPostItem.UserProperties
190:        LoadDataToForm()
200:    End If

210:    Exit Sub
ErrorHandler:
220:    subGlobalErrorHandler(Err, Erl(), "adxKBForm.Load", "")
    End Sub

    ''' <summary>
    ''' Adds one entry per configured list, using the same key format as strConfiguredListKey, so
    ''' assigning that key to cboLists.Text selects the matching entry.
    ''' </summary>
    Public Sub subAddListsToComboBox()
10:     Dim i As Integer
20:     Dim objList As cConfiguredList
        Dim objCombo As ComboBox
30:     On Error GoTo ErrorHandler

40:     i = objTeamSettings.objConfiguredListsMail.DicList.Count

50:     objCombo = cboLists

60:     If i > 0 Then

80:         For Each objList In objTeamSettings.objConfiguredListsMail.DicList.Values
90:             objCombo.Items.Add(GetKeyFromConfiguredListObject(objList))
100:        Next objList
110:    End If

120:    objCombo = Nothing
130:    objList = Nothing

140:    Exit Sub
ErrorHandler:
150:    subGlobalErrorHandler(Err, Erl(), "adxKBForm.subAddListsToComboBox", "")
    End Sub

    ''' <summary>
    ''' Steps run in a fixed order: settings, ID, mode and list key; the visible list control; list
    ''' resolution; the list combo; team defaults; categories and types; dates and labels; the grid;
    ''' then the solution editor. For example, a KB.ID of "17" gives ArticleID 17, which shows "#17"
    ''' and the Update caption. The mode-based button text set early is always replaced later by the
    ''' ID branch. If the list key is empty, the first list's key is used in memory, but it is not
    ''' written to the item here.
    ''' </summary>
    Private Sub LoadDataToForm()
10:     On Error GoTo ErrorHandler

20:     blnJustLoaded = True

30:     objUISettings = New cUISettings
40:     objUISettings.ReadKBFormValues()

50:     ArticleID = CInt(fnz(funcGetUserDefinedFieldValue(objFields, "KB.ID", VariantType.String, ""), VariantType.Integer))
60:     KBMode = CInt(funcGetUserDefinedFieldValue(objFields, "KB.Mode", VariantType.Integer, ""))
70:     strConfiguredListKey = CStr(fnz(funcGetUserDefinedFieldValue(objFields, "KB.SharePointListKey", VariantType.String, ""), VariantType.Char))

80:     If KBMode = mVariables.eAdminSections.asecKBPublishing Then
90:         txtSite.Visible = False
100:        cboLists.Visible = True
110:    Else
120:        txtSite.Visible = True
130:        cboLists.Visible = False
140:    End If

150:    If strConfiguredListKey <> "" Then
160:        On Error Resume Next
170:        objConfiguredList = objTeamSettings.objConfiguredListsMail.DicList(strConfiguredListKey)
180:        Err.Clear()
190:    Else
200:        If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
210:            objConfiguredList = objTeamSettings.objConfiguredListsMail.GetFirst
220:            strConfiguredListKey = GetKeyFromConfiguredListObject(objConfiguredList)
230:        End If
240:    End If

250:    objSelectedConfigureList = objConfiguredList

260:    subAddListsToComboBox()

270:    subSetupCaptions()
280:    cboLists.Text = strConfiguredListKey
290:    txtSite.Text = strConfiguredListKey

300:    If KBMode = mVariables.eAdminSections.asecKBEdit Then
310:        cbPublishKB.Text = LANG_UPDATE_ISSUE
320:    Else
330:        cbPublishKB.Text = LANG_RAISE_ISSUE
340:    End If

350:    Dim strLogoURL As String = ""
360:    strLogoURL = objTeamSettings.FormLogoPath
370:    If strLogoURL <> "" Then
380:        picAMT.ImageLocation = strLogoURL
390:        picAMT.Visible = False
400:        picAMT.Visible = True
410:        lblAMT.Visible = False
420:    End If

430:    tbDateCreated.Text = CStr(funcGetUserDefinedFieldValue(objFields, "KB.CreatedOn", VariantType.Date, ""))
440:    tbLastModified.Text = CStr(funcGetUserDefinedFieldValue(objFields, "KB.LastModified", VariantType.Date, ""))

450:    tbAuthor.Text = CStr(funcGetUserDefinedFieldValue(objFields, "KB.Author", VariantType.String, ""))
460:    tbLastModifiedBy.Text = CStr(funcGetUserDefinedFieldValue(objFields, "KB.Editor", VariantType.String, ""))

470:    cboCategory.Items.Clear()

480:    subAddToComboOrList(cboCategory, objTeamSettings.dicProblemCategories.dicList, True)

490:    Dim objgenericList As cSingleList

500:    cboType.Items.Clear()

510:    If cboCategory.Text <> "" Then
520:        If objTeamSettings.dicProblemCategories.dicList.ContainsKey(cboCategory.Text) Then
530:            On Error Resume Next
540:            objgenericList = objTeamSettings.problemCategoryTypes.Item(cboCategory.Text)
550:            Err.Clear()
560:            If (objgenericList IsNot Nothing) Then
570:                subAddToComboOrList(cboType, objgenericList.dicList, True)
580:            End If
590:        End If
600:    End If

610:    strProblemType = Trim(CStr(funcGetUserDefinedFieldValue(objFields, "KB.ProblemType", VariantType.String, "")))
620:    strProblemCategory = Trim(CStr(funcGetUserDefinedFieldValue(objFields, "KB.ProblemCategory", VariantType.String, "")))
630:    cboCategory.Text = strProblemCategory
640:    cboType.Text = strProblemType
650:    chkNotReadyForUse.Checked = CBool(funcGetUserDefinedFieldValue(objFields, "KB.NotReadyForUse", VariantType.Boolean, ""))

660:    If ArticleID > 0 Then
670:        txtID.Text = CStr(ArticleID)

680:        tbKBNumber.Text = LANG_KB_ARTICLE & " #" & CStr(ArticleID)
690:        tbKBNumber.Tag = ArticleID

700:        cbPublishKB.Text = LANG_UPDATE & " KB"
710:        tt.SetToolTip(cbPublishKB, LANG_UPDATE_KB_TT)
720:    Else
            'new kb

730:        tbDateCreated.Text = ""
740:        tbLastModified.Text = ""

750:        tbKBNumber.Text = LANG_NEW_KB
760:        tt.SetToolTip(cbPublishKB, LANG_RAISE_KB_TT)
770:        cbPublishKB.Text = LANG_PUBLISH & " KB"
780:    End If

790:    lblProblemCategory.Text = LANG_CATEGORY
800:    lblProblemType.Text = LANG_TYPE

810:    lblDateCreated.Text = LANG_CREATED
820:    lblModified.Text = LANG_MODIFIED
830:    lblAuthor.Text = LANG_AUTHOR
840:    lblLastModifiedBy.Text = LANG_MODIFIED_BY

850:    cbEditSolution.Text = LANG_EDIT_SOLUTION

860:    cbSaveDraft.Text = LANG_SAVE_DRAFT

870:    cbDeleteKB.Text = LANG_DELETE & " KB"
880:    cbExit.Text = LANG_EXIT
890:    If objUISettings.KBForm_Layout <> 0 Then
900:        cbRight.Checked = True
910:    Else
920:        cbLeft.Checked = True
930:    End If

940:    With tt

950:        .SetToolTip(lblProblemCategory, LANG_CATEGORY_TT)
960:        .SetToolTip(cboCategory, LANG_CATEGORY_TT)
970:        .SetToolTip(lblProblemType, Replace(LANG_TYPE_TT, "[CATEGORY]", cboCategory.Text))
980:        .SetToolTip(cboType, Replace(LANG_TYPE_TT, "[CATEGORY]", cboCategory.Text))

990:        .SetToolTip(cbEditSolution, LANG_EDIT_SOLUTION_TT)
1000:       .SetToolTip(cbSaveDraft, LANG_SAVE_DRAFT_TT)
1010:       .SetToolTip(cbDeleteKB, LANG_DELETE_KB_TT)
1020:       .SetToolTip(cbExit, LANG_EXIT_TT)

1030:       .SetToolTip(cbRight, LANG_PLACE_FORM_RIGHT_SIDE)
1040:       .SetToolTip(cbLeft, LANG_PLACE_FORM_LEFT_SIDE)
1050:       .SetToolTip(tbKBNumber, LANG_KB_NUMBER_TT)

1060:   End With

1070:   If GridLoaded = False Then Call SetUpGrid()

1080:   Call EditPostItem(ouiCurrInspector)

1090:   blnJustLoaded = False
1100:   Exit Sub
ErrorHandler:
1110:   subGlobalErrorHandler(Err, Erl(), "adxKBForm.LoadDataToForm", "")
    End Sub

    ''' <summary>
    ''' Applies only to a new, empty item outside edit mode. It writes the team's default category
    ''' and type to the item, fills the type combo for the default category, and loads the default
    ''' list's grid, setting GridLoaded. These writes are made directly because the combo handlers
    ''' are muted by blnJustLoaded. The first list is picked only when the text is still empty and
    ''' at least two lists exist.
    ''' </summary>
    Private Sub subSetupCaptions()
10:     On Error GoTo ErrorHandler
        Dim objTeamSettingsLocal As cTeamSettings

20:     If KBMode <> mVariables.eAdminSections.asecKBEdit And blnNewEmptyKB = True Then

30:         objTeamSettingsLocal = objTeamSettings

40:         cboCategory.Text = objTeamSettingsLocal.strDefaultProblemCategory

50:         subSetUserDefinedFieldValue(objFields, "KB.ProblemCategory", objTeamSettingsLocal.strDefaultProblemCategory, VariantType.String, False, False)

60:         Dim objSingleList As cSingleList

70:         If objTeamSettings.dicProblemCategories.dicList.ContainsKey(objTeamSettingsLocal.strDefaultProblemCategory) Then
80:             On Error Resume Next
90:             objSingleList = objTeamSettings.problemCategoryTypes.Item(objTeamSettingsLocal.strDefaultProblemCategory)

100:            Err.Clear()
110:            If (objSingleList IsNot Nothing) Then
120:                subAddToComboOrList(cboType, objSingleList.dicList, True)
130:            End If
140:        End If
150:        objSingleList = Nothing

160:        On Error Resume Next

170:        cboType.Text = objTeamSettingsLocal.strDefaultProblemType

180:        subSetUserDefinedFieldValue(objFields, "KB.ProblemType", objTeamSettingsLocal.strDefaultProblemType, VariantType.String, False, False)

190:        Err.Clear()

200:        On Error GoTo ErrorHandler

210:        If objTeamSettingsLocal.strDefaultSPList <> "" Then
                'just make sure the list still exist adn it was not deleted
220:            On Error Resume Next
230:            cboLists.Text = objTeamSettingsLocal.strDefaultSPList
240:            If Err.Number = 0 Then 'load grid of the default list
250:                GridLoaded = True
260:                Call LoadSPListConfig(cboLists.Text)
270:            End If
280:            Err.Clear()
290:        End If

300:        If cboLists.Text = "" And cboLists.Items.Count > 1 Then
                'assign first team list to the email
310:            On Error Resume Next
320:            cboLists.Text = cboLists.Items(0)
330:            Err.Clear()
340:        End If

350:        objTeamSettingsLocal = Nothing
        End If

360:    Exit Sub
ErrorHandler:
370:    subGlobalErrorHandler(Err, Erl(), "adxKBForm.subSetupCaptions", "")
    End Sub

    ''' <summary>
    ''' Stores the chosen key on the item, resolves it to a configured list and rebuilds the grid.
    ''' Example: an empty key with three lists configured selects the first list and writes its key
    ''' back, so the item and the form agree.
    ''' </summary>
    Private Sub LoadSPListConfig(strList As String)
10:     On Error GoTo ErrorHandler

20:     strConfiguredListKey = strList

30:     subSetUserDefinedFieldValue(objFields, "KB.SharePointListKey", strConfiguredListKey, VariantType.String, False, False)
40:     If strConfiguredListKey <> "" Then
50:         On Error Resume Next
60:         objConfiguredList = objTeamSettings.objConfiguredListsMail.DicList(strConfiguredListKey)
70:         Err.Clear()
80:     Else
90:         If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
100:            objConfiguredList = objTeamSettings.objConfiguredListsMail.GetFirst
110:            strConfiguredListKey = GetKeyFromConfiguredListObject(objConfiguredList)
120:            subSetUserDefinedFieldValue(objFields, "KB.SharePointListKey", strConfiguredListKey, VariantType.String, False, False)
130:        End If
140:    End If

150:    objSelectedConfigureList = objConfiguredList

160:    SetUpGrid()
170:    Exit Sub

ErrorHandler:
180:    subGlobalErrorHandler(Err, Erl(), "adxKBForm.LoadSPListConfig", "")
    End Sub

    ''' <summary>
    ''' Clears the used cell range and then resets the spread. Because the reset returns it to
    ''' default settings, the border, docking and scroll-bar settings are applied again afterwards.
    ''' </summary>
    Public Sub ClearFPS()
10:     On Error GoTo ErrorHandler

30:     If fps.ActiveSheet.RowCount > 0 Then
40:         fps.ActiveSheet.ClearRange(0, 0, fps.ActiveSheet.RowCount, fps.ActiveSheet.ColumnCount, True)
50:     End If
60:     fps.Reset()

70:     With fps
80:         .BorderStyle = BorderStyle.None
90:         .Dock = DockStyle.Fill
100:        .HorizontalScrollBarPolicy = 0
110:        .VerticalScrollBarPolicy = 0
120:    End With

        Exit Sub
ErrorHandler:
130:    subGlobalErrorHandler(Err, Erl(), "adxKBForm.ClearFPS", "")
    End Sub

    ''' <summary>
    ''' With no list key, a 4-column empty sheet and the select-a-list prompt are shown. With no
    ''' resolved list, the method stops there. Otherwise 2000 rows are reserved, and rows are added
    ''' first for custom lists and then for custom fields whose "CL_" or "CF_" name occurs in
    ''' strFields. The check is a substring test, so "CF_Cost" also matches "CF_CostCentre". Unused
    ''' rows are then trimmed, column 0 is locked, and rows are sorted by name. Example: 2 lists and
    ''' 3 fields give rows 0 to 4.
    ''' </summary>
    Private Sub SetUpGrid()
10:     On Error GoTo ErrorHandler

20:     Dim lngrow As Long

140:    Call ClearFPS()


        Dim objCustList As cCustomList
        ' By the time the loops run this is always False, so every list and field is filtered
        ' against strFields.
        Dim blnDisplay As Boolean
        Dim i As Integer
        Dim strListURL As String
        Dim blnFound As Boolean

150:    If strConfiguredListKey = "" Then
160:        With fps.ActiveSheet
170:            .ColumnCount = 4
180:            .RowCount = 0

190:            .RowHeader.Visible = False
200:            .ColumnHeader.Visible = False
210:        End With

            lblNoCustomFields.Text = LANG_TICKET_SELECT_LIST
220:        lbCF.Text = LANG_ADD & ": " & LANG_CUSTOM_FIELDS

250:        lbMapFields.Text = LANG_EDIT & ": " & LANG_FIELDS_MAPPING

260:        lbCF.Visible = True

290:        lbMapFields.Visible = True
300:        picNoCF.Visible = True

310:    End If

320:    On Error GoTo ErrorHandler

330:    If objConfiguredList Is Nothing Then
340:        blnDisplay = True
350:        Exit Sub
360:    End If

370:    objSelectedConfigureList = objConfiguredList

380:    blnDisplay = False

400:    i = 0

410:    strListURL = fncClearEndSlash(objConfiguredList.ListSiteURL) & "/Lists/" & objConfiguredList.ListName
420:    picNoCF.Visible = False

450:    Dim strCustomFieldName As String = ""
460:    Dim strCustomFieldValue As String = ""

470:    With fps.ActiveSheet
480:        .GrayAreaBackColor = System.Drawing.SystemColors.ButtonFace
490:        .ColumnCount = 2
500:        .RowCount = 2000
510:        .ColumnHeader.Cells(0, 0).Text = LANG_CUSTOM_FIELDS
520:        .ColumnHeader.Cells(0, 1).Text = LANG_VALUE

550:        .ColumnHeader.Cells(0, 0).BackColor = System.Drawing.SystemColors.ButtonFace
560:        .ColumnHeader.Cells(0, 1).BackColor = System.Drawing.SystemColors.ButtonFace

590:        .Columns(0).Width = 140
600:        .Columns(1).Width = 220

630:        .Columns(0).TextIndent = 6

640:        .RowHeader.Visible = False
650:        .ColumnHeader.Visible = False

            Dim objFar As FarPoint.Win.Spread.CellType.BaseCellType
            Dim objCustField As cCustomField

660:        For Each objCustList In objTeamSettings.objCustomLists.DicList.Values
670:            blnFound = True
680:            If blnDisplay = False Then
690:                If InStr(objConfiguredList.strFields, "CL_" & objCustList.Name) = 0 Then
700:                    blnFound = False
710:                End If
720:            End If

730:            If blnFound Then
740:                .SetText(lngrow, 0, objCustList.Name)
750:                .Cells(lngrow, 0).HorizontalAlignment = CType(3, FarPoint.Win.Spread.CellHorizontalAlignment)

800:                Dim objTemplate = New FarPoint.Win.Spread.CellType.ComboBoxCellType
810:                .Cells(lngrow, 1).CellType = objTemplate
820:                Dim objListbox = New ListBox
830:                objCustList.objValues.ToListbox(objListbox)
840:                objListbox.BackColor = Color.Beige
850:                objListbox.BorderStyle = BorderStyle.Fixed3D

860:                objListbox.ForeColor = Color.Red
870:                objListbox.ItemHeight = 30


880:                objTemplate.ListControl = objListbox

890:                strCustomFieldValue = funcGetUserDefinedFieldValue(objFields, GetTITCustomFieldName(objCustList.Name), VariantType.String, "")
900:                .SetText(lngrow, 1, strCustomFieldValue)
910:                lngrow = lngrow + 1
920:            End If
930:        Next

            'next, go through the custom fields

1440:       For Each objCustField In objTeamSettings.objCustomFields.dicList.Values
1450:           blnFound = True
1460:           If blnDisplay = False Then
1470:               If InStr(objConfiguredList.strFields, "CF_" & objCustField.Name) = 0 Then
1480:                   blnFound = False
1490:               End If
1500:           End If

1510:           If blnFound Then
1520:               .SetText(lngrow, 0, objCustField.Name)

1530:               .Cells(lngrow, 0).HorizontalAlignment = CType(3, FarPoint.Win.Spread.CellHorizontalAlignment)

1540:               objFar = GetCellTypeFromCustomField(objCustField.Type)
1550:               .Cells(lngrow, 1).CellType = objFar

1600:               If objCustField.Type = "Note" Then
                        'all note fields are multi-line
1610:                   Dim objTextCell As FarPoint.Win.Spread.CellType.TextCellType = CType(objFar, FarPoint.Win.Spread.CellType.TextCellType)
1620:                   .SetRowHeight(lngrow, 100)
1630:                   objTextCell.MaxLength = 32000
1640:                   objTextCell.Multiline = True
1650:               ElseIf objCustField.Type = "Currency" Or objCustField.Type = "Numeric" Then
1660:                   .Cells(lngrow, 1).HorizontalAlignment = CType(1, FarPoint.Win.Spread.CellHorizontalAlignment)
1670:               End If

1680:               strCustomFieldValue = funcGetUserDefinedFieldValue(objFields, GetTITCustomFieldName(objCustField.Name), VariantType.String, "")
1690:               If strCustomFieldValue <> "" Then
1700:                   If objCustField.Type = "Date/Time" Then
1710:                       .SetText(lngrow, 1, StringToDate(strCustomFieldValue))
1720:                   Else
1730:                       .SetText(lngrow, 1, strCustomFieldValue)
1740:                   End If

1750:               End If

1760:               lngrow = lngrow + 1

1770:           End If
1780:       Next

1790:       .RowCount = .NonEmptyRowCount

1800:       If .RowCount > 0 Then
1810:           LockCells(0, 0, 0, .RowCount - 1, True)
1830:       End If

1910:       If .NonEmptyRowCount = 0 Then
1920:           .ColumnHeader.Visible = False
1930:           .RowHeader.Visible = False

1940:           lblNoCustomFields.Text = Replace(LANG_NO_CUSTOM_FIELDS_DEFINED, "[LIST_NAME]", objConfiguredList.ListName)
1950:           lbCF.Text = LANG_ADD & ": " & LANG_CUSTOM_FIELDS

1980:           lbMapFields.Text = LANG_EDIT & ": " & LANG_FIELDS_MAPPING

1990:           lbCF.Visible = True
2020:           lbMapFields.Visible = True
2030:           picNoCF.Visible = True


2040:       End If
2050:   End With


2060:   Dim strLogoURL As String = ""
2070:   strLogoURL = objTeamSettings.FormLogoPath
2080:   If strLogoURL <> "" Then
2090:       picMy.ImageLocation = strLogoURL
2100:       picAMT.Visible = False
2110:       picMy.Visible = True
2120:       lblAMT.Visible = False
2130:   End If


2140:   If Not objConfiguredList Is Nothing Then

3410:       Dim iCol As Integer
3420:       For iCol = 0 To fps.Sheets(0).ColumnCount - 1
3430:           fps.Sheets(0).Columns(iCol).AllowAutoSort = True
3440:       Next

3450:       fps.Sheets(0).SortRows(0, True, True)

3460:   End If

3610:   Exit Sub
ErrorHandler:
3620:   subGlobalErrorHandler(Err, Erl(), "adxKBForm.SetUpGrid", "")
    End Sub

    ''' <summary>
    ''' Takes the columns before the rows, while Cells takes the rows first. SetUpGrid calls it as
    ''' (0, 0, 0, last row) to lock the name column. Locked cells are also given the button-face
    ''' colour.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean)
10:     On Error GoTo ErrorHandler
20:     fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
30:     fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = System.Drawing.SystemColors.ButtonFace
40:     Exit Sub
ErrorHandler:
50:     subGlobalErrorHandler(Err, Erl(), "adxKBForm.LockCells", "")
    End Sub

    ''' <summary>
    ''' Writes the new category to the item, empties the type combo, and refills it from that
    ''' category's types. The type collection is loaded on first use. A category that is not in the
    ''' team list leaves the type combo empty.
    ''' </summary>
    Private Sub cboCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCategory.SelectedIndexChanged
10:     On Error GoTo ErrorHandler

20:     If blnJustLoaded = True Then Exit Sub

30:     Dim objSingleList As cSingleList

40:     subSetUserDefinedFieldValue(objFields, "KB.ProblemCategory", cboCategory.Text, VariantType.String, False, False)
50:     cboType.Items.Clear()

60:     cboType.Text = ""


70:     If objTeamSettings.dicProblemCategories.dicList.ContainsKey(Trim(cboCategory.Text)) Then
80:         If objTeamSettings.problemCategoryTypes.Count = 0 Then
90:             objTeamSettings.LoadProblemTypeCollection()
100:        End If
110:        On Error Resume Next

120:        objSingleList = objTeamSettings.problemCategoryTypes.Item(Trim(cboCategory.Text))
130:        Err.Clear()
140:        If (objSingleList IsNot Nothing) Then
150:            subAddToComboOrList(cboType, objSingleList.dicList, True)
160:        End If
170:        objSingleList = Nothing
180:    End If
190:    Err.Clear()
200:    Exit Sub
ErrorHandler:
210:    subGlobalErrorHandler(Err, Erl(), "adxKBForm.cmbProblemCategory.Change", "")

    End Sub

    ''' <summary>
    ''' Stores the selected type as soon as it changes, outside of loading.
    ''' </summary>
    Private Sub cboType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboType.SelectedIndexChanged

        If blnJustLoaded = True Then Exit Sub

        subSetUserDefinedFieldValue(objFields, "KB.ProblemType", cboType.Text, VariantType.String, False, False)
    End Sub

    ''' <summary>
    ''' Catches text the user typed without picking from the list. The value is written only when
    ''' its trimmed form differs from the category the form loaded.
    ''' </summary>
    Private Sub cboCategory_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cboCategory.Leave

        If blnJustLoaded = True Then Exit Sub

        'need this because the user can manually type the value?

10:     On Error Resume Next
20:     If Trim(cboCategory.Text) <> Trim(strProblemCategory) Then
30:         subSetUserDefinedFieldValue(objFields, "KB.ProblemCategory", cboCategory.Text, VariantType.String, False, False)
40:     End If

50:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Same check for the type. Text whose trimmed form matches the loaded type is not written
    ''' again.
    ''' </summary>
    Private Sub cboType_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cboType.Leave

        If blnJustLoaded = True Then Exit Sub

        'need this because the user can manually type the value?
10:     On Error Resume Next
20:     If Trim(cboType.Text) <> Trim(strProblemType) Then
30:         subSetUserDefinedFieldValue(objFields, "KB.ProblemType", cboType.Text, VariantType.String, False, False)
40:     End If

50:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Makes the same call that LoadDataToForm makes at its end, with the current inspector.
    ''' </summary>
    Private Sub cbEditSolution_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbEditSolution.Click
        EditPostItem(ouiCurrInspector)
    End Sub

    Private Sub lblID_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lblID.DoubleClick
        OpenArticleIDInBrowser()
    End Sub
    ''' <summary>
    ''' Works only for a published article whose list has a site URL. The link built by
    ''' GetTicketURLToEmbedToMail is opened with the system's default handler, and any launch error
    ''' is ignored. The three double-click handlers below all route here.
    ''' </summary>
    Private Sub OpenArticleIDInBrowser()
10:     On Error GoTo ErrorHandler

20:     If ArticleID > 0 And objSelectedConfigureList.ListSiteURL <> "" Then
30:         Dim strLink As String = ""
40:         strLink = GetTicketURLToEmbedToMail(ArticleID, objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName)
50:         If strLink <> "" Then
60:             On Error Resume Next
70:             System.Diagnostics.Process.Start(strLink)
80:             Err.Clear()
90:         End If
100:    End If


110:    Exit Sub
ErrorHandler:
120:    subGlobalErrorHandler(Err, Erl(), "adxKBForm.OpenArticleIDInBrowser", "")

    End Sub
    Private Sub txtID_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles txtID.DoubleClick
        OpenArticleIDInBrowser()
    End Sub
    Private Sub tbKBNumber_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles tbKBNumber.DoubleClick
        OpenArticleIDInBrowser()
    End Sub

    ''' <summary>
    ''' Opens a fixed web address through ExecuteShell.
    ''' </summary>
    Private Sub lblAMT_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblAMT.LinkClicked
        Dim strMessage As String = ""
        strMessage = "http://www.kbvendor.example"
        ExecuteShell(strMessage)
    End Sub


    ''' <summary>
    ''' The handler does not read Checked, so any change in either control sets the layout. Setting
    ''' Checked inside LoadDataToForm also calls it, because this guard does not check
    ''' blnJustLoaded.
    ''' </summary>
    Private Sub cbLeft_CheckedChanged(sender As Object, e As EventArgs) Handles cbLeft.CheckedChanged
        AddinModule.setKBFormLayOut(0)
    End Sub
    Private Sub cbRight_CheckedChanged(sender As Object, e As EventArgs) Handles cbRight.CheckedChanged
        AddinModule.setKBFormLayOut(1)
    End Sub

    ''' <summary>
    ''' Picking another list stores its key on the item and rebuilds the grid for it. Changes made
    ''' while the form is loading are ignored.
    ''' </summary>
    Private Sub cboLists_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLists.SelectedIndexChanged
10:     On Error GoTo ErrorHandler

20:     If blnJustLoaded = True Then Exit Sub

30:     LoadSPListConfig(cboLists.Text)

60:     Exit Sub
ErrorHandler:
70:     subGlobalErrorHandler(Err, Erl(), "adxKBForm.cboLists_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Opens the custom-fields admin section so fields can be added for the list.
    ''' </summary>
    Private Sub lbCF_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbCF.LinkClicked
        subLoadSectionAdmin(mVariables.eAdminSections.asecKBAdmin_CustomFields)

    End Sub

    ''' <summary>
    ''' Counts the team's custom lists and fields. If there are any, the field mapping opens with
    ''' the field name held in the label's Tag. If there are none, a message naming the current list
    ''' is shown instead.
    ''' </summary>
    Private Sub lbMapFields_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbMapFields.LinkClicked
10:     On Error GoTo ErrorHandler
        Dim objMap As Integer

20:     objMap = 0
30:     objMap = objTeamSettings.objCustomLists.DicList.Count
40:     objMap = objMap + objTeamSettings.objCustomFields.dicList.Count


60:     If objMap > 0 Then
70:         Dim strField As String = ""
80:         strField = lblNoCustomFields.Tag
90:         LaunchMappingForUnamppedField(strField)
100:    Else
110:        PopupMessage(LANG_MAPPING & ":" & Replace(LANG_NO_CUSTOM_FIELDS_DEFINED, "[LIST_NAME]", objConfiguredList.ListName), "Personal Knowledgebase Add-in")
120:    End If

130:    Exit Sub
ErrorHandler:
140:    subGlobalErrorHandler(Err, Erl(), "adxKBForm.lbMapFields_LinkClicked", "")
    End Sub
    ''' <summary>
    ''' Opens the mapping for the list currently held in strConfiguredListKey, whatever the combo
    ''' shows.
    ''' </summary>
    Private Sub LaunchMappingForUnamppedField(strFieldName As String)


10:     On Error GoTo ErrorHandler

90:     subShowMappingForParticularList(strConfiguredListKey, strFieldName)


130:    Exit Sub
ErrorHandler:
140:    subGlobalErrorHandler(Err, Erl(), "adxKBForm.LaunchMappingForUnamppedField2", "")
    End Sub


    ''' <summary>
    ''' Each cell edit is written to the item at once, using the edited row.
    ''' </summary>
    Private Sub fps_Change(sender As Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles fps.Change
10:     On Error GoTo ErrorHandler
        If blnJustLoaded = True Then Exit Sub
20:     Call UpdateCustomFieldValueToOutlookItem(e.Row)
30:     Exit Sub
ErrorHandler:
40:     subGlobalErrorHandler(Err, Erl(), "adxKBForm.fps_Change", "")
    End Sub

    ''' <summary>
    ''' Takes the property name from column 0 of the row and converts the value according to the
    ''' cell type of column 1, then stores everything as text. Currency text that cannot be parsed
    ''' becomes 0. An empty date is skipped, so an older stored date stays. A ticked checkbox gives
    ''' CBool True, CInt -1, Abs 1, which is stored as "1". Combo cells and all other types are
    ''' stored as their text.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(row As Integer)
        'text fields                text
        'Multi-Line text fields     text
        'Date Time                  date
        'Number                     numeric
        'Currency                   numeric
        'Yes/No                     boolean
        'Person or Group            contact User Name (single) only or .username for multi-entry
        '                               lookup field is a dropdown of changeable values and either textbox or Date

10:     On Error GoTo ErrorHandler
        If blnJustLoaded = True Then Exit Sub
20:     Dim strFieldName As String = ""
30:     Dim strFieldValue As String = ""

50:     Dim numField As Double
        Dim dtefield As Date = Nothing
60:     Dim blnField As Boolean

        Dim objSheet As FarPoint.Win.Spread.SheetView

90:     objSheet = fps.ActiveSheet

100:    strFieldName = objSheet.GetText(row, 0)

120:    If Trim(strFieldName) <> "" Then
            ' Uses the same name mapping that SetUpGrid uses when reading, so a value written here
            ' is found again when the grid is rebuilt.
            strFieldName = GetTITCustomFieldName(strFieldName)


130:        If TypeOf (objSheet.Cells(row, 1).CellType) Is FarPoint.Win.Spread.CellType.CurrencyCellType Then
140:            On Error Resume Next
150:            numField = CDbl(objSheet.GetText(row, 1))
160:            If Err.Number <> 0 Then
170:                numField = 0 'just in case the user adds a string where the number should be
180:            End If
190:            Err.Clear()

200:            On Error GoTo ErrorHandler

210:            subSetUserDefinedFieldValue(objFields, strFieldName, numField, VariantType.String, False, False)
220:        ElseIf TypeOf (objSheet.Cells(row, 1).CellType) Is FarPoint.Win.Spread.CellType.DateTimeCellType Then
230:            strFieldValue = Trim(objSheet.GetText(row, 1))
240:            If strFieldValue <> "" Then
250:                dtefield = CDate(fnz(objSheet.GetText(row, 1), VariantType.Date))
260:                subSetUserDefinedFieldValue(objFields, strFieldName, DateToString(dtefield), VariantType.String, False, False)
270:            End If
280:        ElseIf TypeOf (objSheet.Cells(row, 1).CellType) Is FarPoint.Win.Spread.CellType.CheckBoxCellType Then
290:            On Error Resume Next
300:            blnField = CBool(objSheet.GetText(row, 1))
310:            If Err.Number <> 0 Then blnField = False
320:            subSetUserDefinedFieldValue(objFields, strFieldName, Math.Abs(CInt(blnField)), VariantType.String, False, False)
330:        ElseIf TypeOf (objSheet.Cells(row, 1).CellType) Is FarPoint.Win.Spread.CellType.NumberCellType Then
340:            strFieldValue = objSheet.GetText(row, 1)
350:            subSetUserDefinedFieldValue(objFields, strFieldName, strFieldValue, VariantType.String, False, False)
360:        Else
370:            strFieldValue = objSheet.GetText(row, 1)

380:            subSetUserDefinedFieldValue(objFields, strFieldName, strFieldValue, VariantType.String, False, False)
390:        End If
440:    End If

450:    objSheet = Nothing
460:    Exit Sub
ErrorHandler:
470:    subGlobalErrorHandler(Err, Erl(), "adxKBForm.UpdateCustomFieldValueToOutlookItem", "")


    End Sub

    Private Sub chkReadyForUse_CheckedChanged(sender As Object, e As EventArgs) Handles chkNotReadyForUse.CheckedChanged
        If blnJustLoaded = True Then Exit Sub
        ' CInt of True is -1, and of False it is 0. LoadDataToForm reads the value back with
        ' CBool, so -1 returns as checked and 0 as unchecked.
        subSetUserDefinedFieldValue(objFields, "KB.NotReadyForUse", CInt(chkNotReadyForUse.Checked), VariantType.Boolean, False, False)
    End Sub
End Class
