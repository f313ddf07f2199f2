''' <summary>
''' What the licence module asks of the team settings: the general settings that keep the licence
''' text, their saving, and the install date (the settings list's creation) the trial counts from.
''' </summary>
Partial Public Class cTeamSettings

    ''' <summary>The child lists of the custom lists (empty unless the team defines them).</summary>
    Public objParentLists As New cParentLists

    Public ReadOnly Property GeneralSettings As cGeneralSettings
        Get
            Return objGeneralSettings
        End Get
    End Property

    ''' <summary>When the team started: the settings list's creation date, else today.</summary>
    Public ReadOnly Property InstallDate As Date
        Get
            If dtSettingsListCreatedDate.Year > 1900 Then Return dtSettingsListCreatedDate.Date
            Return Date.Today
        End Get
    End Property

    ''' <summary>Saves a section of the team settings to the settings list (general settings).</summary>
    Public Function SaveSettingsToDB(ByVal intSection As eAdminSections) As Boolean
        Return SaveOtherSettingsToSharePointItem()
    End Function

End Class
