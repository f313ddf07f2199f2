Imports System.IO

''' <summary>
''' Small helpers of the team library: mail addresses of Exchange entries, HTML and image work,
''' folder paths, list-view search and sign-in text.
''' </summary>
Public Module mHelperFunctions

    Public Const PR_SMTP_ADDRESS As Integer = &H39FE001E

    ''' <summary>The contact (name and SMTP address) of an Exchange address-book entry; Nothing when it has none.</summary>
    Public Function GetSMTPAddressFromEX(ByVal objAddressEntry As Object) As cContact
        On Error GoTo L0
        Dim strSMTP As String = ""
10:     If objAddressEntry Is Nothing Then Return Nothing
20:     On Error Resume Next
30:     strSMTP = CStr(objAddressEntry.Fields(PR_SMTP_ADDRESS) & "")
40:     If strSMTP = "" Then strSMTP = CStr(objAddressEntry.SMTPAddress & "")
50:     Err.Clear()
60:     On Error GoTo L0
70:     If strSMTP = "" Then Return Nothing
80:     Dim objContact As New cContact
90:     objContact.Email = strSMTP
100:    objContact.Email1Address = strSMTP
110:    objContact.FullName = CStr(objAddressEntry.Name & "")
120:    Return objContact
L0:
130:    subGlobalErrorHandler(Err, Erl, "HelperFunctions.GetSMTPAddressFromEX", "")
        Return Nothing
    End Function

    ''' <summary>The SMTP address of an Exchange recipient (also written to strSMTPAddress); "" when none.</summary>
    Public Function GetSMTPAddressFromRecipient(ByVal objRecipient As Object, ByRef strSMTPAddress As String) As String
        On Error Resume Next
        strSMTPAddress = ""
        Dim objContact As cContact = GetSMTPAddressFromEX(objRecipient.AddressEntry)
        If objContact IsNot Nothing Then strSMTPAddress = objContact.Email
        Return strSMTPAddress
    End Function

    ''' <summary>The items of the list view with the keyword (case ignored) in any column.</summary>
    Public Function SearchListViewItems(ByVal lv As ListView, ByVal strKeyword As String) As List(Of ListViewItem)
        Dim lstFound As New List(Of ListViewItem)
        If Trim(strKeyword & "") = "" Then Return lstFound
        For Each lvi As ListViewItem In lv.Items
            For Each lvs As ListViewItem.ListViewSubItem In lvi.SubItems
                If InStr(1, lvs.Text, strKeyword, CompareMethod.Text) > 0 Then
                    lstFound.Add(lvi)
                    Exit For
                End If
            Next
        Next
        Return lstFound
    End Function

    ''' <summary>"DOMAIN\user" and "user/DOMAIN" give "user".</summary>
    Public Function fncGetOnlyUserNameFromLoginBox(ByVal strUserName As String) As String
        Dim strName As String = Trim(strUserName & "")
        If InStr(strName, "\") > 0 Then strName = Mid(strName, InStrRev(strName, "\") + 1)
        If InStr(strName, "/") > 0 Then strName = Left(strName, InStr(strName, "/") - 1)
        Return strName
    End Function

    ''' <summary>The site address as shown to the user: no scheme, no end slash, lower case.</summary>
    Public Function TrimServerDisplayName(ByVal strURL As String) As String
        Dim strList As String = LCase(strURL & "")
        strList = Replace(strList, "http://", "")
        strList = Replace(strList, "https://", "")
        Return fncClearEndSlash(strList)
    End Function

    ''' <summary>True for a file name with a picture extension.</summary>
    Public Function IsImageFile(ByVal strFileName As String) As Boolean
        Select Case LCase(Path.GetExtension(strFileName & ""))
            Case ".jpg", ".jpeg", ".png", ".gif", ".bmp", ".tif", ".tiff", ".ico", ".emf", ".wmf"
                Return True
        End Select
        Return False
    End Function

    ''' <summary>True when the picture file is wider than 600 pixels; intWidth and intHeight get its scaled size (600 wide).</summary>
    Public Function IsImageWiderThan600Pixel(ByVal strImagePath As String, ByRef intWidth As Integer, ByRef intHeight As Integer) As Boolean
        On Error GoTo L0
10:     If Not File.Exists(strImagePath) Then Return False
20:     Using img As Image = Image.FromFile(strImagePath)
30:         If img.Width <= 600 Then Return False
40:         intWidth = 600
50:         intHeight = CInt(img.Height * 600.0 / img.Width)
60:     End Using
70:     Return True
L0:
80:     subGlobalErrorHandler(Err, Erl, "HelperFunctions.IsImageWiderThan600Pixel", strImagePath)
        Return False
    End Function

    ''' <summary>Gives the img tags showing the file (by its name) the width and height.</summary>
    Public Function UpdateHTMLBodyWith(ByVal strHTML As String, ByVal strImagePath As String, ByVal intWidth As Integer, ByVal intHeight As Integer) As String
        Dim strName As String = System.Text.RegularExpressions.Regex.Escape(Path.GetFileName(strImagePath))
        Return System.Text.RegularExpressions.Regex.Replace(strHTML, "<img([^>]*?)src=([""'])([^""']*" & strName & ")\2([^>]*)>", Function(m) "<img" & System.Text.RegularExpressions.Regex.Replace(m.Groups(1).Value & " src=" & m.Groups(2).Value & m.Groups(3).Value & m.Groups(2).Value & m.Groups(4).Value, "\s(width|height)=([""']?)\d+\2", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) & " width=""" & intWidth & """ height=""" & intHeight & """>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Function

    ''' <summary>What is between &lt;body…&gt; and &lt;/body&gt;; the whole text when it has no body tags.</summary>
    Public Function GetContentBetweenHTMLBodyTags(ByVal strHTML As String) As String
        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(strHTML & "", "<body[^>]*>(.*)</body>", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Singleline)
        If m.Success Then Return m.Groups(1).Value
        Return strHTML & ""
    End Function

    ''' <summary>"\\Mailbox - Jane\Inbox\Done" gives "Inbox\Done" (the path without its store).</summary>
    Public Function fncGetOutlookFolderPatMinusStoreName(ByVal strFolderPath As String) As String
        Dim strPath As String = (strFolderPath & "").TrimStart("\"c)
        Dim intPos As Integer = InStr(strPath, "\")
        If intPos = 0 Then Return ""
        Return Mid(strPath, intPos + 1)
    End Function

    ''' <summary>The folder of a file path.</summary>
    Public Function fncGetFolderPath(ByVal strFilePath As String) As String
        Dim intPos As Integer = InStrRev(Replace(strFilePath & "", "/", "\"), "\")
        If intPos = 0 Then Return ""
        Return Left(strFilePath, intPos - 1)
    End Function

End Module
