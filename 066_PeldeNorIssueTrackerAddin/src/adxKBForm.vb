' Turns an Outlook post item into a knowledge-base article editor. When an inspector opens on a
' post, the form binds to the item and its user properties, fills its controls from the KB.*
' properties, and writes category and type back as the user changes them. Item events record
' whether the user wrote the item or Outlook only marked it read. The inspector Close handler
' combines that record with the article ID, the draft flag and the button pressed to publish, keep
' or permanently delete the item. The save, publish and exit buttons only set flags and close the
' inspector, so every outcome is decided in Close.
Option Explicit On

Imports PeldeNor.IssueTrackerHelper
Imports PeldeNor.IssueTrackerHelper.mOutlookCode
Imports PeldeNor.IssueTrackerAddin.mMain
Imports Microsoft.Office.Interop

Partial Public Class adxKBForm

    ''' <summary>
    ''' True only while LoadDataToForm fills the controls, so the combo box change and leave
    ''' handlers do not write back values that code set rather than the user.
    ''' </summary>
    Private blnJustLoaded As Boolean = False
    ''' <summary>
    ''' Counts Write events since load or since the last user change to a custom property; only the
    ''' write that brings it to 1 can mark the item as changed.
    ''' </summary>
    Private iUnloadCount As Integer = 0
    Private blnSaved As Boolean
    ''' <summary>
    ''' Comes from the KB.ID property. A value of 0 means the article has never been published, and
    ''' a value above 0 is an existing list record. It selects the branches in Close, in the delete
    ''' button and in the browser link.
    ''' </summary>
    Private ArticleID As Integer ' this form is always open for one clicked ticket so object members can be used.
    ''' <summary>
    ''' Set by the first qualifying Write; it makes Close send an existing article to the list
    ''' instead of deleting the local copy.
    ''' </summary>
    Private blnChangedMadeAndSaved As Boolean
    ''' <summary>
    ''' Set only by the delete button for an unpublished article, so that Close deletes the local
    ''' item.
    ''' </summary>
    Private blnDeleteDraft As Boolean
    ''' <summary>
    ''' The category and type as loaded, which the Leave handlers compare against so that an
    ''' untouched value is not rewritten.
    ''' </summary>
    Private strProblemType As String
    Private strProblemCategory As String

    Private blnNewEmptyKB As String
    ''' <summary>
    ''' Set by the publish button; without it Close does not publish a new article (ArticleID 0) and
    ''' deletes it instead.
    ''' </summary>
    Private blnExplicitUpdate As Boolean
    Private WithEvents ouiPostItem As Outlook.PostItem
    Private WithEvents ouiCurrInspector As Outlook.Inspector
    Private blnRaised As Boolean = False
    ''' <summary>
    ''' True when the last standard property change was ReceivedTime or Unread, so the Write that
    ''' follows is not counted as a user edit.
    ''' </summary>
    Private blnChangedMadeByOutlookImplicit As Boolean
    ''' <summary>
    ''' User properties of the bound post. Every KB.* read and write goes through it, so it must be
    ''' assigned before LoadDataToForm runs. It is released in UnloadAllControls.
    ''' </summary>
    Private objFields As Outlook.UserProperties = Nothing

    Private Sub ouiPostItem_CustomPropertyChange(ByVal Name As String) Handles ouiPostItem.CustomPropertyChange
        ' if a change is made by user, the user should be updating the solution or workaround.
        ' The user is allowed to save/ close the form then.
        ' In all other cases unload control so no record will be stored.
        blnChangedMadeByOutlookImplicit = False
        ' Resetting the counter makes the next Write count as the first again, so a user edit made
        ' after an earlier save is still recorded.
        iUnloadCount = 0
    End Sub
    Private Sub ouiPostItem_PropertyChange(ByVal Name As String) Handles ouiPostItem.PropertyChange
        ' Example: opening an unread existing article raises "Unread" followed by a Write. The
        ' flag stays True, Write does not mark a change, and Close then deletes the local copy
        ' instead of updating the list.
        Select Case Name
            Case "ReceivedTime", "Unread"
                ' changes are made by Outlook, user didn't change anything
                blnChangedMadeByOutlookImplicit = True
            Case Else
                blnChangedMadeByOutlookImplicit = False
        End Select ' Name
    End Sub
    ''' <summary>
    ''' Only the first Write after load or after a custom property change is examined. If it is not
    ''' cancelled and no Outlook-only change came before it, it marks the item as changed. Later
    ''' writes are ignored until CustomPropertyChange resets the count.
    ''' </summary>
    Private Sub ouiPostItem_Write(ByRef Cancel As Boolean) Handles ouiPostItem.Write
