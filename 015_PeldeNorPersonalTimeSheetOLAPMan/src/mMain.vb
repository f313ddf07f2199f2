' Main is started with a pipe-separated command line that chooses appointment or task mode and
' supplies the current user's name and email. It loads settings, checks that every field in the
' matching Outlook-to-SharePoint mapping is set, and then rebuilds a local Access file.
' GetDataToDB builds the view-field list with GetAllFieldsXML and the query with
' GetAllItemQueryCAML, fetches the list items through fncReturnAllDataFromList, and passes them to
' subFillDataToDB. The shared blnAppointmentMode flag selects both the mapping set and the
' database file name. objMySettings must be read before GetDataToDB runs.
Imports PeldeNor.PersonalTimeSheetOLAPManager.mDBCode
Imports System.Runtime.CompilerServices
Imports System.Net
Imports PeldeNor.PersonalTimeSheetCommonSP
Imports PeldeNor.PersonalTimeSheetCommonSP.cMappings
Imports PeldeNor.PersonalTimeSheetCommonSP.modErrorHandling
Imports PeldeNor.PersonalTimeSheetCommonSP.mGlobalVariables
Imports PeldeNor.PersonalTimeSheetCommonSP.mOutlookCode
Imports PeldeNor.PersonalTimeSheetCommonSP.cSharePointConnection
Imports PeldeNor.PersonalTimeSheetCommonSP.mSharePoint
Imports PeldeNor.PersonalTimeSheetCommonSP.mCommonCodes
Imports PeldeNor.PersonalTimeSheetCommonSP.mCommonSubs
Imports PeldeNor.PersonalTimeSheetCommonSP.mRedemption
Imports PeldeNor.PersonalTimeSheetCommonSP.cMapping
Imports Microsoft.SharePoint.Client
Imports System.Net.ServicePointManager

Module mMain
    ''' <summary>
    ''' Set while GetDataToDB is working, so a call that arrives during that time returns at once.
    ''' </summary>
    Public blnProcessing As Boolean
    Public Const TOOLBARNAME As String = "Personal TimeSeet OLAP Manager"
  
    Sub Main()
10:     On Error GoTo ErrHandler

60:     Application.EnableVisualStyles()
70:     showProgressDialog()
80:     blnAppointmentMode = True
    
        Dim strParam As String
90:     strParam = Command()
100:    If strParam = "" Then
110:        MsgBox("This tool is not designed to be run directly! Please run it from the Personal TimeSeet menu in Outlook.", vbCritical + vbOKOnly, TOOLBARNAME)
120:        subEnd()
        End If
  
140:    strParam = Replace(strParam, "*", " ")
        ' Asterisks are turned into spaces before the split, so "True|A*B|c" gives the parts
        ' "True", "A B" and "c". Part 0 must convert to a Boolean; if any of the three parts is
        ' missing, the error goes to ErrHandler.
        Dim arrCommand

150:    arrCommand = Split(strParam, "|")

160:    blnAppointmentMode = arrCommand(0)
180:    strCurrentUserName = DecodeValue(fNZ(arrCommand(1), VariantType.Char, False))
190:    strCurrentUserEmail = DecodeValue(fNZ(arrCommand(2), VariantType.Char, False))
    
200:    Bit64App = IsOutlook64Bit()
        ' Falls back to "0" when the registry has no stored value.
        intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")
    
210:    objMySettings = New cMySettings
220:    objMySettings.ReadSettings(True)

        'Force connection to SharePoint over TLS protocol
        System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        ' A non-empty list of unmapped fields for the current mode jumps straight to subEnd, so no
        ' database file is touched.
        Dim strUnMappedFields As String
  
300:    If Not blnAppointmentMode Then
310:        strUnMappedFields = UnMappedFields(objMySettings.MappingTasks)
320:        If strUnMappedFields <> "" Then
330:            subSendMessage("Statistics cannot proceed because mapping between Outlook Task and SharePoint list is incomplete!" & vbNewLine & vbNewLine & "Go to 'Personal TimeSheet > SharePoint Mapping - Task Fields' to configure and map fields between Outlook tasks and a SharePoint list")
340:            GoTo subEnd
            End If

        Else
380:        strUnMappedFields = UnMappedFields(objMySettings.MappingAppointments)
390:        If strUnMappedFields <> "" Then
400:            subSendMessage("Statistics cannot proceed because mapping between Outlook Appointment and SharePoint list is incomplete!" & vbNewLine & vbNewLine & "Go to 'Personal TimeSheet > SharePoint Mapping - Appointment Fields' to configure and map fields between Outlook appointments and a SharePoint list")
410:            GoTo subEnd
            End If

        End If

450:    EndProgressDialog()
460:    GetDataToDB()

480:    EndProgressDialog()
' Reached both after a normal run and after a failed mapping check.
subEnd:
490:    subEnd()
    
500:    Exit Sub
ErrHandler:
510:    subGlobalErrorHandler(Err, Erl, "Main", "")
    End Sub

    ''' <summary>
    ''' Deletes the mode's .mdb file, copies a fresh one in its place, and then fills it with every
    ''' list item while a progress form is shown. Because of this, each run replaces the earlier
    ''' data rather than adding to it.
    ''' </summary>
    Private Sub GetDataToDB()
