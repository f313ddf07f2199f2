' Handles user actions on the ticket form: clearing assigned technicians, opening the
' field-mapping screen from controls that show unmapped values, writing edited control values back
' to named user-defined fields through subSetUserDefinedFieldValue on objFields, opening the
' ticket or its list in the browser, and owner-drawing the status combos. The value handlers do
' nothing while blnJustLoaded is True. Most Leave handlers compare trimmed text with a cached
' field such as strCallerName, so a write happens only on a real change. Errors usually go to
' subGlobalErrorHandler with the method name and Erl, the numbered line that failed.
Imports PeldeNor.IssueTrackerHelper
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Security.Permissions
Partial Public Class adxTicketForm
    Inherits AddinExpress.OL.ADXOlForm

#Region "Ticket Form"

    ''' <summary>
    ''' Removes every technician shown in the listbox from AssignedTechnicians, clears the listbox,
    ''' then rewrites both stored technician fields from whatever AssignedTechnicians still holds.
    ''' The loop must run before Items.Clear because it reads each item to build its key. Keys are
    ''' trimmed and lower-cased, so an entry "  Bob " removes the key "bob". The dictionary must be
    ''' keyed that way for the removal to match. When the listbox is empty, no field is written at
    ''' all.
    ''' </summary>
    Private Sub cmdClearAllAssignedTech_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearAllAssignedTech.Click
10:     On Error GoTo hell
20:     '================================================================================
        'if there are items
        '================================================================================
30:     If lbTechnicians.Items Is Nothing = True Then Exit Sub
40:     If lbTechnicians.Items.Count > 0 Then
            '================================================================================
            'loop through all items
            '================================================================================
50:         For i As Integer = 0 To lbTechnicians.Items.Count - 1
60:             AssignedTechnicians.dicList.Remove(Trim(LCase(lbTechnicians.Items(i))))
70:         Next
            '================================================================================
            'clear the listbox
            '================================================================================
80:         lbTechnicians.Items.Clear()
            '================================================================================
            'fill the objects in field
            '================================================================================
90:         subSetUserDefinedFieldValue(objFields, "Ticket.Technicians", AssignedTechnicians.Names, VariantType.String, False, False)
            '================================================================================
            'store name/email both separated by ;
            '================================================================================
            subSetUserDefinedFieldValue(objFields, "Ticket.Technicians2", AssignedTechnicians.ToNameEmailList, VariantType.String, False, False)
