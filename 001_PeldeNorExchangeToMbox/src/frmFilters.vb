''' <summary>
''' The search filter of the Exchange Mailbox to MBOX Converter: keyword (in subject, body or both),
''' sender, recipient, only with attachments, only unread, and a time period. OK returns the filter
''' (Abort when nothing is set); Remove Filter returns Abort.
''' </summary>
Public Class frmFilters
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbKeywords As New TextBox
    Friend WithEvents cmbIn As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents tbFrom As New TextBox
    Friend WithEvents tbTo As New TextBox
    Friend WithEvents chkHasAttachments As New CheckBox With {.Text = "Only e-mails with attachments"}
    Friend WithEvents chkUnread As New CheckBox With {.Text = "Only unread e-mails"}
    Friend WithEvents cmbTimeValue As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents dtStart As New DateTimePicker With {.Format = DateTimePickerFormat.Short}
    Friend WithEvents dtEnd As New DateTimePicker With {.Format = DateTimePickerFormat.Short}
    Friend WithEvents cmdOK As New Button With {.Text = "Apply Filter"}
    Friend WithEvents cmdClear As New Button With {.Text = "Clear All"}
    Friend WithEvents cmdRemove As New Button With {.Text = "Remove Filter"}

    Public Sub New()
        Dim intTop As Integer = 12
        For Each objPair In New Object() {"Keywords", tbKeywords, "Search in", cmbIn, "From", tbFrom, "To", tbTo, "Received", cmbTimeValue, "Start date", dtStart, "End date", dtEnd}
            If TypeOf objPair Is String Then
                Dim lbl As New Label With {.Text = objPair}
                lbl.SetBounds(12, intTop + 3, 90, 20)
                Me.Controls.Add(lbl)
            Else
                CType(objPair, Control).SetBounds(108, intTop, 260, 22)
                Me.Controls.Add(objPair)
                intTop += 30
            End If
        Next
        chkHasAttachments.SetBounds(108, intTop, 260, 22) : intTop += 26
        chkUnread.SetBounds(108, intTop, 260, 22) : intTop += 34
        cmdClear.SetBounds(12, intTop, 110, 28)
        cmdRemove.SetBounds(134, intTop, 110, 28)
        cmdOK.SetBounds(258, intTop, 110, 28)
        Me.Controls.AddRange(New Control() {chkHasAttachments, chkUnread, cmdClear, cmdRemove, cmdOK})
        Me.ClientSize = New Size(380, intTop + 40)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Filter E-mails"
        cmbIn.Items.AddRange(New Object() {"Subject", "Body", "Subject and Body"})
        cmbIn.SelectedIndex = 0
        setCaptions()
    End Sub

    ''' <summary>The time periods that mMain.GetTimePeriod knows, with None first.</summary>
    Public Sub setCaptions()
10:     On Error GoTo L0
20:     cmbTimeValue.Items.Clear()
30:     cmbTimeValue.Items.AddRange(New Object() {"None", "Today", "Yesterday", "Last 7 Days", "This Week", "Last Week", "This Month", "Last Month", "This Year", "Last Year", "Custom", "On"})
40:     cmbTimeValue.SelectedIndex = 0
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFilters.setCaptions")
    End Sub

    Private Sub cmbTimeValue_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTimeValue.SelectedIndexChanged
        dtStart.Enabled = (cmbTimeValue.Text = "Custom" Or cmbTimeValue.Text = "On")
        dtEnd.Enabled = (cmbTimeValue.Text = "Custom")
    End Sub

    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        tbKeywords.Text = "" : tbFrom.Text = "" : tbTo.Text = ""
        chkHasAttachments.Checked = False : chkUnread.Checked = False
        cmbIn.SelectedIndex = 0 : cmbTimeValue.SelectedIndex = 0
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
10:     On Error GoTo L0
20:     If Trim(tbKeywords.Text) = "" And Trim(tbFrom.Text) = "" And Trim(tbTo.Text) = "" And Not chkHasAttachments.Checked And
            Not chkUnread.Checked And (cmbTimeValue.Text = "None" Or cmbTimeValue.Text = "") Then
30:         Me.DialogResult = DialogResult.Abort
40:     Else
50:         Me.DialogResult = DialogResult.OK
60:     End If
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFilters.cmdOK_Click")
    End Sub

    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
        blnFilteredApplied = False
        Me.DialogResult = DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Puts the dialog's choices into mMain.enFilterData (dates through GetTimePeriod) and marks
    ''' the filter applied. Returns the period caption GetTimePeriod gives.
    ''' </summary>
    Public Function ApplyToFilterData() As String
10:     On Error GoTo L0
20:     enFilterData = New structFilterData
30:     enFilterData.fKeyword = Trim(tbKeywords.Text)
40:     enFilterData.fIn = cmbIn.SelectedIndex
50:     enFilterData.fFrom = Trim(tbFrom.Text)
60:     enFilterData.fTo = Trim(tbTo.Text)
70:     enFilterData.OnlyAttachments = chkHasAttachments.Checked
80:     enFilterData.OnlyUnreadEmails = chkUnread.Checked
90:     enFilterData.fTimeValue = cmbTimeValue.Text
100:    enFilterData.dteStartDate = dtStart.Value
110:    enFilterData.dteEndDate = dtEnd.Value
120:    blnFilteredApplied = True
130:    Return GetTimePeriod(cmbTimeValue.Text, Me)
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFilters.ApplyToFilterData")
    End Function

    ''' <summary>Shows the current filter in the controls.</summary>
    Public Sub LoadFromFilterData()
10:     On Error GoTo L0
20:     tbKeywords.Text = enFilterData.fKeyword
30:     cmbIn.SelectedIndex = Math.Max(0, Math.Min(2, enFilterData.fIn))
40:     tbFrom.Text = enFilterData.fFrom
50:     tbTo.Text = enFilterData.fTo
60:     chkHasAttachments.Checked = enFilterData.OnlyAttachments
70:     chkUnread.Checked = enFilterData.OnlyUnreadEmails
80:     If cmbTimeValue.Items.Contains(enFilterData.fTimeValue & "") Then cmbTimeValue.Text = enFilterData.fTimeValue
90:     If enFilterData.dteStartDate > DateTimePicker.MinimumDateTime Then dtStart.Value = enFilterData.dteStartDate
100:    If enFilterData.dteEndDate > DateTimePicker.MinimumDateTime Then dtEnd.Value = enFilterData.dteEndDate
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFilters.LoadFromFilterData")
    End Sub
End Class