10:     On Error GoTo L0

20:     iUnloadCount += 1
30:     If iUnloadCount = 1 Then
40:         If Not Cancel Then
50:             If blnChangedMadeByOutlookImplicit Then
                    ' do nothing
60:             Else
70:                 blnChangedMadeAndSaved = True
80:             End If ' blnChangedMadeByOutlook
90:         End If ' Cancel
100:    End If

110:    Exit Sub
' Erl returns the numeric label of the failing statement, so the handler's report points to the
' exact step.
L0:
120:    subGlobalErrorHandler(Err, Erl, "KBForm.Item.Write", "")

    End Sub
    ''' <summary>
    ''' Items whose KB.Draft is True are left untouched. For an existing article, a recorded user
    ''' write publishes the article, and otherwise the local item is deleted permanently. For a new
    ''' article, publish sends it to the list, and otherwise the item is deleted when discard was
    ''' pressed or the ID is 0. Resume Next lets the references be released even after a failed
    ''' step.
    ''' </summary>
    Private Sub ouiCurrInspector_Close() Handles ouiCurrInspector.Close
10:     On Error Resume Next

20:     Dim blnKBDraft As Boolean
30:     blnKBDraft = funcGetUserDefinedFieldValue(objFields, "KB.Draft", VariantType.Boolean, "")

40:     If Not blnKBDraft Then

50:         If ArticleID > 0 Then
60:             If blnChangedMadeAndSaved Then
70:                 AddUpdateKBOutlookToSharePoint()
80:             Else
90:                 mRedemption.DeleteItemFromOutlookPermanently(ouiPostItem)
100:            End If ' bln Change
110:        Else
120:            If blnExplicitUpdate Then
130:                AddUpdateKBOutlookToSharePoint()
140:            Else
                    ' If the form is closed, it could be closed by escape button, don't do anything then
150:                If blnDeleteDraft Or ArticleID = 0 Then
                        ' user clicked the discard button, delete item but only if it's not saved yet
160:                    mRedemption.DeleteItemFromOutlookPermanently(ouiPostItem)
170:                End If
180:            End If ' Explicit update
190:        End If ' ID > 0

200:    End If

210:    UnloadAllControls()

220:    Exit Sub
230:    subGlobalErrorHandler(Err, Erl, "KBForm.Inspector.close", "")
    End Sub
    ''' <summary>
    ''' An unpublished article needs no confirmation: the flag tells Close to delete the local item
    ''' when the inspector closes. A published article is deleted only after the user confirms. The
    ''' list record is removed first, and then the inspector is closed without saving.
    ''' </summary>
    Private Sub cbDeleteKB_Click(sender As Object, e As EventArgs) Handles cbDeleteKB.Click
10:     On Error GoTo L0
        ' Also delete record if exist
20:     If ArticleID = 0 Then ' not passed so zero
            ' nothing stored in the database, discard item in outlook
30:         blnDeleteDraft = True
40:         CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)

50:     Else

60:         Dim vAns As MsgBoxResult =
            MsgBox(Replace(Replace(mLanguages.LANG_CONFIRMATION_DELETE_KB_FORM,
                "[ID]", ArticleID),
                "[LIST]", mVariables.objTeamSettings.KBListName & " (" & mVariables.objTeamSettings.KBListSiteURL & ")"),
                   vbQuestion + vbYesNo, "PeldeNor Issue Tracker")

70:         If vAns = MsgBoxResult.Yes Then
80:             DeleteKBFromSharePointList(ArticleID)
90:             CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)
100:            mRedemption.DeleteItemFromOutlookPermanently(ouiPostItem)
110:        End If ' kb exists then delete
120:    End If ' ID = 0
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err, Erl, "KBform.cbDeleteKB_Click", "")
    End Sub
    ''' <summary>
    ''' Marks the item as a draft so that Close leaves it alone. The folder message appears only
    ''' when the item was not already a draft, and the version without a subject is used if the
    ''' subject is empty or cannot be read. The item is then saved and the inspector closed with
    ''' save.
    ''' </summary>
    Private Sub cbSaveDraft_Click(sender As Object, e As EventArgs) Handles cbSaveDraft.Click
10:     On Error GoTo L0

20:     Dim strSubject As String = ""

30:     On Error Resume Next
40:     strSubject = ouiPostItem.Subject

