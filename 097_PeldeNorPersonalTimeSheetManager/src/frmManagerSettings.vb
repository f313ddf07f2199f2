' The ManagerSP's settings window (the sections that are not lists): written after the database
' Manager's (048), on the team Manager's designer (056), hosting this program's section control.
Public Class frmManagerSettings
    Const FORM_CAPTION As String = "Administration Panel : "
    ''' <summary>The section control; late-bound (SaveGlobalSettings, height).</summary>
    Public objControl As Object
    Public IsSaved As Boolean

    Private Sub subSetSetupControl()
10:     On Error GoTo ErrorHandler

20:     Select Case iAdminSections
            Case eAdminSections.Reporting
30:             Me.Text = FORM_CAPTION & "Reporting Options"
40:             objControl = New ucReportingOptions
50:             objControl.Name = "ReportingOptions"
60:             objControl.Visible = True
            Case Else
70:             MsgBox("This section is not available in Personal TimeSheet Manager SP: " & [Enum].GetName(GetType(eAdminSections), iAdminSections), MsgBoxStyle.Information, TOOLBARNAME)
80:             Me.Close()
90:             Exit Sub
        End Select
100:    tlp1.Controls.Add(objControl, 0, 1)
110:    Me.Width = 720
120:    Me.Height = tb.Height + objControl.height + 70
ErrorHandler_Exit:
130:    Exit Sub
ErrorHandler:
140:    Call subGlobalErrorHandler(Err, Erl, "fManagerSettings.subSetSetupControl", "")
150:    Resume ErrorHandler_Exit
    End Sub

    Private Sub frmManagerSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
10:     On Error GoTo ErrorHandler
20:     Call subSetSetupControl()
30:     Me.TopMost = False
40:     Exit Sub
ErrorHandler:
50:     Call subGlobalErrorHandler(Err, Erl, "fManagerSettings.frmManagerSettings_Load", "")
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        ' A failed save leaves the dialog open.
        If objControl.SaveGlobalSettings = True Then
            IsSaved = True
            Me.Hide()
        End If
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        IsSaved = False
        Me.Hide()
    End Sub
End Class
