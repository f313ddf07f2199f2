Imports Microsoft.Win32
Imports PeldeNor.PdfProtectHelper

''' <summary>
''' PDF Protect's options on top of the organizer's settings (licence store): where the protected
''' files go and which security profile (.sprofile) is applied.
''' </summary>
Public Class cSettings
    Inherits PeldeNor.PdfOrganizer.cSettings

    ''' <summary>Add Folder also walks subfolders (0 no, 1 yes).</summary>
    Public intIncludeSubFolders As Integer
    ''' <summary>0 replace the source, 1 replace it after a "-backup.pdf" copy, 2 write to FolderDestinationFolder.</summary>
    Public intOutputChoice As Integer
    Public FolderDestinationFolder As String
    ''' <summary>Name (without extension) of the profile in GetTemplatesFolder that the job applies.</summary>
    Public strSecurityTemplate As String

    Public Shadows Sub ReadSettings()
10:     On Error GoTo L1
20:     MyBase.ReadSettings()
30:     intIncludeSubFolders = Val(ReadFromRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "intIncludeSubFolders"))
40:     intOutputChoice = Val(ReadFromRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "intOutputChoice"))
50:     FolderDestinationFolder = ReadFromRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "FolderDestinationFolder")
60:     strSecurityTemplate = ReadFromRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "strSecurityTemplate")
70:     Exit Sub
L1:
80:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.ReadSettings")
    End Sub

    Public Shadows Sub WriteSettings()
10:     On Error GoTo L1
20:     WriteToRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "intIncludeSubFolders", CStr(intIncludeSubFolders))
30:     WriteToRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "intOutputChoice", CStr(intOutputChoice))
40:     WriteToRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "FolderDestinationFolder", If(FolderDestinationFolder, ""))
50:     WriteToRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "strSecurityTemplate", If(strSecurityTemplate, ""))
60:     Exit Sub
L1:
70:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.WriteSettings")
    End Sub
End Class
