Imports GemBox.Email

Public Module mDeriveNameFromOutlookItem

  ''' <summary>
  ''' Field names must match the items from LoadComboMailFields exactly. An unknown or empty name
  ''' leaves v as Nothing, which joins as an empty string. After the error handler runs, the
  ''' function returns Nothing.
  ''' </summary>
  Public Function GetValueFromItem(ByVal ouiItem As MailMessage, ByVal strField As String) As String
    Dim v As Object = Nothing
    Dim datDate As Date = Nothing
    On Error GoTo ErrorHandler

    Select Case strField 
      Case "CurrentTime"
        datDate = Now()
        v = datDate.ToShortTimeString
      Case "CurrentDateTime"
        datDate = Now()
        If objGlobalSettings.DateFormatToUse <> "" Then
          v = datDate.ToString(objGlobalSettings.DateFormatToUse)
        Else
          ' Without a format the Date is turned into text by the implicit String conversion on
          ' return, so its shape follows the current culture.
          v = datDate
        End If
      Case "ReceivedTime"
        datDate = ouiItem.Date
        If objGlobalSettings.DateFormatToUse <> "" Then
          v = datDate.ToString(objGlobalSettings.DateFormatToUse)
        Else
          v = datDate
        End If
      Case "Subject"
        v = ouiItem.Subject

      Case "From"
        ' Only the first sender is used. An empty From list raises an error and goes to the
        ' handler.
        v = ouiItem.From(0).ToString.Replace("<", " &lt;").Replace(">", "&gt;")
      Case "SenderName"
        v = ouiItem.From(0).User
      Case "SenderEmailAddress"
        v = ouiItem.From(0).Address
      Case "To"
        ' Only the first recipient is used.
        v = ouiItem.To(0).ToString.Replace("<", "&lt;").Replace(">", "&gt;")
    End Select
    GetValueFromItem = v

    ' Keeps the success path from falling into the handler.
    Exit Function
ErrorHandler:
    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.GetValueFromRdoItem")

  End Function


  Public Function GetDefaultNameForDocument(ByVal ouiItem As MailMessage) As String
    On Error GoTo ErrorHandler

    Dim s As String = ""
    Dim strDefaultNameField1 As String = ""
    Dim strDefaultNameField2 As String = ""
    Dim strDefaultNameField3 As String = ""
    Dim strDefaultNameField4 As String = ""
    Dim strDefaultNameField5 As String = ""
    Dim strDefaultNameField1Value As String = ""
    Dim strDefaultNameField2Value As String = ""
    Dim strDefaultNameField3Value As String = ""
    Dim strDefaultNameField4Value As String = ""
    Dim strDefaultNameField5Value As String = ""
    Dim strDefaultNameSeparator As String = ""
    Dim strDefaultNameSeparator2 As String = ""
    Dim strDefaultNameSeparator3 As String = ""
    Dim strDefaultNameSeparator4 As String = ""

    ' Loads settings on first use, so this works before any settings screen has opened.
    If objGlobalSettings Is Nothing Then
      objGlobalSettings = New cSettings
      objGlobalSettings.ReadSettings()
    End If

    With objGlobalSettings
      strDefaultNameField1 = .strDefaultNameMail1
      strDefaultNameField2 = .strDefaultNameMail2
      strDefaultNameField3 = .strDefaultNameMail3
      strDefaultNameField4 = .strDefaultNameMail4
      strDefaultNameField5 = .strDefaultNameMail5
      strDefaultNameSeparator = .strDefaultNameSeparatorMail
      strDefaultNameSeparator2 = .strDefaultNameSeparatorMail2
      strDefaultNameSeparator3 = .strDefaultNameSeparatorMail3
      strDefaultNameSeparator4 = .strDefaultNameSeparatorMail4
    End With

    ' A blank first field falls back to Subject. The other fields stay blank.
    If strDefaultNameField1 = "" Then
      strDefaultNameField1 = "Subject"
    End If

    strDefaultNameField1Value = GetValueFromItem(ouiItem, strDefaultNameField1)
    strDefaultNameField2Value = GetValueFromItem(ouiItem, strDefaultNameField2)
    strDefaultNameField3Value = GetValueFromItem(ouiItem, strDefaultNameField3)
    strDefaultNameField4Value = GetValueFromItem(ouiItem, strDefaultNameField4)
    strDefaultNameField5Value = GetValueFromItem(ouiItem, strDefaultNameField5)

    strDefaultNameSeparator = GetSeparatorSymbol(strDefaultNameSeparator)
    strDefaultNameSeparator2 = GetSeparatorSymbol(strDefaultNameSeparator2)
    strDefaultNameSeparator3 = GetSeparatorSymbol(strDefaultNameSeparator3)
    strDefaultNameSeparator4 = GetSeparatorSymbol(strDefaultNameSeparator4)

    ' Separators are always inserted, even around blank fields. For example, Subject "Hi",
    ' separator "_" and field 2 "Hi" give "Hi_Hi". Subject "Hi" with only sep2 "-" set gives
    ' "Hi-".
    s = strDefaultNameField1Value & strDefaultNameSeparator & strDefaultNameField2Value & strDefaultNameSeparator2 & strDefaultNameField3Value & strDefaultNameSeparator3 & strDefaultNameField4Value & strDefaultNameSeparator4 & strDefaultNameField5Value

    Return GetValidWindowsFileName(s)
ErrorHandler:
    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.GetDefaultNameForDocument")
  End Function


  ''' <summary>
  ''' Blank field names are skipped, but their separators are still joined in.
  ''' </summary>
  Public Function GetBatchDefaultNameForDocument(ByVal ouiItem As Object, Optional ByVal strFieldName1 As String = "", Optional ByVal strFieldName2 As String = "", Optional ByVal strFieldName3 As String = "", Optional ByVal strFieldName4 As String = "", Optional ByVal strFieldName5 As String = "", Optional ByVal strSep As String = "", Optional ByVal strSep2 As String = "", Optional ByVal strSep3 As String = "", Optional ByVal strSep4 As String = "") As String
    On Error GoTo ErrorHandler

    Dim fld1Content As String = ""
    Dim fld2Content As String = ""
    Dim fld3Content As String = ""
    Dim fld4Content As String = ""
    Dim fld5Content As String = ""
    Dim str As String = ""


    strSep = GetSeparatorSymbol(strSep)
    strSep2 = GetSeparatorSymbol(strSep2)
    strSep3 = GetSeparatorSymbol(strSep3)
    strSep4 = GetSeparatorSymbol(strSep4)
    If strFieldName1 <> "" Then fld1Content = GetValueFromItem(ouiItem, strFieldName1)
    If strFieldName2 <> "" Then fld2Content = GetValueFromItem(ouiItem, strFieldName2)
    If strFieldName3 <> "" Then fld3Content = GetValueFromItem(ouiItem, strFieldName3)
    If strFieldName4 <> "" Then fld4Content = GetValueFromItem(ouiItem, strFieldName4)
    If strFieldName5 <> "" Then fld5Content = GetValueFromItem(ouiItem, strFieldName5)

    str = fld1Content & strSep & fld2Content & strSep2 & fld3Content & strSep3 & fld4Content & strSep4 & fld5Content

    Return GetValidWindowsFileName(str)
