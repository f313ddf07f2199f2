Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hides every filter frame first, then shows only the one that matches the index chosen in
    ''' cmbSearchFields, captioned with LANG_FILTER_BY plus the chosen item's text. Index 0, or any
    ''' index above 7, leaves all frames hidden.
    ''' </summary>
    Private Sub SearchFilterChange()
10:
        ' With Resume Next, a failing step is skipped and the rest still run, so one bad frame
        ' cannot stop the others from being hidden.
        On Error Resume Next
20:
        Me.FrameKeyword.Visible = False
30:
        Me.FrameProblem.Visible = False
40:
        Me.FrameCustomFields.Visible = False
50:
        Me.frameDuration.Visible = False
90:
        Me.FrameImportance.Visible = False
130:
        Me.FrameReportedBy.Visible = False
150:
        Select Case Me.cmbSearchFields.SelectedIndex
            Case 1
                Me.FrameKeyword.Text = mLanguages.LANG_FILTER_BY & " " & Me.cmbSearchFields.Text
160:
                Me.FrameKeyword.Visible = True
170:
            Case 2
                Me.FrameProblem.Text = mLanguages.LANG_FILTER_BY & " " & Me.cmbSearchFields.Text
180:
                Me.FrameProblem.Visible = True
190:
            Case 3
                Me.FrameReportedBy.Text = mLanguages.LANG_FILTER_BY & " " & Me.cmbSearchFields.Text
200:
                Me.FrameReportedBy.Visible = True
210:
            Case 4
                Me.frameDuration.Text = mLanguages.LANG_FILTER_BY & " " & Me.cmbSearchFields.Text
220:
                Me.frameDuration.Visible = True
230:
            ' Indices 4 and 5 share frameDuration; only the caption differs, taken from the
            ' selected text.
            Case 5
                Me.frameDuration.Text = mLanguages.LANG_FILTER_BY & " " & Me.cmbSearchFields.Text
240:
                Me.frameDuration.Visible = True
310:
            Case 6
                Me.FrameImportance.Text = mLanguages.LANG_FILTER_BY & " " & Me.cmbSearchFields.Text
320:
                Me.FrameImportance.Visible = True
370:
            Case 7
                Me.FrameCustomFields.Text = mLanguages.LANG_FILTER_BY & " " & Me.cmbSearchFields.Text
380:
                Me.FrameCustomFields.Visible = True
390:
        End Select
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Refills cboCustomFieldValue from the custom list whose key is the chosen field name. The
    ''' combo is cleared first, so it stays empty when the name has no list.
    ''' </summary>
    Private Sub cboCustomFieldNames_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCustomFieldNames.SelectedIndexChanged
10:
        On Error GoTo L0
20:
        Dim lstKey = CStr(Me.cboCustomFieldNames.SelectedItem)
        Dim objCustomList As cCustomList
30:
40:
        Me.cboCustomFieldValue.Items.Clear()
50:
        If objGlobalSettings.objCustomLists.DicList.ContainsKey(lstKey) Then
60:
            ' If the keyed lookup fails, objCustomList stays Nothing, and the check below skips
            ' the fill instead of raising an error.
            On Error Resume Next
70:
            objCustomList = objGlobalSettings.objCustomLists.DicList.Item(lstKey)
80:
            Err.Clear()
90:
            On Error GoTo L0
100:
            If objCustomList Is Nothing = False Then
110:
                subAddToComboOrList(Me.cboCustomFieldValue, objCustomList.objValues.dicList, True)
120:
            End If
130:
        End If
140:
        Exit Sub
L0:
150:
        ' Any other error jumps here and is passed to subGlobalErrorHandler with Erl, the numeric
        ' label of the failing step, and the procedure name.
        Call subGlobalErrorHandler(Err, Erl, "Search.cboCustomFieldNames_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Handles cmbProject. The project name is checked in Projects.dicList, but activities are read
    ''' from AllTasksProjects, so a project with no entry there leaves cmbActivity empty.
    ''' </summary>
    Private Sub cmbCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProject.SelectedIndexChanged
10:
        On Error GoTo L0
20:
30:
        Me.cmbActivity.Items.Clear()
        Dim objSingleList As cSingleList
40:
        If objGlobalSettings.Projects.dicList.ContainsKey(Me.cmbProject.Text) = True Then
50:
            On Error Resume Next
60:
            objSingleList = objGlobalSettings.AllTasksProjects.Item(Me.cmbProject.Text)
70:
            Err.Clear()
80:
            If Not objSingleList Is Nothing Then
90:
                subAddToComboOrList(Me.cmbActivity, objSingleList.dicList, True)
100:
            End If
110:
        End If
120:
        Exit Sub
L0:
130:
        Call subGlobalErrorHandler(Err, Erl, "Search.cmbCategory_SelectedIndexChanged", "")
    End Sub


    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Call Search()
    End Sub

    ''' <summary>
    ''' Shows the progress bar pb and enables TimerSearch, then returns at once, leaving further
    ''' work to the timer.
    ''' </summary>
    Private Sub Search()
1:
        On Error Resume Next
        Me.pb.Visible = True
        TimerSearch.Enabled = True
        Err.Clear()
    End Sub

End Class
