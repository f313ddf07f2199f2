' Runs the admin side of the publisher. Main reads a command line whose fields are separated by
' "|", with "*" standing for a space. It loads local and team settings, then either opens one
' settings form through subLoadSection or runs Outlook-folder mapping loops. Field 0 is a section
' number and fields 1 and 2 carry the encoded user name and email. In MappingMode, fields 3 to 5
' give the root folder path, store ID and entry ID. Module-level objects such as objMySettings,
' objTeamSettings, SelectedKey and the dialog variables link Main to the forms it opens. Every
' exit from Main except the error handler ends with mCommonCodes.subEnd.
Imports PeldeNor.SharePointPublisherHelper
Imports Microsoft.Office.Interop

Public Module modMain
    Public Const TOOLBARNAME As String = "Team Publisher Admin Process"
    ''' <summary>
    ''' Holds the section most recently passed to subLoadSection, so the forms it opens can read
    ''' which section was requested.
    ''' </summary>
    Public iAdminSections As eAdminSections

    ''' <summary>
    ''' Main needs a single-threaded apartment for the Windows Forms dialogs and the Outlook COM
    ''' calls. With an empty command line it only calls subEnd. A blank SharePoint site URL in local
    ''' settings overrides the argument and opens the manager settings form. Otherwise argument 0
    ''' goes straight there, and all other work happens only when ReadTeamSettingsFromSharePoint
    ''' returns True; for example, "1|..." then opens the other settings form.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
10:     On Error GoTo L2

20:     Dim strLine As String = ""

30:     Dim strWorkInfo As Object
40:     Dim e As Integer

50:     Dim blnErrorAccessingTeamSettings As Boolean = False
60:     Dim blnAdministratorSettings As Boolean

70:     blnAddinMode = False

80:     Application.EnableVisualStyles()

90:     strLine = Command()

100:    If strLine <> "" Then

110:        mGenericLang.InitializeLanguagePhrases()

120:        strLine = Replace(strLine, "*", " ")
130:        strWorkInfo = Split(strLine, "|")

140:        On Error Resume Next
150:        mRedemption.OutlookCurrentUserName = mCommonCodes.DecodeValue(mCommonCodes.fNZ(strWorkInfo(1), VariantType.Char))
160:        mRedemption.OutlookCurrentUserEmail = mCommonCodes.DecodeValue(mCommonCodes.fNZ(strWorkInfo(2), VariantType.Char))

170:        Err.Clear()

            ' Still under On Error Resume Next, so a failure here, or in reading the user name and
            ' email above, does not stop startup.
            intOutlookVersion = mCommonCodes.ReadSettingFromRegistry("", "intOutlookVersion", "0")

            ' Enables TLS 1.0, 1.1 and 1.2 for the whole process before the SharePoint read below
            ' opens any connection.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls12 Or Net.SecurityProtocolType.Tls11

180:        On Error GoTo L2

190:        objMySettings = New cMySettings

200:        objTeamSettings = New cTeamSettings
210:        objMySettings.ReadSettings()

220:        If Trim(objMySettings.SharePointSettingsSiteURL) = "" Then
230:            blnAdministratorSettings = True

240:            mCommonCodes.EndProgressDialog()

250:            subLoadSection(eAdminSections.SharePointSettingsList)

260:            mCommonCodes.subEnd()
270:            Exit Sub
280:
            Else
            End If

290:        If IsNumeric(strWorkInfo(0)) Then
300:            e = strWorkInfo(0)
310:            If e = eAdminSections.SharePointSettingsList Then
320:                subLoadSection(e)
330:                mCommonCodes.subEnd()
340:                Exit Sub
350:
                Else
                End If
360:
            End If

370:        mCommonCodes.showProgressDialog()
380:        blnErrorAccessingTeamSettings = objTeamSettings.ReadTeamSettingsFromSharePoint(False)
390:        If blnErrorAccessingTeamSettings Then
400:            If IsNumeric(strWorkInfo(0)) Then
410:                e = strWorkInfo(0)

420:                objUISettings = New cUISettings

430:                If blnAdministratorSettings And e = 0 Then
440:
                    Else
