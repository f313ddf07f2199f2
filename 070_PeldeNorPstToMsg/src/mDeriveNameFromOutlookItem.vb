''' <summary>
''' The name of a saved .msg file, made of up to five fields of the PST item and the separators
''' chosen in the settings (after the suite's mDeriveNameFromOutlookItem, for RDO items).
''' </summary>
Public Module mDeriveNameFromOutlookItem

    Public Function GetValueFromItem(ByVal ouiItem As Object, ByVal strField As String) As String
        Dim v As Object = Nothing
        Dim datDate As Date = Nothing
10:     On Error GoTo ErrorHandler
20:     Select Case strField
            Case "CurrentTime"
30:             v = Now().ToShortTimeString
40:         Case "CurrentDateTime"
50:             datDate = Now()
60:             v = If(objGlobalSettings.DateFormatToUse <> "", datDate.ToString(objGlobalSettings.DateFormatToUse), CStr(datDate))
70:         Case "ReceivedTime"
80:             datDate = ouiItem.ReceivedTime
90:             v = If(objGlobalSettings.DateFormatToUse <> "", datDate.ToString(objGlobalSettings.DateFormatToUse), CStr(datDate))
100:        Case "Subject"
110:            v = ouiItem.Subject
120:        Case "From"
130:            v = ouiItem.SenderName & " (" & ouiItem.SenderEmailAddress & ")"
140:        Case "SenderName"
150:            v = ouiItem.SenderName
160:        Case "SenderEmailAddress"
170:            v = ouiItem.SenderEmailAddress
180:        Case "To"
190:            v = ouiItem.To
200:    End Select
210:    GetValueFromItem = v
220:    Exit Function
ErrorHandler:
230:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.GetValueFromRdoItem")
    End Function

    Public Function GetBatchDefaultNameForDocument(ByVal ouiItem As Object, Optional ByVal strFieldName1 As String = "", Optional ByVal strFieldName2 As String = "", Optional ByVal strFieldName3 As String = "", Optional ByVal strFieldName4 As String = "", Optional ByVal strFieldName5 As String = "", Optional ByVal strSep As String = "", Optional ByVal strSep2 As String = "", Optional ByVal strSep3 As String = "", Optional ByVal strSep4 As String = "") As String
10:     On Error GoTo ErrorHandler
        Dim fld1Content As String = "", fld2Content As String = "", fld3Content As String = "", fld4Content As String = "", fld5Content As String = ""
20:     strSep = GetSeparatorSymbol(strSep)
30:     strSep2 = GetSeparatorSymbol(strSep2)
40:     strSep3 = GetSeparatorSymbol(strSep3)
50:     strSep4 = GetSeparatorSymbol(strSep4)
60:     If strFieldName1 <> "" Then fld1Content = GetValueFromItem(ouiItem, strFieldName1)
70:     If strFieldName2 <> "" Then fld2Content = GetValueFromItem(ouiItem, strFieldName2)
80:     If strFieldName3 <> "" Then fld3Content = GetValueFromItem(ouiItem, strFieldName3)
90:     If strFieldName4 <> "" Then fld4Content = GetValueFromItem(ouiItem, strFieldName4)
100:    If strFieldName5 <> "" Then fld5Content = GetValueFromItem(ouiItem, strFieldName5)
        ' A separator stands only between two fields that are both present.
        Dim parts As New List(Of String)
        Dim seps() As String = {"", strSep, strSep2, strSep3, strSep4}
        Dim contents() As String = {fld1Content, fld2Content, fld3Content, fld4Content, fld5Content}
        Dim str As String = ""
110:    For i As Integer = 0 To 4
120:        If contents(i) <> "" Then str = str & If(str <> "", seps(i), "") & contents(i)
130:    Next
140:    Return GetValidWindowsFileName(str)
ErrorHandler:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.GetBatchDefaultNameForDocument")
    End Function

    Public Function GetSeparatorSymbol(ByVal strSeparatorName As String) As String
        GetSeparatorSymbol = ""
        Select Case strSeparatorName
            Case "Under Score (_)" : GetSeparatorSymbol = "_"
            Case "Hypen (-)" : GetSeparatorSymbol = "-"
            Case "Full Stop (.)" : GetSeparatorSymbol = "."
            Case "White Space ( )" : GetSeparatorSymbol = " "
            Case "None" : GetSeparatorSymbol = ""
        End Select
    End Function

    Public Sub LoadComboMailFields(ByVal cbo As ComboBox)
        cbo.Items.Clear()
        cbo.Items.AddRange(New Object() {"Subject", "From", "SenderName", "SenderEmailAddress", "ReceivedTime", "To", "CurrentTime", "CurrentDateTime", ""})
    End Sub

    Public Sub LoadComboSeparator(ByVal cbo As ComboBox)
        cbo.Items.Clear()
        cbo.Items.AddRange(New Object() {"Under Score (_)", "Hypen (-)", "Full Stop (.)", "White Space ( )", "None"})
    End Sub
End Module
