Imports PeldeNor.TeamIssueTrackerHelper
Module mMain
    Public Const TOOLBARNAME As String = "PeldeNor Team Issue Tracker OLAP Manager"
    ''' <summary>The folder under My Documents that holds the statistics database.</summary>
    Public Const OLAP_STATISTICS_FOLDERNAME As String = "Team Issue Tracker Statistics"

    Public intRecordCount As Long = 0
    Public blnProcessing As Boolean

    ''' <summary>
    ''' Parameters come from the command line, then from parameters.txt in the temp folder, then
    ''' from the registry value ProcessParameters. An empty result at the last step ends the
    ''' process. Only a command containing ShowOLAPStatistics opens the window; any other command
    ''' just ends.
    ''' </summary>
    <STAThread()>
    Sub Main()
10:     On Error GoTo subError:
40:     blnAddinMode = False 'since this is executable mode
50:     showProgressDialog()

60:     Application.EnableVisualStyles()
70:     Dim strCommandLine As String = Command()

80:     If strCommandLine = "" Then 'there is no parameters sent.. so check the text file in temp folder for parameters
90:         Dim strFileName As String = ""
100:        strFileName = fncClearEndSlash(GetWindowsTempFolder()) & "\parameters.txt"
110:        If My.Computer.FileSystem.FileExists(strFileName) = True Then
120:            strCommandLine = My.Computer.FileSystem.ReadAllText(strFileName)
130:            On Error Resume Next
140:            My.Computer.FileSystem.DeleteFile(strFileName) ' one argument: Mono's three-argument DeleteFile looks for a directory and fails
150:            If strCommandLine = "" Then
                    'reading from registry.. this is fall back for read/write issues on "temp" folder
160:                strCommandLine = Trim(ReadSettingFromRegistry("", "ProcessParameters", ""))
170:                If strCommandLine = "" Then
180:                    MsgBox("Invalid command!" & vbCrLf & "Empty Parameter File", MsgBoxStyle.Critical, TOOLBARNAME)
190:                    End
200:                End If
210:            End If
220:        Else
                'reading from registry.. this is fall back for read/write issues on "temp" folder
230:            strCommandLine = Trim(ReadSettingFromRegistry("", "ProcessParameters", ""))
240:            If strCommandLine = "" Then
250:                MsgBox("Invalid command!" & vbCrLf & "Parameter File Exist Not", MsgBoxStyle.Critical, TOOLBARNAME)
260:                End
270:            End If
280:        End If
290:    End If

300:    On Error GoTo subError:

310:    If InStr(strCommandLine, "ShowOLAPStatistics") > 0 Then

            ' Read inside the branch, so other commands never load it. It falls back to "0" when
            ' the registry value is missing.
            intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")
            'Initializing language phrases
320:        Call InitializeLanguagePhrases()
            'Code added in version 3.0
340:        strCommandLine = Trim(Replace(strCommandLine, "*", " "))
            ' Before the split, every "*" has become a space, so encoded values cannot carry a
            ' literal "*". Field 0 is the command, 1 the encoded user name and 2 the encoded
            ' e-mail. With fewer than three fields, indexing raises an error that jumps to
            ' subError.
            Dim arrProcessParameters As Object
350:        arrProcessParameters = Split(strCommandLine, "|")
360:        OutlookCurrentUserName = DecodeValue(arrProcessParameters(1))
370:        OutlookCurrentUserEmail = DecodeValue(arrProcessParameters(2))

380:        Bit64App = IsOutlook64Bit()
390:        objMySettings = New cMySettings
400:        objMySettings.ReadSettings()
410:        If Trim(objMySettings.SharePointSettingsSiteURL) = "" Then
420:            subSendMessage("It seems this is the first time you are using PeldeNor Issue Tracker for Outlook & SharePoint!" & vbCrLf & "You first need to setup the SharePoint list settings to continue!")
430:            subEnd()
440:        End If

450:        objTeamSettings = New cTeamSettings
460:        objTeamSettings.ReadSettingsFromLocalCache()
470:        EndProgressDialog()

500:        Dim frm As New frmOLAPManager
510:        frm.ShowDialog()
520:        frm = Nothing

530:    End If

540:    EndProgressDialog()
550:    subEnd()
560:    Exit Sub
' Errors from the file delete up to the registry fallback do not reach here, because On Error
' Resume Next stays active until the handler is reset.
subError:
570:    subGlobalErrorHandler(Err, Erl, "Main", "")
    End Sub

    ''' <summary>
    ''' Returns the statistics folder under My Documents with a trailing backslash, creating the
    ''' folder if it is missing. After an error, callers get Nothing instead of a path.
    ''' </summary>
    Public Function getLocalOLAPDB() As String
10:     Dim dirName As String = ""
20:     On Error GoTo subError:
30:     dirName = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.MyDocuments) & "\" & OLAP_STATISTICS_FOLDERNAME & "\"
40:     If My.Computer.FileSystem.DirectoryExists(dirName) = False Then My.Computer.FileSystem.CreateDirectory(dirName)

50:     Return dirName
60:     Exit Function
subError:
70:     subGlobalErrorHandler(Err, Erl, "mGlobal.getLocalOLAPDB", "")
    End Function

    ''' <summary>
    ''' Builds the internal field names to fetch. ID, Attachments, Created, Author, Modified and
    ''' Editor are always added. Core mappings are looked up without a key check, and optional ones
    ''' only when mapped. objTeamSettings must already be loaded. Duplicate names are not removed.
    ''' </summary>
    Public Function GetAllFieldsXML(ByVal objconfigureList As cConfiguredList) As List(Of String)
