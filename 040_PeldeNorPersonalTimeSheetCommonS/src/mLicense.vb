''' <summary>
''' Keeps the application's licence state in public module variables and derives it from a small XML
''' record held by objMySettings. WriteLicenseXML serialises the current fields into a tblReg/Data
''' element with license, key, user and dateactivated children. ReadLicenseXML reads the same
''' positions back and, as a side effect, fills the key, email and activation-date variables. The
''' license text is built by fncBuildRegText from the installation folder's creation date,
''' optionally followed by a date stamp. fncGetTrialDaysRemaining compares the stored text with
''' candidates for each recent day, and subGetLicense turns that count into blnRegistered and
''' blnEval, opening the licence dialog when the trial has lapsed.
''' </summary>
Public Module mLicense

    'Public licensing variables
    Public blnRegistered As Boolean
    ''' <summary>
    ''' True while a trial is running or the product is registered; IsTrialOver reports True only
    ''' when this and blnRegistered are both False.
    ''' </summary>
    Public blnEval As Boolean
    Public strLicensedKey As String
    Public strRegisteredEmail As String
    Public strDateActivated As String
    ''' <summary>
    ''' Holds the last result of fncGetTrialDaysRemaining: -1 for registered, 0 for lapsed,
    ''' otherwise the days left.
    ''' </summary>
    Public intRemainingdays As Integer
    Public IsExtendedTrial As Boolean
    ''' <summary>
    ''' Length of the normal trial; intExtendedTrialDays is used instead when the registered email
    ''' equals either of two fixed values, compared case-insensitively.
    ''' </summary>
    Public Const intTotalTrialDays As Integer = 30
    Public Const intExtendedTrialDays As Integer = 15

    Public Function IsTrialOver() As Boolean

        If blnRegistered = False And blnEval = False Then
            IsTrialOver = True
        Else
            IsTrialOver = False
        End If

    End Function

    ''' <summary>
    ''' Builds year-month-day with hyphens, padding month and day through fncTwoDigits; month 3 and
    ''' day 7 become "-03-07" after the year.
    ''' </summary>
    Public Function fncISODate(ByVal dteDate As Date) As String
        Dim strDate As String

        ' Year returns an Integer, which is converted implicitly to text on assignment.
        strDate = Year(dteDate)

        strDate = strDate & "-" & fncTwoDigits(DatePart("m", dteDate))

        strDate = strDate & "-" & fncTwoDigits(DatePart("d", dteDate))

        fncISODate = strDate

    End Function

    ''' <summary>
    ''' Adds a leading "0" only to one-character input; empty or longer text is returned unchanged.
    ''' </summary>
    Public Function fncTwoDigits(ByVal strNumber As String) As String

        If Len(strNumber) = 1 Then
            fncTwoDigits = "0" & strNumber
        Else
            fncTwoDigits = strNumber
        End If

    End Function

    ''' <summary>
    ''' Returns the license text from the first child of the first Data element and sets
    ''' strLicensedKey, IsExtendedTrial, strRegisteredEmail and strDateActivated from the second,
    ''' third and fourth children.
    ''' </summary>
    Public Function ReadLicenseXML() As String

        Dim strLicense As String = ""
        Dim objXML As System.Xml.XmlDocument
        Dim strXml As String
        Dim objNode As System.Xml.XmlNode
        Dim objNodeList As System.Xml.XmlNodeList

10:     On Error GoTo ReadLicenseXML_Error

20:     If objMySettings Is Nothing Then
            ' The function value has not been assigned at this point, so the caller receives
            ' Nothing; Trim in fncGetTrialDaysRemaining treats that as an empty string.
            Exit Function
        End If

30:     strXml = objMySettings.strLicenseXML

40:     objXML = New System.Xml.XmlDocument

        ' Switches to resume-next so a load failure can be tested through Err.Number instead of
        ' jumping to the handler.
        On Error Resume Next

50:     objXML.LoadXml(strXml)

        If Err.Number = 5 Then  ' occurs when loadXml is passed empty string

            ' Leaves before any node is read, so the module variables keep their previous values.
            Exit Function

        End If

