''' <summary>
''' Review of the published time sheets (ReviewPublishedTimeSheets): the items of the calendar or
''' task folder that carry a report ID, with their subject, start, project, activity and report ID;
''' a double click opens the entry in the SharePoint list.
''' </summary>
Public Class frmReviewPublished
    Inherits Form

    Public objCalendar As Object
    Friend WithEvents lvResult As New ListView With {.Name = "lvResult", .Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}

    Public Sub New()
        Me.Text = "Published Time Sheets"
        Me.ClientSize = New Size(640, 360)
        Me.StartPosition = FormStartPosition.CenterScreen
        For Each strCol As String In New String() {"Subject", "Start", "Project", "Activity", "Report ID"}
            lvResult.Columns.Add(strCol, 120)
        Next
        Me.Controls.Add(lvResult)
    End Sub

    ''' <summary>Lists the folder's items that were published (their ReportedID is set).</summary>
    Public Sub ShowResults()
10:     On Error GoTo L0
20:     lvResult.Items.Clear()
30:     For Each objItem As Object In objCalendar.Items
40:         Dim strID As String = fNZ(funcGetUserDefinedFieldValueRDO(objItem.UserProperties, "ReportedID", VariantType.String), VariantType.Char, False)
50:         If strID <> "" AndAlso strID <> "0" Then
60:             Dim lvItem As ListViewItem = lvResult.Items.Add(CStr(objItem.Subject))
70:             lvItem.SubItems.Add(CStr(objItem.Start))
80:             lvItem.SubItems.Add(fNZ(funcGetUserDefinedFieldValueRDO(objItem.UserProperties, "ProjectValue", VariantType.String), VariantType.Char, False))
90:             lvItem.SubItems.Add(fNZ(funcGetUserDefinedFieldValueRDO(objItem.UserProperties, "ActivityValue", VariantType.String), VariantType.Char, False))
100:            lvItem.SubItems.Add(strID)
110:            lvItem.Tag = mActions.GetReportURL_Local(objItem, strID)
120:        End If
130:    Next
        Exit Sub
L0:
140:    subGlobalErrorHandler(Err, Erl, "frmReviewPublished.ShowResults", "")
    End Sub

    Private Sub lvResult_DoubleClick(sender As Object, e As EventArgs) Handles lvResult.DoubleClick
        On Error Resume Next
        If lvResult.SelectedItems.Count > 0 Then Process.Start(CStr(lvResult.SelectedItems(0).Tag))
    End Sub
End Class
