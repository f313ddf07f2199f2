Imports Microsoft.SharePoint.Client

''' <summary>
''' The Team TimeSheet OLAP manager (SharePoint line): started by the client add-in with
''' "appointmentMode|adminMode|encodedUser|encodedEmail", it copies the published time sheets of
''' the team's appointment or task list into the local OLAP database and opens the statistics
''' viewer (039) over it.
''' </summary>
Public Module mMain

    Public Const TOOLBARNAME As String = "Team TimeSheet OLAP Manager"
    Public Const STATISTICS_APP As String = "PeldeNor.TeamTimeSheetStatisticsSP"

    Sub Main()
        Dim strParam As String
        Dim arrCommand As Object
        Dim strAdmin As String
        Dim strDBPath As String

10:     On Error GoTo ErrHandler
20:     Application.EnableVisualStyles()
30:     strParam = Command()
40:     If strParam = "" Then
50:         MsgBox("This tool is not designed to be run directly! Please run it from the Team TimeSheet menu in Outlook.", vbCritical + vbOKOnly, TOOLBARNAME)
60:         Exit Sub
70:     End If
80:     arrCommand = Split(Replace(strParam, "*", " "), "|")
90:     blnAppointmentMode = CBool(arrCommand(0))
100:    strAdmin = fNZ(arrCommand(1), VariantType.Char, False)
110:    strCurrentUserName = DecodeValue(fNZ(arrCommand(2), VariantType.Char, False))
120:    strCurrentUserEmail = DecodeValue(fNZ(arrCommand(3), VariantType.Char, False))
130:    intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")

140:    objMySettings = New cMySettings
150:    objMySettings.ReadSettings()
160:    If Trim(objMySettings.SharePointSettingsSiteURL) = "" Then
170:        subSendMessage("You have not configured a TimeSheet Settings SharePoint list yet!", False)
180:        Exit Sub
190:    End If
200:    objGlobalSettings = New cDBSettings
210:    If Not objGlobalSettings.LoadGlobalSettings() Then Exit Sub
220:    If Not blnEval Then Exit Sub

230:    strDBPath = GetDataToDB()
240:    If strDBPath <> "" Then
250:        Call StartStatistics(strAdmin, strDBPath)
260:    End If
270:    Exit Sub

ErrHandler:
280:    subGlobalErrorHandler(Err, Erl, "Main", "")
    End Sub

    ''' <summary>
    ''' Rebuilds the local OLAP database from all items of the list and returns its path; "" when
    ''' the list could not be read.
    ''' </summary>
    Public Function GetDataToDB() As String
        Dim strDBPath As String
        Dim frmProgress As New frmOLAPManager
        Dim lstItems As List(Of ListItem)
        Dim blnSuccess As Boolean
        Dim blnMoreItems As Boolean
        Dim dicData As New Dictionary(Of String, Object)
        Dim objData As cData

10:     On Error GoTo ErrHandler
20:     strDBPath = mCommonCodes.fncClearEndSlash(getLocalOLAPDB) & "\" & IIf(blnAppointmentMode, "TeamTimeSheetSPAppointment.mdb", "TeamTimeSheetSPTask.mdb")
30:     If My.Computer.FileSystem.FileExists(strDBPath) Then My.Computer.FileSystem.DeleteFile(strDBPath)
40:     If Not fncCopyNewOLAP_MDBToFile(strDBPath) Then Return ""

50:     frmProgress.lblProgressMain.Text = "Please wait... retrieving items from the list"
60:     frmProgress.Show()
70:     Application.DoEvents()

80:     ConnectToSharePointListCommonCode()
90:     lstItems = objSharePoint.GetListItems2(GetAllFields(), "<Query><Where><Gt><FieldRef Name=""ID""/><Value Type=""Counter"">0</Value></Gt></Where></Query>", blnSuccess, blnMoreItems)
100:    If Not blnSuccess Or lstItems Is Nothing Then
110:        frmProgress.Close()
120:        Return ""
130:    End If
140:    For Each objItem As ListItem In lstItems
150:        objData = New cData
160:        objData.FromSharePointListItem(objItem)
170:        dicData.Add(CStr(objItem.Id), objData)
180:    Next

190:    subFillDataToDB(strDBPath, dicData, frmProgress.pb, frmProgress.lblProgressMain)
200:    frmProgress.Close()
210:    Return strDBPath

ErrHandler:
220:    subGlobalErrorHandler(Err, Erl, "Main.GetDataToDB", "")
        Return ""
    End Function

    ''' <summary>The list columns mapped to the item type's fields, with ID, Created and Author.</summary>
    Private Function GetAllFields() As List(Of String)
        Dim lstFields As New List(Of String) From {"ID", "Created", "Author"}
        Dim objMappings As cMappings = IIf(blnAppointmentMode, objGlobalSettings.MappingAppointments, objGlobalSettings.MappingTasks)
        For Each objMapping As cMapping In objMappings.dicList.Values
            If objMapping.OutlookField <> "Body" And objMapping.OutlookField <> "HTMLBody" And Not lstFields.Contains(objMapping.SharePointField) Then
                lstFields.Add(objMapping.SharePointField)
            End If
        Next
        Return lstFields
    End Function

    ''' <summary>Starts the statistics viewer beside this program over the database just filled.</summary>
    Private Sub StartStatistics(ByVal strAdmin As String, ByVal strDBPath As String)
        Dim strExe As String
        Dim strArgs As String
10:     On Error GoTo ErrHandler
20:     strExe = IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location), STATISTICS_APP & ".exe")
30:     strArgs = Replace(CStr(blnAppointmentMode) & "|" & strAdmin & "|" & CStr(objGlobalSettings.GeneralSettings.GetValue("tpoTaskDurationInfoSource", VariantType.Integer) = 0) & "|" & EncodeValue(strDBPath), " ", "*")
40:     If Type.GetType("Mono.Runtime") IsNot Nothing Then
50:         Process.Start("mono", """" & strExe & """ """ & strArgs & """")
60:     Else
70:         Process.Start(strExe, strArgs)
80:     End If
        Exit Sub
ErrHandler:
90:     subGlobalErrorHandler(Err, Erl, "Main.StartStatistics", strExe)
    End Sub

End Module
