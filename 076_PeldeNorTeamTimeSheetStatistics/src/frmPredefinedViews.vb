' Copied from the SharePoint line's statistics (039).
Imports PeldeNor.TeamTimeSheetCommon

''' <summary>
''' Item text doubles as the view key. The form is hidden rather than closed, so the caller can
''' still read SelectedViewKey afterwards.
''' </summary>
Public Class frmPredefinedViews
    Public SelectedViewKey As String
    ''' <summary>
    ''' The duration column depends on mode: Duration for appointments, TotalWork when
    ''' blnUseTotalTask is set, else ActualWork. Without it, the time views are left out. Clearing
    ''' first lets this run again without duplicate rows. The numbered lines feed Erl in the error
    ''' handler, so keep them numbered.
    ''' </summary>
    Public Sub InitializeReports()
10:     On Error GoTo L0

20:     Dim blnDurationFound As Boolean = False

30:     If blnAppointmentMode Then
40:         If Mytable.Columns.Contains("Duration") Then
50:             blnDurationFound = True
60:         End If
70:     Else
80:         If blnUseTotalTask Then
90:             If Mytable.Columns.Contains("TotalWork") Then
100:                blnDurationFound = True
110:            End If
120:        Else
130:            If Mytable.Columns.Contains("ActualWork") Then
140:                blnDurationFound = True
150:            End If
160:        End If
170:    End If

180:    With lstViews
190:        .Items.Clear()
            'list of reports

            'Average
200:        .Items.Add("Average Cost per Member", "report")
210:        .Items.Add("Average Cost per Project", "report")
220:        .Items.Add("Average Cost per Project and Member", "report")
            'Average Time
230:        If blnDurationFound Then
240:            .Items.Add("Average Time per Member", "report")
250:            .Items.Add("Average Time per Project", "report")
260:            .Items.Add("Average Time per Project and Member", "report")
270:        End If
            'Space
280:        .Items.Add("")

            'Count
290:        .Items.Add("Items Count by Member", "report")
300:        .Items.Add("Items Count by Project", "report")
310:        .Items.Add("Items Count by Project and Member", "report")
320:        .Items.Add("Items Count by Reported Date", "report")
330:        .Items.Add("Items Count by Start Date", "report")
            'Space
340:        .Items.Add("")

            'Max Cost
350:        .Items.Add("Maximum Cost per Member", "report")
360:        .Items.Add("Maximum Cost per Project", "report")
370:        .Items.Add("Maximum Cost per Project and Member", "report")
            'Max Time
380:        If blnDurationFound Then
390:            .Items.Add("Maximum Time per Member", "report")
400:            .Items.Add("Maximum Time per Project", "report")
410:            .Items.Add("Maximum Time per Project and Member", "report")
420:        End If
            'Space
430:        .Items.Add("")

            'Min Cost
440:        .Items.Add("Minimum Cost per Member", "report")
450:        .Items.Add("Minimum Cost per Project", "report")
460:        .Items.Add("Minimum Cost per Project and Member", "report")
            'Min Time
470:        If blnDurationFound Then
480:            .Items.Add("Minimum Time per Member", "report")
490:            .Items.Add("Minimum Time per Project", "report")
500:            .Items.Add("Minimum Time per Project and Member", "report")
510:        End If
            'Space
520:        .Items.Add("")

            'Total Cost
530:        .Items.Add("Total Cost per Member", "report")
540:        .Items.Add("Total Cost per Project", "report")
550:        .Items.Add("Total Cost per Project and Member", "report")
            'Total Time
560:        If blnDurationFound Then
570:            .Items.Add("Total Time per Member", "report")
580:            .Items.Add("Total Time per Project", "report")
590:            .Items.Add("Total Time per Project and Member", "report")
600:        End If
            'Space
610:        .Items.Add("")
620:    End With
        Exit Sub
L0:
630:    subGlobalErrorHandler(Err, Erl, "fPredefinedReports.InitializeReports", "")
    End Sub
    Private Sub frmPredefinedViews_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitializeReports()
    End Sub
    ''' <summary>
    ''' Blank separator rows have empty text, so picking one keeps the dialog open with an empty
    ''' key. With no selection, nothing happens.
    ''' </summary>
    Private Sub cmdLoad_Click(sender As Object, e As EventArgs) Handles cmdLoad.Click
        If lstViews.SelectedItems.Count > 0 Then
            Me.Visible = False
            SelectedViewKey = lstViews.SelectedItems(0).Text
            If SelectedViewKey = "" Then
                Me.Visible = True
                Exit Sub
            End If
            Me.Hide()
        End If
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' An empty key tells the caller no view was chosen.
        SelectedViewKey = ""
        Me.Hide()
    End Sub

    ''' <summary>
    ''' A double-click follows the same rules as Load.
    ''' </summary>
    Private Sub lstViews_DoubleClick(sender As Object, e As EventArgs) Handles lstViews.DoubleClick
        If lstViews.SelectedItems.Count > 0 Then
            Me.Visible = False
            SelectedViewKey = lstViews.SelectedItems(0).Text
            If SelectedViewKey = "" Then
                Me.Visible = True
                Exit Sub
            End If
            Me.Hide()
        End If
    End Sub
End Class
