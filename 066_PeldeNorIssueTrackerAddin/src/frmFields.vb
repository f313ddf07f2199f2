Imports PeldeNor.IssueTrackerHelper
Imports PeldeNor.IssueTrackerHelper.mCommonCodes
Imports PeldeNor.IssueTrackerHelper.mVariables
Imports PeldeNor.IssueTrackerHelper.modErrorHandling


''' <summary>
''' Edits one automation rule. Fields are loaded from a list row, and the caller reads the controls
''' back once the dialog returns OK.
''' </summary>
Public Class frmFields

    ''' <summary>
    ''' Sub-items 1 to 6 of the row hold category, type, status, service level, agents and list, in
    ''' that order. Category is set before type because its change event refills the type list. Type
    ''' is set before service level, so the row's service level replaces the type's default.
    ''' </summary>
    Public Sub LoadFields(ByVal selectedItem As ListViewItem)
        ' 10:
        On Error GoTo ProcError

        ' 20:
        Dim strProblemCategory As String = ""

        ' 30:
        Dim strProblemType As String = ""

        ' 40:
        Dim strTechnicians As String = ""

        ' 50:
        Dim strStatus As String = ""

        ' 60:
        Dim strSLA As String = ""

        ' 70:
        Dim strList As String = ""

        ' 80:
        setupCaptions()

        ' 90:
        strProblemCategory = selectedItem.SubItems(1).Text

        ' 100:
        strProblemType = selectedItem.SubItems(2).Text

        ' 110:
        strStatus = selectedItem.SubItems(3).Text

        ' 120:
        strSLA = selectedItem.SubItems(4).Text

        ' 130:
        strTechnicians = selectedItem.SubItems(5).Text

        ' 140:
        strList = selectedItem.SubItems(6).Text

        ' 150:
        chkActive.Checked = selectedItem.Checked

        ' 160:
        cmbCategory.Text = strProblemCategory

        ' 170:
        cmbType.Text = strProblemType

        ' 180:
        cmbStatus.Text = strStatus

        ' 190:
        cmbSLA.Text = strSLA

        ' 200:
        cmbList.Text = strList

        ' 210:
        Dim intLoop As Integer = 0

        ' 220:

        ' 230:
        Dim vTechnicians
        ' Split parts are compared untrimmed against trimmed list entries. For example, "Ann/Bob"
        ' checks "Ann" and "Bob", but "Ann / Bob" matches neither.
        Dim strCurrentTech$ = ""

        ' 240:
        vTechnicians = Split(strTechnicians, "/")

        ' 250:
        For Each objTech In vTechnicians
            ' 260:
            For intLoop = 0 To lstTechnicians.Items.Count - 1

                ' 270:
                strCurrentTech = Trim(lstTechnicians.Items(intLoop).ToString)

                ' 280:
                If strCurrentTech = objTech Then
                    ' 290:
                    lstTechnicians.SetItemChecked(intLoop, True)

                    ' 300:
                End If

                ' 310:
            Next

            ' 320:
        Next

        ' 330:
        Exit Sub

ProcError:

        ' 340:
        subGlobalErrorHandler(Err, Erl, "frmFields.LoadFields", "")
    End Sub

    ''' <summary>
    ''' Fills the drop-downs and the agent list from objTeamSettings, and must run before any Text
    ''' is assigned.
    ''' </summary>
    Private Sub setupCaptions()
        ' 10:
        On Error GoTo ProcError

        ' 20:
        subAddToComboOrList(cmbCategory, objTeamSettings.dicProblemCategories.dicList, True)

        ' 30:
        If cmbCategory.Text <> "" Then
            ' 40:
            If objTeamSettings.problemCategoryTypes.ContainsKey(cmbCategory.Text) Then
                ' 50:
                subAddToComboOrList(cmbCategory, objTeamSettings.problemCategoryTypes.Item(cmbCategory.Text).dicList, True)

                ' 60:
            End If

            ' 70:
        End If

        ' 80:
        objTeamSettings.dicTechnicians.PopulateComboList(lstTechnicians, False)

        ' 90:
        subAddToComboOrList(cmbStatus, objTeamSettings.dicProblemStatuses.dicList, True)

        ' 100:
        subAddToComboOrList(cmbSLA, objTeamSettings.SLAs.dicList, True)

        ' 110:
        subAddToComboOrList(cmbList, objTeamSettings.objConfiguredListsMail.DicList, True)

        ' 120:
        Exit Sub

ProcError:

        ' 130:
        subGlobalErrorHandler(Err, Erl, "frmFields.setupCaptions", "")
    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' A failure while closing is only reported, and the dialog result stays unset.
        On Error GoTo ProcError

        ' Closing with OK signals the caller to read the controls. No field is validated here.
        Me.DialogResult = DialogResult.OK

        ' 240:
        Exit Sub
ProcError:
        ' 250:
        subGlobalErrorHandler(Err, Erl, "frmFields.cmdSave_Click", "")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' The caller receives Cancel and should ignore the edits.
        Me.DialogResult = DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Pre-checks the type's default agents on top of any already checked, and never clears a
    ''' check. The service level is filled only when empty, so a value already chosen is kept.
    ''' </summary>
    Private Sub cmbType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbType.SelectedIndexChanged
        ' 10:
        On Error GoTo ProcError

        ' 20:
        Dim strCategory As String = ""

        ' 30:
        Dim strType As String = ""

        ' 40:
        strCategory = cmbCategory.Text

        ' 50:
        strType = cmbType.Text

        ' 60:

        ' 70:
        On Error Resume Next

        ' 80:
        Dim objProblemType As cProblemType = GetProblemTypeFromStrings(strCategory, strType)

        ' 90:
        Err.Clear()

        ' 100:
        On Error GoTo ProcError

        ' 110:
        If objProblemType Is Nothing = False Then
            ' 120:
            Dim intLoop As Integer = 0

            ' 130:
            Dim strSLA As String = ""

            ' 140:

            ' 150:
            Dim vTechnicians
            ' Each agent name that matches a list entry checks that entry, and a name with no
            ' match is skipped.
            Dim strCurrentTech$ = ""
            ' 160:
            Dim strTechnicians As String = ""

            ' 170:
            strTechnicians = objProblemType.Technicians

            ' 180:
            vTechnicians = Split(strTechnicians, "/")

            ' 190:
            For Each objTech In vTechnicians
                ' 200:
                For intLoop = 0 To lstTechnicians.Items.Count - 1

                    ' 210:
                    strCurrentTech = Trim(lstTechnicians.Items(intLoop).ToString)

                    ' 220:
                    If strCurrentTech = objTech Then
                        ' 230:
                        lstTechnicians.SetItemChecked(intLoop, True)

                        ' 240:
                    End If

                    ' 250:
                Next

                ' 260:
            Next

            ' 270:
            strSLA = objProblemType.SLA

            ' 280:
            If cmbSLA.Text = "" Then
                ' 290:
                cmbSLA.Text = strSLA

                ' 300:
            End If

            ' 310:
        End If

        ' 320:
        Exit Sub

ProcError:

        ' 330:
        subGlobalErrorHandler(Err, Erl, "frmFields.cmbType_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Rules are keyed by type followed by category, so "Printer" in "Hardware" is looked up as
    ''' "PrinterHardware". Returns Nothing when the table is empty or the key is absent.
    ''' </summary>
    Public Function GetProblemTypeFromStrings(ByVal strProblemCategory As String, ByVal strProblemType As String) As cProblemType
        ' 10:
        On Error GoTo ProcError

        ' 20:

        ' 30:
        If objTeamSettings.dicProblemTypes.dicList.Count > 0 Then

            ' 40:
            If objTeamSettings.dicProblemTypes.dicList.ContainsKey(strProblemType & strProblemCategory) Then

                ' 50:
                On Error Resume Next

                ' 60:
                Dim objProblemType As cProblemType = objTeamSettings.dicProblemTypes.dicList.Item(strProblemType & strProblemCategory)

                ' 70:
                Err.Clear()

                ' 80:
                On Error GoTo ProcError

                ' 90:
                If objProblemType Is Nothing = False Then
                    ' 100:
                    GetProblemTypeFromStrings = objProblemType

                    ' 110:
                End If

                ' 120:
            End If
            ' 130:
        End If

        ' 140:
        Exit Function

ProcError:

        ' 150:
        subGlobalErrorHandler(Err, Erl, "WebAccess.GetProblemTypeFromStrings", "")
    End Function

    ''' <summary>
    ''' Changing the category always clears the type list and its selection before refilling.
    ''' </summary>
    Private Sub cmbCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCategory.SelectedIndexChanged
        ' 10:
        On Error GoTo ProcError

        ' 20:

        ' 30:
        cmbType.Items.Clear()

        ' 40:
        cmbType.Text = ""

        ' 50:
        If objTeamSettings.dicProblemCategories.dicList.ContainsKey(Trim(cmbCategory.Text)) = True Then

            ' 60:
            If objTeamSettings.problemCategoryTypes.Count = 0 Then

                ' 70:
                objTeamSettings.LoadProblemTypeCollection()

                ' 80:
            End If

            ' 90:
            On Error Resume Next

            ' 100:
            Dim objSingleList As cSingleList = objTeamSettings.problemCategoryTypes.Item(Trim(cmbCategory.Text))

            ' 110:
            Err.Clear()

            ' 120:
            On Error GoTo ProcError

            ' 130:
            If objSingleList Is Nothing = False Then
                ' 140:
                subAddToComboOrList(cmbType, objSingleList.dicList, True)

                ' 150:
            End If

            ' 160:
            objSingleList = Nothing

            ' 170:
        End If

        ' 180:
        Err.Clear()

        ' 190:
        Exit Sub

' The category-to-types table is built only on first use, when it is still empty. An unknown
' category leaves the type list empty, and no error is raised.
ProcError:

        ' 200:
        subGlobalErrorHandler(Err, Erl, "frmFields.cmbCategory.Change", "")
    End Sub
End Class
