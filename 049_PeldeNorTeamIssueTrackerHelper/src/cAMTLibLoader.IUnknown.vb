Imports System.Runtime.InteropServices

Partial Public NotInheritable Class cAMTLibLoader

    ''' <summary>
    ''' The COM base interface the class factory hands back (standard IID), so no interop
    ''' assembly is needed.
    ''' </summary>
    <ComImport(), Guid("00000000-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Private Interface IUnknown
    End Interface

End Class