60:     objNodeList = objXML.GetElementsByTagName("Data")

70:     If Not objNodeList Is Nothing Then
80:         If objNodeList.Count > 0 Then

90:             objNode = objNodeList.Item(0).ChildNodes.Item(0).ChildNodes(0)
100:            If Not objNode Is Nothing Then
                    ' Children are read by position, not by name, so they depend on the license,
                    ' key, user, dateactivated order that WriteLicenseXML writes.
                    strLicense = objNode.InnerText
                End If
120:            objNode = objNodeList.Item(0).ChildNodes.Item(1).ChildNodes(0)
130:            If Not objNode Is Nothing Then
140:                strLicensedKey = objNode.InnerText
                    'check if the reg key is for extended trial
150:                If Right(strLicensedKey, 2) = "DX" Then
170:                    IsExtendedTrial = True
240:                Else
250:                    IsExtendedTrial = False
270:                End If
280:            End If
290:            objNode = objNodeList.Item(0).ChildNodes.Item(2).ChildNodes(0)
300:            If Not objNode Is Nothing Then
                    strRegisteredEmail = objNode.InnerText
                End If
310:            On Error Resume Next
320:            objNode = objNodeList.Item(0).ChildNodes.Item(3).ChildNodes(0)

330:            If Not objNode Is Nothing Then
                    ' The fourth child is read under resume-next, so a record with only three
                    ' children leaves strDateActivated as it was.
                    strDateActivated = objNode.InnerText
                End If
340:        End If

350:    End If

370:    objXML = Nothing
380:    objNodeList = Nothing
390:    objNode = Nothing

110:    Return strLicense
400:    Exit Function
ReadLicenseXML_Error:

410:    Call subGlobalErrorHandler(Err, Erl, "License.ReadLicenseXML", "")

    End Function

    ''' <summary>
    ''' Builds a fresh document from strTrialReg plus the current strLicensedKey, strRegisteredEmail
    ''' and strDateActivated, so those must be set before the call; IsExtendedTrial is recomputed
    ''' from the key's last two characters.
    ''' </summary>
    Public Function WriteLicenseXML(ByVal strTrialReg As String) As Boolean

        Dim objNode As Xml.XmlNode
        Dim objListNode As Xml.XmlNode
        Dim objXML As Xml.XmlDocument
        Dim objTrial As Xml.XmlElement

10:     On Error GoTo WriteLicenseXML_Error

40:     IsExtendedTrial = False
50:     objXML = New System.Xml.XmlDocument
60:     objTrial = objXML.CreateElement("tblReg")
70:     objListNode = objTrial.AppendChild(objXML.CreateElement("Data"))
80:     objNode = objListNode.AppendChild(objXML.CreateElement("license"))
90:     objNode.InnerText = strTrialReg
100:    objNode = objListNode.AppendChild(objXML.CreateElement("key"))
110:    objNode.InnerText = strLicensedKey
120:    If strLicensedKey <> "" Then
130:        If Right(strLicensedKey, 2) = "DX" Then
150:            IsExtendedTrial = True
220:        Else
230:            IsExtendedTrial = False
250:        End If
260:    End If
270:    objNode = objListNode.AppendChild(objXML.CreateElement("user"))
280:    objNode.InnerText = strRegisteredEmail
290:    objNode = objListNode.AppendChild(objXML.CreateElement("dateactivated"))
300:    objNode.InnerText = strDateActivated

310:    objXML.AppendChild(objTrial)

        ' The check comes after the document is built, so without settings nothing is stored, but
        ' IsExtendedTrial has still been updated.
        If objMySettings Is Nothing Then
            Exit Function
        End If

320:    objMySettings.WriteRegLicense(objXML.InnerXml)

330:    objXML = Nothing
340:    objTrial = Nothing
350:    objListNode = Nothing
360:    objNode = Nothing

370:    Exit Function
WriteLicenseXML_Error:
380:    Call subGlobalErrorHandler(Err, Erl, "License.WriteLicenseXML", "")

    End Function

    ''' <summary>
    ''' Writes a dated trial record. A normal trial is dated from the installation folder's creation
    ''' date and an extended one from today, and fncGetTrialDaysRemaining counts the period from
    ''' that date.
    ''' </summary>
    Public Sub subMarkItem(Optional ByVal blnExtendedTrialKey As Boolean = False)

