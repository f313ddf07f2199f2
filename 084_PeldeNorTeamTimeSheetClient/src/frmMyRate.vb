' Lets the current user enter a personal rate. Load shows the rate stored for strCurrentUserName
' in the global member list, or 0 if the user has none. It then clears the member reference. OK
' looks the member up again, or creates a new cMember named after the user, and writes the text
' box value to its Rate.
Imports PeldeNor.TeamTimeSheetCommon.mCommonCodes
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommon.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommon.mOutlookCode
Imports PeldeNor.TeamTimeSheetCommon
Imports PeldeNor.TeamTimeSheetCommon.mDBFunctions


Public Class frmMyRate

    Dim objMember As cMember
    ''' <summary>
    ''' Load ends by clearing objMember, so the lookup by user name normally runs again here. An
    ''' empty box is stored as 0, and the text is converted implicitly to the Rate's type.
    ''' </summary>
    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        '10
        On Error GoTo ErrorHandler

        '20
        If objMember Is Nothing Then
            '30
            If objGlobalSettings.Members.dicList.ContainsKey(strCurrentUserName) Then
                '40
                objMember = objGlobalSettings.Members.dicList.Item(strCurrentUserName)
                '50
            Else
                '60
                objMember = New cMember
                '70
                objMember.Name = strCurrentUserName
                '80
            End If
            '90
        End If
        '100
        If Not objMember Is Nothing Then
            '110
            If txtRate.Text = "" Then txtRate.Text = "0"
            '120
            objMember.Rate = txtRate.Text
            '130
        End If
        '140
        Me.Close()
        '150
        Me.Dispose()
        '160
ExitHere:
        Exit Sub
' The handler reports the error and falls through to End Sub without resuming, so the form stays
' open after a failure.
ErrorHandler:
        '170
        subGlobalErrorHandler(Err, Erl, "MyRate.cmdOK_Click", "")
    End Sub

    Private Sub frmMyRate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '10
        On Error GoTo ErrorHandler
        lblrate.Text = "Enter your own rate for calculating the total cost on your reported items"
        cmdOK.Text = "OK"
        Me.Text = "Rate"
        '20
        If objGlobalSettings.Members.dicList.ContainsKey(strCurrentUserName) Then
            '30
            objMember = objGlobalSettings.Members.dicList(strCurrentUserName)
            '40
            txtRate.Text = objMember.Rate
            '50
        Else
            '60
            txtRate.Text = "0"
            '70
        End If
        '80
        objMember = Nothing
        '90
ExitHere:
        Exit Sub
' An error here skips clearing objMember, which lets OK reuse the reference set above.
ErrorHandler:
        '100
        subGlobalErrorHandler(Err, Erl, "MyRate.Form_Load", "")
    End Sub

    Private Sub txtRate_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtRate.KeyPress
        ' Every keystroke goes through the shared AllowOnlyNumericInTextBox filter.
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

End Class
