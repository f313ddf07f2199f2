Imports System.Runtime.CompilerServices
Imports PeldeNor.PelviVanHelper

''' <summary>
''' The KB form's own UI setting, which the library's cUISettings (073) does not hold: the side the
''' form region is docked to (0 left, else right), kept in the registry with the other settings.
''' </summary>
Public Module mKBFormSettings

    Public KBForm_Layout As Integer = 0

    <Extension()>
    Public Sub ReadKBFormValues(ByVal objSettings As cUISettings)
        KBForm_Layout = CInt(fnz(ReadSettingFromRegistry("", "KBForm_Layout", "0"), VariantType.Integer))
    End Sub

    <Extension()>
    Public Sub SaveKBFormvalues(ByVal objSettings As cUISettings)
        WriteSettingToRegistry("", "KBForm_Layout", CStr(KBForm_Layout))
    End Sub

End Module
