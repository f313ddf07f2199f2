Imports PeldeNor.FileToPDFHelper
Imports Microsoft.Win32

''' <summary>
''' PDF Page Inserter's options on top of the converter's settings (licence, paper, page numbers):
''' where the new pages go and the default watermark and security templates.
''' </summary>
Public Class cSettings
    Inherits PeldeNor.FileToPDFHelper.cSettings

    ''' <summary>0 the new pages go before the existing ones, 1 after them.</summary>
    Public intInsertAt As Integer = 1
    ''' <summary>Names (without extension) of the .wprofile / .sprofile templates applied to the result; "" none.</summary>
    Public DefaultTemplateWatermark1 As String = ""
    Public DefaultTemplateSecurity1 As String = ""

    Public Shadows Sub ReadSettings()
10:     On Error GoTo L1
20:     MyBase.ReadSettings()
30:     intInsertAt = Val(If(PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "intInsertAt"), "1"))
40:     DefaultTemplateWatermark1 = PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "DefaultTemplateWatermark1") & ""
50:     DefaultTemplateSecurity1 = PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "DefaultTemplateSecurity1") & ""
60:     Exit Sub
L1:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.ReadSettings")
    End Sub

    Public Shadows Sub WriteSettings()
10:     On Error GoTo L1
20:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "intInsertAt", CStr(intInsertAt))
30:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "DefaultTemplateWatermark1", DefaultTemplateWatermark1 & "")
40:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, REGISTRY_KEY, "DefaultTemplateSecurity1", DefaultTemplateSecurity1 & "")
50:     Exit Sub
L1:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.WriteSettings")
    End Sub
End Class