10:     On Error GoTo subMarkItem_Error
20:     Dim strRegText As String

30:     If blnExtendedTrialKey = False Then
40:         strRegText = fncBuildRegText(fncGetUniqueString, mFileHandling.GetCuluturedDate(fncISODate(GetInstallationFolderCreationDate())))
50:     Else
            ' for an extended trial key the period is calculated from the current date
60:         strRegText = fncBuildRegText(fncGetUniqueString, mFileHandling.GetCuluturedDate(fncISODate(Now)))
70:     End If

80:     WriteLicenseXML(strRegText)

90:     Exit Sub
subMarkItem_Error:

100:    Call subGlobalErrorHandler(Err, Erl, "License.TagItem", "")

    End Sub

    ''' <summary>
    ''' Prepends a fixed product title to a fixed marker, the unique string and, when dteDate's year
    ''' is after 1950, its ISO date. An omitted date stays at year 1, so the date part is skipped;
    ''' fncGetTrialDaysRemaining treats that undated text as registered.
    ''' </summary>
    Public Function fncBuildRegText(ByVal strUniqueString As String, Optional ByVal dteDate As Date = Nothing) As String

        Dim strRegText As String
10:     On Error Resume Next

20:     strRegText = "PTS.v1O257;" & strUniqueString & ";"

30:     If (Year(dteDate) > 1950) Then
40:         strRegText = strRegText & fncISODate(dteDate)
50:     End If

60:     strRegText = "Personal TimeSheet for Outlook" & strRegText

70:     fncBuildRegText = strRegText

80:     Err.Clear()

90:     Exit Function

100:    Call subGlobalErrorHandler(Err, Erl, "License.Initialize", "")

    End Function

    ''' <summary>
    ''' The unique string is the ISO form of the application folder's creation date, so it stays the
    ''' same while that folder exists unchanged.
    ''' </summary>
    Public Function fncGetUniqueString() As String

        fncGetUniqueString = fncISODate(GetInstallationFolderCreationDate())

    End Function

    ''' <summary>
    ''' Errors are swallowed and no value is returned on failure, so a missing directory yields the
    ''' default DateTime.
    ''' </summary>
    Public Function GetInstallationFolderCreationDate() As DateTime

10:     On Error Resume Next

20:     Dim objDirectory As System.IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(GetAppFolderPath())

30:     If objDirectory Is Nothing = False Then
40:         Return objDirectory.CreationTime
50:     End If

60:     Err.Clear()

    End Function

    ''' <summary>
    ''' Stamps strDateActivated with today's ISO date. It then stores the undated text that marks a
    ''' registered copy or, for an extended-trial key, a record dated today through subMarkItem.
    ''' </summary>
    Public Function SaveLicenseToSettingsFile(Optional ByVal blnExtendedTrialKey As Boolean = False) As Boolean

        Dim strRegText As String

10:     On Error GoTo SaveLicenseToSettings_Error

20:     strDateActivated = fncISODate(Now)

30:     If Not blnExtendedTrialKey Then

40:         strRegText = fncBuildRegText(fncGetUniqueString, Nothing)
50:         SaveLicenseToSettingsFile = WriteLicenseXML(strRegText)

60:     Else
70:         subMarkItem(blnExtendedTrialKey)
80:     End If

90:     Exit Function
SaveLicenseToSettings_Error:
100:    Call subGlobalErrorHandler(Err, Erl, "License.SaveLicenseToSettings", "")
    End Function

    ''' <summary>
    ''' An exact match with the undated text gives -1. Otherwise each day from today back
    ''' intLicenseDays days is tried. With 30 days, a record stamped 5 days ago matches at intDays =
    ''' 5 and gives 25. A record stamped earlier, or any text that never matches, lets the loop
    ''' finish with intDays = 31 and gives 0.
    ''' </summary>
    Public Function fncGetTrialDaysRemaining() As Integer

10:     Dim strUniqueString As String
20:     Dim strLicense As String
30:     Dim intDays As Integer
40:     Dim intLicenseDays As Integer
50:     Dim newKey As String
60:     Dim newDate As String
70:     Dim intResult As Integer
80:     On Error GoTo fncGetTrialDaysRemaining_Error

90:     strLicense = ReadLicenseXML()

110:    If LCase(strRegisteredEmail) = "demo@peldenor.com" Or
            LCase(strRegisteredEmail) = "extendedtrial@peldenor.com" Then
120:        intLicenseDays = intExtendedTrialDays
130:    Else
140:        intLicenseDays = intTotalTrialDays
150:    End If

160:    strUniqueString = fncGetUniqueString()

170:    newKey = fncBuildRegText(strUniqueString)

180:    If Trim(newKey) <> Trim(strLicense) Then
190:        For intDays = 0 To intLicenseDays
200:            newDate = fncBuildRegText(strUniqueString, DateAdd("d", -intDays, Now))

210:            If newDate = strLicense Then
220:                Exit For
                End If

240:        Next

250:        If intDays = intLicenseDays + 1 Then
260:            intResult = 0
270:        Else
280:            intResult = intLicenseDays - intDays
290:        End If
300:    Else
310:        intResult = -1
320:    End If

330:    Return intResult
' Reached only on error; the unassigned function value makes the result 0, which subGetLicense
' handles as a lapsed trial.
fncGetTrialDaysRemaining_Error:
350:    Call subGlobalErrorHandler(Err, Erl, "License.Apply", "")
    End Function

    ''' <summary>
    ''' Resets both flags and then sets them from the day count. It returns True for a registered
    ''' copy or a running trial, and it prompts through fncRegisterNow only when the trial has
    ''' lapsed and blnPrompt is True.
    ''' </summary>
    Public Function subGetLicense(Optional blnPrompt As Boolean = True) As Boolean

