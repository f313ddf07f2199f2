Public Module mErrorHandling
    ' This module contains the following functions and subs:
    ' subGlobalErrorHandler
    '
    ' subGlobalErrorHandler(strErrorDescription, intErrorNumber, intErrorLine, strSubRoutine)
    ' This sub displays the error report dialog

    Dim fErrorReport As New frmErrorReport
    Public strErrorMessage As String
    Dim oua = Nothing

    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, _
    ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)

10:
20:     On Error GoTo ErrorHandler

30:     Err.Clear()

        ' Report Important Details
40:     Dim strReport As String = "PDF Converter Automation Service: " & fncAppVersion() & vbNewLine
50:     strReport = strReport & "At Line: " & CStr(intErrorLine) & vbNewLine
60:     strReport = strReport & "In Function: " & strSubRoutine & vbNewLine
70:     strReport = strReport & "Source: " & Err.Source & vbNewLine
80:     strReport = strReport & "Exception Number: " & CStr(intErrorNumber) & vbNewLine
90:     strReport = strReport & "Exception Description: " & strErrorDescription & vbNewLine
100:    strReport = strReport & "OS:" & My.Computer.Info.OSVersion & " (" & _
            My.Computer.Info.OSPlatform & ")" & vbNewLine
110:    strReport = strReport & "Module Version: " & fncAppVersion() & vbNewLine & vbNewLine

120:    With fErrorReport
130:        .lblBuild.Text = "Build " & fncAppVersion()
140:        .lblTitle.Text = "PDF Converter Automation Service"
150:        .txtReport.Text = strReport
160:        .ShowDialog()
170:    End With

ExitHere:
180:    Exit Sub

ErrorHandler:
190:    Err.Clear()
200:    Resume ExitHere

    End Sub

    Public Sub subGlobalErrorHandler(ByVal strToSend As String)
10:     On Error GoTo ErrorHandler
20:     Dim strMessage As String = strToSend
30:     strMessage = Replace(strMessage, "[APP_VERSION]", fncAppVersion())

40:     With fErrorReport
50:         .lblBuild.Text = "Build " & fncAppVersion()
60:         .lblTitle.Text = "PDF Converter Automation Service"
70:         .txtReport.Text = strMessage
80:         .ShowDialog()
90:     End With
ExitHere:
100:    Exit Sub
ErrorHandler:
110:    Err.Clear()
120:    Resume ExitHere
    End Sub

    Public Sub subOpenEmail(ByVal strToSend As String)

10:     Dim mailItem As Object
20:     On Error Resume Next

30:     subGetOutlook()

40:     If Not oua Is Nothing Then

            ' This function will open the mailer and fetch the built email
            ' As our error Log works with the outlook only, oua needs to be an
            ' instance of the outlook

50:         mailItem = oua.CreateItem(0)
60:         With mailItem
70:             .To = "error@vendor.example"
80:             .[Subject] = "Exception: PDF Converter Automation Service " & fncAppVersion()
90:             .Body = strToSend
100:            On Error Resume Next
110:            .Save()
120:            .Display()
140:        End With

150:        If Err.Number <> 0 Then
160:            MsgBox("Failed to send error email using Outlook", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "PDF Converter Automation Service")
170:        End If

180:    End If

190:    mailItem = Nothing

    End Sub

    Public Function fileVersionLong() As Long
        Return Replace(fncAppVersion(), ".", "")
    End Function

    Public Function fncAppVersion() As String
        Return String.Format("{0}", My.Application.Info.Version.ToString)
    End Function

    Public Function fileVersion() As String
        Return String.Format("Version {0}", My.Application.Info.Version.ToString)
    End Function

    Public Sub subGetOutlook(Optional olDefaultFolder As Integer = 6)

10:     On Error Resume Next

20:     If oua Is Nothing Then

30:         oua = GetObject(, "Outlook.Application")
40:         If oua Is Nothing Then

50:             oua = CreateObject("Outlook.Application.17")
60:             If oua Is Nothing Then