50:     Err.Clear()
60:     On Error GoTo L0

70:     Dim blnKBDraft As Boolean = False
80:     blnKBDraft = funcGetUserDefinedFieldValue(objFields, "KB.Draft", VariantType.Boolean, "")
90:     subSetUserDefinedFieldValue(objFields, "KB.Draft", True, VariantType.Boolean, False, False)

100:    Dim ouiDraftFolder As Outlook.MAPIFolder = Nothing
110:    ouiDraftFolder = GetTITDraftFolder(eDraftFolder.KBDraftFolder)

120:    Dim strFolderName As String = ""
130:    strFolderName = ouiDraftFolder.FolderPath

140:    If Not blnKBDraft Then

150:        If strSubject <> "" Then
160:            PopupMessage(Replace(Replace(mLanguages.LANG_KB_DRAFT_SAVED_INFO, "[SUBJECT]", strSubject), "[PATH]", strFolderName), "PeldeNor Issue Tracker")
170:        Else
180:            PopupMessage(Replace(mLanguages.LANG_KB_DRAFT_SAVED_INFO2, "[PATH]", strFolderName), "PeldeNor Issue Tracker")
190:        End If

200:    End If

210:    ouiDraftFolder = Nothing
220:    ouiPostItem.Save()
230:    CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)
240:    Exit Sub
L0:
250:    subGlobalErrorHandler(Err, Erl, "KBForm.cbSaveDraft_Click", "")
    End Sub
    ''' <summary>
    ''' Discards the item's unsaved changes by closing it. The Close handler then decides what
    ''' happens to the stored item.
    ''' </summary>
    Private Sub cbExit_Click(sender As Object, e As EventArgs) Handles cbExit.Click
10:     On Error GoTo L0

20:     ouiPostItem.Close(Outlook.OlInspectorClose.olDiscard)
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err, Erl, "KBForm.cbExit_Click", "")
    End Sub
    ''' <summary>
    ''' Clearing KB.Draft before the close is required, because Close skips draft items entirely. If
    ''' closing the inspector raises an error, the item is closed with its changes discarded
    ''' instead.
    ''' </summary>
    Private Sub cbPublishToSharePoint_Click(sender As Object, e As EventArgs) Handles cbPublishKB.Click
10:     On Error GoTo L0

20:     blnExplicitUpdate = True
30:     subSetUserDefinedFieldValue(objFields, "KB.Draft", False, VariantType.Boolean, False, False)

        ' Closing the item saves it; the inspector close event then adds the data
        ' to the SharePoint list.

40:     On Error Resume Next
50:     CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olSave)
60:     If Err.Number <> 0 Then
70:         ouiPostItem.Close(Outlook.OlInspectorClose.olDiscard)
80:     End If
90:     Err.Clear()
100:    Exit Sub
L0:
110:    subGlobalErrorHandler(Err, Erl, "KBForm.cbPublishToSharePoint_Click", "")
    End Sub
    ''' <summary>
    ''' Reached only from the Close handler. It passes the bound post item, with its KB.*
    ''' properties, to CreateKBSharePoint, which stores it in the KB list.
    ''' </summary>
    Private Sub AddUpdateKBOutlookToSharePoint()
10:     On Error GoTo L0

        blnRaised = True

50:     CreateKBSharePoint(ouiPostItem)

60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "KBForm.AddUpdateKBOutlookToSharePoint", "")
    End Sub
    ''' <summary>
    ''' Releases the property collection and the post item through COM, and only drops the inspector
    ''' reference. Assigning Nothing to the WithEvents fields also detaches their handlers, so no
    ''' further item or inspector events reach this form.
    ''' </summary>
    Private Sub UnloadAllControls()
10:     On Error Resume Next

        ' clean up object
20:     mRedemption.ReleaseCOM(objFields)
30:     objFields = Nothing

40:     mRedemption.ReleaseCOM(ouiPostItem)
50:     ouiPostItem = Nothing

70:     ouiCurrInspector = Nothing

80:     Err.Clear()
90:     Exit Sub
100:    subGlobalErrorHandler(Err, Erl, "KBForm.UnloadAllControls", "")
    End Sub
    ''' <summary>
    ''' Saves the current left or right placement with the other KB form settings each time the form
    ''' is hidden.
    ''' </summary>
    Private Sub adxKBForm_ADXAfterFormHide(sender As Object, e As AddinExpress.OL.ADXOlForm.ADXAfterFormHideEventArgs) Handles MyBase.ADXAfterFormHide
