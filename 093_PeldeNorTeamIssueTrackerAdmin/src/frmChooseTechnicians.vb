' Lets the user tick technicians from the team's technician list and hands the ticked names back
' to the caller. The caller sets TechniciansList (names to pre-check) and TechnicianToHide before
' showing the form. On load the list is filled, matching names are checked, and the hidden name is
' removed. Confirm replaces TechniciansList with the checked names and sets OK. Cancel sets it to
' Nothing and sets Cancel. The form is only hidden, so the caller can still read TechniciansList
' afterwards.
Option Strict Off
Option Explicit On
Imports PeldeNor.TeamIssueTrackerHelper

Public Class frmChooseTechnicians

    ''' <summary>
    ''' Before showing, this holds the names to pre-check. After confirm it holds the checked names,
    ''' each keyed by itself. After cancel it is Nothing.
    ''' </summary>
    Public TechniciansList As TeamIssueTrackerHelper.cSingleList = Nothing
    Public TechnicianToHide As String

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Cancel_click()
    End Sub

    Private Sub Cancel_click()

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        TechniciansList = Nothing
        Me.Hide()

    End Sub

    Private Sub cmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsert.Click
        Insert_Click()
    End Sub

    Private Sub Insert_Click()
        On Error GoTo ErrHandler
        Dim sTechnician As String = ""

        ' A fresh list each time, so earlier contents are replaced rather than merged.
        TechniciansList = New cSingleList

        If Not lstTechnicians.CheckedItems Is Nothing Then
            If lstTechnicians.CheckedItems.Count > 0 Then
                For Each sTechnician In lstTechnicians.CheckedItems
                    ' Guards Add, which throws on a key that already exists.
                    If Not TechniciansList.dicList.ContainsKey(sTechnician) Then
                        TechniciansList.dicList.Add(sTechnician, sTechnician)
                    End If
                Next
            End If
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "ChooseTechnicians.cmdInsert_Click", "")
    End Sub

    Private Sub frmChooseTechnicians_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler

        Me.TopMost = False

        objTeamSettings.dicTechnicians.PopulateComboList(lstTechnicians, False)

        If Not TechniciansList Is Nothing Then
            Dim sTech As String
            For i As Integer = 0 To lstTechnicians.Items.Count - 1
                sTech = Trim(lstTechnicians.Items(i).ToString)
                ' The empty branch keeps the hidden technician unchecked.
                If TechnicianToHide = sTech Then
                Else
                    If TechniciansList.dicList.ContainsKey(sTech) Then
                        lstTechnicians.SetItemCheckState(i, CheckState.Checked)
                    End If
                End If
            Next
        End If

        lstTechnicians.Visible = True

        ' Removal runs after the checking loop, so the indices used there stay valid. If removal
        ' fails, execution still goes on to set the captions.
        On Error Resume Next
        lstTechnicians.Items.Remove(TechnicianToHide)

        Me.cmdInsert.Text = LANG_CONFIRM
        Me.cmdCancel.Text = LANG_CANCEL
        Me.lblSelectTechnician.Text = LANG_TECHNICIANS_LIST
        Me.Text = LANG_CHOOSE

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "fChooseTechnicians.Load", "")
    End Sub

    Private Sub cmbTechnicians_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            Insert_Click()
        ElseIf e.KeyCode = Keys.Escape Then
            Cancel_click()
        End If
    End Sub

    ''' <summary>
    ''' Enter confirms the selection and Escape cancels it.
    ''' </summary>
    Private Sub lstTechnicians_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstTechnicians.KeyUp
        If e.KeyCode = Keys.Enter Then
            Insert_Click()
        ElseIf e.KeyCode = Keys.Escape Then
            Cancel_click()
        End If

    End Sub
End Class
