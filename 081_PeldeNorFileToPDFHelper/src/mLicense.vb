Imports System.Diagnostics.Process
Imports System.IO
Imports System.Xml
Imports Microsoft.Win32

Public Module mLicense

    Public blnEnterpriseLicense As Boolean = False
    Public blnRegistered As Boolean, blnEval As Boolean
    Public strLicensedKey As String
    Public strRegisteredEmail As String
    Public strDateActivated As String
    Public IsExtendedTrial As Boolean

    Public IsEnterpriseLicense As Boolean

    Public Const intExtendedTrialDays = 15,
    intTotalTrialDays = 30

    Public Function IsTrialOver() As Boolean
        If blnRegistered = False And blnEval = False Then
            IsTrialOver = True
        Else
            IsTrialOver = False
        End If
    End Function

    Public Function fncISODate(ByVal dteDate As Date) As String
        Dim strDate
        strDate = CStr(Year(dteDate))
        strDate = strDate & "-" & fncTwoDigits(DatePart("m", dteDate))
        strDate = strDate & "-" & fncTwoDigits(DatePart("d", dteDate))
        fncISODate = strDate
    End Function

    Public Function fncTwoDigits(ByVal strNumber As String) As String
        If Len(strNumber) = 1 Then
            fncTwoDigits = "0" & strNumber
        Else
            fncTwoDigits = strNumber
        End If
    End Function

    Public Function ReadLicenseXML() As String

10:     On Error GoTo ErrorHandler

        ' Check if the settings object has been declared
20:     If objGlobalSettings Is Nothing Then
            Exit Function
        End If

        Dim strData As String = "", strXML As String
30:     strXML = objGlobalSettings.strLicenseXML

40:     Dim objXMLDoc As New XmlDocument
        Dim objXMLNode As XmlNode
        Dim XMLNodeList As XmlNodeList

        On Error Resume Next
50:     objXMLDoc.LoadXml(strXML)

        If Err.Number = 5 Then
            Exit Function
        End If

60:     XMLNodeList = objXMLDoc.GetElementsByTagName("Data")

70:     If XMLNodeList Is Nothing Then
            Exit Function
        Else
80:         If XMLNodeList.Count > 0 Then

90:             objXMLNode = XMLNodeList.Item(0).ChildNodes.Item(0).ChildNodes.Item(0)
100:            If Not objXMLNode Is Nothing Then
                    strData = objXMLNode.InnerText
                End If

110:            ReadLicenseXML = strData

120:            objXMLNode = XMLNodeList.Item(0).ChildNodes.Item(1).ChildNodes.Item(0)
130:            If Not objXMLNode Is Nothing Then
140:                strLicensedKey = objXMLNode.InnerText
                    ' Check for Extended Trial Key
150:                If Right(strLicensedKey, 2) = "DX" Then
170:                    IsExtendedTrial = True
240:                Else
250:                    IsExtendedTrial = False
270:                End If
280:            End If

290:            objXMLNode = XMLNodeList.Item(0).ChildNodes.Item(2).ChildNodes.Item(0)
300:            If Not objXMLNode Is Nothing Then
                    strRegisteredEmail = objXMLNode.InnerText
                End If

310:            On Error Resume Next
320:            objXMLNode = XMLNodeList.Item(0).ChildNodes.Item(3).ChildNodes.Item(0)
330:            If Not objXMLNode Is Nothing Then
                    strDateActivated = objXMLNode.InnerText
                End If

340:        End If
350:    End If

370:    objXMLDoc = Nothing
380:    XMLNodeList = Nothing
390:    objXMLNode = Nothing

400:    Exit Function

ErrorHandler:
410:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.ReadLicenseXML")

    End Function

    Public Function fncBuildRegText(ByVal strUniqueString As String, Optional ByVal dteDate As Date = Nothing) As String
10:     On Error Resume Next
20:     Dim strTest As String = "FPW.v24110;" & strUniqueString & ";"
30:     If Year(dteDate) > 1950 Then
40:         strTest = strTest & fncISODate(dteDate)
50:     End If
60:     strTest = "PDF Converter for Windows" & strTest
70:     Return strTest
80:     Err.Clear()
90:     Exit Function
ErrorHandler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.Initialize")
    End Function

    Public Function fncGetUniqueString() As String
        fncGetUniqueString = fncISODate(GetInstallationFolderCreationDate())
    End Function

    Public Function GetInstallationFolderCreationDate() As Date
10:     On Error Resume Next
20:     Dim objDirInfo As IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(GetAppFolderPath)
30:     If objDirInfo IsNot Nothing Then
40:         GetInstallationFolderCreationDate = objDirInfo.CreationTime()
50:     End If
60:     Err.Clear()
        Exit Function
    End Function

    Public Function fncGetTrialDaysRemaining() As Integer

10:     On Error GoTo ErrorHandler

        Dim intTrialDays As Integer
20:     If LCase(strRegisteredEmail) = "demo@vendor.example" Or LCase(strRegisteredEmail) = "extendedtrial@vendor.example" Then
30:         intTrialDays = intExtendedTrialDays
40:     Else
50:         intTrialDays = intTotalTrialDays
60:     End If

        Dim i As Integer
        Dim strLookup As String
        Dim strDateBased As String
        Dim strInitial As String
        Dim intDays As Integer = 0

90:     Dim strLicense As String = ReadLicenseXML()
70:     Dim strUniqueString As String = fncGetUniqueString()

80:     strInitial = fncBuildRegText(strUniqueString)

100:    If Trim(strInitial) <> Trim(strLicense) Then

