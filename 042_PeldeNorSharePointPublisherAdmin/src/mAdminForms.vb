''' <summary>
''' The dialogs of the admin program's mapping mode, and the default instance of the settings
''' window (built in the helper library, so Visual Basic makes no default instance of it here).
''' </summary>
Public Module mAdminForms

    Public fList As fChooseLists
    Public fChooseList As fChooseSharePointList
    Public fMappingDialog As fMappings
    Public fCommonList As fChooseCommonLists
    Public fCommonMappingDialog As fCommonMappings

    ''' <summary>
    ''' The Outlook item type (OlItemType) whose common lists were shown last.
    ''' </summary>
    Public PreviousSelectedTab As Integer = 0

    ''' <summary>
    ''' The common lists of the item type chosen in fChooseCommonLists.
    ''' </summary>
    Public CommonConfiguredLists As cConfiguredLists

    Private mfrmManagerSettings As PeldeNor.SharePointPublisherHelper.frmManagerSettings

    Public ReadOnly Property frmManagerSettings As PeldeNor.SharePointPublisherHelper.frmManagerSettings
        Get
            If mfrmManagerSettings Is Nothing OrElse mfrmManagerSettings.IsDisposed Then mfrmManagerSettings = New PeldeNor.SharePointPublisherHelper.frmManagerSettings
            Return mfrmManagerSettings
        End Get
    End Property

    ''' <summary>
    ''' The configured-list collection of an Outlook item type and the settings field it is kept in.
    ''' </summary>
    Public Function GetCommonListsOfItemType(ByVal intItemType As Integer, ByRef strFieldName As String) As cConfiguredLists
        Select Case intItemType
            Case Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem
                strFieldName = "strTPS2"
                Return objTeamSettings.objConfiguredListsAppointment
            Case Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem
                strFieldName = "strTPS3"
                Return objTeamSettings.objConfiguredListsTask
            Case Microsoft.Office.Interop.Outlook.OlItemType.olJournalItem
                strFieldName = "strTPS4"
                Return objTeamSettings.objConfiguredListsJournal
            Case Microsoft.Office.Interop.Outlook.OlItemType.olContactItem
                strFieldName = "strTPS5"
                Return objTeamSettings.objConfiguredListsContact
            Case Else
                strFieldName = "strTPS1"
                Return objTeamSettings.objConfiguredListsMail
        End Select
    End Function

End Module