100:    End If
110:    Exit Sub
' Erl reports the numbered line that failed, so line labels must stay unique inside the method.
' Technicians removed before a failure stay removed.
hell:
120:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.cmdClearAllAssignedTech_Click", "")
    End Sub

    ''' <summary>
    ''' Opens the mapping screen only in admin mode, and only when strVal is non-empty and contains
    ''' LANG_NOT_MAPPED immediately followed by a colon. InStr returns a 1-based position, or 0 when
    ''' the text is absent, so the marker may appear anywhere in the text. For example, if the
    ''' marker were NM, "NM:Priority" would open the mapping for strFieldName under
    ''' strConfiguredListKey, while "High" would not.
    ''' </summary>
    Private Sub LaunchMappingForUnamppedField(ByVal strVal As String, ByVal strFieldName As String)
10:     On Error GoTo hell
40:     If AdminMode() = False Then Exit Sub
        '================================================================================================
        'value not nothing and has not mapped
        '================================================================================================
60:     If strVal <> "" Then
70:         If InStr(strVal, mLanguages.LANG_NOT_MAPPED & ":") > 0 Then
                '================================================================================================
                'show the map customfield for this list
                '================================================================================================
90:             subShowMappingForParticularList(strConfiguredListKey, strFieldName)
100:        End If
110:    End If
120:
130:    Exit Sub
' Shared error exit for the two-argument overload.
hell:
140:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.LaunchMappingForUnamppedField", "")
    End Sub

    ''' <summary>
    ''' Overload for callers that have only a field name, such as labels. It skips the not-mapped
    ''' text check, so in admin mode it opens the mapping screen every time it is called.
    ''' </summary>
    Private Sub LaunchMappingForUnamppedField(ByVal strFieldName As String)
10:     On Error GoTo hell


40:     If AdminMode() = False Then
            ' Non-admin users get no response at all from these double-clicks.
            Exit Sub
        End If
        '================================================================================================
        'show the map customfield for this list
        '================================================================================================
90:     subShowMappingForParticularList(strConfiguredListKey, strFieldName)

120:
130:    Exit Sub
' The "2" suffix in the reported name tells this overload apart from the text-checking one in
' error logs.
hell:
140:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.LaunchMappingForUnamppedField2", "")
    End Sub

    ''' <summary>
    ''' The Tag of each such control holds the field name passed to the mapping screen. The text is
    ''' passed as well, so the screen opens only while the box shows the not-mapped marker.
    ''' </summary>
    Private Sub tbRequestReceived_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbRequestReceived.DoubleClick
10:     On Error GoTo hell


20:     Dim value As String = ""
30:     Dim fieldname As String = ""

40:     value = tbRequestReceived.Text
50:     fieldname = tbRequestReceived.Tag

60:     LaunchMappingForUnamppedField(value, fieldname)
70:     Exit Sub
' Reports errors from reading the control or from the mapping launch.
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.tbRequestReceived_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' Same pattern as the request-received box: the text gates the launch and the Tag names the
    ''' field.
    ''' </summary>
    Private Sub tbFirstResponse_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFirstResponse.DoubleClick
10:     On Error GoTo hell


20:     Dim value As String = ""
30:     Dim fieldname As String = ""

40:     value = tbFirstResponse.Text
50:     fieldname = tbFirstResponse.Tag

60:     LaunchMappingForUnamppedField(value, fieldname)
70:     Exit Sub
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.tbFirstResponse_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' Text plus Tag go to the two-argument overload, so a completed-on value that is already
    ''' mapped does nothing.
    ''' </summary>
    Private Sub tbCompletedOn_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCompletedOn.DoubleClick
10:     On Error GoTo hell

20:     Dim value As String = ""
30:     Dim fieldname As String = ""

40:     value = tbCompletedOn.Text
50:     fieldname = tbCompletedOn.Tag

60:     LaunchMappingForUnamppedField(value, fieldname)
70:     Exit Sub
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.tbCompletedOn_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' The mobile box opens the mapping only while its text carries the not-mapped marker.
    ''' </summary>
    Private Sub tbCallerMobileNotMapped_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCallerMobileNotMapped.DoubleClick
10:     On Error GoTo hell

20:     Dim value As String = ""
30:     Dim fieldname As String = ""

40:     value = tbCallerMobileNotMapped.Text
50:     fieldname = tbCallerMobileNotMapped.Tag

60:     LaunchMappingForUnamppedField(value, fieldname)
70:     Exit Sub
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.tbCallerMobileNotMapped_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' Tag is an Object, implicitly converted to String here. A Tag left unset gives an empty field
    ''' name to the mapping screen.
    ''' </summary>
    Private Sub tbPhoneNotMapped_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPhoneNotMapped.DoubleClick
10:     On Error GoTo hell

20:     Dim value As String = ""
30:     Dim fieldname As String = ""

40:     value = tbPhoneNotMapped.Text
50:     fieldname = tbPhoneNotMapped.Tag

60:     LaunchMappingForUnamppedField(value, fieldname)

70:     Exit Sub
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.tbPhoneNotMapped_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' Same text-gated launch for the caller-address box.
    ''' </summary>
    Private Sub tbCallerAddressNotMapped_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCallerAddressNotMapped.DoubleClick
10:     On Error GoTo hell

20:     Dim value As String = ""
30:     Dim fieldname As String = ""

40:     value = tbCallerAddressNotMapped.Text
50:     fieldname = tbCallerAddressNotMapped.Tag

60:     LaunchMappingForUnamppedField(value, fieldname)
70:     Exit Sub
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.tbCallerAddressNotMapped_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' Same text-gated launch for the company box.
    ''' </summary>
    Private Sub tbCompanyNotMapped_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCompanyNotMapped.DoubleClick
10:     On Error GoTo hell

20:     Dim value As String = ""
30:     Dim fieldname As String = ""

40:     value = tbCompanyNotMapped.Text
50:     fieldname = tbCompanyNotMapped.Tag

60:     LaunchMappingForUnamppedField(value, fieldname)
70:     Exit Sub
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.tbCompanyNotMapped_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' Same text-gated launch for the SLA box.
    ''' </summary>
    Private Sub tbSLANotMapped_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSLANotMapped.DoubleClick
10:     On Error GoTo hell


20:     Dim value As String = ""
30:     Dim fieldname As String = ""

40:     value = tbSLANotMapped.Text
50:     fieldname = tbSLANotMapped.Tag

60:     LaunchMappingForUnamppedField(value, fieldname)

70:     Exit Sub
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.tbSLANotMapped_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' Same behavior as the other text boxes, written inline without locals.
    ''' </summary>
    Private Sub tbRespondByDateNotMapped_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbRespondByDateNotMapped.DoubleClick
