Imports PeldeNor.PelviVanHelper

''' <summary>
''' The add-in's common helpers called as mCommonCodes that the library (073) lacks: filling a
''' combo from a team list and the grid cell for a custom field. AdminMode and
''' ReadSettingFromRegistry stay the library's.
''' </summary>
Public Module mCommonCodes

    Public Function AdminMode() As Boolean
        Return PeldeNor.PelviVanHelper.mCommonCodes.AdminMode()
    End Function

    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String, Optional ByVal byDefaultVal As String = "") As String
        Return PeldeNor.PelviVanHelper.mCommonCodes.ReadSettingFromRegistry(strSection, strFieldName, byDefaultVal)
    End Function

    ''' <summary>
    ''' Adds each entry of a team list (the keys of a dictionary, or the items of a list) to a
    ''' combo box or list box, sorted when blnSorted; an empty entry is skipped.
    ''' </summary>
    Public Sub subAddToComboOrList(ByVal ctlList As Object, ByVal objList As Object, Optional ByVal blnSorted As Boolean = False)
10:     On Error GoTo L0
20:     Dim colEntries As IEnumerable = objList
30:     If TypeOf objList Is IDictionary Then colEntries = DirectCast(objList, IDictionary).Keys
40:     For Each objEntry As Object In colEntries
50:         If Trim(CStr(objEntry)) <> "" Then ctlList.Items.Add(CStr(objEntry))
60:     Next
70:     ctlList.Sorted = blnSorted
80:     Exit Sub
L0:
90:     Call subGlobalErrorHandler(Err, Erl, "CommonCodes.subAddToComboOrList", "")
    End Sub

    ''' <summary>
    ''' The grid cell for a custom field's type: Number, Currency, Date, Yes/No (check box), else
    ''' text (a Note is a multi-line text cell).
    ''' </summary>
    Public Function GetCellTypeFromCustomField(ByVal strType As String) As FarPoint.Win.Spread.CellType.BaseCellType
        Select Case Trim(strType)
            Case "Number"
                Return New FarPoint.Win.Spread.CellType.NumberCellType
            Case "Currency"
                Return New FarPoint.Win.Spread.CellType.CurrencyCellType
            Case "DateTime", "Date"
                Return New FarPoint.Win.Spread.CellType.DateTimeCellType
            Case "Boolean", "YesNo"
                Return New FarPoint.Win.Spread.CellType.CheckBoxCellType
            Case "Note"
                Return New FarPoint.Win.Spread.CellType.TextCellType With {.Multiline = True, .WordWrap = True}
            Case Else
                Return New FarPoint.Win.Spread.CellType.TextCellType
        End Select
    End Function

End Module

''' <summary>
''' Messages the add-in shows without stopping Outlook: the library's popup window.
''' </summary>
Public Module mPipes

    Public Sub PopupMessage(ByVal strMessage As String, Optional ByVal strTitle As String = PRODUCTNAME)
        On Error Resume Next
        If fPopupMessage Is Nothing OrElse fPopupMessage.IsDisposed Then fPopupMessage = New PeldeNor.PelviVanHelper.frmPopupMessage
        fPopupMessage.Text = strTitle
        fPopupMessage.lblMessage.Text = strMessage
        fPopupMessage.Show()
        fPopupMessage.BringToFront()
    End Sub

End Module

''' <summary>
''' Starting and ending the suite's programs (041 client, 044 admin) from the add-in, and the
''' small text helpers the add-in's forms use.
''' </summary>
Public Module mAddinFunctions

    ''' <summary>The client's command code for "the server generates the IDs" (enActionMode.EnsureIDs).</summary>
    Public Const CMD_CODE_SERVER_GENERATES_IDS_8 As Integer = enActionMode.EnsureIDs

    ''' <summary>The folder of the add-in's assembly, where the suite's programs are installed.</summary>
    Public Function GetAppFolderPath() As String
        Return IO.Path.GetDirectoryName(GetType(mAddinFunctions).Assembly.Location)
    End Function

    ''' <summary>
    ''' Starts a program of the suite (strApp.exe beside the add-in) with one argument.
    ''' </summary>
    Public Sub subExecute(ByVal strApp As String, ByVal strCommand As String)
10:     On Error GoTo L0
20:     Dim strExe As String = IO.Path.Combine(GetAppFolderPath(), strApp & ".exe")
30:     If Not IO.File.Exists(strExe) Then
40:         PopupMessage("The program " & strApp & " is not installed beside the add-in.", PRODUCTNAME)
50:         Exit Sub
60:     End If
70:     Process.Start(New ProcessStartInfo(strExe, """" & strCommand & """") With {.UseShellExecute = False})
80:     Exit Sub
L0:
90:     Call subGlobalErrorHandler(Err, Erl, "AddinFunctions.subExecute", strApp)
    End Sub

    ''' <summary>Ends every running instance of a program of the suite.</summary>
    Public Sub KillAllProcesses(ByVal strProcessName As String)
        On Error Resume Next
        For Each p As Process In Process.GetProcesses()
            Dim strName As String = ""
            strName = p.ProcessName
            If String.Equals(strName, strProcessName, StringComparison.OrdinalIgnoreCase) OrElse
               p.MainModule.ModuleName.Equals(strProcessName & ".exe", StringComparison.OrdinalIgnoreCase) Then p.Kill()
        Next
        Err.Clear()
    End Sub

    ''' <summary>The item property that holds a custom field or list of a KB article.</summary>
    Public Function GetTITCustomFieldName(ByVal strName As String) As String
        Return "KB." & Trim(strName)
    End Function

    Public Function IsValidDate(ByVal dtDate As Object) As Boolean
        If Not IsDate(dtDate) Then Return False
        Return CDate(dtDate) > #1/1/1900#
    End Function

    ''' <summary>Dates travel in item fields as yyyy-MM-dd HH:mm:ss, whatever the culture.</summary>
    Public Function DateToString(ByVal dtDate As Date) As String
        Return dtDate.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Function StringToDate(ByVal strDate As String) As Date
        Dim dt As Date
        If Date.TryParseExact(Trim(strDate), {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dt) Then Return dt
        If IsDate(strDate) Then Return CDate(strDate)
        Return Date.MinValue
    End Function

    ''' <summary>A file name without the characters a file system refuses (each becomes "_").</summary>
    Public Function GetValidFileName(ByVal strName As String) As String
        For Each c As Char In IO.Path.GetInvalidFileNameChars().Concat({"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c})
            strName = strName.Replace(c, "_"c)
        Next
        Return strName
    End Function

End Module