10:     On Error GoTo ErrHandler

50:     If blnProcessing Then Exit Sub
60:     blnProcessing = True

70:     If blnAppointmentMode Then
80:         strFullAccessFilePathOLAP = fncClearEndSlash(getLocalOLAPDB) & "\PersonalTimeSheetSPAppointment.mdb"
        Else
100:        strFullAccessFilePathOLAP = fncClearEndSlash(getLocalOLAPDB) & "\PersonalTimeSheetSPTask.mdb"
        End If

120:    If strFullAccessFilePathOLAP = "" Then
            Exit Sub
        End If

        ' The old file must be removed first, because fncCopyNewOLAP_MDBToFile writes to the same
        ' path.
        If My.Computer.FileSystem.FileExists(strFullAccessFilePathOLAP) Then
130:        My.Computer.FileSystem.DeleteFile(strFullAccessFilePathOLAP)
        End If

150:    If Not fncCopyNewOLAP_MDBToFile(strFullAccessFilePathOLAP) Then
160:        Exit Sub
        End If

180:    Dim viewXMLFieldsList As List(Of String) = GetAllFieldsXML()

190:    Dim frmOLAPManager As New frmOLAPManager
200:    frmOLAPManager.pb.Visible = True
210:    frmOLAPManager.lblProgressMain.Text = "Please wait... retrieving items from the list"
220:    frmOLAPManager.pb.Maximum = 10
230:    frmOLAPManager.pb.Value = 4
240:    frmOLAPManager.Show()

250:    Dim dicData As New Dictionary(Of String, cData)
        ' The query matches ID > 0, which selects every item in the list.
        Dim strListFilterCommand As String
260:    strListFilterCommand = GetAllItemQueryCAML()
270:    dicData = fncReturnAllDataFromList(viewXMLFieldsList, strListFilterCommand)

280:    subFillDataToDB(dicData, frmOLAPManager.pb, frmOLAPManager.lblProgressMain)

290:    dicData.Clear()
300:    frmOLAPManager.Close()
310:    frmOLAPManager.Dispose()

320:    blnProcessing = False

330:    Exit Sub
ErrHandler:
340:    subGlobalErrorHandler(Err, Erl, "fMain.GetDataToDB", "")
    End Sub

    ''' <summary>
    ''' Uses "*" in place of double quotes while building the string and swaps them back at the end.
    ''' The result is &lt;Query&gt;&lt;Where&gt;&lt;Gt&gt;&lt;FieldRef Name="ID"/&gt;&lt;Value Type
    ''' ="Counter"&gt;0&lt;/Value&gt;&lt;/Gt&gt;&lt;/Where&gt;&lt;/Query&gt;.
    ''' </summary>
    Public Function GetAllItemQueryCAML() As String
10:     On Error GoTo ErrHandler

        Dim strQuerytXML As String

150:    strQuerytXML = "<Query><Where><Gt>"
160:    strQuerytXML &= "<FieldRef Name=*ID*/>"
170:    strQuerytXML &= "<Value Type =*Counter*>0</Value>"
180:    strQuerytXML &= "</Gt></Where></Query>"

250:    strQuerytXML = Replace(strQuerytXML, "*", """")

260:    Return strQuerytXML
ErrHandler:
280:    subGlobalErrorHandler(Err, Erl, "fMain.GetAllItemQueryCAML", "")
    End Function

    ''' <summary>
    ''' Connects through the shared objSharePoint object and loads the items with GetListItems2.
    ''' Each item is wrapped in a cData, keyed by its position in the returned order. The dictionary
    ''' comes back empty when there is no connection, when the call fails, or when it returns no
    ''' items.
    ''' </summary>
    Private Function fncReturnAllDataFromList(ViewFields As List(Of String), strQueryXML As String) As Dictionary(Of String, cData)
10:     On Error GoTo ErrHandler
  
20:     Dim objItemList As List(Of ListItem) = Nothing

        Dim dicFoundData As Dictionary(Of String, cData)
30:     dicFoundData = New Dictionary(Of String, cData)

        ' Starts at 0 and goes up before each Add, so the first item gets key "1", the second "2",
        ' and so on. Every key is therefore new and the ContainsKey test never skips an item.
        Dim inti As Integer = 0
        Dim objData As cData
        Dim blnMoreItems As Boolean
        Dim blnSuccess As Boolean

80:     objSharePoint = New cSharePointConnection()

90:     AssignSharePointPathAndName(objSharePoint)
100:    ConnectToSharePointListCommonCode()

110:    If Not objSharePoint Is Nothing Then
120:        objItemList = objSharePoint.GetListItems2(ViewFields, strQueryXML, blnSuccess, blnMoreItems)
  
130:        If blnSuccess Then
140:            If Not objItemList Is Nothing Then
150:                If objItemList.Count > 0 Then
160:                    For Each objItem As ListItem In objItemList
170:                        inti += 1
180:                        objData = New cData
190:                        objData.FromSharePointListItem(objItem)
200:                        If Not dicFoundData.ContainsKey(inti) Then
210:                            dicFoundData.Add(inti, objData)
                            End If
      
                        Next
                    End If
                End If
            End If
        End If
280:    objItemList = Nothing

290:    Return dicFoundData
ErrHandler:
310:    subGlobalErrorHandler(Err, Erl, "fncReturnAllDataFromList", "")
    End Function

    ''' <summary>
    ''' Counts the mappings whose SharePointField equals the given name. It returns True only when
    ''' the count is 2 or more; for example, two Outlook fields both mapped to "Title" give i = 2,
    ''' which is True. Otherwise it keeps the default False.
    ''' </summary>
    Public Function IsMappedMultipleFields(strSharePointField As String, objMappings As cMappings) As Boolean
