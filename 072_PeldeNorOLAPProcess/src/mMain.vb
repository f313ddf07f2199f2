' Exports the items of an Outlook folder named by an add-in, passed on the command line as
' "FromOutlook|store|folder|version". Main checks the prefix, starts a Redemption session,
' resolves the folder into mOutlookCode.oufCurrentFolder and calls subExportToDB. subExportToDB
' reads that shared folder's field list and message class from registry settings, queries the
' folder's MAPITable and loads each row into a cData keyed by its row counter. It then hands the
' dictionary to subFillDataToDB. Errors jump to labels that pass Err and the numeric line label
' (Erl) to subGlobalErrorHandler.
Imports PeldeNor.OLAP.Helper

Public Module mMain

    <STAThread>
    Public Sub Main()
10:     On Error GoTo L0

50:     Application.EnableVisualStyles()
60:     Application.DoEvents()

70:     Dim strAddinInfo As String = Command()

80:     Dim blnAddinMessage As Boolean = True
        mRedemption.blnAddinMode = False

90:     If strAddinInfo <> "" Then
            'FromOutlook|<Store ID>|<Folder ID>
100:        Dim arrMessage As Object = Split(strAddinInfo, "|") 'Value holds message string sent by addin

110:        If arrMessage(0) = "FromOutlook" Then
                'Start an instance of Redemption
                mRedemption.StartRdoSession()

160:            Dim strStoreID As String = arrMessage(1)
170:            Dim strFolderID As String = arrMessage(2)

                ' The command string needs at least four pipe-separated parts; with fewer, this
                ' index fails and control jumps to L0, so no export runs.
                mOutlookCode.intOutlookVersion = fNZ(arrMessage(3), VariantType.Integer)

180:            On Error Resume Next
190:            mOutlookCode.oufCurrentFolder = mRedemption.objRdoSession.GetFolderFromID(strStoreID, strFolderID)

200:            Err.Clear()
210:            On Error GoTo L0

250:            If Not (mOutlookCode.oufCurrentFolder Is Nothing) Then

260:                subExportToDB(mOutlookCode.oufCurrentFolder)

                End If
            Else
290:            blnAddinMessage = False
            End If
        Else
320:        blnAddinMessage = False
        End If

340:    subSendMessage(4)

350:    If Not blnAddinMessage Then
360:        MsgBox("This Statistical tool is designed to be run from Outlook Only!", MsgBoxStyle.Critical, "OLAP Statistics for Outlook")
        End If

380:    subEnd()
390:    Exit Sub
' Erl here is the numeric label of the failing statement, which is why the statements carry number
' labels.
L0:
400:    subGlobalErrorHandler(Err, Erl, "App.Main")
    End Sub

    ''' <summary>
    ''' Both settings are stored under the encoded folder path. With On Error Resume Next, a failed
    ''' read is skipped and the caller gets whatever value was already held, rather than an error.
    ''' </summary>
    Function ReadFieldsFromRegistry(ByVal strFolderPath As String, ByRef strMessageClass As String) As String
20:     On Error Resume Next

30:     Dim strFields As String = ReadSettingFromRegistry(EncodeFolderPath(strFolderPath), "Fields")

40:     strMessageClass = ReadSettingFromRegistry(EncodeFolderPath(strFolderPath), "MessageClass")

50:     Return strFields
    End Function

    ''' <summary>
    ''' The field list is looked up through mOutlookCode.oufCurrentFolder, not the parameter, so
    ''' Main must set that shared folder before calling this.
    ''' </summary>
    Sub subExportToDB(ByVal oufOutlookFolder As Object)
        'Declare Recordset
20:     Dim rs As Object = Nothing

30:     Dim rs2 As Object = Nothing

        'Create a dictionary to temporary hold the values.
40:     Dim dicData As Dictionary(Of String, cData) = New Dictionary(Of String, cData)

        ' The counter starts at 0 and is incremented before use, so three rows give keys "1", "2",
        ' "3" and progress values 1 to 3.
        Dim lngCt As Long

        'strFields - field list.
        Dim cofOutlookFields As cOutlookFields
        Dim strOutlookFields As String
80:     Dim strMessageClass As String = ""

        Dim strSQL As String

        ' A new cData is made for each row so each dictionary entry holds its own object.
        Dim objCurData As cData

        'strFolderPath - Outlook folder path.
        Dim strFolderPath As String

        'Create the Outlook Alert Form
