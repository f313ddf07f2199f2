''' <summary>
''' Keeps the program's trial and registration state in shared module fields and derives that state
''' from a license XML string held by objGlobalSettings. A registration text is built from fixed
''' constants, a string taken from the installation folder's creation date and an optional ISO date.
''' WriteLicenseXML stores that text with the key, user and activation date, and ReadLicenseXML
''' reads them back into the shared fields. fncGetTrialDaysRemaining compares the stored text with
''' texts rebuilt for each day back from today, and subGetLicense turns the resulting count into
''' blnRegistered and blnEval, possibly showing the registration dialog.
''' </summary>
Public Module mLicense
    Public blnEnterpriseLicense As Boolean = False
    Public blnRegistered As Boolean
    Public blnEval As Boolean
    Public strLicensedKey As String
    Public strRegisteredEmail As String
    Public strDateActivated As String
    ''' <summary>
    ''' Holds the last fncGetTrialDaysRemaining result as stored by subGetLicense: -1 when
    ''' registered, 0 when no trial days are left, otherwise the days remaining.
    ''' </summary>
    Public intRemainingdays As Integer
    Public IsExtendedTrial As Boolean
    Public IsEnterpriseLicense As Boolean
    ''' <summary>
    ''' Used as the trial length instead of intTotalTrialDays when the registered email matches one
    ''' of two fixed addresses.
    ''' </summary>
    Public Const intExtendedTrialDays As Integer = 15
    Public Const intTotalTrialDays As Integer = 30

    Public Const LANG_FREE_EDITION     As String           = "TRIAL EDITION"
    Public Const LANG_REGISTERED_EDITION As String = "REGISTERED EDITION"

    Public Function IsTrialOver() As Boolean
        'Check if trial is over and return True/False
        'IF IsTrialOver() then do something, e.g. bail out of the function
        Dim blnTrialOver As Boolean = False

        ' subGetLicense resets both flags before recomputing them, and passing True lets it open
        ' the registration dialog when the trial has ended.
        subGetLicense(True)

        ' A registered license also sets blnEval, so only a case with neither flag set counts as
        ' over.
        If blnRegistered = False And blnEval = False Then
            blnTrialOver = True
        Else
            blnTrialOver = False
        End If

        Return blnTrialOver
    End Function

    ''' <summary>
    ''' Builds year-month-day joined by dashes, padding month and day; month 3 and day 5 give
    ''' "-03-05" after the year.
    ''' </summary>
    Public Function fncISODate(ByVal dteDate As Date) As String

        Dim strDate As String

        strDate = Year(dteDate)
        strDate = strDate & "-" & fncTwoDigits(DatePart("m", dteDate))
        strDate = strDate & "-" & fncTwoDigits(DatePart("d", dteDate))

        fncISODate = strDate

    End Function


    ''' <summary>
    ''' Pads only one-character input, so "7" becomes "07", "12" is unchanged and an empty string
    ''' stays empty.
    ''' </summary>
    Public Function fncTwoDigits(ByVal strNumber As String) As String

        If Len(strNumber) = 1 Then
            fncTwoDigits = "0" & strNumber
        Else
            fncTwoDigits = strNumber
        End If

    End Function

    ''' <summary>
    ''' Returns the license text and, as side effects, fills strLicensedKey, IsExtendedTrial,
    ''' strRegisteredEmail and strDateActivated; the children are read by position in the order
    ''' WriteLicenseXML writes them.
    ''' </summary>
    Public Function ReadLicenseXML() As String
        'Read the lic XML file and extract the software license text values and assign to the variables, strLicText
10:
        On Error GoTo ErrorHandler

20:
        ' Leaving here returns Nothing and leaves the shared fields unchanged.
        If objGlobalSettings Is Nothing Then Exit Function

30:
        Dim strLicenseXML As String = objGlobalSettings.strLicenseXML