70:                 oua = CreateObject("Outlook.Application.16") ' Outlook 2016
80:                 If oua Is Nothing Then

90:                     oua = CreateObject("Outlook.Application.15") ' Outlook 2013
100:                    If oua Is Nothing Then

110:                        oua = CreateObject("Outlook.Application.14") ' Outlook 2010
120:                        If oua Is Nothing Then

130:                            oua = CreateObject("Outlook.Application.12") ' Outlook 2007
140:                            If oua Is Nothing Then

150:                                oua = CreateObject("Outlook.Application.11") ' Outlook 2003
160:                                If oua Is Nothing Then

170:                                    oua = CreateObject("Outlook.Application.10") ' Outlook XP
180:                                    If oua Is Nothing Then

190:                                        oua = CreateObject("Outlook.Application.9") ' Outlook 2000
200:                                        If oua Is Nothing Then

210:                                            oua = CreateObject("Outlook.Application") ' Just get default version of outlook
220:                                            If oua Is Nothing Then

230:                                            End If

240:                                        End If
250:                                    End If
260:                                End If
270:                            End If
280:                        End If
290:                    End If
300:                End If
310:            End If
320:        End If
360:    End If

460:    Err.Clear()

    End Sub

End Module

Public Module mHelper

    Public Function GetAppFolderPath() As String

10:     On Error GoTo ErrorHandler

        Dim strTemp As String