10:     On Error GoTo L0
20:     ' save form layout
30:     With mVariables.objUISettings
40:         .KBForm_Layout = AddinModule.getKBFormLayOut()
50:         .SaveKBFormvalues()
60:     End With

        Err.Clear()
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "KBform.adxKBForm_ADXAfterFormHide", "")
    End Sub
    ''' <summary>
    ''' Binds only when the inspector's current item is a post; for any other item the fields stay
    ''' Nothing and nothing is loaded. An empty or unreadable EntryID means the item has never been
    ''' saved.
    ''' </summary>
    Private Sub adxKBForm_ADXNewInspector(sender As Object, args As AddinExpress.OL.ADXOlForm.ADXNewInspectorEventArgs) Handles MyBase.ADXNewInspector
        ' Purpose : Initialize form objects /connect with Outlook and load the data.
        ' 01 Assign objects in this module to received objects from forms manager.
        ' 02 Load ticket data to form(read objects body in field variables)
10:     On Error GoTo L0
        ' 01 Assign objects in this class.

20:     If Not IsNothing(InspectorObj) Then
30:         If InspectorObj.CurrentItem.Class = Outlook.OlObjectClass.olPost Then
40:             ouiPostItem = InspectorObj.CurrentItem
50:             ouiCurrInspector = InspectorObj
60:         End If
70:     End If

80:     If ouiPostItem IsNot Nothing Then
90:         Dim strID As String = ""
100:        On Error Resume Next
110:        strID = ouiPostItem.EntryID
120:        Err.Clear()
130:        On Error GoTo L0

140:        If strID = "" Then
150:            blnNewEmptyKB = True
160:        Else
170:            blnNewEmptyKB = False
180:        End If

            ' Must be assigned before LoadDataToForm, which reads every value through these
            ' properties.
            objFields = ouiPostItem.UserProperties
190:        LoadDataToForm()

200:    End If
210:    Exit Sub
L0:
220:    subGlobalErrorHandler(Err, Erl, "KBForm.Load", "")
    End Sub
    ''' <summary>
    ''' Reloads the UI settings and shows the dates and authors. It fills the category list, and the
    ''' type list when a known category text is already present, then sets both texts from the
    ''' properties. When the KB.ID value converts to a number above 0, such as 42, the header shows
    ''' article #42 and the publish button reads update. Otherwise the dates are cleared and the
    ''' form shows a new KB. Checking a layout box also fires its CheckedChanged handler, which
    ''' reapplies the saved layout. Finally the post is opened for editing and write-backs are
    ''' allowed again.
    ''' </summary>
    Private Sub LoadDataToForm()
10:     On Error GoTo L0
20:     blnJustLoaded = True

        ' This region will be called once the form is opened

        ' M O D I F Y   F O R M   S I Z E   B A S E D   O N   U S E R   S E T T I N G S 
30:     mVariables.objUISettings = New cUISettings
40:     mVariables.objUISettings.ReadKBFormValues()

130:    tbDateCreated.Text = funcGetUserDefinedFieldValue(objFields, "KB.CreatedOn", VariantType.Date, "")
140:    tbLastModified.Text = funcGetUserDefinedFieldValue(objFields, "KB.LastModified", VariantType.Date, "")
150:    tbAuthor.Text = funcGetUserDefinedFieldValue(objFields, "KB.Author", VariantType.String, "")
160:    tbLastModifiedBy.Text = funcGetUserDefinedFieldValue(objFields, "KB.Editor", VariantType.String, "")


        ' 0 L O A D   C O M B O B O X E S

        ' 1 Load categories list 
170:    cboCategory.Items.Clear()
180:    subAddToComboOrList(cboCategory, mVariables.objTeamSettings.dicProblemCategories.dicList, True)

        ' 2 Load types collection based on passed problem type
190:    Dim objSingleList As cSingleList
200:    cboType.Items.Clear()

210:    If cboCategory.Text <> "" Then
220:        If mVariables.objTeamSettings.dicProblemCategories.dicList.ContainsKey(cboCategory.Text) Then
230:            On Error Resume Next
240:            objSingleList = mVariables.objTeamSettings.problemCategoryTypes.Item(cboCategory.Text)
250:            Err.Clear()
260:            If Not objSingleList Is Nothing Then
270:                subAddToComboOrList(cboType, objSingleList.dicList, True)
280:            End If
290:        End If
300:    End If