40:
        Dim objRecords As Xml.XmlDocument
        objRecords = New Xml.XmlDocument
        Dim objNode As Xml.XmlNode

        ' From here errors no longer reach ErrorHandler, so a failing statement is skipped and
        ' execution continues.
        On Error Resume Next
50:
        objRecords.LoadXml(strLicenseXML)
        ' Only error number 5 aborts with Nothing; any other error number lets the code continue.
        If Err.Number = 5 Then
            Exit Function
        End If

60:
        Dim colNodes As Xml.XmlNodeList
        colNodes = objRecords.GetElementsByTagName("Data")

70:
        If Not colNodes Is Nothing Then

80:
            If colNodes.Count > 0 Then

90:
                ' The element's first child is its text node; XmlNodeList.Item returns Nothing for
                ' an index out of range, so an empty element leaves objNode Nothing, which the
                ' checks below handle.
                objNode = colNodes.Item(0).ChildNodes.Item(0).ChildNodes(0)

                Dim strText As String = ""

100:
                If Not objNode Is Nothing Then
                    strText = objNode.InnerText
                End If

110:
                ' The return value is set before the other fields are read, so a later failure
                ' still returns the license text.
                ReadLicenseXML = strText

120:
                objNode = colNodes.Item(0).ChildNodes.Item(1).ChildNodes(0)

130:
                If Not objNode Is Nothing Then

140:
                    strLicensedKey = objNode.InnerText

150:
                    ' A key ending in "DX" marks an extended trial, so "ABCDX" sets the flag and
                    ' "ABCD" clears it.
                    If Microsoft.VisualBasic.Right(strLicensedKey, 2) = "DX" Then
170:
                        IsExtendedTrial = True

240:
                    Else
250:
                        IsExtendedTrial = False
270:
                    End If
280:
                End If

290:
                objNode = colNodes.Item(0).ChildNodes.Item(2).ChildNodes(0)

300:
                If Not objNode Is Nothing Then
                    strRegisteredEmail = objNode.InnerText
                End If

310:
                On Error Resume Next

320:
                objNode = colNodes.Item(0).ChildNodes.Item(3).ChildNodes(0)

330:
                If Not objNode Is Nothing Then
                    strDateActivated = objNode.InnerText
                End If

340:
            End If
350:
        End If

370:
        objRecords = Nothing
380:
        colNodes = Nothing
390:
        objNode = Nothing

400:
        Exit Function
