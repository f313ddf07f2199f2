' Embedded declaration of a custom Outlook item property; DefaultMember makes Value its default
' member for late-bound reads.
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Outlook
    <ComImport(), Guid("00063042-0000-0000-C000-000000000046"), DefaultMember("Value"), TypeIdentifier()> _
    Public Interface UserProperty

#Region "Property"

        <DispId(0)> _
        Property Value() As <MarshalAs(UnmanagedType.Struct)> Object

#End Region
    End Interface
End Namespace
