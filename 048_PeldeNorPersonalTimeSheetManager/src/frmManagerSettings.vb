' The Manager's settings window (the sections that are not lists, templates, searches or the
' database): written after the team Manager's frmManagerSettings (056), whose designer it uses,
' hosting this program's section controls.
Public Class frmManagerSettings
    Const FORM_CAPTION As String = "Administration Panel : "
    ''' <summary>The section control; late-bound (SaveGlobalSettings, height).</summary>
    Public objControl As Object
    Public IsSaved As Boolean

    ''' <summary>
    ''' Builds the control for iAdminSections, puts it in row 1 under the toolbar and sizes the form
    ''' to it.
    ''' </summary>
    Private Sub subSetSetupControl()
10:     On Error GoTo ErrorHandler

20:     Select Case iAdminSections
            Case eAdminSections.OptionsReporting
30:             Me.Text = FORM_CAPTION & "Reporting Options"
40:             objControl = New ucReportingOptions
50:             objControl.Name = "ReportingOptions"
60:             objControl.Visible = True

            Case eAdminSections.FormOptions
70:             Me.Text = FORM_CAPTION & "Form Options"
80:             objControl = New ucFormOptions()
90:             objControl.Name = "FormOptions"
100:            objControl.Visible = True

            ' A section this program has no control for shows its name in a message box.
            Case Else
110:            MsgBox("This section is not available in Personal TimeSheet Manager: " & [Enum].GetName(GetType(eAdminSections), iAdminSections), MsgBoxStyle.Information, "Personal TimeSheet Manager")
120:            Me.Close()
130:            Exit Sub
        End Select
140:    tlp1.Controls.Add(objControl, 0, 1)
150:    Me.Width = 720
160:    Me.Height = tb.Height + objControl.height + 70
ErrorHandler_Exit:
170:    Exit Sub
ErrorHandler:
180:    Call subGlobalErrorHandler(Err, Erl, "fManagerSettings.subSetSetupControl", "")
190:    Resume ErrorHandler_Exit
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