ErrorHandler:
410:
        ' Erl reports the numeric label last passed, which is why the lines carry labels; after
        ' the handler the function returns Nothing.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.ReadLicenseXML")

    End Function

    ''' <summary>
    ''' Builds tblReg/Data with license, key, user and dateactivated children, in the order
    ''' ReadLicenseXML reads them, from the argument and the shared fields. It returns True only
    ''' after the text is handed to WriteRegLicense.
    ''' </summary>
    Public Function WriteLicenseXML(strTrialReg As String) As Boolean
        'Replace the values in the license XMLand save license to the installation DB
10:
        On Error GoTo ErrorHandler

40:
        ' Reset first so an empty key leaves IsExtendedTrial False.
        IsExtendedTrial = False
50:
        Dim objRecords As New Xml.XmlDocument

60:
        Dim objRoot As Xml.XmlElement
        objRoot = objRecords.CreateElement("tblReg")

70:
        Dim objParent As Xml.XmlNode
        Dim objNode As Xml.XmlNode

        objParent = objRoot.AppendChild(objRecords.CreateElement("Data"))

80:
        objNode = objParent.AppendChild(objRecords.CreateElement("license"))
90:
        objNode.InnerText = strTrialReg

100:
        objNode = objParent.AppendChild(objRecords.CreateElement("key"))
110:
        objNode.InnerText = strLicensedKey
120:
        If strLicensedKey <> "" Then

130:
            If Microsoft.VisualBasic.Right(strLicensedKey, 2) = "DX" Then
150:
                IsExtendedTrial = True

220:
            Else
230:
                IsExtendedTrial = False
250:
            End If

260:
        End If

270:
        objNode = objParent.AppendChild(objRecords.CreateElement("user"))
280:
        objNode.InnerText = strRegisteredEmail

290:
        objNode = objParent.AppendChild(objRecords.CreateElement("dateactivated"))
300:
        objNode.InnerText = strDateActivated

310:
        ' The root is attached only after its children are built; InnerXml of the document is what
        ' gets stored.
        Call objRecords.AppendChild(objRoot)

        ' Without settings nothing is stored and the function returns False.
        If objGlobalSettings Is Nothing Then Exit Function

320:
        objGlobalSettings.WriteRegLicense(objRecords.InnerXml)

330:
        objRecords = Nothing

340:
        objRoot = Nothing
350:
        objParent = Nothing
360:
        objNode = Nothing


        Return True

' Reached only on error, after which the function returns False.
ErrorHandler:
380:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.WriteLicenseXML")

    End Function

    ''' <summary>
    ''' Stores a dated registration text, which fncGetTrialDaysRemaining reads as a trial whose
    ''' countdown starts on that date.
    ''' </summary>
    Public Function subMarkItem(Optional blnExtendedTrialKey As Boolean = False) As Boolean
10:
        On Error GoTo ErrorHandler
20:

30:
        Dim strRegText As String

        If blnExtendedTrialKey = False Then
40:
            ' Without the flag the trial is dated from the installation folder's creation date;
            ' the date passes through fncISODate and GetCuluturedDate before fncBuildRegText
            ' formats it.
            strRegText = fncBuildRegText(fncGetUniqueString, GetCuluturedDate(fncISODate(GetInstallationFolderCreationDate)))
50:
        Else
60:
            ' With the flag the countdown restarts from today.
            strRegText = fncBuildRegText(fncGetUniqueString, GetCuluturedDate(fncISODate(Now)))
70:
        End If

80:
        Return WriteLicenseXML(strRegText)

ErrorHandler:
100:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.TagItem")

    End Function
    ''' <summary>
    ''' Produces REG_TEXT &amp; REG_NO &amp; ";" &amp; unique &amp; ";" with an optional ISO date at
    ''' the end; unique "U" and no date give the constants followed by ";U;".
    ''' </summary>
    Public Function fncBuildRegText(strUniqueString As String, Optional dteDate As Date = Nothing) As String
10:
        'create a regtext using the string passed as argument and current date
        Dim strRegText As String = ""
20:
        ' Errors are skipped rather than handled, so ErrorHandler is never reached.
        On Error Resume Next
30:

40:

60:
        Const REG_NO      As String = "FPW.v24110"
70:
        Const REG_TEXT   As String = "PDF Converter for Windows"
80:
        strRegText = REG_NO & ";" & strUniqueString & ";"

90:
        ' The default Date has year 1, so calls without a date get the undated form that
        ' fncGetTrialDaysRemaining treats as registered.
        If Year(dteDate) > 1950 Then
100:
            strRegText = strRegText & fncISODate(dteDate)
110:
        End If
120:
        strRegText = REG_TEXT & strRegText

300:
        Return strRegText
310:
        Err.Clear()
320:
        Exit Function
ErrorHandler:
330:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.Initialize")

    End Function

    ''' <summary>
    ''' Gives the same value on every call as long as the installation folder's creation time is
    ''' unchanged.
    ''' </summary>
    Public Function fncGetUniqueString() As String
        'A unique ID for the user.
        fncGetUniqueString = fncISODate(GetInstallationFolderCreationDate())
    End Function

    ''' <summary>
    ''' If the folder information cannot be read, the default Date (year 1) is returned, which
    ''' fncISODate turns into "1-01-01".
    ''' </summary>
    Public Function GetInstallationFolderCreationDate() As Date
10:
        On Error Resume Next
20:
        Dim di_Installation As System.IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(GetAppFolderPath)
30:
        If Not di_Installation Is Nothing Then
40:
            GetInstallationFolderCreationDate = di_Installation.CreationTime
50:
        End If
60:
        Err.Clear()

    End Function

    ''' <summary>
    ''' Records today as the activation date before writing.
    ''' </summary>
    Public Function SaveLicenseToSettingsFile(Optional blnExtendedTrialKey As Boolean = False) As Boolean
