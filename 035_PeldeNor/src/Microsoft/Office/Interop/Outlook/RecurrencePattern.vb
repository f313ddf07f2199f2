' Embedded declaration of an Outlook recurrence pattern, cut down to one call that returns an
' appointment item for a given StartDate.
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Outlook
    <ComImport(), Guid("00063044-0000-0000-C000-000000000046"), TypeIdentifier()> _
    Public Interface RecurrencePattern
        <MethodImpl(MethodImplOptions.InternalCall), DispId(4111)> _
        Function GetOccurrence(<[In]()> ByVal StartDate As DateTime) As <MarshalAs(UnmanagedType.Interface)> AppointmentItem
    End Interface
End Namespace
