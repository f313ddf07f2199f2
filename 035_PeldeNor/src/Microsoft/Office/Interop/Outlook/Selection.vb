' Embedded declaration of Outlook's current selection. Count gives the number of selected objects,
' and the default Item indexer returns one of them late-bound for the caller to cast.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Outlook
    <ComImport(), Guid("00063087-0000-0000-C000-000000000046"), TypeIdentifier()> _
    Public Interface Selection
        Inherits IEnumerable

        <DispId(80)> _
        ReadOnly Property Count() As Integer

        <DispId(0)> _
        Default ReadOnly Property Item(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal Index As Object) As <MarshalAs(UnmanagedType.IDispatch)> Object
    End Interface
End Namespace
