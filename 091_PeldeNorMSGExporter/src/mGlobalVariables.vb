''' <summary>
''' Holds the add-in's shared state, constants and helpers: the settings object, Outlook version, a
''' stop flag, the folder-monitoring collections and the file-naming choices. IsExplorerWindow
''' reports whether the active Outlook window is a browsing window. subEnd tears that shared state
''' down at shutdown. fNZ turns database nulls and unusable values into defaults of a requested
''' type.
''' </summary>
Public Module mGlobalVariables
    Public Const TOOLBARNAME As String = "PeldeNor MSG Exporter for Outlook"
    Public objGlobalSettings As cSettings
    Public intSettingID As Integer
    Public Const APP_CODE = "MEO"
    Public fSilent As New frmSilent
    Public intOutlookVersion As Integer = 0
    Public blnStopProcessing As Boolean = False
    Public blnMultipleItemsMode As Boolean
    Public GlobalUniqueAttachmentFolderPath As String
    Public Const LINE_BREAK = "[SEP]"
    Public objAddinInstance As Object

    ''for folder monitoring
    Public colFolderMonitors As Collection 'items are monitored folders
    Public colFolderOutputDays As Collection 'items are days of month for output

    Public LANG_PRECONFIGURED_BY_ADMIN As String = "[Preconfigured settings by Administrator]"

    Public Const APP_TITLE = "PeldeNor MSG Exporter"
    Public Const HELPCHM = "MSGExporterHelp.pdf"

    ''' <summary>
    ''' Each member has an explicit value from 0 to 9, so inserting or reordering members does not
    ''' shift existing codes.
    ''' </summary>
    Public Enum FileNamingOptions
        ReceivedDataPlusSubject = 0
        ReceivedDataPlusSender = 1
        AutoIncrementatlNumber = 2
        RandomNumber = 3
        SubjectOnly = 4
        CurrentTimePlusSubject = 5
        CurrentTimePlusSender = 6
        ReceivedDataPlusSenderSubject = 7
        SenderPlusSubject = 8
        CurrentTimePlusSenderSubject = 9
    End Enum

    ''' <summary>
    ''' Errors are swallowed, so if reading the active window fails or there is none, the default
    ''' False is returned; an Inspector gives False, and an ExplorerClass or any other type gives
    ''' True.
    ''' </summary>
    Function IsExplorerWindow() As Boolean
10:
20:
30:     On Error Resume Next

        Dim appActive As Object, strType As String

40:     appActive = oua.ActiveWindow
50:     If (Not (appActive Is Nothing)) Then
60:         strType = Trim(TypeName(appActive))
70:         Select Case strType

                Case "ExplorerClass"
80:                 IsExplorerWindow = True
90:
                Case "Inspector"
100:                IsExplorerWindow = False
110:
                Case Else
                    'ignore but treat as explorer
120:                IsExplorerWindow = True
130:
            End Select
140:
        End If
150:    Err.Clear()
160:    appActive = Nothing
    End Function

    ''' <summary>
    ''' Resume Next lets every release step run even if an earlier one fails; collections are
    ''' emptied before their references are dropped, and the Outlook and Redemption sessions are
    ''' shut down near the end.
    ''' </summary>
    Public Sub subEnd()
10:     On Error Resume Next

20:     fPopupMessage = Nothing
30:     fSilent = Nothing

40:     If colFolderMonitors IsNot Nothing Then colFolderMonitors.Clear()
70:     colFolderMonitors = Nothing

80:     If colFolderOutputDays IsNot Nothing Then colFolderOutputDays.Clear()
110:    colFolderOutputDays = Nothing

120:    objAddinInstance = Nothing

130:    StopAutomatedMonitoring()
140:    objGlobalSettings = Nothing

150:    subKillOutlookObjects()
160:    subShutdownRedemption()
        subShutdownRdoSession()
170:    RedemptionLoaded = Nothing
180:    Err.Clear()
    End Sub

    Public Function fNZ(varValue As Object, _
                        Optional ByVal intDataType As VariantType = vbChar) As Object
        '---- return  a -safe- value in the required datatype
10:     On Error GoTo PROC_ERR

20:     Select Case intDataType
            Case vbChar, vbString
30:             If IsDBNull(varValue) Then
40:                 fNZ = ""
50:
                Else
60:                 fNZ = CStr(varValue)
70:
                End If
80:
            ' A numeric value is returned as given, not converted: "12" comes back as the string
            ' "12", while "abc" becomes 0; the reassignment does not reach the caller because the
            ' argument is passed ByVal.
            Case vbInteger, vbLong, VariantType.Short, vbDouble, vbCurrency, vbDecimal, vbByte
90:             If IsDBNull(varValue) Then
100:                fNZ = 0
110:
                Else
120:                If (Not IsNumeric(varValue)) Then
130:                    varValue = 0
140:
                    End If
150:                fNZ = varValue
160:
                End If
170:
            Case vbDate
180:
                ' Left unassigned, so a DBNull date yields the default Date, 1 January of year 1.
                Dim dDate As Date
190:            If IsDBNull(varValue) Then
200:                fNZ = dDate
210:
                Else
220:                If IsDate(varValue) Then
230:                    fNZ = CDate(varValue)
240:
                    Else
                        fNZ = GetCuluturedDate(varValue)
250:
260:
                    End If
270:
                End If
280:
            ' The Resume Next below replaces PROC_ERR for this branch, so a failed CBool, as on
            ' "maybe", gives False instead of being logged.
            Case vbBoolean
290:            If IsDBNull(varValue) Then
300:                fNZ = False
310:
                Else
320:                On Error Resume Next
330:                fNZ = CBool(varValue)
340:                If Err.Number <> 0 Then
350:                    Err.Clear()
360:                    fNZ = False
370:
                    End If
380:
                End If
390:
        End Select

400:    Exit Function
' Logs through subGlobalErrorHandler and returns whatever fNZ held, Nothing if unset; a type not
' listed in the Select also returns Nothing.
PROC_ERR:
410:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DB.NullSafeValue")
    End Function

End Module