450:                    mCommonCodes.EndProgressDialog()

460:                    subLoadSection(e)
470:
                    End If

480:                mCommonCodes.EndProgressDialog()
                Else
490:                If InStr(strLine, "Register") > 0 Then
500:                    mCommonCodes.EndProgressDialog()

510:                    Dim oObj As New fLicense
520:                    oObj.ShowDialog()
530:
                    ElseIf InStr(strLine, "SupportSubscription") > 0 Then
540:                    mCommonCodes.EndProgressDialog()
550:                    ShowSupportSubscription()
560:
                    Else
570:
580:                    Dim objConfigLists As New cConfiguredList
590:                    If InStr(strLine, "MappingMode") > 0 Then
600:                        strRootFolderPath = mCommonCodes.fNZ(strWorkInfo(3), VariantType.Char)
610:                        RootFolderStoreID = mCommonCodes.fNZ(strWorkInfo(4), VariantType.Char)
620:                        RootFolderEntryID = mCommonCodes.fNZ(strWorkInfo(5), VariantType.Char)

                            ' Runs before LoadSupportFields and before
                            ' ounCurrNameSpace.GetFolderFromID below, so whatever it prepares is
                            ' in place for both.
                            subGetRootCurrent(Outlook.OlDefaultFolders.olFolderInbox)
630:                        mOutlookSupportedFields.LoadSupportFields()

640:                        If strRootFolderPath <> "" Then
' Loop for folder-specific mappings, used when a root folder path was passed. Each pass builds
' fresh configured-list objects and a fresh fChooseLists. An existing key is looked up through
' objTeamSettings, while "NEW" starts from an empty cConfiguredList and goes to SelectSiteList.
Get_SharePoint_List:
670:                            objConfigLists = New cConfiguredList

680:                            objSelectedConfigureList = New cConfiguredList

690:                            fList = New fChooseLists

700:                            On Error Resume Next
710:                            Dim objParent As Object = Nothing
720:                            objParent = ounCurrNameSpace.GetFolderFromID(RootFolderEntryID, RootFolderStoreID)
                                ' If the folder cannot be resolved from the store and entry IDs,
                                ' nothing is shown and the loop ends.
                                If objParent Is Nothing Then
                                Else
730:                                fList.oufOutlookFolder = objParent
740:                                fList.strFolder = objParent.Name

750:                                objParent = Nothing
760:                                On Error GoTo L2

770:                                mCommonCodes.EndProgressDialog()
780:                                fList.TopMost = True
790:                                fList.ShowDialog()
800:                                If SelectedKey <> "" Then
810:                                    mCommonCodes.showProgressDialog()
820:                                    If SelectedKey <> "NEW" Then
830:                                        objConfigLists = objTeamSettings.GetConfigureListFromKey(SelectedKey)
840:
                                        Else
                                        End If

850:                                    objConfigLists.blnFolderSpecific = True

860:                                    fChooseList = New fChooseSharePointList

870:                                    fMappingDialog = New fMappings
880:                                    fMappingDialog.ConfigureListSetting = objConfigLists
890:                                    fMappingDialog.LoadForm()
900:                                    fMappingDialog.TopMost = True

910:                                    mCommonCodes.EndProgressDialog()

920:                                    If SelectedKey = "NEW" Then
930:                                        If fMappingDialog.SelectSiteList() = False Then
940:                                            fMappingDialog.Visible = False
950:                                            fMappingDialog = Nothing
960:
                                            End If
970:
                                        Else
980:                                        fMappingDialog.ShowDialog()
990:
                                        End If
1000:
                                    End If

1010:                               fList = Nothing

1020:                               If SelectedKey <> "" Then
                                        ' A non-empty SelectedKey after the mapping dialog means
                                        ' the user picked a list, so the key is cleared and the
                                        ' chooser is rebuilt and shown again. The loop ends once
                                        ' the chooser closes with SelectedKey empty; for example,
                                        ' picking "NEW" and then closing the chooser gives two
                                        ' passes.
                                        SelectedKey = ""
                                        GoTo Get_SharePoint_List
                                    End If

                                End If
