' Dialog that lets the user tick members from the global member list and returns their e-mail
' addresses as one string. On load it fills the checked list from objGlobalSettings.Members. The
' "all" box ticks or clears every row. OK stores the joined addresses in SelectedUsers and Cancel
' stores an empty string. Both buttons hide the form rather than close it, so the caller can still
' read SelectedUsers after ShowDialog returns.
Imports PeldeNor.PersonalTimeSheetCommon

Public Class fSelectMembers
    ''' <summary>
    ''' Read by the caller once the form is hidden: semicolon-joined e-mails after OK, empty after
    ''' Cancel.
    ''' </summary>
    Public SelectedUsers As String

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Dim i As Integer

        If lstMembers.Items.Count > 0 Then
            ' Applies the check box state to every row, and does nothing when the list is empty.
            If chkAll.Checked Then
                For i = 0 To lstMembers.Items.Count - 1
                    lstMembers.SetItemChecked(i, True)
                Next i
            Else
                For i = 0 To lstMembers.Items.Count - 1
                    lstMembers.SetItemChecked(i, False)
                Next i
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SelectedUsers = ""
        Me.Hide()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        SelectedUsers = GetSelectedMemberEmails()
        Me.Hide()
    End Sub

    Private Sub fSelectMembers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler

        ' The list is filled only when the member dictionary has entries. Any error is reported to
        ' the global handler under the name Form_Load.
        If objGlobalSettings.Members.dicList.Count > 0 Then
            objGlobalSettings.Members.PopulateComboList(lstMembers, "", False)
        End If
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Form_Load", "")
    End Sub

    Private Function GetSelectedMemberEmails() As String
        On Error GoTo ErrorHandler

        Dim i As Integer
        Dim objMember As cMember
        Dim strEmails As String = ""
        Dim strLocalEmail As String = ""

        ' Each checked item's text is the key into Members.dicList, and addresses are joined with
        ' semicolons: ticking members with a@x and b@x gives "a@x;b@x". If nothing is checked, the
        ' return value is never assigned, so the function returns Nothing.
        If lstMembers.CheckedItems.Count > 0 Then
            For i = 0 To lstMembers.CheckedItems.Count - 1
                If objGlobalSettings.Members.dicList.ContainsKey(lstMembers.CheckedItems.Item(i)) Then
                    objMember = objGlobalSettings.Members.dicList(lstMembers.CheckedItems.Item(i))
                    If objMember.Email <> "" Then
                        strLocalEmail = objMember.Email
                    End If
                End If
                If strEmails = "" Then
                    strEmails = strLocalEmail
                Else
                    strEmails = strEmails & ";" & strLocalEmail
                End If
            Next i

            GetSelectedMemberEmails = strEmails
        End If

        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "GetSelectedMemberEmails", "")
    End Function


End Class
