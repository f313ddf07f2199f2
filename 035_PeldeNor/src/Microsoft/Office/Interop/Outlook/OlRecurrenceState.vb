' Embedded enum that says whether an appointment is single, a series master, an occurrence or a
' changed occurrence.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Outlook
    <TypeIdentifier("00062fff-0000-0000-c000-000000000046", "Microsoft.Office.Interop.Outlook.OlRecurrenceState")> _
    Public Enum OlRecurrenceState As Integer
        olApptNotRecurring = 0
        olApptMaster = 1
        olApptOccurrence = 2
        olApptException = 3
    End Enum
End Namespace
