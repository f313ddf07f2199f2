' Lets the user tick one or more technicians from the team settings list and hands them back to
' the caller as one colon-separated string in strTechnicians. The caller may set TechniciansList
' before the form loads so that matching entries start ticked. Confirming, by button or Enter,
' sets DialogResult OK only when the joined string is not empty. Cancelling, by button or Escape,
' sets Cancel and empties the string. In every case the form is hidden rather than closed, so the
' caller can still read strTechnicians afterwards.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports PeldeNor.Core.SP

Public Class frmChooseAgents
	Public strTechnicians As String
	''' <summary>
	''' When this is set before Load, list entries whose trimmed text is a key of its dicList are
	''' shown already ticked.
	''' </summary>
	Public TechniciansList As cSingleList = Nothing
	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Call Cancel_click()
	End Sub
	Private Sub Cancel_click()
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		strTechnicians = ""
		Me.Hide()
	End Sub
	Private Sub cmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsert.Click
		Call Insert_Click()
	End Sub
	''' <summary>
	''' Joins the ticked items in list order, so ticking Ann and Bob gives "Ann:Bob". If the result
	''' is empty, the form stays open and shows a warning instead of returning.
	''' </summary>
	Private Sub Insert_Click()
		On Error GoTo L0
20:		Dim myTechnician As String = ""
60:		If lstTechnicians.CheckedItems Is Nothing = False Then
70:			If lstTechnicians.CheckedItems.Count > 0 Then
80:				For Each myTechnician In lstTechnicians.CheckedItems
90:					If strTechnicians = "" Then
100:						strTechnicians = myTechnician
110:					Else
120:						strTechnicians = strTechnicians & ":" & myTechnician
130:					End If
140:				Next
150:			End If
160:		End If
180:		If strTechnicians <> "" Then
190:			Me.DialogResult = Windows.Forms.DialogResult.OK
200:			Me.Hide()
210:		Else
220:			lblWarning.Text = LANG_SELECT_TECHNICIAN_WARNING
230:		End If
240:		Exit Sub
' The numbered lines let Erl tell the shared handler which step failed.
L0:
250:	Call subGlobalErrorHandler(Err, Erl, "ChooseTechnicians.cmdInsert_Click", "")
	End Sub
	Private Sub frmChooseTechnicians_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
10:		On Error GoTo L0
		Me.TopMost = False
20:		objTeamSettings.dicTechnicians.PopulateToListBox(Me.lstTechnicians, False)
30:		If TechniciansList Is Nothing = False Then
40:			Dim strKey As String
50:			Dim i As Integer
60:			For i = 0 To lstTechnicians.Items.Count - 1
70:				strKey = Trim(lstTechnicians.Items(i).ToString)
80:				If TechniciansList.dicList.ContainsKey(strKey) = True Then
90:					lstTechnicians.SetItemCheckState(i, CheckState.Checked)
100:			End If
110:		Next
120:	End If
130:	lstTechnicians.Visible = True
140:	cmdInsert.Text = LANG_ADD
150:	cmdCancel.Text = LANG_CANCEL
160:	lblSelectTechnician.Text = LANG_SELECT_TECHNICIAN
170:	Me.Text = LANG_SELECT_TECHNICIAN
180:	Exit Sub
L0:
190:	Call subGlobalErrorHandler(Err, Erl, "fChooseTechnicians.Load", "")
	End Sub
	Private Sub cmbTechnicians_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
		Select Case e.KeyCode
			Case Keys.Enter
				Call Insert_Click()
			Case Keys.Escape
				Call Cancel_click()
		End Select
	End Sub
	Private Sub lstTechnicians_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstTechnicians.KeyUp
		Select Case e.KeyCode
			Case Keys.Enter
				Call Insert_Click()
			Case Keys.Escape
				Call Cancel_click()
		End Select
	End Sub
End Class