1030:
                            Else
' Loop for common mappings, used in MappingMode when no root folder path was passed. It sets
' blnFolderSpecific to False and takes an existing entry from the CommonConfiguredLists dictionary
' instead of the team settings.
Get_Folders:
                                Dim objParent As Object = Nothing
                                ' Here the handler at L2 is active, so a failed lookup jumps to
                                ' the error handler instead of being skipped.
                                objParent = ounCurrNameSpace.GetFolderFromID(RootFolderEntryID, RootFolderStoreID)

1040:                           objConfigLists = New cConfiguredList

1050:                           objSelectedConfigureList = New cConfiguredList

1060:                           fCommonList = New fChooseCommonLists
                                ' The chooser gets the resolved folder and the last selected tab,
                                ' so it can reopen on the same Outlook item type.
                                fCommonList.oufFolder = objParent
1070:                           fCommonList.OutlookTypeTag = PreviousSelectedTab

1080:                           mCommonCodes.EndProgressDialog()
1090:                           fCommonList.TopMost = True
1100:                           fCommonList.ShowDialog()
1110:                           If SelectedKey <> "" Then


1120:                               fChooseList = New fChooseSharePointList
1130:                               mCommonCodes.showProgressDialog()

1140:                               If SelectedKey <> "NEW" Then
1150:                                   objConfigLists = mCommonCodes.GetConfigureObjectFromDictionary(SelectedKey, CommonConfiguredLists)
1160:                                   objSelectedConfigureList = objConfigLists
1170:
                                    Else
                                    End If

1180:                               objConfigLists.blnFolderSpecific = False

1190:                               fCommonMappingDialog = New fCommonMappings

1200:                               fCommonMappingDialog.ConfigureListSetting = objConfigLists
1210:                               fCommonMappingDialog.LoadForm()
1220:                               fCommonMappingDialog.TopMost = True

1230:                               mCommonCodes.EndProgressDialog()

1240:                               If SelectedKey = "NEW" Then
1250:                                   If fCommonMappingDialog.SelectSiteList() = False Then
1260:                                       fCommonMappingDialog.Visible = False
1270:                                       fCommonMappingDialog = Nothing
1280:
                                        End If
1290:
                                    Else
1300:                                   fCommonMappingDialog.ShowDialog()
1310:
                                    End If
1320:
                                End If


1330:                           fCommonList = Nothing

1340:                           If SelectedKey <> "" Then
                                    ' Same repeat rule as the folder-specific loop: the common
                                    ' chooser is shown again after each selection until it closes
                                    ' with no key.
                                    SelectedKey = ""
                                    GoTo Get_Folders
                                End If

1350:
                            End If
1360:
                        End If

1370:
                    End If

                End If
1380:
            End If
1390:
        End If

1400:   mCommonCodes.subEnd()

1410:   Exit Sub

' Errors raised under On Error GoTo L2 arrive here with Erl set to the numeric line label, so the
' report names the failing step; this path skips mCommonCodes.subEnd.
L2:
1420:   subGlobalErrorHandler(Err, Erl, "Admin.Main", "")
    End Sub

    ''' <summary>
    ''' Records the requested section in iAdminSections before showing the matching modal form, so
    ''' the form can read it. For example, 0 opens frmManagerSettings and 1 opens frmSettings; any
    ''' other value shows nothing.
    ''' </summary>
    Public Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)
10:     On Error GoTo L0
20:     iAdminSections = iLocalAdminSections
30:     Select Case iLocalAdminSections
            Case eAdminSections.SharePointSettingsList
40:             frmManagerSettings.ShowDialog()
50:
            Case eAdminSections.OtherSettings
60:             frmSettings.ShowDialog()
70:
        End Select
        ' Keeps normal completion from falling into the error handler below.
        Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub

    ''' <summary>
    ''' Members take the implicit values 0 and 1, which is how field 0 of the command line selects a
    ''' section; reordering them changes which form a given argument opens.
    ''' </summary>
    Public Enum eAdminSections
        SharePointSettingsList
        OtherSettings
    End Enum

End Module
