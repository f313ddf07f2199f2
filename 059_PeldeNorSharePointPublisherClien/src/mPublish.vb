''' <summary>
''' Parts of the client program that the add-in's start asks for: the session check, removing a
''' published item, the settings window's default instance and the progress window of a folder.
''' </summary>
Public Module mPublish

    Private mfrmManagerSettings As PeldeNor.SharePointPublisherHelper.frmManagerSettings

    Public ReadOnly Property frmManagerSettings As PeldeNor.SharePointPublisherHelper.frmManagerSettings
        Get
            If mfrmManagerSettings Is Nothing OrElse mfrmManagerSettings.IsDisposed Then mfrmManagerSettings = New PeldeNor.SharePointPublisherHelper.frmManagerSettings
            Return mfrmManagerSettings
        End Get
    End Property

    ''' <summary>
    ''' Deletes SharePoint item intItemID from the selected list. False when it could not be
    ''' deleted.
    ''' </summary>
    Public Function DeleteItemFromSharePoint(ByVal intItemID As Integer) As Boolean
10:     On Error GoTo L0
20:     If objSharePoint Is Nothing Then objSharePoint = New cSharePointConnection
30:     objSharePoint.ServerPath = objSelectedConfigureList.ListSiteURL
40:     objSharePoint.ListName = objSelectedConfigureList.ListName
50:     objSharePoint.ListGUID = objSelectedConfigureList.ListGUID
60:     Return objSharePoint.DeleteListItem(intItemID)
L0:
70:     Call subGlobalErrorHandler(Err, Erl(), "App.DeleteItemFromSharePoint")
        Return False
    End Function

End Module

''' <summary>
''' The session of the client program: valid while the team settings read from SharePoint carry a
''' licence (or trial) in force.
''' </summary>
Public Module ValidSession

    Public Function IsValidSession() As Boolean
10:     On Error GoTo L0
20:     If Trim(mLicense.strLicenseXML & "") = "" Then Return False
30:     Return subGetLicense(True)
L0:
40:     Call subGlobalErrorHandler(Err, Erl(), "ValidSession.IsValidSession")
        Return False
    End Function

End Module

''' <summary>
''' Progress of publishing a whole folder.
''' </summary>
Public Class frmProgressDialog2
    Inherits System.Windows.Forms.Form

    Public pb As New ProgressBar
    Public lblProgress As New Label

    Public Sub New()
        Me.Text = PRODUCTNAME
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(360, 70)
        lblProgress.SetBounds(10, 8, 340, 20)
        pb.SetBounds(10, 36, 340, 18)
        Me.Controls.Add(lblProgress)
        Me.Controls.Add(pb)
    End Sub
End Class