30:     Dim objMapping As cMappings
40:     Dim lstField As New List(Of String)
60:     On Error GoTo subError:
70:     objMapping = objconfigureList.Mappings
80:     lstField.Add("ID")
90:     lstField.Add("Attachments")
100:    lstField.Add(objMapping.GetSharePointField("Subject"))
110:    lstField.Add(objMapping.GetSharePointField("AssignTo"))
120:    lstField.Add(objMapping.GetSharePointField("SenderName"))
130:    lstField.Add(objMapping.GetSharePointField("SenderEmailAddress"))

140:    If objMapping.dicList.ContainsKey("SenderCompanyName") = True Then
150:        lstField.Add(objMapping.GetSharePointField("SenderCompanyName"))
160:    End If

170:    If objMapping.dicList.ContainsKey("SenderContactNumber") = True Then
180:        lstField.Add(objMapping.GetSharePointField("SenderContactNumber"))
190:    End If

1401:   If objMapping.dicList.ContainsKey("AssociatedUsers") = True Then
1501:       lstField.Add(objMapping.GetSharePointField("AssociatedUsers"))
1601:   End If

200:    lstField.Add(objMapping.GetSharePointField("ProblemCategory"))
210:    lstField.Add(objMapping.GetSharePointField("ProblemType"))
220:    lstField.Add(objMapping.GetSharePointField("ProblemStatus"))
230:    lstField.Add(objMapping.GetSharePointField("DueDate"))
240:    lstField.Add(objMapping.GetSharePointField("ResolvedDate"))
250:    If objMapping.dicList.ContainsKey("SenderMobile") = True Then
260:        lstField.Add(objMapping.GetSharePointField("SenderMobile"))
270:    End If
280:    If objMapping.dicList.ContainsKey("SenderAddress") = True Then
290:        lstField.Add(objMapping.GetSharePointField("SenderAddress"))
300:    End If
310:    If objMapping.dicList.ContainsKey("ServiceLevel") = True Then
320:        lstField.Add(objMapping.GetSharePointField("ServiceLevel"))
330:    End If
340:    If objMapping.dicList.ContainsKey("Importance") = True Then
350:        lstField.Add(objMapping.GetSharePointField("Importance"))
360:    End If
370:    If objMapping.dicList.ContainsKey("ResponseDate") = True Then
380:        lstField.Add(objMapping.GetSharePointField("ResponseDate"))
390:    End If
400:    If objMapping.dicList.ContainsKey("ReceivedTime") = True Then
410:        lstField.Add(objMapping.GetSharePointField("ReceivedTime"))
420:    End If

