''' <summary>
''' Asks for a new KB ID: the new-number button proposes the counter plus one, and confirm or cancel
''' stores the choice in NewID, sets DialogResult and hides the form for the caller to read NewID.
''' </summary>
Public Class frmNewKBId
    ''' <summary>
    ''' Read by the caller; 0 after cancel, blank input or -1.
    ''' </summary>
    Public NewID As Integer

    ''' <summary>
    ''' Blank text or -1, the counter's failure value, counts as cancel; conversion errors are
    ''' skipped and cleared.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
10:     On Error Resume Next
20:     If (txtNewNumber.Text = "" Or txtNewNumber.Text = "-1") Then
30:         DialogResult = Windows.Forms.DialogResult.Cancel
40:         NewID = 0
50:         Me.Hide()
60:     Else
70:         DialogResult = Windows.Forms.DialogResult.OK
80:         NewID = fnz(txtNewNumber.Text, vbInteger)
90:         Me.Hide()
100:    End If
110:    Err.Clear()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        NewID = 0
        Me.Hide()
    End Sub

    ''' <summary>
    ''' A counter of 41 proposes 42; -1 leaves the box unchanged and shows a warning instead.
    ''' </summary>
    Private Sub cmdNewNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewNumber.Click
10:     On Error GoTo L0
        Dim lngCounter As Long

20:     lngCounter = mTicket.GetCurrentKBCounter
30:     If lngCounter <> -1 Then
40:         txtNewNumber.Text = CStr(lngCounter + 1)
50:     Else
60:         lblWarning.Text = "A new ID can't be generated as the database is not accessible on the network!"
70:     End If
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl, "CaseNo.cmdNewNumber_Click", "")
    End Sub


    Private Sub frmCaseNumber_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
10:     On Error Resume Next

20:
30:
40:
50:
60:     cmdAdd.Text = LANG_CONFIRM
70:     cmdCancel.Text = LANG_CANCEL

80:     Err.Clear()
    End Sub

    Private Sub txtNewNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewNumber.TextChanged

    End Sub
End Class
