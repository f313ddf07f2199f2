' Loads a native COM library from the assembly's own folder and creates COM objects from it by
' class ID, without using the registry. The shared constructor works out the 64-bit and 32-bit DLL
' paths next to the assembly. Each public factory function passes a fixed class GUID to
' NewRedemptionObject. On the first call, NewRedemptionObject loads the DLL that matches the
' process bitness, looks up its DllGetClassObject export and caches it as a delegate in shared
' fields. Every call then gets a class factory for the GUID and asks it for a new instance, with a
' shared mutex serializing the loading and the creation.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Runtime.Remoting.Contexts
Imports System.Threading
Partial Public NotInheritable Class cAMTLibLoader
    ''' <summary>
    ''' IntPtr.Zero means the DLL is not loaded yet, and NewRedemptionObject checks this so it loads
    ''' the DLL only once per process.
    ''' </summary>
    Private Shared _redemptionDllHandle As IntPtr = IntPtr.Zero
    Private Shared _dllGetClassObjectPtr As IntPtr
    Private Shared _dllGetClassObject As DllGetClassObject
    Private Shared _mutex As New Mutex()
    ''' <summary>
    ''' Same GUID as the IClassFactory interface declared below, passed to DllGetClassObject to ask
    ''' for that interface.
    ''' </summary>
    Private Shared IID_IClassFactory As New Guid("00000001-0000-0000-C000-000000000046")
    Private Shared IID_IUnknown As New Guid("00000000-0000-0000-C000-000000000046")
    ''' <summary>
    ''' Public and writable, and read only when the first object is created, so a caller can point
    ''' to another file before that first call.
    ''' </summary>
    Public Shared DllLocation64Bit As String
    Public Shared DllLocation32Bit As String
    Shared Sub New()
        Dim codeBasePath As String = _
           System.Reflection.Assembly.GetExecutingAssembly().CodeBase
        Dim uriBuilder As New UriBuilder(codeBasePath)
        ' The fragment is added back because a '#' in the folder name would otherwise be cut off
        ' as a URI fragment, and unescaping turns "%20" back into spaces.
        Dim localPath As String = Uri.UnescapeDataString(uriBuilder.Path + uriBuilder.Fragment)
        Dim directoryName As String = Path.GetDirectoryName(localPath)
        ' A host is present only for network (UNC) locations; a local drive path has an empty host
        ' and is left as it is.
        If Not String.IsNullOrEmpty(uriBuilder.Host) Then
            directoryName = "\\" + uriBuilder.Host + directoryName
        End If
        DllLocation64Bit = Path.Combine(directoryName, "PeldeNorLib64.dll")
        DllLocation32Bit = Path.Combine(directoryName, "PeldeNorLib.dll")

    End Sub

    ''' <summary>
    ''' Each factory function creates a new instance for its fixed class ID, returned late-bound as
    ''' Object.
    ''' </summary>
    Public Function new_RDOSession() As Object
        Return NewRedemptionObject(New Guid("AC7C3FB3-7C4C-456B-A09F-3F5969B4ECDC"))
    End Function
    Public Function SafeMailItem() As Object
        Return NewRedemptionObject(New Guid("16D218CA-A9EE-4C27-91B4-45FFF1F076C8"))
    End Function
    Public Function SafeContactItem() As Object
        Return NewRedemptionObject(New Guid("76A30CFA-C3C1-43DB-9D75-CDAA5C48ECB8"))
    End Function
    Public Function SafeAppointmentItem() As Object
        Return NewRedemptionObject(New Guid("C320F513-9A51-424A-9259-69D5A9FD55E4"))
    End Function
    Public Function SafeTaskItem() As Object
        Return NewRedemptionObject(New Guid("241ECF6D-BA60-4AC2-8BF1-9A3A8A1A6E67"))
    End Function
    Public Function SafeJournalItem() As Object
        Return NewRedemptionObject(New Guid("4CA7FC90-C150-4018-931B-11CCD2A08DB5"))
    End Function
    Public Function SafeMeetingItem() As Object
        Return NewRedemptionObject(New Guid("9B6B7A61-9BB0-4541-832A-06349909D204"))
    End Function
    Public Function SafePostItem() As Object
        Return NewRedemptionObject(New Guid("E2E36F20-F1D8-490F-AD7C-F0C17021EEA0"))
    End Function
    Public Function SafeReportItem() As Object
        Return NewRedemptionObject(New Guid("C30C38AF-3526-4FB7-A805-915F94B590A2"))
    End Function
    Public Function MAPIFolder() As Object
        Return NewRedemptionObject(New Guid("117E13B5-A39C-4A27-8CF9-E9F522444AFC"))
    End Function
    Public Function SafeCurrentUser() As Object
        Return NewRedemptionObject(New Guid("33612D2C-45E3-468C-9453-2118FFF27DBA"))
    End Function
    Public Function SafeDistList() As Object
        Return NewRedemptionObject(New Guid("8BA5D562-B047-4B8A-A18C-689AD7ED3047"))
    End Function
    Public Function AddressLists() As Object
        Return NewRedemptionObject(New Guid("4F220D27-25F3-4647-A7CC-7E3C12518A57"))
    End Function
    Public Function MAPITable() As Object
        Return NewRedemptionObject(New Guid("5E9A8080-AF96-4038-9F09-D01E98B4DF55"))
    End Function
    Public Function MAPIUtils() As Object
        Return NewRedemptionObject(New Guid("961C8F6B-91AA-42AC-88AE-F460FD3EA4D3"))
    End Function
    Public Function SafeInspector() As Object
        Return NewRedemptionObject(New Guid("C9A8438E-40B8-48E1-AC8C-C1D203EF0B86"))
    End Function

    Public Function SafeExplorer() As Object
        Return NewRedemptionObject(New Guid("0B0699BA-7093-4E44-9FF9-C847C6E21961"))
    End Function


    Private Shared Function NewRedemptionObject(ByVal guid As Guid) As IUnknown
        Dim ppunk As Object = Nothing
        Dim result As Integer
        ' Held until Finally so two threads cannot both load the DLL or race on the shared fields.
        _mutex.WaitOne()
        Try
            If _redemptionDllHandle.Equals(IntPtr.Zero) Then
                Dim dllpath As String
                ' IntPtr.Size is 8 in a 64-bit process, and a process cannot load a DLL of the
                ' other bitness.
                If IntPtr.Size = 8 Then
                    dllpath = DllLocation64Bit
                Else
                    dllpath = DllLocation32Bit
                End If
                ' SetLastError on the import lets GetLastWin32Error report why the load failed.
                _redemptionDllHandle = Win32NativeMethods.LoadLibraryW(dllpath)
                If _redemptionDllHandle.Equals(IntPtr.Zero) Then
                    Throw New Win32Exception(Marshal.GetLastWin32Error())
                End If
                ' Export names are ANSI, which is why this import uses CharSet.Ansi.
                _dllGetClassObjectPtr = Win32NativeMethods.GetProcAddress(_redemptionDllHandle, "DllGetClassObject")
                If _dllGetClassObjectPtr.Equals(IntPtr.Zero) Then
                    Throw New Win32Exception(Marshal.GetLastWin32Error())
                End If
                'Register the function
                _dllGetClassObject = CType(Marshal.GetDelegateForFunctionPointer(_dllGetClassObjectPtr, GetType(DllGetClassObject)), DllGetClassObject)
            End If
            Dim cf As Object = Nothing
            ' A result of 0 means success; any other HRESULT is thrown in hex, e.g. -1 shows as
            ' "FFFFFFFF".
            result = _dllGetClassObject(guid, IID_IClassFactory, cf)
            If result <> 0 Then
                Throw New Exception("DllGetClassObject failed with error code" & result.ToString("X8"))
            End If
            Dim classFactory = CType(cf, IClassFactory)
            ' Nothing as the outer object means no aggregation; because the interface method
            ' returns no HRESULT, a failure here surfaces as an exception.
            classFactory.CreateInstance(Nothing, IID_IUnknown, ppunk)
            Marshal.ReleaseComObject(cf)
            Marshal.ReleaseComObject(classFactory)
        Finally
            ' Released even when loading or creation throws, so later callers do not block
            ' forever.
            _mutex.ReleaseMutex()
        End Try
        ' TryCast gives Nothing, not an exception, if the object cannot be cast.
        Return TryCast(ppunk, IUnknown)
    End Function

    Private Delegate Function DllCanUnloadNow() As Integer

    ''' <summary>
    ''' Declared as IUnknown-based, so the order of the methods must match the native vtable:
    ''' CreateInstance first, then LockServer.
    ''' </summary>
    <ComImport(), ComVisible(False), Guid("00000001-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
    Private Interface IClassFactory
        Sub CreateInstance(<MarshalAs(UnmanagedType.[Interface])> pUnkOuter As Object, ByRef refiid As Guid, <MarshalAs(UnmanagedType.[Interface])> ByRef ppunk As Object)
        Sub LockServer(fLock As Boolean)
    End Interface

    ''' <summary>
    ''' Matches the native export: class ID and interface ID are passed by pointer, the interface
    ''' comes back through ppunk, and the HRESULT is the return value.
    ''' </summary>
    Private Delegate Function DllGetClassObject(ByRef ClassId As Guid, ByRef InterfaceId As Guid, <MarshalAs(UnmanagedType.[Interface]), Out()> ByRef ppunk As Object) As Integer

    Private Class Win32NativeMethods
        <DllImport("kernel32.dll", EntryPoint:="LoadLibraryW", CharSet:=CharSet.Unicode, SetLastError:=True)> _
        Public Shared Function LoadLibraryW(lpFileName As [String]) As IntPtr
        End Function

        <DllImport("kernel32.dll", EntryPoint:="GetProcAddress", CharSet:=CharSet.Ansi, SetLastError:=True)> _
        Public Shared Function GetProcAddress(hModule As IntPtr, lpProcName As [String]) As IntPtr
        End Function

        <DllImport("kernel32.dll", EntryPoint:="FreeLibrary", SetLastError:=True)> _
        Public Shared Function FreeLibrary(hModule As IntPtr) As Boolean
        End Function
    End Class
End Class