430:    If objMapping.dicList.ContainsKey("FirstResponseTime") = True Then
440:        lstField.Add(objMapping.GetSharePointField("FirstResponseTime"))
450:    End If

460:    If objMapping.dicList.ContainsKey("CompletedBy") = True Then
470:        lstField.Add(objMapping.GetSharePointField("CompletedBy"))
480:    End If

490:    If objMapping.dicList.ContainsKey("Rate") = True Then
500:        lstField.Add(objMapping.GetSharePointField("Rate"))
510:    End If

520:    lstField.Add(objMapping.GetSharePointField("Resolved"))

530:    If objMapping.dicList.ContainsKey("TimeSpent") = True Then
540:        lstField.Add(objMapping.GetSharePointField("TimeSpent"))
550:    End If

560:    If objMapping.dicList.ContainsKey("Rejected") = True Then
570:        lstField.Add(objMapping.GetSharePointField("Rejected"))
580:    End If

590:    If objTeamSettings.objCustomLists.DicList.Count > 0 Then
            ' The mapping key is "CL_" plus the list name, so a custom list is fetched only when
            ' mapped under that exact key.
            Dim objItem As cSingleList
610:        Dim TagName As String = ""
620:        For Each objItem In objTeamSettings.objCustomLists.DicList.Values

630:            TagName = "CL_" & objItem.ListName
640:            If objMapping.dicList.ContainsKey(TagName) = True Then
650:                lstField.Add(objMapping.GetSharePointField(TagName))
660:            End If
670:        Next
680:    End If

        'new version 5.8 custom fields
880:    If objTeamSettings.objCustomFields.dicList.Count > 0 Then
            ' Custom fields of type Note are never fetched. The others use the key "CF_" plus the
            ' field name.
            Dim objItem As cCustomField
900:        Dim TagName As String = ""
910:        For Each objItem In objTeamSettings.objCustomFields.dicList.Values
920:            If objItem.Type <> "Note" Then
930:                TagName = "CF_" & objItem.Name
940:                If objMapping.dicList.ContainsKey(TagName) = True Then
950:                    lstField.Add(objMapping.GetSharePointField(TagName))
960:                End If
970:            End If
980:        Next
990:    End If
1000:   lstField.Add("Created")
1010:   lstField.Add("Author")
1020:   lstField.Add("Modified")
1030:   lstField.Add("Editor")

1040:   Return lstField
1050:   Exit Function
' After an error the partial list is dropped and the function returns Nothing.
subError:
1060:   subGlobalErrorHandler(Err, Erl, "Main.GetAllFieldsXML", "")
    End Function

    ''' <summary>
    ''' Returns a CAML query that matches every item. SharePoint item IDs start at 1, so ID greater
    ''' than 0 excludes nothing.
    ''' </summary>
    Public Function GetAllItemQueryCAML() As String
        Dim strCAMLString As String
        strCAMLString = "<Where><Gt>"
        ' Each "*" stands for a double quote and is swapped in at the end. A literal "*" in the
        ' query would also become a quote.
        strCAMLString = strCAMLString & "<FieldRef Name=*ID*/>"
        strCAMLString = strCAMLString & "<Value Type =*Counter*>0</Value>"
        strCAMLString = strCAMLString & "</Gt></Where>"
        ' The <Query> wrapper goes around the finished Where clause, so the clause is built first.
        strCAMLString = "<Query>" & strCAMLString & "</Query>"
        strCAMLString = Replace(strCAMLString, "*", Chr(34))
        Return strCAMLString
    End Function

End Module