10:     On Error GoTo hell
20:     LaunchMappingForUnamppedField(tbRespondByDateNotMapped.Text, tbRespondByDateNotMapped.Tag)
30:     Exit Sub
' Reports errors with this handler's name.
hell:
40:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.tbRespondByDateNotMapped_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' Same text-gated launch for the importance box.
    ''' </summary>
    Private Sub tbImportanceNotMapped_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbImportanceNotMapped.DoubleClick
10:     On Error GoTo hell


20:     Dim value As String = ""
30:     Dim fieldname As String = ""

40:     value = tbImportanceNotMapped.Text
50:     fieldname = tbImportanceNotMapped.Tag

60:     LaunchMappingForUnamppedField(value, fieldname)
70:     Exit Sub
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.tbImportanceNotMapped_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' Labels carry no value text, so they use the one-argument overload and open the mapping
    ''' whenever the user is an admin.
    ''' </summary>
    Private Sub lblTimeSpentMap_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTimeSpentMap.DoubleClick
10:     On Error GoTo hell

30:     Dim fieldname As String = ""
50:     fieldname = lblTimeSpentMap.Tag

60:     LaunchMappingForUnamppedField(fieldname)
70:     Exit Sub
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.lblTimeSpentMap_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' Same as the time-spent label: an admin double-click always opens the mapping for the field
    ''' named in the Tag.
    ''' </summary>
    Private Sub lblRateMap_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRateMap.DoubleClick
10:     On Error GoTo hell

30:     Dim fieldname As String = ""
50:     fieldname = lblRateMap.Tag

60:     LaunchMappingForUnamppedField(fieldname)
70:     Exit Sub
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.lblRateMap_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' Decides between mapping and creating fields by adding the number of custom lists to the
    ''' number of custom fields. For example, 0 lists and 2 fields gives 2, which opens the mapping.
    ''' 0 and 0 loads the admin custom-fields section instead. That else branch runs without the
    ''' AdminMode check the mapping path applies.
    ''' </summary>
    Private Sub lblNoCustomFields_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblNoCustomFields.DoubleClick
10:     On Error GoTo hell
20:     Dim cnt As Integer = 0
30:     cnt = objTeamSettings.objCustomLists.DicList.Count
40:     cnt = cnt + objTeamSettings.objCustomFields.dicList.Count

60:     If cnt > 0 Then

70:         Dim fieldname As String = ""
80:         fieldname = lblNoCustomFields.Tag

90:         LaunchMappingForUnamppedField(fieldname)
100:    Else
            '================================================================================================
            'else show add custom fields screen
            '================================================================================================
110:        subLoadSection(eAdminSections.CustomFields)
120:    End If

130:    Exit Sub
' Reports errors from the count or from either launch path.
hell:
140:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.lblNoCustomFields_DoubleClick", "")
    End Sub


#End Region

#Region "Values Changed Events"


    ''' <summary>
    ''' Unlike the other value handlers, this one has no On Error statement. A failure while storing
    ''' the value is not passed to subGlobalErrorHandler here.
    ''' </summary>
    Private Sub cmbImportance_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImportance.SelectedIndexChanged
        ' Skips writes while blnJustLoaded is True, so selecting values during population does not
        ' write them back as edits.
        If blnJustLoaded = True Then Exit Sub
        '================================================================================
        'Store value
        '================================================================================
        subSetUserDefinedFieldValue(objFields, "Ticket.Importance", cmbImportance.Text, VariantType.String, False, False)
    End Sub

    ''' <summary>
    ''' Updates the shared strProblemStatus first, then colors the combo from the team's status
    ''' color. The text color is chosen to contrast with that background, and the DrawItem handler
    ''' reads the same BackColor. Because strProblemStatus is updated here, the later comparison in
    ''' cboProblemStatusOwn_Leave sees the selection as unchanged and does not write it twice.
    ''' </summary>
    Private Sub cboProblemStatus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProblemStatus.SelectedIndexChanged


10:     On Error GoTo hell
20:     If blnJustLoaded = True Then Exit Sub
        '================================================================================
        'set variable
        '================================================================================
30:     strProblemStatus = cboProblemStatus.Text
        '================================================================================
        'set backcolor
        '================================================================================
40:     cboProblemStatus.BackColor = objTeamSettings.GetStatusColorFromName(strProblemStatus)
50:     cboProblemStatus.ForeColor = IdealTextColor(cboProblemStatus.BackColor)
        '================================================================================
        'Store value
        '================================================================================
60:     subSetUserDefinedFieldValue(objFields, "Ticket.Status", cboProblemStatus.Text, VariantType.String, False, False)
70:     Exit Sub
' Reports errors from the color lookup or the field write.
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cboProblemStatus_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Mirror of cboProblemStatus for the second status combo. Both write the same Ticket.Status
    ''' field and the same strProblemStatus variable, so whichever combo changed last wins.
    ''' </summary>
    Private Sub cboProblemStatusOwn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProblemStatusOwn.SelectedIndexChanged
10:     On Error GoTo hell
20:     If blnJustLoaded = True Then Exit Sub
        '================================================================================
        'set variable
        '================================================================================
30:     strProblemStatus = cboProblemStatusOwn.Text
        '================================================================================
        'set backcolor
        '================================================================================
40:     cboProblemStatusOwn.BackColor = objTeamSettings.GetStatusColorFromName(strProblemStatus)
50:     cboProblemStatusOwn.ForeColor = IdealTextColor(cboProblemStatusOwn.BackColor)


        '================================================================================
        'Store value
        '================================================================================
60:     subSetUserDefinedFieldValue(objFields, "Ticket.Status", cboProblemStatusOwn.Text, VariantType.String, False, False)
70:     Exit Sub
' Reports errors from the second status combo's change handler.
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cboProblemStatusOwn_SelectedIndexChanged", "")
    End Sub


#End Region

#Region "Leave"

    ''' <summary>
    ''' Writes the caller name only when its trimmed text differs from the trimmed cached value.
    ''' "Ann " against "Ann" is no change. The untrimmed text is what gets stored. The cached value
    ''' is not updated here, so each later Leave after an edit writes again.
    ''' </summary>
    Private Sub txtCallerName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCallerName.Leave
        ' Checked before On Error Resume Next. The Err.Clear at the end discards any write
        ' failure, so the user sees nothing.
        If blnJustLoaded = True Then Exit Sub
