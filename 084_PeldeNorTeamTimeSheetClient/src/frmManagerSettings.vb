' Hosts one of three settings user controls inside the tlp1 layout, chosen by the shared
' iAdminSections value, and lets the user save or leave. Load builds the control, so
' iAdminSections must be set before the form is shown. Save calls the hosted control's
' SaveGlobalSettings through the late-bound objControl. Only on True does it send a message, set
' IsSaved and hide the form. Exit clears IsSaved and hides the form, so callers read IsSaved once
' it is hidden.
Imports PeldeNor.TeamTimeSheetCommon
Imports PeldeNor.TeamTimeSheetCommon.mCommonCodes
Imports PeldeNor.TeamTimeSheetCommon.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling

Public Class frmManagerSettings
    Private Const FORM_CAPTION As String = "Administration Panel : "

    Private blnTechnicianListChanged As Boolean
    Public objControl As Object
    Public IsSaved As Boolean


    ''' <summary>
    ''' Each case sets the caption and creates its control; an unmatched section only shows its
    ''' number in a message box. The control goes into column 0, row 1 of tlp1.
    ''' </summary>
    Private Sub subSetSetupControl()
        '10
        On Error GoTo ErrorHandler

        '20
        Dim strHeading As String = ""

        '30
        Select Case iAdminSections
            Case eAdminSections.MyProjectActivityList
                '40
                Me.Text = FORM_CAPTION & "My " & objMySettings.ProjectTitle & "\" & objMySettings.ActivityTitle & " Lists"

                '50
                objControl = New ucMyProjects
                '60
                objControl.Name = "My Projects and Activities"
                '70
                objControl.Visible = True
                '80
            Case eAdminSections.LocalSettings
                '90
                Me.Text = FORM_CAPTION & "My Local Settings"
                '100
                objControl = New ucMySettings
                '110
                objControl.Name = "Local Settings"
                '120
                objControl.Visible = True
                '130
            Case eAdminSections.My_Reporting_Options
                '140
                Me.Text = FORM_CAPTION & "My Reporting Settings"
                '150
                objControl = New ucMyReportingOptions
                '160
                objControl.Name = "Reporting Settings"
                '170
                objControl.Visible = True
                '230

            Case Else
                '240
                MsgBox(iAdminSections)
                '250
        End Select
        '260
        tlp1.Controls.Add(objControl, 0, 1)

        ' The project and activity lists get a larger window of 760x561; every other section uses
        ' 650x498.
        cmdSave.Text = "Save"
        cmdExit.Text = "Exit"
        '270
        If iAdminSections = eAdminSections.MyProjectActivityList Then
            '280
            Me.Width = 760
            '290
            Me.Height = 561
            '300
        Else
            '310
            Me.Width = 650
            '320
            Me.Height = 498
            '330
        End If
ExitHere:
        '340
        Exit Sub
' Failures are passed to the shared handler with this routine's name, then execution resumes at
' ExitHere so that Load can carry on.
ErrorHandler:
        '350
        subGlobalErrorHandler(Err, Erl, "fManagerSettings.subSetSetupControl", "")
        '360
        Resume ExitHere
    End Sub

    Private Sub frmManagerSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call subSetSetupControl()
        Me.TopMost = False
    End Sub
    ''' <summary>
    ''' A False result keeps the form open and leaves IsSaved unchanged.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        If objControl.SaveGlobalSettings = True Then
            subSendMessage(0, False)
            IsSaved = True
            Me.Hide()
        End If
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        IsSaved = False
        Me.Hide()
    End Sub

End Class
