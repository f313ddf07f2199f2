''' <summary>
''' The filter dialog of PST to MBOX Converter: keyword (in subject, body or both), sender,
''' recipient and a time period of the received or sent date. OK applies, Remove Filter (Abort)
''' removes the filter.
''' </summary>
Public Class frmFilters
    Inherits System.Windows.Forms.Form
    Friend WithEvents tbKeywords As New TextBox With {.Location = New Point(110, 12), .Width = 260}
    Friend WithEvents cmbIn As New ComboBox With {.Location = New Point(110, 40), .Width = 260, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents tbFrom As New TextBox With {.Location = New Point(110, 68), .Width = 260}
    Friend WithEvents tbTo As New TextBox With {.Location = New Point(110, 96), .Width = 260}
    Friend WithEvents cmbTime As New ComboBox With {.Location = New Point(110, 124), .Width = 120, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents cmbTimeValue As New ComboBox With {.Location = New Point(240, 124), .Width = 130, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents lblStart As New Label With {.Location = New Point(12, 155), .AutoSize = True, .Text = "Start:"}
    Friend WithEvents dtStart As New DateTimePicker With {.Location = New Point(110, 152), .Width = 120, .Format = DateTimePickerFormat.Short}
    Friend WithEvents lblEnd As New Label With {.Location = New Point(240, 155), .AutoSize = True, .Text = "End:"}
    Friend WithEvents dtEnd As New DateTimePicker With {.Location = New Point(270, 152), .Width = 100, .Format = DateTimePickerFormat.Short}
    Friend WithEvents cmdOK As New Button With {.Location = New Point(60, 190), .Size = New Size(100, 28), .Text = "Apply Filter"}
    Friend WithEvents cmdClearAll As New Button With {.Location = New Point(165, 190), .Size = New Size(100, 28), .Text = "Clear All"}
    Friend WithEvents cbRemoveFilter As New Button With {.Location = New Point(270, 190), .Size = New Size(100, 28), .Text = "Remove Filter"}

    Public Sub New()
        Me.Text = "Filter"
        Me.ClientSize = New Size(384, 230)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Dim y As Integer = 15
        For Each strCaption As String In {"Keywords:", "Search in:", "From:", "To:", "Time:"}
            Me.Controls.Add(New Label With {.Location = New Point(12, y), .AutoSize = True, .Text = strCaption})
            y = y + 28
        Next
        Me.Controls.AddRange(New Control() {tbKeywords, cmbIn, tbFrom, tbTo, cmbTime, cmbTimeValue, lblStart, dtStart, lblEnd, dtEnd, cmdOK, cmdClearAll, cbRemoveFilter})
    End Sub

    Public Sub setCaptions()
10:     On Error GoTo subERR
20:     cmbIn.Items.Clear()
30:     cmbIn.Items.AddRange(New Object() {"Subject", "Body", "Subject and Body"})
40:     cmbIn.SelectedIndex = 0
50:     cmbTime.Items.Clear()
60:     cmbTime.Items.AddRange(New Object() {"Received", "Sent"})
70:     cmbTime.SelectedIndex = 0
80:     cmbTimeValue.Items.Clear()
90:     cmbTimeValue.Items.AddRange(New Object() {"None", "Today", "Yesterday", "In the last 7 days", "Last Week", "This Week", "Last Month", "This Month", "Last Year", "This Year", "Custom", "On"})
100:    cmbTimeValue.SelectedIndex = 0
110:    ShowDates()
120:    Exit Sub
subERR:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFilters.setCaptions")
    End Sub

    Private Sub ShowDates()
        dtStart.Visible = (cmbTimeValue.Text = "Custom" Or cmbTimeValue.Text = "On")
        lblStart.Visible = dtStart.Visible
        lblStart.Text = If(cmbTimeValue.Text = "On", "On:", "Start:")
        dtEnd.Visible = (cmbTimeValue.Text = "Custom")
        lblEnd.Visible = dtEnd.Visible
    End Sub

    Private Sub cmbTimeValue_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTimeValue.SelectedIndexChanged
        ShowDates()
    End Sub

    Private Sub cmdClearAll_Click(sender As Object, e As EventArgs) Handles cmdClearAll.Click
        tbKeywords.Text = "" : tbFrom.Text = "" : tbTo.Text = ""
        cmbTimeValue.SelectedIndex = 0
    End Sub

    ''' <summary>An empty filter is the same as removing the filter (Abort).</summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If Trim(tbKeywords.Text) = "" And Trim(tbFrom.Text) = "" And Trim(tbTo.Text) = "" And (cmbTimeValue.Text = "" Or cmbTimeValue.Text = "None") Then
            Me.DialogResult = DialogResult.Abort
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub cbRemoveFilter_Click(sender As Object, e As EventArgs) Handles cbRemoveFilter.Click
        Me.DialogResult = DialogResult.Abort
    End Sub
End Class
