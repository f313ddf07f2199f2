' Lets the user tick team members in a checked list and returns their email addresses as one
' semicolon-separated string. The list is filled from the shared member dictionary on load. OK
' builds the string from the checked entries, and Cancel blanks it. The form hides instead of
' closing, so the caller reads SelectedUsers afterwards.
Imports PeldeNor.TeamTimeSheetCommonSP
Imports PeldeNor.TeamTimeSheetCommonSP.mGlobalVariables

Public Class fSelectMembers

    ''' <summary>
    ''' Result for the caller: semicolon-separated emails after OK, empty after Cancel.
    ''' </summary>
    Public SelectedUsers As String

    ''' <summary>
    ''' Applies the master checkbox to every entry, and does nothing when the list is empty.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkAll.CheckedChanged
        If Me.lstMembers.Items.Count > 0 Then
            Dim I As Integer
            If Me.chkAll.Checked Then
                For I = 0 To Me.lstMembers.Items.Count - 1
                    Me.lstMembers.SetItemChecked(I, True)
                Next
            Else
                For I = 0 To Me.lstMembers.Items.Count - 1
                    Me.lstMembers.SetItemChecked(I, False)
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
    ''' Fills the list only when the shared member dictionary has entries, and sends any error to
    ''' the global handler.
    ''' </summary>
    Private Sub fSelectMembers_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo Err_Handler

20:     If objGlobalSettings.Members.dicList.Count > 0 Then
30:         objGlobalSettings.Members.PopulateComboList(Me.lstMembers, "", False)
40:     End If

50:     Exit Sub
Err_Handler:
60:     Call subGlobalErrorHandler(Err, Erl, "Form_Load", "")
    End Sub

    ''' <summary>
    ''' Uses each checked entry's text as a dictionary key and joins the emails with semicolons, so
    ''' two checked members give "first;second" with no trailing separator. When nothing is checked,
    ''' the result is never assigned.
    ''' </summary>
    Private Function GetSelectedMemberEmails() As String
10:     On Error GoTo Err_Handler

20:     Dim I As Integer
30:     Dim key As cMember
40:     Dim sSelectedEmails As String = ""
50:     Dim sEmail As String = ""

60:     If Me.lstMembers.CheckedItems.Count > 0 Then
70:         For I = 0 To Me.lstMembers.CheckedItems.Count - 1
80:             If objGlobalSettings.Members.dicList.ContainsKey(Me.lstMembers.CheckedItems.Item(I)) Then
90:                 key = objGlobalSettings.Members.dicList.Item(Me.lstMembers.CheckedItems.Item(I))
100:                If key.Email <> "" Then
110:                    sEmail = key.Email
120:                End If
130:            End If
140:            If sSelectedEmails = "" Then
150:                sSelectedEmails = sEmail
160:            Else
170:                sSelectedEmails = sSelectedEmails & ";" & sEmail
180:            End If
190:        Next

200:        GetSelectedMemberEmails = sSelectedEmails
210:    End If
Exit_Sub:
220:    Exit Function
Err_Handler:
230:    Call subGlobalErrorHandler(Err, Erl, "GetSelectedMemberEmails", "")
    End Function

End Class