310:    strProblemType = Trim(funcGetUserDefinedFieldValue(objFields, "KB.ProblemType", VariantType.String, ""))
320:    strProblemCategory = Trim(funcGetUserDefinedFieldValue(objFields, "KB.ProblemCategory", VariantType.String, ""))

330:    cboCategory.Text = strProblemCategory
340:    cboType.Text = strProblemType

        ' I D 

350:    ArticleID = fncNZ(funcGetUserDefinedFieldValue(objFields, "KB.ID", VariantType.String, ""), VariantType.Integer)

360:    If ArticleID > 0 Then
370:        txtID.Text = ArticleID
380:        tbKBNumber.Text = mLanguages.LANG_KB_ARTICLE & " #" & ArticleID
390:        tbKBNumber.Tag = ArticleID
400:        cbPublishKB.Text = mLanguages.LANG_UPDATE & " KB"
410:        tt.SetToolTip(cbPublishKB, mLanguages.LANG_UPDATE_KB_TT)
420:    Else
430:        tbDateCreated.Text = ""
440:        tbLastModified.Text = ""
450:        tbKBNumber.Text = mLanguages.LANG_NEW_KB
460:        tt.SetToolTip(cbPublishKB, mLanguages.LANG_RAISE_KB_TT)
470:        cbPublishKB.Text = mLanguages.LANG_PUBLISH & " KB"
480:    End If


        ' C O N T R O L   L A B E L S   
490:    lblProblemCategory.Text = mLanguages.LANG_CATEGORY
500:    lblProblemType.Text = mLanguages.LANG_TYPE

510:    lblDateCreated.Text = mLanguages.LANG_CREATED
520:    lblModified.Text = mLanguages.LANG_MODIFIED
530:    lblAuthor.Text = mLanguages.LANG_AUTHOR
540:    lblLastModifiedBy.Text = mLanguages.LANG_MODIFIED_BY

550:    cbEditSolution.Text = mLanguages.LANG_EDIT_SOLUTION
560:    cbSaveDraft.Text = mLanguages.LANG_SAVE_DRAFT
570:    cbDeleteKB.Text = mLanguages.LANG_DELETE & " KB"
580:    cbExit.Text = mLanguages.LANG_EXIT

590:    If mVariables.objUISettings.KBForm_Layout <> 0 Then
600:        cbRight.Checked = True
610:    Else
620:        cbLeft.Checked = True
630:    End If

        ' T O O L T I P S 
640:    With tt

650:        .SetToolTip(lblProblemCategory, mLanguages.LANG_CATEGORY_TT)
660:        .SetToolTip(cboCategory, mLanguages.LANG_CATEGORY_TT)
670:        .SetToolTip(lblProblemType, Replace(mLanguages.LANG_TYPE_TT, "[CATEGORY]", cboCategory.Text))
680:        .SetToolTip(cboType, Replace(mLanguages.LANG_TYPE_TT, "[CATEGORY]", cboCategory.Text))

690:        .SetToolTip(cbEditSolution, mLanguages.LANG_EDIT_SOLUTION_TT)
700:        .SetToolTip(cbSaveDraft, mLanguages.LANG_SAVE_DRAFT_TT)
710:        .SetToolTip(cbDeleteKB, mLanguages.LANG_DELETE_KB_TT)
720:        .SetToolTip(cbExit, mLanguages.LANG_EXIT_TT)

730:        .SetToolTip(cbRight, mLanguages.LANG_PLACE_FORM_RIGHT_SIDE)
740:        .SetToolTip(cbLeft, mLanguages.LANG_PLACE_FORM_LEFT_SIDE)

750:        .SetToolTip(tbKBNumber, mLanguages.LANG_KB_NUMBER_TT)

760:    End With
770:    EditPostItem(ouiCurrInspector)

