' Holds process-wide constants and state shared by the add-in's modules, such as ribbon control
' IDs, the folder monitor collection, the session flag and the selected view.
Imports Microsoft.VisualBasic.Collection

Public Module mVariables
#Region "Properties"

#Region "Constants"
    Public Const TOOLBARNAME As String = "PeldeNor SharePoint Publisher Addin"
    Public Const PRODUCTNAME As String = "PeldeNor SharePoint Publisher"
    Public Const APP_CODE As String = "DPOS"
    Public Const HELPCHM As String = "SharePointPublisherPersonal.pdf"
    Public Const PUBLISHER_PROCESS_EXE As String = "PeldeNor.SharePointPublisherProcessP"
    Public Const CONST_LIST_NAME_RIBBON_INSPECTOR As String = "cmdRibbonButtonSPListI"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_M As String = "cmdRibbonButtonSPListTPSEM"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_M_FOLDER As String = "cmdRibbonButtonSPListTPSEMFolder"
    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER_M As String = "cmdRibbonButtonViewsETPSM"

#End Region
    Public iAdminSections As eAdminSections
    Public objAddinInstance As Object
    ''' <summary>
    ''' Folder monitors; set to Nothing when another process sends code 2, before the session is
    ''' read again.
    ''' </summary>
    Public colFolderMonitors As Microsoft.VisualBasic.Collection
    ''' <summary>
    ''' Created when the module is first used, since it is declared with New.
    ''' </summary>
    Public fSilentForm As New frmSilent
    Public blnValidSession As Boolean
    Public blnToolbarFlolder As Boolean = False
    Enum eAdminSections
        SharePointSettingsList
        OtherSettings
        ClientSettingsConnection
        SyncMode
    End Enum
#End Region
    Public SelectedViewID As String = ""

End Module
