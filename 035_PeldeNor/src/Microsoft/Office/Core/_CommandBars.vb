' Declares the COM interface for an Office command-bar collection as an embedded interop type.
' Managed code can index a bar, search for a control and run a built-in command through fixed
' dispatch IDs, and can also enumerate the collection.
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Core
    <ComImport(), Guid("000C0302-0000-0000-C000-000000000046"), TypeIdentifier()> _
    Public Interface _CommandBars
        Inherits _IMsoDispObj, IEnumerable

        <DispId(0)> _
        Default ReadOnly Property Item(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal Index As Object) As <MarshalAs(UnmanagedType.Interface)> CommandBar

        ''' <summary>
        ''' Every search criterion is optional and is passed as a VARIANT, so any criterion the
        ''' caller leaves out is left to the COM side to handle.
        ''' </summary>
        <MethodImpl(MethodImplOptions.InternalCall), DispId(1610809352)> _
        Function FindControl(<[In](), [Optional](), MarshalAs(UnmanagedType.Struct)> ByVal [Type] As Object, <[In](), [Optional](), MarshalAs(UnmanagedType.Struct)> ByVal Id As Object, <[In](), [Optional](), MarshalAs(UnmanagedType.Struct)> ByVal Tag As Object, <[In](), [Optional](), MarshalAs(UnmanagedType.Struct)> ByVal Visible As Object) As <MarshalAs(UnmanagedType.Interface)> CommandBarControl

        <MethodImpl(MethodImplOptions.InternalCall), DispId(1610809373)> _
        Sub ExecuteMso(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal idMso As String)
    End Interface
End Namespace
