' Shows a checklist of team members taken from the global settings and turns the ticked ones into
' a string of e-mail addresses separated by semicolons. The form only hides itself, so the caller
' reads SelectedUsers afterwards. OK fills it from the checked items and Cancel sets it to an
' empty string.
Imports PeldeNor.TeamTimeSheetCommon.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommon.mCommonCodes
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommon

Public Class fSelectMembers

    ''' <summary>
    ''' Result the caller reads once the form is hidden; only the OK and Cancel handlers set it.
    ''' </summary>
    Public SelectedUsers As String

    ''' <summary>
    ''' Ticks or unticks every entry to match the select-all box; an empty list is left as it is.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkAll.CheckedChanged
        Dim intTemp As Integer
        If lstMembers.Items.Count > 0 Then
            If chkAll.Checked = True Then
                For intTemp = 0 To lstMembers.Items.Count - 1
                    lstMembers.SetItemChecked(intTemp, True)
                Next
            Else
                For intTemp = 0 To lstMembers.Items.Count - 1
                    lstMembers.SetItemChecked(intTemp, False)
                Next
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        SelectedUsers = ""
        Me.Hide()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        SelectedUsers = GetSelectedMemberEmails()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The list is filled only when the members dictionary has entries, and any error goes to the
    ''' shared handler under the name "Form_Load".
    ''' </summary>
    Private Sub fSelectMembers_Load(sender As Object, e As EventArgs) Handles MyBase.Load

10:     On Error GoTo ErrorHandler

20:     If objGlobalSettings.Members.dicList.Count > 0 Then
30:         objGlobalSettings.Members.PopulateComboList(lstMembers, "", False)
40:     End If
ExitHandler:
50:     Exit Sub
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl, "Form_Load", "")
    End Sub

    ''' <summary>
    ''' Each checked item's text is a key into the members dictionary, and the addresses are joined
    ''' with ";", so members with addresses a and b give "a;b". With nothing checked the function
    ''' never assigns its result, so it returns Nothing.
    ''' </summary>
    Private Function GetSelectedMemberEmails() As String

10:     On Error GoTo ErrorHandler

20:     Dim i As Integer
30:     Dim objMember As cMember
40:     Dim strToSend As String = ""
50:     Dim strTemp As String = ""

60:     If lstMembers.CheckedItems.Count > 0 Then

70:         For i = 0 To lstMembers.CheckedItems.Count - 1

80:             If objGlobalSettings.Members.dicList.ContainsKey(lstMembers.CheckedItems(i)) Then

90:                 objMember = objGlobalSettings.Members.dicList.Item(lstMembers.CheckedItems(i))

100:                If objMember.Email <> "" Then
110:                    strTemp = objMember.Email
120:                End If

130:            End If

140:            If strToSend = "" Then
150:                strToSend = strTemp
160:            Else
170:                strToSend = strToSend & ";" & strTemp
180:            End If

190:        Next

200:        GetSelectedMemberEmails = strToSend

210:    End If

ExitHandler:
220:    Exit Function
ErrorHandler:
230:    subGlobalErrorHandler(Err, Erl, "GetSelectedMemberEmails", "")
    End Function
End Class
