''' <summary>
''' Holds the shared case-field collection; LoadSupportFields replaces it with a new cOutlookFields
''' loaded from the two type values.
''' </summary>
Public Module mMappings
    'Holds Outlook Fields
    Public Const MAIL_PREFIX As String = "Mail - "
    Public colCaseFields As cOutlookFields

    Public Sub LoadSupportFields(ByVal intCallerType As Long, ByVal intTechniciansType As Long)
        colCaseFields = New cOutlookFields
        colCaseFields.LoadHelpdeskFields(intCallerType, intTechniciansType)
    End Sub
End Module
