''' <summary>
''' Provides string helpers for HTML mail bodies and site URLs, plus a temp folder that is created
''' when missing. GetSiteURLLeftOfFirstSlash reduces a location to scheme and host ending in a
''' slash, the form of prefix FixOrphanedImageLink puts in place of a leading slash in src
''' attributes. AppendHTMLBodyWithCIDImage rewrites one image path into a quoted content ID. The
''' helpers share no state.
''' </summary>
Public Module mDownloadFilesFromWWW

	Public Function GetWindowsTempFolder() As String
		Dim strPath As String = ""
		On Error GoTo L0
		strPath = My.Computer.FileSystem.SpecialDirectories.Temp
		strPath = fncClearEndSlash(strPath) & "\TIT\"
		If Not My.Computer.FileSystem.DirectoryExists(strPath) Then
			My.Computer.FileSystem.CreateDirectory(strPath)
		End If
		GetWindowsTempFolder = strPath
		Exit Function
L0:
		subGlobalErrorHandler(Err, Erl(), "mGlobal.GetWindowsTempFolder", "")
	End Function

	Public Function AppendHTMLBodyWithCIDImage(ByVal strHTMLBody As String, ByVal ImageFileName As String, ByVal strCID As String) As String
		Dim lngIndex As Long
		Dim strLeft As String, strRight As String

		On Error GoTo L0

		' FIRST FIND THE LOCATION OF THE IMAGE FILENAME
		lngIndex = InStr(strHTMLBody, "/" & ImageFileName)

		' NECESSARY VERIFICATIONS
		If lngIndex > 0 Then
			lngIndex = lngIndex + 1
		Else
			Return ""
		End If

		' DIVIDE ALL DATA INTO LEFT AND RIGHT SIDE
		strLeft = Left(strHTMLBody, lngIndex)
		' Right also drops the closing quote: for <img src="/a.png"> the slash is at 11, Left
		' keeps 12 characters and Right keeps only ">", so the result is <img src="cid" >.
		strRight = Right(strHTMLBody, Len(strHTMLBody) - lngIndex - Len(ImageFileName))

		If strRight.Equals("") Then Return ""

		Dim strTemp As String
		Dim lngQuoteLoc As Long

		' Everything after the last equals sign before the image is replaced by the quoted CID.
		lngQuoteLoc = InStrRev(UCase(strLeft), "=")
		strTemp = Left(strLeft, lngQuoteLoc)

		If strTemp.Equals("") Then Return ""
		strTemp = strTemp & """" & strCID & """ "

		Return strTemp & strRight
' After an error the function returns Nothing, not an empty string.
L0:
		subGlobalErrorHandler(Err, Erl(), "mGlobal.AppendHTMLBodyWithCIDImage", "")
	End Function

	Public Function FixOrphanedImageLink(ByVal strHTMLBody As String, ByVal strSiteURL As String) As String
		Dim strTemp As String

		' Only exact src=" and SRC=" are rewritten; mixed case or single quotes stay relative.
		strTemp = Replace(strHTMLBody, "src=" & """" & "/", "src=" & """" & strSiteURL)
		strTemp = Replace(strTemp, "SRC=" & """" & "/", "SRC=" & """" & strSiteURL)
		Return strTemp
	End Function

	Public Function GetSiteURLLeftOfFirstSlash(ByVal strLocation As String) As String
		Dim lngIndex As Integer
		Dim strTemp As String
		Dim strLocationOut As String
		On Error Resume Next
		Dim blnIsOffice365 As Boolean
		If InStr(LCase(strLocation), "https://") > 0 Then
			blnIsOffice365 = True
		End If
		' The location is lowercased, and https anywhere in it keeps https.
		strTemp = Replace(LCase(strLocation), "http://", "")
		strTemp = Replace(LCase(strTemp), "https://", "")
		lngIndex = InStr(strTemp, "/")
		If lngIndex > 0 Then
			strLocationOut = Left(strTemp, lngIndex)
		Else
			strLocationOut = strTemp
		End If
		If blnIsOffice365 Then
			strLocationOut = "https://" & strLocationOut
		Else
			strLocationOut = "http://" & strLocationOut
		End If
		Return strLocationOut
	End Function

	Public Function IsOffice365Site(ByVal strSiteURL As String) As Boolean
		Dim blnIsOffice365 As Boolean

		blnIsOffice365 = False
		If InStr(LCase(strSiteURL), "sharepoint.com") > 0 Then
			blnIsOffice365 = True
		Else
			If AuthenticationMode = SPAuthenticationMode.Office365 Then
				blnIsOffice365 = True
			End If
		End If

		Return blnIsOffice365
	End Function

End Module