110:        For i = 0 To intTrialDays
120:            strLookup = fncBuildRegText(strUniqueString, DateAdd("d", -i, Now))
130:            If strLookup = strLicense Then
140:                Exit For
                End If
160:        Next

170:        If i = intTrialDays + 1 Then
180:            intDays = 0
190:        Else
200:            intDays = intTrialDays - i
210:        End If
220:    Else
230:        intDays = -1
240:    End If
        Return intDays

        Exit Function
ErrorHandler:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.Apply")
    End Function

    Public Function IsPersonalLicense() As Boolean

10:     On Error GoTo ErrorHandler

20:     Dim blnIsEnterprise As Boolean = False
40:     If Right(strLicensedKey, 2) = "SU" Then
50:         blnIsEnterprise = True
60:     End If
80:     Return blnIsEnterprise

        Exit Function
ErrorHandler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "IsPersonalLicense")
    End Function

    Public Function IsProfessionalLicense() As Boolean

10:     On Error GoTo ErrorHandler

20:     Dim blnIsEnterprise As Boolean = False
40:     If Right(strLicensedKey, 3) = "PRO" Then
50:         blnIsEnterprise = True
60:     End If
80:     Return blnIsEnterprise

        Exit Function
ErrorHandler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "IsProfessionalLicense")
    End Function

    ''' <summary>Days of the trial left, as the last subGetLicense found them.</summary>
    Public intRemainingdays As Integer

    ''' <summary>
    ''' Stores the licence text with the key, e-mail and activation date (encrypted by
    ''' cSettings.WriteRegLicense).
    ''' </summary>
    Public Function WriteLicenseXML(ByVal strTrialReg As String) As Boolean
10:     On Error GoTo L0
20:     IsExtendedTrial = (strLicensedKey <> "" AndAlso Right(strLicensedKey, 2) = "DX")

30:     Dim xmlDoc As New XmlDocument
40:     Dim rootElement As XmlElement = xmlDoc.CreateElement("tblReg")
50:     Dim detailsNode As XmlNode = rootElement.AppendChild(xmlDoc.CreateElement("Data"))
        Dim childNode As XmlNode
60:     childNode = detailsNode.AppendChild(xmlDoc.CreateElement("license"))
70:     childNode.InnerText = strTrialReg
80:     childNode = detailsNode.AppendChild(xmlDoc.CreateElement("key"))
90:     childNode.InnerText = strLicensedKey
100:    childNode = detailsNode.AppendChild(xmlDoc.CreateElement("user"))
110:    childNode.InnerText = strRegisteredEmail
120:    childNode = detailsNode.AppendChild(xmlDoc.CreateElement("dateactivated"))
130:    childNode.InnerText = strDateActivated
140:    xmlDoc.AppendChild(rootElement)

150:    If objGlobalSettings Is Nothing Then Return False
160:    objGlobalSettings.WriteRegLicense(xmlDoc.InnerXml)
170:    Return True
L0:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.WriteLicenseXML")
    End Function

    ''' <summary>
    ''' Starts the trial: the licence text carries the day the program was installed (the creation
    ''' date of its folder), or today for an extended trial key.
    ''' </summary>
    Public Function subMarkItem(Optional blnExtendedTrialKey As Boolean = False) As Boolean
10:     On Error GoTo L0
20:     Dim strTrialReg As String
30:     If blnExtendedTrialKey = False Then
40:         strTrialReg = fncBuildRegText(fncGetUniqueString, GetCuluturedDate(fncISODate(GetInstallationFolderCreationDate)))
50:     Else
60:         strTrialReg = fncBuildRegText(fncGetUniqueString, GetCuluturedDate(fncISODate(Now)))
70:     End If
80:     Return WriteLicenseXML(strTrialReg)
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.TagItem")
    End Function

    ''' <summary>
    ''' Reads the licence state: registered (-1 days), in trial (days left) or ended (0). With the
    ''' trial ended and blnPromptToRegister, the licence dialog is shown. Sets blnRegistered and
    ''' blnEval; returns whether the program may run.
    ''' </summary>
    Public Function subGetLicense(Optional ByVal blnPromptToRegister As Boolean = True) As Boolean
10:     On Error GoTo L0
        Dim blnTrialOver As Boolean = False
        Dim blnValid As Boolean = False

20:     blnRegistered = False
30:     blnEval = False
40:     intRemainingdays = fncGetTrialDaysRemaining()

50:     Select Case intRemainingdays
            Case -1
60:             blnRegistered = True
70:             blnValid = True
80:             blnEval = True
90:         Case 0
100:            blnTrialOver = True
110:            blnEval = False
120:        Case Is > 0
130:            blnEval = True
140:            blnValid = True
150:    End Select

160:    If blnRegistered = False AndAlso blnEval = False Then
170:        If blnPromptToRegister Then
180:            blnEval = fncRegisterNow()
190:        End If
200:        If blnEval = False And blnTrialOver Then
210:            blnValid = False
220:        End If
230:    End If

240:    IsEnterpriseLicense = blnRegistered AndAlso Not IsPersonalLicense() AndAlso Not IsProfessionalLicense()
250:    Return blnValid
L0:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.LoadLicense")
    End Function

    ''' <summary>Shows the licence dialog; True when the program may run afterwards.</summary>
    Public Function fncRegisterNow() As Boolean
10:     On Error GoTo L0
20:     Dim dlg As New fLicense
30:     dlg.ShowDialog()
40:     Return (blnEval Or blnRegistered)
L0:
50:     Err.Clear()
    End Function

End Module