10:     On Error Resume Next
20:     If Trim(txtCallerName.Text) <> Trim(strCallerName) Then
30:         subSetUserDefinedFieldValue(objFields, "Ticket.CallerName", txtCallerName.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Same change-only write for the caller email, compared against strCallerEmail.
    ''' </summary>
    Private Sub txtCallerEmail_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCallerEmail.Leave
        If blnJustLoaded = True Then Exit Sub
10:     On Error Resume Next
20:     If Trim(txtCallerEmail.Text) <> Trim(strCallerEmail) Then
30:         subSetUserDefinedFieldValue(objFields, "Ticket.CallerEmail", txtCallerEmail.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Same change-only write for the caller phone, compared against strCallerPhone.
    ''' </summary>
    Private Sub txtCallerPhone_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCallerPhone.Leave
        If blnJustLoaded = True Then Exit Sub
10:     On Error Resume Next
20:     If Trim(txtCallerPhone.Text) <> Trim(strCallerPhone) Then
30:         subSetUserDefinedFieldValue(objFields, "Ticket.CallerPhone", txtCallerPhone.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub


    ''' <summary>
    ''' Same change-only write for the mobile number, compared against strCallerMobile.
    ''' </summary>
    Private Sub tbCallerMobile_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbCallerMobile.Leave
        If blnJustLoaded = True Then Exit Sub
10:     On Error Resume Next
20:     If Trim(tbCallerMobile.Text) <> Trim(strCallerMobile) Then
30:         subSetUserDefinedFieldValue(objFields, "Ticket.CallerMobile", tbCallerMobile.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Uses the combo's Text, so a typed company name that is not in the list is stored as well.
    ''' </summary>
    Private Sub cmbCompany_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCompany.Leave
        If blnJustLoaded = True Then Exit Sub
10:     On Error Resume Next
20:     If Trim(cmbCompany.Text) <> Trim(strCallerCompany) Then
30:         subSetUserDefinedFieldValue(objFields, "Ticket.CallerCompany", cmbCompany.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()

    End Sub

    ''' <summary>
    ''' Same change-only write for the address, compared against strCallerAddress.
    ''' </summary>
    Private Sub tbCallerAddress_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbCallerAddress.Leave
        If blnJustLoaded = True Then Exit Sub
10:     On Error Resume Next
20:     If Trim(tbCallerAddress.Text) <> Trim(strCallerAddress) Then
30:         subSetUserDefinedFieldValue(objFields, "Ticket.CallerAddress", tbCallerAddress.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Has no cached comparison. Any non-blank text is stored trimmed on every Leave, while a box
    ''' cleared to blank leaves the stored time spent unchanged.
    ''' </summary>
    Private Sub txtTimeSpent_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimeSpent.Leave
        If blnJustLoaded = True Then Exit Sub
10:     On Error Resume Next
20:     If Trim(txtTimeSpent.Text) <> "" Then
30:         subSetUserDefinedFieldValue(objFields, "Ticket.TimeSpent", Trim(txtTimeSpent.Text), VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Change-only write for the rate, compared against strRate. The value is stored as a string
    ''' without numeric checks here.
    ''' </summary>
    Private Sub txtRate_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate.Leave
        If blnJustLoaded = True Then Exit Sub
10:     On Error Resume Next
20:     If Trim(txtRate.Text) <> Trim(strRate) Then
30:         subSetUserDefinedFieldValue(objFields, "Ticket.Rate", txtRate.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub


    ''' <summary>
    ''' Compares against strProblemCategory and stores the combo's Text into Ticket.ProblemCategory.
    ''' </summary>
    Private Sub cboProblemCategoryOwn_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProblemCategoryOwn.Leave
        If blnJustLoaded = True Then Exit Sub
10:     On Error Resume Next
20:     If Trim(cboProblemCategoryOwn.Text) <> Trim(strProblemCategory) Then
30:         subSetUserDefinedFieldValue(objFields, "Ticket.ProblemCategory", cboProblemCategoryOwn.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Compares against strProblemType and stores the combo's Text into Ticket.ProblemType.
    ''' </summary>
    Private Sub cboProblemTypeOwn_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProblemTypeOwn.Leave
        If blnJustLoaded = True Then Exit Sub
10:     On Error Resume Next
20:     If Trim(cboProblemTypeOwn.Text) <> Trim(strProblemType) Then
30:         subSetUserDefinedFieldValue(objFields, "Ticket.ProblemType", cboProblemTypeOwn.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Usually finds no difference after a selection, because the SelectedIndexChanged handler has
    ''' already copied the text into strProblemStatus. A status typed rather than picked is still
    ''' written here.
    ''' </summary>
    Private Sub cboProblemStatusOwn_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProblemStatusOwn.Leave
        If blnJustLoaded = True Then Exit Sub
10:     On Error Resume Next
20:     If Trim(cboProblemStatusOwn.Text) <> Trim(strProblemStatus) Then
30:         subSetUserDefinedFieldValue(objFields, "Ticket.Status", cboProblemStatusOwn.Text, VariantType.String, False, False)
40:     End If
50:     Err.Clear()
    End Sub


#End Region


#Region "OnClick"

    ''' <summary>
    ''' Needs a positive TicketID and a configured list. The URL comes from
    ''' GetTicketURLToEmbedToMail using the list's site URL and name, and an empty result opens
    ''' nothing. Errors from Process.Start, which hands the URL to the system's default handler, are
    ''' switched to Resume Next and then cleared. A bad link therefore fails silently instead of
    ''' reaching the global handler.
    ''' </summary>
    Private Sub OpenTicketIDInWebBrowser()
10:     On Error GoTo hell
20:     If TicketID > 0 And objConfiguredList Is Nothing = False Then

30:         Dim strUrl As String = ""
40:         strUrl = GetTicketURLToEmbedToMail(TicketID, objConfiguredList.ListSiteURL, objConfiguredList.ListName)
50:         If strUrl <> "" Then
                '=================================================================================================
                'resume next in case there is any issue with the link
                '=================================================================================================
60:             On Error Resume Next
70:             Diagnostics.Process.Start(strUrl)
80:             Err.Clear()
90:         End If
100:    End If
110:    Exit Sub
' Reports errors from building the URL, before launch errors are suppressed.
hell:
120:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.OpenTicketIDInWebBrowser", "")
    End Sub

    ''' <summary>
    ''' The ticket ID label and the prefix box both open the same ticket URL.
    ''' </summary>
    Private Sub lblTicketID_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTicketID.DoubleClick
        OpenTicketIDInWebBrowser()
    End Sub

    ''' <summary>
    ''' Builds the list address as the site URL passed through fncClearEndSlash, then "/Lists/", the
    ''' list name and a final slash, for example SiteURL/Lists/ListName/. The GoTo handler is still
    ''' active at the launch, so here a launch failure goes to subGlobalErrorHandler rather than
    ''' being ignored.
    ''' </summary>
    Private Sub txtSite_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSite.DoubleClick
10:     On Error GoTo hell
20:     If objConfiguredList Is Nothing = False Then
30:         Dim Listname As String = objConfiguredList.ListName
40:         Dim strUrl As String = ""

50:         strUrl = fncClearEndSlash(objConfiguredList.ListSiteURL) & "/Lists/" & Listname & "/"

60:         Diagnostics.Process.Start(strUrl)
70:         Err.Clear()
80:     End If
90:     Exit Sub
' Reports errors from the list-address launch.
hell:
100:    subGlobalErrorHandler(Err, Erl, "adxTicketForm.txtSite_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' The same ticket-opening action as the ticket ID label.
    ''' </summary>
    Private Sub txtPrefix_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrefix.DoubleClick
        OpenTicketIDInWebBrowser()
    End Sub

    ''' <summary>
    ''' Owner-draw handler that paints each item's text in IdealTextColor of the combo's BackColor.
    ''' That BackColor is the status color set on selection. e.Index is negative when there is no
    ''' item to draw, and every negative value is collapsed to -1 and skipped.
    ''' </summary>
    Private Sub cboProblemStatus_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboProblemStatus.DrawItem

10:     On Error GoTo hell
20:     Dim index As Integer = If(e.Index >= 0, e.Index, -1)
        ' With no item index there is no text to draw, so nothing at all is painted for that call.
        If index = -1 Then Exit Sub

        'Note that the ListItem corresponding to the Combobox box.

30:     Dim textBrush As New SolidBrush(IdealTextColor(cboProblemStatus.BackColor))
40:     e.DrawBackground()
50:     e.Graphics.DrawString(cboProblemStatus.Items(index).ToString(), e.Font, textBrush, e.Bounds, StringFormat.GenericDefault)
60:     e.DrawFocusRectangle()
70:     Exit Sub
' Reports errors raised while painting an item.
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cboProblemStatus_DrawItem", "")
    End Sub

    ''' <summary>
    ''' Same owner-draw logic for the second status combo, colored from that combo's own BackColor.
    ''' </summary>
    Private Sub cboProblemStatusOwn_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboProblemStatusOwn.DrawItem

10:     On Error GoTo hell
20:     Dim index As Integer = If(e.Index >= 0, e.Index, -1)
        ' Skips calls that carry no item index.
        If index = -1 Then Exit Sub

        'Note that the ListItem corresponding to the Combobox box.

30:     Dim textBrush As New SolidBrush(IdealTextColor(cboProblemStatusOwn.BackColor))
40:     e.DrawBackground()
50:     e.Graphics.DrawString(cboProblemStatusOwn.Items(index).ToString(), e.Font, textBrush, e.Bounds, StringFormat.GenericDefault)
60:     e.DrawFocusRectangle()
70:     Exit Sub
' Reports errors raised while painting an item of the second combo.
hell:
80:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.cboProblemStatusOwn_DrawItem", "")
    End Sub

    ''' <summary>
    ''' When the form is hidden, reads the current layout from AddinModule into objUISettings, then
    ''' calls SaveTicketFormUIValues. The layout is assigned before the save call runs.
    ''' </summary>
    Private Sub adxTicketForm_ADXAfterFormHide(sender As Object, e As AddinExpress.OL.ADXOlForm.ADXAfterFormHideEventArgs) Handles Me.ADXAfterFormHide
        '=======================================================================================
        'Get Form Position
        '=======================================================================================
10:     On Error GoTo hell
20:     With objUISettings
30:         .TicketForm_Layout = AddinModule.getTicketFormLayOut
            '=======================================================================================
            'save UI elements
            '=======================================================================================
60:         .SaveTicketFormUIValues()
70:     End With

80:     Exit Sub
' Reports errors from reading the layout or saving the UI values.
hell:
90:     subGlobalErrorHandler(Err, Erl, "adxTicketForm.adxTicketForm_ADXAfterFormHide", "")
    End Sub

    ''' <summary>
    ''' ResizeEnd fires once when the user finishes a resize, so the drop-down widths are
    ''' recalculated then rather than on every size step.
    ''' </summary>
    Private Sub adxTicketForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ResizeDropDownWidths()
    End Sub

#End Region

End Class