110:    Dim ofrmOutlookAlert As New fOutlookAlert

120:    On Error GoTo L0

        ' The path is captured here because oufCurrentFolder is cleared before subFillDataToDB,
        ' which still needs it.
        strFolderPath = oufOutlookFolder.FolderPath

        'Get the MAPITable of the folder
130:    rs = oufOutlookFolder.Items.MAPITable

140:    If Not (rs Is Nothing) Then
150:        cofOutlookFields = New cOutlookFields
160:        strOutlookFields = ReadFieldsFromRegistry(mOutlookCode.oufCurrentFolder.FolderPath, strMessageClass)
170:        cofOutlookFields.FromString(strOutlookFields)

180:        If cofOutlookFields.dicList.Count > 0 Then
                'Display the Outlook Alert Form
190:            Application.DoEvents()
200:            Dim ofrmProgress As New fOutlookAlert
                With ofrmProgress
210:                .lblMessage.Text = "Retrieving items data from the selected outlook folder." & vbCrLf & "Please wait..."
220:                .cmdCancel.Visible = False
                    .TopMost = True
                    ' Show is non-modal, so the read loop keeps running while the form stays on
                    ' top; the DoEvents calls let it repaint.
                    .Show()
                End With


                'Build the SQL statement for the Outlook customer items.
250:            strSQL = cofOutlookFields.ToSQL()

260:            strSQL = "SELECT " & strSQL & " from Folder"

270:            On Error Resume Next
280:            rs2 = rs.ExecSQL(strSQL)
290:            Err.Clear()
300:            On Error GoTo L0

                'Loop trough the Outlook Customer items.
310:            If Not (rs2 Is Nothing) Then
                    ' If "SELECT <fields> from Folder" fails, the error is cleared and rs2 stays
                    ' Nothing, so this block is skipped and an empty dictionary is still passed
                    ' on.
                    With ofrmProgress
320:                    If rs2.RecordCount > 0 Then

330:                        .pb.Maximum = rs2.RecordCount
340:                        .pb.Minimum = 0
350:                        .pb.Visible = True
360:                        .cmdCancel.Visible = True

                            'Read each record from the outlook folder in the dictionary
380:                        Do While Not rs2.EOF

390:                            Application.DoEvents()
                                'End of application exit.
400:                            If mExportToDB.blnCancelProcessing Then
                                    ' The flag is tested after DoEvents, so a change made while
                                    ' events are processed is seen on the next row; rows already
                                    ' read are still passed on to subFillDataToDB.
                                    Exit Do
                                End If
                                'Increment counter for current record.
                                On Error Resume Next
410:                            lngCt = lngCt + 1
420:                            .pb.Value = lngCt
                                ' Errors from setting the progress value are ignored, so a counter
                                ' past Maximum doesn't stop the export.
                                Err.Clear()
430:                            On Error GoTo L0

                                'Generate the data dictionary from the recordset.
440:                            .lblMessage.Text = "Modelling the retrieved data." & vbCrLf & "Please wait..."

450:                            objCurData = New cData()

                                'Sub the record into a nice generic object
460:                            objCurData.FromRS(rs2, cofOutlookFields)

470:                            If Not dicData.ContainsKey(CStr(lngCt)) Then
480:                                dicData.Add(CStr(lngCt), objCurData)
                                End If

500:                            rs2.MoveNext()
                            Loop
                        End If
                    End With '.pb.maximum=...etc.
                End If 'rs2 is nothing

540:            objCurData = Nothing

550:            If Not (rs2 Is Nothing) Then
                    ' The recordset is closed and references released before the database fill
                    ' begins.
                    rs2.Close()
                End If
560:            rs2 = Nothing

570:            rs = Nothing
580:            mOutlookCode.oufCurrentFolder = Nothing

590:            subFillDataToDB(dicData, cofOutlookFields, ofrmOutlookAlert, strFolderPath)

600:            dicData = Nothing

610:            ofrmProgress.Close()
620:            ofrmProgress = Nothing
            End If 'cofOutlookFields.dicList.Count>0
        End If 'rs is nothing

650:    Exit Sub
L0:
660:    subGlobalErrorHandler(Err, Erl, "Main.subExportToDB")
    End Sub
End Module
