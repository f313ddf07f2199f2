Imports System.IO
Imports System.IO.Pipes

Namespace PeldeNor.OLAP.Helper
''' <summary>
''' Value, date, shell and process helpers shared by the OLAP add-in, process and viewer.
''' </summary>
Public Module mFileHandling

	''' <summary>The VariantType that fNZ reads as text.</summary>
	Public Const vbChar As VariantType = VariantType.Char

	''' <summary>
	''' Null-safe conversion: DBNull or Nothing gives "" for text, 0 for numbers, the empty date for
	''' dates and False for booleans; a non-numeric value asked for as a number gives 0.
	''' </summary>
	Public Function fNZ(ByVal varValue As Object, Optional ByVal intDataType As VariantType = VariantType.Char, Optional ByVal dbFormat As Boolean = False) As Object
10:		On Error GoTo L0
		Dim blnNull As Boolean = (varValue Is Nothing) OrElse IsDBNull(varValue)

20:		Select Case intDataType
			Case VariantType.String, VariantType.Char
30:				If blnNull Then Return ""
40:				Return CStr(varValue)
			Case VariantType.Integer, VariantType.Long, VariantType.Short, VariantType.Double, VariantType.Single, VariantType.Currency, VariantType.Decimal, VariantType.Byte
50:				If blnNull OrElse Not IsNumeric(varValue) Then Return 0
60:				Return varValue
			Case VariantType.Date
70:				If blnNull Then Return New Date
80:				If IsDate(varValue) Then Return CDate(varValue)
90:				Return GetCuluturedDate(CStr(varValue))
			Case VariantType.Boolean
100:			If blnNull Then Return False
110:			Return CBool(varValue)
		End Select
120:	If blnNull Then Return ""
130:	Return varValue
L0:
140:	subGlobalErrorHandler(Err, Erl, "mFileHandling.fNZ", "")
	End Function

	''' <summary>
	''' Reads a date written in the current culture's short date (and time) pattern, or in the
	''' invariant culture; an unreadable text gives the empty date.
	''' </summary>
	Public Function GetCuluturedDate(ByVal strDateString As String) As Date
		Dim dtResult As Date
10:		If Trim(strDateString) = "" Then Return dtResult
		Dim ci As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
20:		If Date.TryParse(strDateString, ci, Globalization.DateTimeStyles.AllowWhiteSpaces, dtResult) Then Return dtResult
30:		If Date.TryParseExact(strDateString, {ci.DateTimeFormat.ShortDatePattern & " " & ci.DateTimeFormat.LongTimePattern, ci.DateTimeFormat.ShortDatePattern}, ci, Globalization.DateTimeStyles.AllowWhiteSpaces, dtResult) Then Return dtResult
40:		If Date.TryParse(strDateString, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AllowWhiteSpaces, dtResult) Then Return dtResult
50:		Return New Date
	End Function

	''' <summary>
	''' Opens a file or web address with the program the system gives it; failures are ignored.
	''' </summary>
	Public Sub ExecuteShell(ByVal strFileorURL As String)
		On Error Resume Next
		Process.Start(strFileorURL)
		Err.Clear()
	End Sub

	''' <summary>
	''' Starts another program of the suite, found beside this one as "name.exe", with the given
	''' command line (spaces in values are sent as "*_*"). Returns False when the program is not there.
	''' </summary>
	Public Function subExecute(ByVal strProgramName As String, ByVal strArguments As String) As Boolean
10:		On Error GoTo L0
		' Looked for beside this library (the add-in's folder when it runs inside Outlook), then
		' beside the running program.
20:		Dim strExe As String = Path.Combine(Path.GetDirectoryName(GetType(mFileHandling).Assembly.Location), strProgramName & ".exe")
25:		If Not File.Exists(strExe) Then strExe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strProgramName & ".exe")
30:		If Not File.Exists(strExe) Then
40:			Return False
		End If
		Dim psi As New ProcessStartInfo
50:		If Type.GetType("Mono.Runtime") IsNot Nothing Then
			' Under Mono an .exe is started through the runtime that runs this program.
60:			psi.FileName = "mono"
80:			psi.Arguments = """" & strExe & """ " & strArguments
		Else
90:			psi.FileName = strExe
100:			psi.Arguments = strArguments
		End If
110:	psi.UseShellExecute = False
120:	Process.Start(psi)
130:	Return True
L0:
140:	subGlobalErrorHandler(Err, Erl, "mFileHandling.subExecute", strProgramName)
	End Function

	''' <summary>
	''' Sends a message to the OLAP add-in over its pipe "PeldeNor.OSO" (0 reload settings, 4 the
	''' export has ended, other text is shown as a popup). With no add-in listening it is dropped.
	''' </summary>
	Public Sub subSendMessage(ByVal strMessage As String)
		Using pipeStream As New NamedPipeClientStream(".", "PeldeNor.OSO", PipeDirection.Out, PipeOptions.Asynchronous)
			Try
				pipeStream.Connect(2000)
			Catch ex As Exception
				Exit Sub
			End Try
			Using sw As New StreamWriter(pipeStream)
				sw.WriteLine(strMessage & "|")
			End Using
		End Using
	End Sub

	''' <summary>
	''' The folder (under the user's application data) where the OLAP tools keep databases and
	''' layouts; it is created when missing.
	''' </summary>
	Public Function GetSettingsFolder() As String
		Dim strFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PeldeNor", "OSO")
		If Not Directory.Exists(strFolder) Then Directory.CreateDirectory(strFolder)
		Return strFolder
	End Function
End Module
End Namespace
