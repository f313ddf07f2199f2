' Lets the user act on the timesheet rows listed in lvResult. To edit a row, the form fetches one
' timesheet from SharePoint and wraps it as appointment or task data, depending on
' blnAppointmentMode. It then opens frmEditTimeSheet, and on OK copies the dialog's values back
' into the row's subitems. blnAppointmentMode is set only by the two option-button handlers and is
' read when editing starts. The other buttons pass their work to the print, info, delete, approve
' and decline routines.
Imports Microsoft.SharePoint.Client
Imports FarPoint.Excel
Imports FarPoint.Win.Spread
Imports System.ComponentModel

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Does nothing when no row is selected. Only the first selected row is edited and refreshed,
    ''' and errors go to the global handler tagged "Search.EditTimeSheet".
    ''' </summary>
    Private Sub EditTimeSheet()
10:     On Error GoTo ErrorHandler

20:     Dim SelItem As ListViewItem = Nothing
30:     Dim ObjData As Object
40:     Dim oSPData As cSPData

50:     ObjData = Nothing

80:     If lvResult.SelectedItems.Count > 0 Then
90:         SelItem = lvResult.SelectedItems(0)
100:        If Not SelItem Is Nothing Then
                ' The fetch takes no argument, so it does not use SelItem to pick its record;
                ' SelItem only receives the results afterwards.
                oSPData = GetSingleTimeSheetFromSharePoint()
180:            If Not oSPData Is Nothing Then
220:                If blnAppointmentMode Then
230:                    ObjData = New cAppointmentData
240:                Else
250:                    ObjData = New cTaskData
260:                End If

270:                With New frmEditTimeSheet
280:                    ObjData.FromSharePointItem(oSPData)
                        ' ObjData is typed Object, so FromSharePointItem is resolved at run time,
                        ' and it must run before ToEditForm fills the dialog. On OK, BillableHours
                        ' is stored as total minutes: hours 2 and minutes 15 give 2*60+15 = 135.
                        ' Non-numeric hours leave the hour part at 0.
                        .objData = ObjData

290:                    .ToEditForm()

300:                    If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
310:                        If SelItem.SubItems.ContainsKey("ProjectValue") Then
320:                            SelItem.SubItems("ProjectValue").Text = .cboProject.Text
330:                        End If
340:                        If SelItem.SubItems.ContainsKey("ActivityValue") Then
350:                            SelItem.SubItems("ActivityValue").Text = .cboActivity.Text
360:                        End If
370:                        If SelItem.SubItems.ContainsKey("BillableHours") Then
380:                            Dim lngTemp As Long

390:                            On Error Resume Next

400:                            lngTemp = .txtHours.Text
410:                            Err.Clear()
420:                            lngTemp = lngTemp * 60 + CInt(.cboMinutes.Text)

430:                            SelItem.SubItems("BillableHours").Text = lngTemp
440:                        End If
450:                        If SelItem.SubItems.ContainsKey("TotalCost") Then
460:                            SelItem.SubItems("TotalCost").Text = .tbCost.Text
470:                        End If
480:                    End If
                    End With
510:            End If
520:        End If
530:    End If

540:    SelItem = Nothing

550:    Exit Sub
' Once the hours conversion switches to On Error Resume Next, later errors in this call no longer
' reach this handler.
ErrorHandler:
560:    Call subGlobalErrorHandler(Err, Erl, "Search.EditTimeSheet", "")
    End Sub

    Private Sub cmdInfo2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInfo2.Click
        ShowInfo()
    End Sub

    Private Sub cmdPrint2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint2.Click
        subPrintSelectedItems()
    End Sub

    Private Sub cmdEdit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit2.Click
        EditTimeSheet()
    End Sub

    Private Sub cmdDelete2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete2.Click
        DeleteTimeSheets()
    End Sub

    Private Sub cmdApprove2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApprove2.Click
        ApproveTimesheets()
    End Sub

    Private Sub cmdDecline2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDecline2.Click
        DelcineTimeSheets()
    End Sub

    Private Sub tbDurationValue_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbDurationValue.KeyPress
        ' The key check is handed to a shared helper that receives only the typed character.
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    Private Sub optAppointments_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optAppointments.CheckedChanged
        ' This handler sets a fixed value without reading Checked. CheckedChanged also fires when
        ' a button is cleared, so the flag holds whichever of the two handlers ran last.
        blnAppointmentMode = True
    End Sub

    Private Sub optTasks_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optTasks.CheckedChanged
        ' Mirrors the appointments handler, so EditTimeSheet creates cTaskData while this value
        ' stands.
        blnAppointmentMode = False
    End Sub
End Class
