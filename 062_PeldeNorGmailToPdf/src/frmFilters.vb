''' <summary>
''' The filter dialog of the e-mail list: keyword (in subject, body or both), sender, recipient and
''' period. OK applies the filter; Abort (nothing entered, or Remove Filter) removes it.
''' </summary>
Public Class frmFilters

    Public Sub setCaptions()
10:     On Error GoTo subERR

20:     Me.dtStart.Visible = False
30:     Me.lblStart.Visible = False
40:     Me.dtEnd.Visible = False
50:     Me.lblEnd.Visible = False

60:     With Me.cmbIn.Items
70:         .Clear()
80:         .Add("Subject")
90:         .Add("Body")
100:        .Add("Subject or Body")
110:    End With
120:    Me.cmbIn.SelectedIndex = 0

200:    With Me.cmbTimeValue.Items
205:        .Clear()
210:        .Add("None")
220:        .Add("Today")
230:        .Add("Yesterday")
240:        .Add("Last 7 Days")
250:        .Add("Last Week")
260:        .Add("This Week")
270:        .Add("Last Month")
280:        .Add("This Month")
290:        .Add("Last Year")
300:        .Add("This Year")
310:        .Add("Custom")
320:        .Add("On")
330:    End With
340:    Me.cmbTimeValue.SelectedIndex = 0

350:    Exit Sub
subERR:
360:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFilters.setCaptions")
    End Sub

    Private Sub cmdClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearAll.Click
10:     On Error GoTo subERR

20:     Me.tbKeywords.Text = ""
40:     Me.tbFrom.Text = ""
50:     Me.tbTo.Text = ""
70:     Me.cmbTimeValue.SelectedIndex = 0

80:     Exit Sub
subERR:
90:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFilters.cmdClearAll_Click")
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
10:     On Error GoTo subERR

20:     If Me.tbKeywords.Text = "" And Me.tbFrom.Text = "" And Me.tbTo.Text = "" And (Me.cmbTimeValue.Text = "" Or Me.cmbTimeValue.Text = "None") Then
30:         Me.DialogResult = Windows.Forms.DialogResult.Abort
40:     Else
50:         Me.DialogResult = Windows.Forms.DialogResult.OK
60:     End If

70:     Exit Sub
subERR:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFilters.cmdOK_Click")
    End Sub

    Private Sub cmbTimeValue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTimeValue.SelectedIndexChanged
        If Me.cmbTimeValue.Text = "Custom" Then
            Me.dtStart.Visible = True
            Me.lblStart.Visible = True
            Me.lblStart.Text = "Start:"
            Me.dtEnd.Visible = True
            Me.lblEnd.Visible = True
        ElseIf Me.cmbTimeValue.Text = "On" Then
            Me.dtStart.Visible = True
            Me.lblStart.Visible = True
            Me.lblStart.Text = "On:"
            Me.dtEnd.Visible = False
            Me.lblEnd.Visible = False
        Else
            Me.dtStart.Visible = False
            Me.lblStart.Visible = False
            Me.dtEnd.Visible = False
            Me.lblEnd.Visible = False
        End If
    End Sub

    Private Sub cbRemoveFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRemoveFilter.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        blnFilteredApplied = False
    End Sub
End Class
