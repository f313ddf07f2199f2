Imports Microsoft.Win32

''' <summary>
''' PDF Attachment Remover's options on top of the organizer's settings (licence store): which
''' attachments are removed and whether password-protected files are skipped.
''' </summary>
Public Class cSettings
    Inherits PeldeNor.PdfOrganizer.cSettings

    ''' <summary>0 every attachment, 1 those with an extension in FilterExtensions, 2 those whose name holds FilterName.</summary>
    Public intFilter As Integer
    ''' <summary>Extensions separated by ";" or ",", e.g. "exe;js" or ".exe, .js".</summary>
    Public FilterExtensions As String = ""
    Public FilterName As String = ""
    ''' <summary>Files still needing a password are left out of the run (0 no, 1 yes).</summary>
    Public intIgnorePassword As Integer

    Public Shadows Sub ReadSettings()
10:     On Error GoTo L1
20:     MyBase.ReadSettings()
30:     intFilter = Val(PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "intFilter"))
40:     FilterExtensions = PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "FilterExtensions") & ""
50:     FilterName = PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "FilterName") & ""
60:     intIgnorePassword = Val(PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "intIgnorePassword"))
70:     Exit Sub
L1:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.ReadSettings")
    End Sub

    Public Shadows Sub WriteSettings()
10:     On Error GoTo L1
20:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "intFilter", CStr(intFilter))
30:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "FilterExtensions", FilterExtensions & "")
40:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "FilterName", FilterName & "")
50:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "intIgnorePassword", CStr(intIgnorePassword))
60:     Exit Sub
L1:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.WriteSettings")
    End Sub
End Class
