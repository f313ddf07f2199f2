Imports PeldeNor.FileToPDFHelper
Imports Microsoft.Win32

''' <summary>
''' Layout of the main window (column widths, sorting, size) and the last folder files were added
''' from and the last output folder, kept under REGISTRY_KEY\UISettings.
''' </summary>
Public Class cUISettings
    Public Col_File As Integer
    Public Col_Type As Integer
    Public Col_Created As Integer
    Public Col_Modified As Integer
    Public Col_Size As Integer
    Public Col_Folder As Integer
    Public SortingColumnName As String = ""
    Public SortingColumnOrder As String = ""
    Public Form_Width As Integer
    Public Form_Height As Integer
    Public WindowState As FormWindowState = FormWindowState.Normal
    Public strPSTFolder As String = ""
    Public EmailDestinationFolder As String = ""

    Private Const UI_KEY As String = REGISTRY_KEY & "\UISettings"

    Public Sub ReadUICommon()
10:     On Error GoTo L1
20:     Col_File = Val(PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_File"))
30:     Col_Type = Val(PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Type"))
40:     Col_Created = Val(PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Created"))
50:     Col_Modified = Val(PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Modified"))
60:     Col_Size = Val(PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Size"))
70:     Col_Folder = Val(PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Folder"))
80:     SortingColumnName = PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "SortingColumnName")
90:     SortingColumnOrder = PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "SortingColumnOrder")
100:    Form_Width = Val(PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Form_Width"))
110:    Form_Height = Val(PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Form_Height"))
120:    WindowState = CType(Val(PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "WindowState")), FormWindowState)
130:    strPSTFolder = PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "strPSTFolder")
135:    EmailDestinationFolder = PeldeNor.FileToPDFHelper.mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "EmailDestinationFolder")
140:    Exit Sub
L1:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cUISettings.ReadUICommon")
    End Sub

    Public Sub SaveUICommon()
10:     On Error GoTo L1
20:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_File", CStr(Col_File))
30:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Type", CStr(Col_Type))
40:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Created", CStr(Col_Created))
50:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Modified", CStr(Col_Modified))
60:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Size", CStr(Col_Size))
70:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Folder", CStr(Col_Folder))
80:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "SortingColumnName", If(SortingColumnName, ""))
90:     PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "SortingColumnOrder", If(SortingColumnOrder, ""))
100:    PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Form_Width", CStr(Form_Width))
110:    PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Form_Height", CStr(Form_Height))
120:    PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "WindowState", CStr(CInt(WindowState)))
130:    PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "strPSTFolder", If(strPSTFolder, ""))
135:    PeldeNor.FileToPDFHelper.mRegistry.WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "EmailDestinationFolder", If(EmailDestinationFolder, ""))
140:    Exit Sub
L1:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cUISettings.SaveUICommon")
    End Sub
End Class
