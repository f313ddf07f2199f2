' Shows a checklist of technicians so the caller can pick several at once. Before showing the
' form, the caller may set TechniciansList to pre-check names and TechnicianToHide to leave one
' name out. Load fills the list from the team settings and checks the matching names. Confirm
' replaces TechniciansList with the checked names and returns OK. Cancel sets TechniciansList to
' Nothing and returns Cancel.
Imports PeldeNor.IssueTrackerHelper

Public Class frmChooseTechnicians

    ''' <summary>
    ''' Serves as both input (names to pre-check, matched by key) and output (names the user
    ''' confirmed).
    ''' </summary>
    Public TechniciansList As cSingleList = Nothing
    Public TechnicianToHide As String

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Cancel_click()
    End Sub

    ''' <summary>
    ''' Clearing the list tells the caller that nothing was chosen; any pre-selection the caller
    ''' passed in is dropped as well.
    ''' </summary>
    Private Sub Cancel_click()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        TechniciansList = Nothing
        ' Hiding rather than closing keeps the form, and therefore TechniciansList, readable by
        ' the caller afterwards.
        Me.Hide()
    End Sub

    Private Sub cmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsert.Click
        Insert_Click()
    End Sub

    ''' <summary>
    ''' Builds a fresh list rather than adding to the pre-selection, so unchecked names disappear;
    ''' the ContainsKey guard stops a repeated name from making Add throw.
    ''' </summary>
    Private Sub Insert_Click()
        '1
        On Error GoTo ErrorHandler
        '2
        Dim strTechnician As String = ""
        '4
        TechniciansList = New cSingleList
        '5
        If lstTechnicians.CheckedItems Is Nothing = False Then
            '6
            If lstTechnicians.CheckedItems.Count > 0 Then
                '7
                For Each strTechnician In lstTechnicians.CheckedItems
                    '8
                    If TechniciansList.dicList.ContainsKey(strTechnician) = False Then
                        '11
                        TechniciansList.dicList.Add(strTechnician, strTechnician)
                        '12
                    End If
                    '13
                Next
                '14
            End If
            '15
        End If
        '16
        Me.DialogResult = Windows.Forms.DialogResult.OK
        '17
        Me.Hide()
        '18
        Exit Sub

ErrorHandler:
        '19
        subGlobalErrorHandler(Err, Erl(), "ChooseTechnicians.cmdInsert_Click", "")
    End Sub

    Private Sub frmChooseTechnicians_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '1
        On Error GoTo ErrorHandler
        TopMost = False
        '2
        objTeamSettings.dicTechnicians.PopulateComboList(lstTechnicians, False)

        '3
        If TechniciansList Is Nothing = False Then

            Dim TechFound As Boolean = False
            '4
            '5
            '6
            For i As Integer = 0 To lstTechnicians.Items.Count - 1

                '7
                Dim itemtext As String = Trim(lstTechnicians.Items(i).ToString)
                '8
                If TechnicianToHide = itemtext Then
                    TechFound = True
                    '9
                    '10
                Else
                    '11
                    If TechniciansList.dicList.ContainsKey(itemtext) Then
                        '12
                        lstTechnicians.SetItemCheckState(i, CheckState.Checked)
                        '13
                    End If
                    '14
                End If
                '15
            Next
            '16
        End If

        '17
        lstTechnicians.Visible = True
        ' From here on, errors are ignored so the captions below are still set even if the removal
        ' fails.
        On Error Resume Next
        ' The hidden name is removed only after the loop, so the loop's index i still matches the
        ' item passed to SetItemCheckState.
        lstTechnicians.Items.Remove(TechnicianToHide)

        '18
        cmdInsert.Text = LANG_CONFIRM
        '19
        cmdCancel.Text = LANG_CANCEL
        '20
        lblSelectTechnician.Text = LANG_TECHNICIANS_LIST
        '21
        Me.Text = LANG_CHOOSE
        '22

        Exit Sub

ErrorHandler:
        '23
        subGlobalErrorHandler(Err, Erl(), "fChooseTechnicians.Load", "")
    End Sub

    Private Sub cmbTechnicians_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            Insert_Click()
        ElseIf e.KeyCode = Windows.Forms.Keys.Escape Then
            Cancel_click()
        End If
    End Sub

    ''' <summary>
    ''' Enter and Escape follow the same paths as the Confirm and Cancel buttons.
    ''' </summary>
    Private Sub lstTechnicians_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstTechnicians.KeyUp
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            Insert_Click()
        ElseIf e.KeyCode = Windows.Forms.Keys.Escape Then
            Cancel_click()
        End If
    End Sub


End Class
