' Hosts a ucSettingsData control in row 1 of tlp1, with captions taken from mLanguages. Save asks
' that control to save and, on success, broadcasts a UI refresh and hides the form; Exit only
' hides it.
Imports PeldeNor.SharePointPublisherHelper

Public Class frmManagerSettings
    ''' <summary>
    ''' Typed Object, so calls on it are late-bound; it is assigned only during Load.
    ''' </summary>
    Public objControl As Object
    ''' <summary>
    ''' True only after a successful save, False after Exit; Hide keeps the form alive so this stays
    ''' readable.
    ''' </summary>
    Public IsSaved As Boolean

    Private Sub subSetSetupControl()
10:     On Error GoTo ErrHandler
20:
30:     cmdSave.Text = mLanguages.LANG_SAVE
40:     cmdExit.Text = mLanguages.LANG_EXIT
50:     Me.Text = mLanguages.LANG_ADMINISTRATIVE_PANEL & " : " & mLanguages.LANG_cmdTeamSettingsDataSource

60:     objControl = New ucSettingsData
70:     objControl.Name = "DataSettings"
80:     objControl.Visible = True
90:     tlp1.Controls.Add(objControl, 0, 1)

100:    Me.Width = 630
110:    Me.Height = 496

ExitHandler:
120:    Exit Sub

' Erl() gives the numbered label where the error occurred.
ErrHandler:
130:    Call subGlobalErrorHandler(Err, Erl(), "fManagerSettings.subSetSetupControl", "")
140:    Resume ExitHandler
    End Sub

    Private Sub frmManagerSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call subSetSetupControl()
    End Sub

#Region " Button Commands "
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        ' When saving fails, the form stays open and IsSaved is unchanged.
        If objControl.SaveGlobalSettings = True Then
            Call subSendMessage(CStr(enumMessage.REFRESH_USER_INTERFACE))
            IsSaved = True
            Me.Hide()
        End If
    End Sub


    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        IsSaved = False
        Me.Hide()
    End Sub

#End Region

End Class
