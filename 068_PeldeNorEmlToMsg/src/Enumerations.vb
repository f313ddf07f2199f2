''' <summary>The kinds of MAPI objects the list shows an icon for (the numbers the callers note).</summary>
Public Class Enumerations
    Public Enum MapiType
        mapiFolder = 0
        mapiAppointment = 1
        mapiContact = 2
        mapiTask = 3
        mapiJournal = 4
    End Enum
End Class
