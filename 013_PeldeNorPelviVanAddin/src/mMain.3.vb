' Holds the add-in's shared state and its startup sequence: module-wide references to the add-in
' instance, the fSilent form and the popup form, plus ribbon control IDs and product constants.
' subMain switches the helper library into add-in mode, records 64-bit and admin mode, calls
' funcStartRedemption and StartRdoSession, resolves the current user and views, then opens either
' the admin settings section or the client view depending on whether a database connection string
' is configured. subLoadSectionAdmin and subLoadSectionClient fall back to the settings section
' when no connection string exists, and pass the chosen section as text to the matching
' executable.
Imports PeldeNor.PelviVanHelper

Partial Public Module mMain

    ''' <summary>
    ''' Late-bound add-in object; RefreshRibbonControls calls InvalidateRibbon on it only when it is
    ''' set.
    ''' </summary>
    Public objAddinInstance As Object
    Public SelectedViewID As String = ""

    ''' <summary>
    ''' Created on first use of the module; subMain hides it and may enable its update timer, and
    ''' subEndClientAddin closes and disposes it.
    ''' </summary>
    Public fSilentForm As New fSilent
    Public fPopupMessage As PeldeNor.PelviVanHelper.frmPopupMessage

    Public dicDraftMailsToDelete As New Dictionary(Of String, String)

    Public Const CONST_LIST_NAME_RIBBON_INSPECTOR = "cmdRibbonButtonSPListI"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER = "cmdRibbonButtonSPListE"
    Public Const CONST_NEW_KB_FOLDER_RIBBON_EXPLORER = "cmdRibbonButtonNewKBFolderE"
    Public Const CONST_NAVIGATE_KB_FOLDER_RIBBON_EXPLORER = "cmdRibbonButtonNavigateKBFolderE"
    Public Const CONST_NAVIGATE_KB_FOLDER_RIBBON_EXPLORER_CONTACT = "cmdRibbonButtonNavigateKBFolderContactE"

    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER = "cmdRibbonButtonViewsE"


    Public Enum enKBOpenOrAdd
        OpenKBToEdit = 0
        AddToKB = 1
    End Enum

    Public Const HELPCHM = "TeamKnowledgebaseHelp.pdf"
    Public Const PRODUCTNAME As String = "Team Knowledge Base"
    Public Const APP_CODE As String = "TKB"
    Public Const PRODUCT_SITE As String = "TeamKnowledgeBase"

    ''' <summary>
    ''' objTeamSettings is read here without a Nothing check, so it must exist by this point. Any
    ''' error jumps to the handler and skips every later step, including the section load, the
    ''' update timer and the ribbon refresh.
    ''' </summary>
    Public Sub subMain()
10:     On Error GoTo HandleError

20:     PeldeNor.PelviVanHelper.mVariables.blnAddinMode = True
30:     Bit64App = IsOutlook64Bit()
40:     IsAdminMode = AdminMode()

50:     fPopupMessage = New PeldeNor.PelviVanHelper.frmPopupMessage
60:     fPopupMessage.Visible = False 'form will show up on close 

70:     If fSilentForm IsNot Nothing Then
80:         fSilentForm.Hide()
90:     End If

100:    WriteSettingToRegistry("", "intOutlookVersion", intOutlookVersion)

110:    funcStartRedemption()

120:    StartRdoSession()

130:    GetOutlookCurrentUser()

        'must load here. Since first time not always loading the way it should
140:    PopulateTPOViews()

150:    If Trim(objTeamSettings.DBConnectionString) = "" Then
160:        subLoadSectionAdmin(eAdminSections.Settings)
170:    Else
180:        subLoadSectionClient(enActionMode.ViewOpen)
190:    End If


200:    If objTeamSettings.intUpgradeChoice <> 0 Then
210:        fSilentForm.timerUpdateCheck.Enabled = True
220:    End If

230:    RefreshRibbonControls()

240:    Exit Sub

HandleError:
250:    subGlobalErrorHandler(Err, Erl, "Main.StartingPoint", "")
    End Sub

    ''' <summary>
    ''' Without a connection string only Settings can open: asking for another section shows a
    ''' notice and then opens Settings anyway. The outcome is stored in the shared iAdminSections
    ''' and passed to PelviVanAdmin as its numeric text.
    ''' </summary>
    Public Sub subLoadSectionAdmin(ByVal iLocalAdminSections As eAdminSections)

10:     On Error GoTo HandleError


20:     If objTeamSettings Is Nothing Then Exit Sub

30:     Dim strError As String = ""

40:     If Trim(objTeamSettings.DBConnectionString) = "" Then
50:         If iLocalAdminSections <> eAdminSections.Settings Then
60:             PopupMessage("You need to first configure the TeamKnowledgebase database!", PRODUCTNAME)
70:         End If
80:         iAdminSections = eAdminSections.Settings
90:     Else
100:        iAdminSections = iLocalAdminSections
110:    End If

120:    subExecute("PeldeNor.PelviVanAdmin", CStr(iAdminSections))

130:    Exit Sub

HandleError:
140:    subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub

    ''' <summary>
    ''' Same pattern as subLoadSectionAdmin, but the section goes to PelviVanClient, and Settings is
    ''' used when no connection string is configured.
    ''' </summary>
    Public Sub subLoadSectionClient(ByVal iLocalAdminSections As enActionMode)

10:     On Error GoTo HandleError

20:     If objTeamSettings Is Nothing Then Exit Sub

30:     Dim strError As String = ""

40:     If Trim(objTeamSettings.DBConnectionString) = "" Then
50:         If iLocalAdminSections <> enActionMode.Settings Then
60:             PopupMessage("You need to first configure the TeamKnowledgebase database!", PRODUCTNAME)
70:         End If
80:         iAdminSections = eAdminSections.Settings
90:     Else

100:        iAdminSections = iLocalAdminSections

110:    End If


120:    subExecute("PeldeNor.PelviVanClient", CStr(iAdminSections))


130:    Exit Sub

HandleError:
140:    subGlobalErrorHandler(Err, Erl, "Main.subLoadSectionClient", "")
    End Sub

End Module