20:     strTemp = System.Reflection.Assembly.GetExecutingAssembly.CodeBase
30:     strTemp = Replace(strTemp, "file:///", "")
40:     strTemp = Replace(strTemp, "/", "\")
50:     strTemp = fncGetFolderPath(strTemp)
60:     GetAppFolderPath = strTemp

        Exit Function
ErrorHandler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetAppFolderPath")
    End Function

    Public Function fncGetFolderPath(ByVal strFilePath As String) As String

10:
20:     On Error Resume Next

        ' Declare local variables
        Dim intLength As Integer
        Dim intCount As Integer

        ' First determine the length of the string so we don't
        ' go past the edge of the string
30:     intLength = Len(strFilePath)

        ' Next loop through the string until we find the last backslash
        For intCount = intLength To 0 Step -1
40:         If Mid(strFilePath, intCount, 1) = "\" Then
                ' This is the end of the string we want to return so exit the loop
50:             Exit For
60:         End If
70:     Next intCount

        ' Return the string to this point
80:     Err.Clear()

90:     fncGetFolderPath = Left(strFilePath, intCount)

    End Function

    Public Function fNZ(ByVal varValue As Object, _
        Optional ByVal intDataType As VariantType = VariantType.Char) As Object
        ' This function accepts a value and tests it for DBNull.
        ' If the value is DBNull the function returns "", 0, False,
        ' or an empty date depending on the value of intDataType.

10:     On Error GoTo ErrorHandler

        ' Use the variant type to ensure that
        ' no problems occur when comparing the varValue.
        ' The compare methods fail if the types are different.
20:     Select Case intDataType
            Case vbString, VariantType.Char
30:             If IsDBNull(varValue) Then
40:                 fNZ = ""
50:             Else
60:                 fNZ = CStr(varValue)
70:             End If

80:         Case VariantType.Short, vbInteger, vbDouble, vbLong, vbCurrency, vbDecimal, vbByte
90:             If IsDBNull(varValue) Then
100:                fNZ = 0
110:            Else
120:                If Not IsNumeric(varValue) Then
130:                    varValue = 0
140:                End If
150:                fNZ = varValue
160:            End If

170:        Case vbDate
180:            Dim mydate As Date
190:            If IsDBNull(varValue) Then
200:                fNZ = mydate
210:            Else

220:                If IsDate(varValue) Then
230:                    fNZ = CDate(varValue)
240:                Else
                        fNZ = GetCuluturedDate(varValue)
250:
260:                End If
270:            End If

280:        Case vbBoolean
290:            If IsDBNull(varValue) Then
300:                fNZ = False
310:            Else
                    ' We want to check data type
320:                On Error Resume Next
330:                fNZ = CBool(varValue)
340:                If Err.Number <> 0 Then
350:                    Err.Clear()
360:                    fNZ = False
370:                End If
380:            End If

390:    End Select

400:    Exit Function
ErrorHandler:
410:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DB.NullSafeValue")
    End Function

    Public Function GetCuluturedDate(ByVal strDateString As String) As Date
10:     On Error GoTo ErrorHandler
20:     Dim strFormatTime As String
        Dim strFormatDate As String
        Dim DateTimeStr As String

30:     If strDateString = "" Then
            Exit Function
        End If

        Dim time As DateTime
40:     On Error Resume Next

50:     time = CDate(strDateString)
60:     If Err.Number <> 0 Then
70:         Err.Clear()
80:         On Error GoTo ErrorHandler

90:         '' strFormat .NET Format
100:        '' Month: \b\ The digits 1 through 12 correspond to the twelve months of the year.
            '' slash(/) dep Date Separator separates the month number, day number, and year number.
            '' Day: \b\ The digits 1 through 31 correspond to the days of the month.
            '' Year: \b\ The year, from 0 through 9999.
            '' The day number immediately follows the slash (/) following the month number.
            '' \b\ represents none zero digits

110:        '' The year number immediately follows the slash (/) following the day number.

120:        strFormatDate = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern

130:        If strFormatDate = "" Then
                strFormatDate = "M/d/yyyy"
            End If

            '' strFormatTime
            '' h:  The hour, using a 12 - hour clock from 1 To 12.
            '' m:  The minute, from 0 through 59.
            '' s:  The second, from 0 through 59.
            '' t:  The A.M. / P.M. designator: A for A.M., P for P.M.
140:        strFormatTime = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern

150:        If strFormatTime = "" Then
                strFormatTime = "h:mm:ss tt"
            End If
160:        DateTimeStr = strFormatDate & " " & strFormatTime
170:        On Error Resume Next
180:        time = DateTime.ParseExact(strDateString, DateTimeStr, System.Globalization.DateTimeFormatInfo.InvariantInfo)
190:        If Err.Number <> 0 Then
200:            Err.Clear()
210:            On Error GoTo ErrorHandler
220:            time = DateTime.ParseExact(strDateString, strFormatDate, System.Globalization.DateTimeFormatInfo.InvariantInfo)
230:        End If
240:    End If
250:    Return time

260:    Exit Function
ErrorHandler:
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileHandling.GetCuluturedDate")
    End Function

    Public Function GetExtensionNameWithoutDotFromFileName(ByVal strFileName As String) As String
10:     On Error GoTo ErrorHandler

20:     Dim strResult As String = ""
30:     Dim lngPos As Long
50:     lngPos = InStrRev(strFileName, ".")
        If lngPos > 0 Then
60:         strResult = Microsoft.VisualBasic.Right$(strFileName, Len(strFileName) - lngPos)
70:     End If
90:     Return strResult

        Exit Function
ErrorHandler:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetExtensionNameWithoutDotFromFileName")
    End Function

    Public Function fncGetFileName(ByVal strFullPath As String) As String
10:     On Error GoTo ErrorHandler

20:     Dim intCount As Integer

30:     Dim strFile As String = "", intStrLen As Integer
40:     intStrLen = Len(strFullPath)

        For intCount = intStrLen To 1 Step -1
50:         If Mid(strFullPath, intCount, 1) = "\" Or Mid(strFullPath, intCount, 1) = "/" Then
60:             strFile = Mid(strFullPath, intCount + 1)
70:             Exit For
            End If
90:     Next intCount

100:    Return strFile

        Exit Function
ErrorHandler:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.fncGetFileName")
    End Function

    Public Sub ExecuteShell(ByVal strFileorURL As String)
10:     On Error Resume Next
20:     Call Process.Start(strFileorURL)
30:     Err.Clear()
    End Sub


End Module
