' The Audit Options panel of the Manager (found nowhere in the repo): the general settings that the
' search window's audit mode reads (frmSearch, mNotifications): what the manager may edit in a
' reported entry, whether approval/decline mails are shown before sending, and whether declined
' entries are removed from the database.
Imports PeldeNor.TeamTimeSheetCommon

Public Class ucAuditOptions
    Inherits System.Windows.Forms.UserControl

    ' setting key, caption
    Private ReadOnly arrOptions(,) As String = {
        {"tpoAuditEnableProjectActivityEdit", "Allow editing the project and activity of a reported entry"},
        {"tpoAuditEnableEditingBillableHours", "Allow editing the billable hours of a reported entry"},
        {"tpoAuditEnableCostEdit", "Allow editing the rate and cost of a reported entry"},
        {"tpoAuditEnableEditingCustomFields", "Allow editing the custom fields of a reported entry"},
        {"tpoAuditDisplayApprovedEmail", "Show the approval e-mail to the member before sending it"},
        {"tpoAuditDisplayDeclinedEmail", "Show the decline e-mail to the member before sending it"},
        {"tpoAuditRemoveDeclinedDataFromDB", "Remove declined entries from the database"}}

    Private colChecks As New List(Of CheckBox)

    Public Sub New()
        Dim intIndex As Integer
        Dim chk As CheckBox
        Me.Name = "ucAuditOptions"
        Me.Size = New Size(680, 30 + 26 * (arrOptions.GetLength(0)))
        For intIndex = 0 To arrOptions.GetLength(0) - 1
            chk = New CheckBox
            chk.Name = "chk" & Mid(arrOptions(intIndex, 0), 4)
            chk.Text = arrOptions(intIndex, 1)
            chk.AutoSize = True
            chk.Location = New Point(16, 12 + 26 * intIndex)
            Me.Controls.Add(chk)
            colChecks.Add(chk)
        Next
    End Sub

    Public Sub subGetSettings()
10:     On Error GoTo L0
        Dim intIndex As Integer
20:     For intIndex = 0 To arrOptions.GetLength(0) - 1
30:         colChecks(intIndex).Checked = CBool(objGlobalSettings.GeneralSettings.GetValue(arrOptions(intIndex, 0), VariantType.Integer))
40:     Next
50:     Exit Sub
L0:
60:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "ucAuditOptions.subGetSettings", "")
    End Sub

    ''' <summary>Stores each option as -1/0 in the general settings and saves them to the database.</summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo L0
        Dim intIndex As Integer
20:     For intIndex = 0 To arrOptions.GetLength(0) - 1
30:         objGlobalSettings.GeneralSettings.SetValue(arrOptions(intIndex, 0), CInt(colChecks(intIndex).Checked))
40:     Next
50:     SaveGlobalSettings = objGlobalSettings.SaveGlobalSettings(eAdminSections.GeneralSettings)
60:     Exit Function
L0:
70:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "ucAuditOptions.SaveGlobalSettings", "")
    End Function

    Private Sub ucAuditOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        subGetSettings()
    End Sub

End Class