10:     On Error GoTo ErrHandler

        Dim i As Integer

        Dim objMapping As cMapping

40:     For Each objMapping In objMappings.dicList.Values
50:         If objMapping.SharePointField = strSharePointField Then
60:             i = i + 1
            End If
        Next

90:     If i > 1 Then
100:        IsMappedMultipleFields = True
        End If

120:    Exit Function
ErrHandler:
130:    subGlobalErrorHandler(Err, Erl, "mSharePoint.IsMappedMultipleFields", "")
    End Function
  
    ''' <summary>
    ''' Puts "ID" first, then the SharePoint field for each mapping, and ends with "Created" and
    ''' "Author". It skips Body and HTMLBody mappings, and any SharePoint field used by more than
    ''' one mapping. For example, Subject-&gt;Title, Start-&gt;EventDate and Body-&gt;Notes give ID,
    ''' Title, EventDate, Created, Author.
    ''' </summary>
    Private Function GetAllFieldsXML() As List(Of String)
10:     Dim fields As New List(Of String)
    
80:     On Error GoTo ErrHandler

        Dim objMapping As cMapping
        Dim objMappings As cMappings

90:     If blnAppointmentMode Then
100:        objMappings = objMySettings.MappingAppointments
        Else
120:        objMappings = objMySettings.MappingTasks
        End If

140:    fields.Add("ID")

150:    For Each objMapping In objMappings.dicList.Values
160:        If objMapping.OutlookField <> "Body" And objMapping.OutlookField <> "HTMLBody" And Not IsMappedMultipleFields(objMapping.SharePointField, objMappings) Then
170:            fields.Add(objMappings.GetSharePointField(objMapping.OutlookField))
            End If
        Next

200:    fields.Add("Created")
        fields.Add("Author")

210:    Return fields
ErrHandler:
230:    subGlobalErrorHandler(Err, Erl, "Main.GetAllFieldsXML", "")
    End Function
  
    ''' <summary>
    ''' Returns the text after the first "#", so "12;#Name" gives "Name". When there is no "#",
    ''' InStr returns 0 and the whole string comes back unchanged.
    ''' </summary>
    Function fncClearUserNumber(strUserName As String) As String
        Dim iNum As Integer

  
        iNum = InStr(1, strUserName, "#")
  
        fncClearUserNumber = Mid(strUserName, iNum + 1)

    End Function

    ''' <summary>
    ''' Reverses EncodeParameterFriendly: "My*_*Docs" becomes "My Docs".
    ''' </summary>
    Public Function DecodeParameterFriendly(strRawPath As String) As String
        DecodeParameterFriendly = Replace(strRawPath, "*_*", " ")
    End Function

    ''' <summary>
    ''' Swaps each space for "*_*", so "My Docs" becomes "My*_*Docs".
    ''' </summary>
    Public Function EncodeParameterFriendly(strDBPath As String) As String
        EncodeParameterFriendly = Replace(strDBPath, " ", "*_*")
    End Function

    ''' <summary>
    ''' Changes backslashes to "*" and lowercases the result, so "C:\Data" becomes "c:*data".
    ''' </summary>
    Public Function EncodeFolderPath(strPath As String) As String
        EncodeFolderPath = LCase(Replace(strPath, "\", "*"))
    End Function
  
End Module