10:
        On Error GoTo ErrorHandler
20:
        strDateActivated = fncISODate(Now)
30:
        If blnExtendedTrialKey = False Then
40:
            ' No date is passed, so the stored text is the undated form that
            ' fncGetTrialDaysRemaining reports as -1.
            Dim strRegText As String = fncBuildRegText(fncGetUniqueString)
50:
            SaveLicenseToSettingsFile = WriteLicenseXML(strRegText)
60:
        Else
70:
            ' The result of subMarkItem is not assigned, so in this branch the function returns
            ' False.
            subMarkItem(blnExtendedTrialKey)
80:
        End If
90:
        Exit Function
ErrorHandler:
100:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.SaveLicenseToSettings")

    End Function


    ''' <summary>
    ''' Returns -1 when the stored text equals the undated text, otherwise searches each day from
    ''' today back to intTrialDays days ago for a dated match. With 30 trial days and a text dated
    ''' 10 days ago, the loop stops at 10 and 20 is returned.
    ''' </summary>
    Public Function fncGetTrialDaysRemaining() As Integer
        'check if on regtext 'n days' have been exceeded
10:
        On Error GoTo ErrorHandler

        Dim strCurrentRegText As String

        Dim strUniqueString As String
        Dim strTempRegText As String

        Dim intDaysLeft As Integer  'n=days left in eval, -1=registered, 0=none left

        Dim intTrialDays As Integer = 0

        'check if default or 15 day extended trial key
20:
        ' strRegisteredEmail comes from an earlier ReadLicenseXML call, since this check runs
        ' before the read below.
        If LCase(strRegisteredEmail) = "demo@peldenor.example" Or LCase(strRegisteredEmail) = "extendedtrial@peldenor.example" Then
30:
            intTrialDays = intExtendedTrialDays
40:
        Else
50:
            intTrialDays = intTotalTrialDays
60:
        End If

90:
        strCurrentRegText = ReadLicenseXML()
70:
        strUniqueString = fncGetUniqueString()
80:
        strTempRegText = fncBuildRegText(strUniqueString)
100:
        ' Only this comparison trims spaces; the loop below compares exactly.
        If Trim(strTempRegText) <> Trim(strCurrentRegText) Then
            Dim intOldDateCountdownPeriod As Integer

110:
            For intOldDateCountdownPeriod = 0 To intTrialDays
120:
                ' DateAdd keeps the time of day, but fncISODate drops it, so only the calendar
                ' date matters.
                strTempRegText = fncBuildRegText(strUniqueString, DateAdd("d", -intOldDateCountdownPeriod, Now())) 'USE DATEADD function, not DateDiff
130:
                If strTempRegText = strCurrentRegText Then
140:
                    Exit For
                End If 'key found
160:
            Next
170:
            ' When the loop finishes without Exit For, the counter ends at intTrialDays + 1, for
            ' example 31 with a 30-day trial.
            If intOldDateCountdownPeriod = intTrialDays + 1 Then
                'not found, no time left on trial
180:
                intDaysLeft = 0
190:
            Else
                'found
200:
                intDaysLeft = intTrialDays - intOldDateCountdownPeriod
210:
            End If

220:
        Else
230:
            intDaysLeft = -1 'registered
240:
        End If

        Return intDaysLeft

' After an error the function returns 0, which callers treat as an ended trial.
ErrorHandler:
260:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.Apply")

    End Function

    ''' <summary>
    ''' Maps the day count to the flags: -1 sets both blnRegistered and blnEval, any positive count
    ''' sets blnEval, and both return True. A count of 0 marks the trial expired and returns False
    ''' unless the dialog changes that; any other negative value leaves both flags False.
    ''' </summary>
    Public Function subGetLicense(Optional blnPromptToRegister As Boolean = True) As Boolean
