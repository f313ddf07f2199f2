' Embedded declaration of an Outlook folder that exposes only its parent, its item collection and
' its store identifier. Parent comes back as a late-bound IDispatch object, so the caller must
' check its type.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Outlook
    <ComImport(), Guid("00063006-0000-0000-C000-000000000046"), TypeIdentifier()> _
    Public Interface MAPIFolder


#Region "Property"

        <DispId(61441)> _
        ReadOnly Property Parent() As <MarshalAs(UnmanagedType.IDispatch)> Object

        <DispId(12544)> _
        ReadOnly Property Items() As <MarshalAs(UnmanagedType.Interface)> Items

        <DispId(12552)> _
        ReadOnly Property StoreID() As <MarshalAs(UnmanagedType.BStr)> String

#End Region
    End Interface
End Namespace