780:    blnJustLoaded = False
790:    Exit Sub
L0:
800:    subGlobalErrorHandler(Err, Erl, "KBForm.LoadDataToForm", "")
    End Sub
    ''' <summary>
    ''' Stores the new category, then clears both the type list and the type text. When the trimmed
    ''' category is known, it loads the type collection if that is still empty and adds the matching
    ''' types. A failed lookup leaves the list variable Nothing, so no types are added.
    ''' </summary>
    Private Sub cboCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCategory.SelectedIndexChanged
10:     On Error GoTo L0
20:     If blnJustLoaded Then Exit Sub

30:     Dim objSingleList As cSingleList

40:     subSetUserDefinedFieldValue(objFields, "KB.ProblemCategory", cboCategory.Text, VariantType.String, False, False)
50:     cboType.Items.Clear()
60:     cboType.Text = ""
        ' for the types
70:     If mVariables.objTeamSettings.dicProblemCategories.dicList.ContainsKey(Trim(cboCategory.Text)) Then
80:         If mVariables.objTeamSettings.problemCategoryTypes.Count = 0 Then
90:             mVariables.objTeamSettings.LoadProblemTypeCollection()
100:        End If
110:        On Error Resume Next
120:        objSingleList = mVariables.objTeamSettings.problemCategoryTypes.Item(Trim(cboCategory.Text))
130:        Err.Clear()
140:        If Not objSingleList Is Nothing Then
150:            subAddToComboOrList(cboType, objSingleList.dicList, True)
160:        End If
170:        objSingleList = Nothing
180:    End If
190:    Err.Clear()
200:    Exit Sub

L0:
210:    subGlobalErrorHandler(Err, Erl, "KBForm.cmbProblemCategory.Change", "")
    End Sub
    ''' <summary>
    ''' Stores the chosen type immediately, unless the change came from loading.
    ''' </summary>
    Private Sub cboType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboType.SelectedIndexChanged
        If blnJustLoaded Then Exit Sub
        subSetUserDefinedFieldValue(objFields, "KB.ProblemType", cboType.Text, VariantType.String, False, False)
    End Sub
    ''' <summary>
    ''' Catches typed text that never raises SelectedIndexChanged; it writes only when the trimmed
    ''' text differs from the loaded category.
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
    ''' Same rule as the category: typed type text is stored only when it differs from the loaded
    ''' type after trimming.
    ''' </summary>
    Private Sub cboType_Leave(sender As Object, e As EventArgs) Handles cboType.Leave
        If blnJustLoaded Then Exit Sub
10:     On Error Resume Next
20:     If Trim(cboType.Text) <> Trim(strProblemType) Then
30:         subSetUserDefinedFieldValue(objFields, "KB.ProblemType", cboType.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Reopens the post body for editing through the same routine that loading uses.
    ''' </summary>
    Private Sub cbEditSolution_Click(sender As Object, e As EventArgs) Handles cbEditSolution.Click
        EditPostItem(ouiCurrInspector)
    End Sub
    ''' <summary>
    ''' Each of these double-click targets opens the same article page.
    ''' </summary>
    Private Sub lblID_DoubleClick(sender As Object, e As EventArgs) Handles lblID.DoubleClick
        OpenArticleIDInBrowser()
    End Sub
    ''' <summary>
    ''' Acts only for a published article with a configured site URL. It builds the item's address
    ''' from the ID, site URL and list name, and ignores any error from launching it.
    ''' </summary>
    Private Sub OpenArticleIDInBrowser()
10:     On Error GoTo L0
20:     If ArticleID > 0 And mVariables.objTeamSettings.KBListSiteURL <> "" Then
30:         Dim strFile As String = ""
40:         strFile = GetTicketURLToEmbedToMail(ArticleID, mVariables.objTeamSettings.KBListSiteURL, mVariables.objTeamSettings.KBListName)
50:         If strFile <> "" Then
60:             On Error Resume Next
70:             Process.Start(strFile)
80:             Err.Clear()
90:         End If
100:    End If
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err, Erl, "KBForm.OpenArticleIDInBrowser", "")
    End Sub
    Private Sub txtID_DoubleClick(sender As Object, e As EventArgs) Handles txtID.DoubleClick
        OpenArticleIDInBrowser()
    End Sub
    Private Sub tbKBNumber_DoubleClick(sender As Object, e As EventArgs) Handles tbKBNumber.DoubleClick
        OpenArticleIDInBrowser()
    End Sub
    Private Sub lblAMT_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim strAMT As String = "http://www.vendor.example"
        ExecuteShell(strAMT)
    End Sub
    ''' <summary>
    ''' Setting either box, by the user or during loading, writes the matching placement to the
    ''' add-in module. The hide handler then saves it.
    ''' </summary>
    Private Sub cbLeft_CheckedChanged(sender As Object, e As EventArgs) Handles cbLeft.CheckedChanged
        AddinModule.setKBFormLayOut(eUILayout.PlaceLeft)
    End Sub

    Private Sub cbRight_CheckedChanged(sender As Object, e As EventArgs) Handles cbRight.CheckedChanged
        AddinModule.setKBFormLayOut(eUILayout.PlaceRight)
    End Sub

End Class
