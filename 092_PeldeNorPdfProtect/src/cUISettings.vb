Imports Microsoft.Win32
Imports PeldeNor.PdfProtectHelper

''' <summary>
''' Layout of the main window (column widths, sorting, size) and the last folder files were added
''' from, kept under REGISTRY_KEY\UISettings.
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

    Private Const UI_KEY As String = REGISTRY_KEY & "\UISettings"

    Public Sub ReadUICommon()
10:     On Error GoTo L1
20:     Col_File = Val(ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_File"))
30:     Col_Type = Val(ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Type"))
40:     Col_Created = Val(ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Created"))
50:     Col_Modified = Val(ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Modified"))
60:     Col_Size = Val(ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Size"))
70:     Col_Folder = Val(ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Folder"))
80:     SortingColumnName = ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "SortingColumnName")
90:     SortingColumnOrder = ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "SortingColumnOrder")
100:    Form_Width = Val(ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Form_Width"))
110:    Form_Height = Val(ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "Form_Height"))
120:    WindowState = CType(Val(ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "WindowState")), FormWindowState)
130:    strPSTFolder = ReadFromRegistry(RegistryHive.CurrentUser, UI_KEY, "strPSTFolder")
140:    Exit Sub
L1:
150:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cUISettings.ReadUICommon")
    End Sub

    Public Sub SaveUICommon()
10:     On Error GoTo L1
20:     WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_File", CStr(Col_File))
30:     WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Type", CStr(Col_Type))
40:     WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Created", CStr(Col_Created))
50:     WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Modified", CStr(Col_Modified))
60:     WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Size", CStr(Col_Size))
70:     WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Col_Folder", CStr(Col_Folder))
80:     WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "SortingColumnName", If(SortingColumnName, ""))
90:     WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "SortingColumnOrder", If(SortingColumnOrder, ""))
100:    WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Form_Width", CStr(Form_Width))
110:    WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "Form_Height", CStr(Form_Height))
120:    WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "WindowState", CStr(CInt(WindowState)))
130:    WriteToRegistry(RegistryHive.CurrentUser, UI_KEY, "strPSTFolder", If(strPSTFolder, ""))
140:    Exit Sub
L1:
150:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cUISettings.SaveUICommon")
    End Sub
End Class