10:     Dim strMessage As String
20:     Dim blnTryingToExpire As Boolean
30:     Dim blnResult As Boolean
40:     On Error GoTo subGetLicense_Error

        ' initialize
50:     blnRegistered = False
60:     blnEval = False
70:     blnTryingToExpire = False
80:     intRemainingdays = fncGetTrialDaysRemaining()

90:     strMessage = "Unregistered version! Personal TimeSheet Common Library!"
        ' is it registered?

100:    Select Case intRemainingdays ' days left in trial
            ' The stored text equals the undated registration text.
            Case -1
110:            blnRegistered = True
120:            blnResult = True
130:            blnEval = True

140:        Case 0
150:            strMessage = strMessage & vbCrLf & "The trial period has lapsed! You need to register to use this application further!"
160:            blnTryingToExpire = True
170:            blnEval = False

180:        Case Is > 0

190:            blnEval = True
200:            blnResult = True

210:    End Select

        ' already registered? done
220:    If blnRegistered = False Then
230:        If blnEval = False Then
240:            If blnPrompt = True Then
                    ' The dialog can change the module flags, and fncRegisterNow reports whether
                    ' either flag is set after it closes.
                    blnEval = fncRegisterNow()
                End If
250:            If blnEval = False And blnTryingToExpire = True Then
260:                blnResult = False
270:            End If
280:        End If
290:    End If

300:    Return blnResult
subGetLicense_Error:

320:    Call subGlobalErrorHandler(Err, Erl, "License.LoadLicense", "")
    End Function

    ''' <summary>
    ''' Shows fLicense modally and reads blnRegistered and blnEval afterwards, so the form must set
    ''' one of them for the result to be True; on error the result is False.
    ''' </summary>
    Public Function fncRegisterNow() As Boolean

10:     On Error GoTo subRegisterNow_Error

20:     Dim frmNewLicense As fLicense
30:     frmNewLicense = New fLicense
40:     Dim blnResult As Boolean

50:     frmNewLicense.ShowDialog()

60:     blnResult = blnRegistered Or blnEval

70:     Return blnResult
subRegisterNow_Error:

90:     Err.Clear()

    End Function

End Module