ErrorHandler:
    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.GetBatchDefaultNameForDocument")
  End Function


  ''' <summary>
  ''' The empty last item lets the user clear a field choice.
  ''' </summary>
  Public Sub LoadComboMailFields(ByVal cbo As ComboBox)
    On Error Resume Next

    With cbo
      .Enabled = True
      .Items.Clear()
      .Items.Add("Subject")
      .Items.Add("From")
      .Items.Add("SenderName")
      .Items.Add("SenderEmailAddress")
      .Items.Add("ReceivedTime")
      .Items.Add("To")
      .Items.Add("CurrentTime")
      .Items.Add("CurrentDateTime")
      .Items.Add("")
    End With

    Err.Clear()
  End Sub


  ''' <summary>
  ''' An unrecognised or empty name gives "", the same as "None".
  ''' </summary>
  Public Function GetSeparatorSymbol(ByVal strSeparatorName As String) As String
    GetSeparatorSymbol = ""
    Select Case strSeparatorName
      Case "Under Score (_)"
        GetSeparatorSymbol = "_"
      Case "Hypen (-)"
        GetSeparatorSymbol = "-"
      Case "Full Stop (.)"
        GetSeparatorSymbol = "."
      Case "White Space ( )"
        GetSeparatorSymbol = " "
      Case "None"
        GetSeparatorSymbol = ""
    End Select
  End Function


  ''' <summary>
  ''' The display texts must match the cases in GetSeparatorSymbol character for character,
  ''' including "Hypen".
  ''' </summary>
  Public Sub LoadComboSeparator(ByVal cbo As ComboBox)
    On Error Resume Next

    With cbo
      .Enabled = True
      .Items.Clear()
      .Items.Add("Under Score (_)")
      .Items.Add("Hypen (-)")
      .Items.Add("Full Stop (.)")
      .Items.Add("White Space ( )")
      .Items.Add("None")
    End With
  End Sub


End Module