10:
        On Error GoTo ErrorHandler
30:
        blnRegistered = False
40:
        blnEval = False
50:
        Dim blnExpired As Boolean = False

80:
        intRemainingdays = fncGetTrialDaysRemaining()
90:
        Dim strMsg = LNGUNREG & " PeldeNor PDF Organizer!"

100:
        Select Case intRemainingdays
            Case -1
110:
                blnRegistered = True
120:
                subGetLicense = True
130:
                blnEval = True
140:

            Case 0
150:
                strMsg = strMsg & vbNewLine & LNGTRIALENDED
160:
                blnExpired = True
170:
                blnEval = False
180:

            Case Is > 0
190:
                blnEval = True
200:
                subGetLicense = True
210:

        End Select

220:
        If blnRegistered = False Then
230:
            If blnEval = False Then
240:
                ' Only an ended trial reaches this line, and the dialog's outcome is read back
                ' through the shared flags.
                If blnPromptToRegister Then blnEval = fncRegisterNow()
                'any menu items that need registration need to validate if trial is over
250:
                If blnEval = False And blnExpired Then
260:
                    subGetLicense = False
270:
                End If
280:
            End If
290:
        End If

        Exit Function
ErrorHandler:
310:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.LoadLicense")

    End Function


    ''' <summary>
    ''' The result is read from the shared flags after the dialog closes, so whatever the dialog
    ''' sets on them decides it; an error returns False.
    ''' </summary>
    Public Function fncRegisterNow() As Boolean
        'load the reg dialog
10:
        On Error GoTo ErrorHandler
20:
        Dim ofLicense As New fLicense
        ofLicense.ShowDialog()

        'return true if trial is ongoing
30:
        Return blnRegistered Or blnEval

ErrorHandler:
70:
        Err.Clear()

    End Function

    Public Sub PopupMessage(ByVal strMsg As String)
        'msg box which pops up on top of other windows
10:
        On Error GoTo ErrorHandler
        MsgBox(strMsg, MsgBoxStyle.Information, "PeldeNor PDF Organizer")
150:
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.PopupMessage")

    End Sub

    Public Sub subCheckSupportSubscription(strEmail As String, strKey As String)
        'show support subscriptions for the appropriate type of software
10:
        On Error GoTo ErrorHandler
20:
        Dim strEditionCommand As String
        strEditionCommand = ""
40:
        ' "PRO" is checked before "SU"; any other key, including an empty one, gets the third
        ' edition code.
        If Microsoft.VisualBasic.Right(strKey, 3) = "PRO" Then
50:
            strEditionCommand = "FPWPRO"
60:
        ElseIf Microsoft.VisualBasic.Right(strKey, 2) = "SU" Then
70:
            strEditionCommand = "FPW"
80:
        Else
90:
            strEditionCommand = "FPWEL"
100:
        End If

240:
        Dim strUrl As String = "https://www.peldenor.example/help/AppSupportSubscription.php?App=" & strEditionCommand

250:
        ' Email and key are added only when both are non-empty, and EscapeDataString keeps
        ' characters such as "@" or "&" from breaking the query.
        If strEmail <> "" And strKey <> "" Then
260:
            strUrl = "https://www.peldenor.example/help/AppSupportSubscription.php?App=" & strEditionCommand & "&Email=" & Uri.EscapeDataString(strEmail) & "&Key=" & Uri.EscapeDataString(strKey)
270:
        End If

280:
        ' The assembled address is passed to ExecuteShell with an empty second argument.
        ExecuteShell(strUrl, "")

290:
        Exit Sub
ErrorHandler:
300:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.ShowSupportSubscription2")

    End Sub


End Module
