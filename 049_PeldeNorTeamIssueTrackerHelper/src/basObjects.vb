' Holds a set of company records (name, rate, SLA, domain, technicians) in a dictionary keyed by
' name. It moves that set between a delimited text form, a two-dimensional array, a spreadsheet's
' active sheet and Windows Forms list controls. FromString, FromArray and ToObject each replace
' dicList with a fresh dictionary, and the first two then call SortDictionary. The output and
' lookup methods all walk dicList.Values, so what they return follows the order left by the last
' load. Runtime errors go to subGlobalErrorHandler, and the method then ends with whatever it had
' built.
Imports Microsoft.SharePoint.Client
Imports FarPoint.Win.Spread

Public Class cCompanies
  ''' <summary>
  ''' Every method reads this field. Keys are the lowercased name when FromString or ToObject loads
  ''' the set, and the name exactly as given when FromArray loads it. Later duplicates of a key are
  ''' skipped, so the first entry wins.
  ''' </summary>
  Public dicList As Dictionary(Of String, cCompany)

  Public Sub New()
    dicList = New Dictionary(Of String, cCompany)
  End Sub
  ''' <summary>
  ''' Copies the entries into a new dictionary in ascending key order, so enumerating Values
  ''' afterwards yields companies sorted by key. The old dictionary is cleared before the field is
  ''' pointed at the new one.
  ''' </summary>
  Private Sub SortDictionary()
    On Error GoTo L0
    Dim objSortLists As List(Of String)
    Dim objNewDictionary As Dictionary(Of String, cCompany)
    Dim objTmp As cCompany

    objSortLists = dicList.Keys.ToList()
    objNewDictionary = New Dictionary(Of String, cCompany)
    objTmp = Nothing
    objSortLists.Sort()

    Dim key As String
    key = ""
    For Each key In objSortLists
      If dicList.ContainsKey(key) = True Then
        objTmp = dicList.Item(key)
        objNewDictionary.Add(key, objTmp)
      End If
    Next
    dicList.Clear()
    dicList = objNewDictionary
    Exit Sub
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.SortDictionary", "")
  End Sub
  ''' <summary>
  ''' Appends non-blank names to the list box without clearing it first. When the set is not empty
  ''' it then adds one single-space entry at the end; an empty set adds nothing.
  ''' </summary>
  Public Function ToListBox(ByRef LB As System.Windows.Forms.ListBox) As String
    Dim strReturn As String
    Dim objItem As cCompany
    Dim i As Integer
    Dim lngCount As Long

    lngCount = 0
    On Error GoTo L0

    If dicList.Count > 0 Then
      For Each objItem In dicList.Values
        If objItem IsNot Nothing Then
          lngCount = lngCount + 1
          If Trim(objItem.Company) <> "" Then
            LB.Items.Add(objItem.Company)
            i = i + 1
          End If
        End If
      Next
      LB.Items.Add(" ")
    End If

    objItem = Nothing
    Exit Function
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.ToListBox", "")
  End Function

  ''' <summary>
  ''' Returns the first company in stored order whose trimmed Domain occurs anywhere in the
  ''' lowercased address, or Nothing. The match is a plain substring test, so a domain of "abc"
  ''' matches any address that contains "abc", before or after the @.
  ''' </summary>
  Public Function GetAssociatedCompanyInfo(strEmailAddress As String) As cCompany
    On Error GoTo L0
    Dim objItem As cCompany
    GetAssociatedCompanyInfo = Nothing
    If dicList.Count > 0 Then
      For Each objItem In dicList.Values
        If Trim(objItem.Domain) <> "" Then
          If InStr(LCase(strEmailAddress), Trim(objItem.Domain)) > 0 Then
            GetAssociatedCompanyInfo = objItem
            Exit For
          End If
        End If
      Next
    End If
    Exit Function
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.GetAssociatedCompanyInfo", "")
  End Function
  ''' <summary>
  ''' Parses text with ':' between companies and ';' between fields, in the order Company, Rate,
  ''' SLA, Domain, Technicians; the text fields pass through DecodeValue. The set is reset first, so
  ''' blank input leaves it empty. A record with fewer than five fields raises an index error that
  ''' jumps to the handler and stops the parse, keeping only the records added before it.
  ''' </summary>
  Public Sub FromString(StringToParse As String)
    Dim arrCompanies As Object
    Dim arrCompanyInfo As Object
    Dim varCompany As Object
    Dim objCompany As cCompany

    arrCompanies = Nothing
    arrCompanyInfo = Nothing
    varCompany = Nothing

    On Error GoTo L0

    dicList = New Dictionary(Of String, cCompany)
    If fncNZ(StringToParse, VariantType.Char) = "" Then Exit Sub
    arrCompanies = Split(StringToParse, ":")
    For Each varCompany In arrCompanies
      arrCompanyInfo = Split(varCompany, ";")
      objCompany = New cCompany
      With objCompany
        .Company = DecodeValue(Trim(fncNZ(arrCompanyInfo(0), VariantType.Char)))
        .Rate = fncNZ(arrCompanyInfo(1), vbDouble)
        .SLA = DecodeValue(fncNZ(arrCompanyInfo(2), VariantType.Char))
        .Domain = DecodeValue(fncNZ(arrCompanyInfo(3), VariantType.Char))
        .Technicians = DecodeValue(fncNZ(arrCompanyInfo(4), VariantType.Char))
      End With
      ' Records with a blank name are dropped, and a name repeated in any letter case keeps its
      ' first occurrence. For example, "Alpha;1;;;" followed by "ALPHA;2;;;" keeps the rate-1
      ' record.
      If objCompany.Company <> "" Then
        If dicList.ContainsKey(LCase(objCompany.Company)) = False Then
          dicList.Add(LCase(objCompany.Company), objCompany)
        End If
      End If
    Next
    objCompany = Nothing
    ' Zero or one entry cannot change order, so sorting is skipped.
    If dicList.Count > 1 Then
      Call SortDictionary()
    End If
    Exit Sub
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.FromString", "")
  End Sub
  ''' <summary>
  ''' Serialises with ':' between companies and ';' between EncodeValue-wrapped fields, in the order
  ''' Company, Rate, Technicians, SLA, Domain. An empty set gives an empty string.
  ''' </summary>
  Public Function ToText() As String
    On Error GoTo L0
    Dim objItem As cCompany
    Dim strTemp As String
    Dim strMain As String
    strTemp = ""
    strMain = ""
    If dicList.Count > 0 Then
      For Each objItem In dicList.Values
        If objItem IsNot Nothing Then
          With objItem
            strTemp = EncodeValue(.Company) & ";"
            strTemp = strTemp & EncodeValue(.Rate) & ";"
            strTemp = strTemp & EncodeValue(.Technicians) & ";"
            strTemp = strTemp & EncodeValue(.SLA) & ";"
            strTemp = strTemp & EncodeValue(.Domain)
          End With
          If strMain <> "" Then
            strMain = strMain & ":" & strTemp
          Else
            strMain = strTemp
          End If
        End If
      Next
    End If
    ToText = strMain
    objItem = Nothing
    Exit Function
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.ToText", "")
  End Function
  ''' <summary>
  ''' Returns the trimmed name at a zero-based position in stored order, so index 0 gives the first
  ''' company. An index outside the set returns an empty string.
  ''' </summary>
  Public Function GetItem(index As Integer) As String
    Dim objItem As cCompany
    Dim lngTemp As Integer
    On Error GoTo L0
    GetItem = ""
    For Each objItem In dicList.Values
      If index = lngTemp Then
        GetItem = Trim(objItem.Company)
        Exit Function
      End If
      lngTemp = lngTemp + 1
    Next
    objItem = Nothing
    Exit Function
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.GetItem", "")
  End Function
  ''' <summary>
  ''' Rows hold Company, Rate, Technicians, SLA and Domain in columns 0 to 4. The name becomes the
  ''' key without lowercasing or trimming, so "Alpha" and "alpha" become two entries.
  ''' </summary>
  Public Sub FromArray(varArray As Object, Optional blnDemo As Boolean = False)
    Dim objItem As cCompany
    Dim i As Integer

    On Error GoTo L0
    dicList = New Dictionary(Of String, cCompany)
    For i = 0 To UBound(varArray, 1)
      Dim strCompany As String
      strCompany = fncNZ(varArray(i, 0), VariantType.Char)
      If strCompany <> "" Then
        If dicList.ContainsKey(strCompany) = False Then
          objItem = New cCompany
          With objItem
            .Company = strCompany
            .Rate = fncNZ(varArray(i, 1), vbDouble)
            .Technicians = fncNZ(varArray(i, 2), VariantType.Char)
            .SLA = fncNZ(varArray(i, 3), VariantType.Char)
            .Domain = fncNZ(varArray(i, 4), VariantType.Char)
          End With
          dicList.Add(strCompany, objItem)
        End If
      End If
    Next
    If (dicList.Count > 1) Then Call SortDictionary()
    objItem = Nothing
    Exit Sub
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.FromArray", "")
  End Sub
  ''' <summary>
  ''' Builds a zero-based array with one row per company and six columns: 0 Company, 1 Rate, 2 SLA,
  ''' 3 Domain, and Technicians in columns 4 and 5. The row counter also advances for a Nothing
  ''' entry, which leaves that row empty.
  ''' </summary>
  Public Function ToArray()
    Dim varArray As Object
    Dim objItem As cCompany
    Dim i As Integer
    On Error GoTo L0
    ReDim varArray(dicList.Count - 1, 5)
    For Each objItem In dicList.Values
      If objItem IsNot Nothing Then
        varArray(i, 0) = objItem.Company
        varArray(i, 1) = objItem.Rate
        varArray(i, 2) = objItem.SLA
        varArray(i, 3) = objItem.Domain
        varArray(i, 4) = objItem.Technicians
        varArray(i, 5) = objItem.Technicians
      End If
      i = i + 1
    Next
    ToArray = varArray
    objItem = Nothing
    Exit Function
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.GetArray", "")
  End Function
  ''' <summary>
  ''' Scales Rnd (0 up to but not including 1) by the count, rounds it with CInt, subtracts one and
  ''' clamps negatives to 0. With 3 companies, scaled values up to about 1.5 give index 0, about 1.5
  ''' to 2.5 give index 1, and higher values give index 2. An empty set returns Nothing.
  ''' </summary>
  Public Function RandomCategory() As cCompany
    On Error GoTo L0
    Dim lNr As Integer
    If (dicList.Count > 0) Then
      Randomize()
      lNr = CInt(Rnd() * dicList.Count) - 1
      If (lNr < 0) Then lNr = 0
      Return dicList.ElementAt(lNr).Value
    End If
    Exit Function
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.GetRandomCategory", "")
    Return Nothing
  End Function
  ''' <summary>
  ''' Works like GetItem but counts from one: index 1 gives the first company, and 0 or anything
  ''' past the count gives an empty string. The name comes back untrimmed.
  ''' </summary>
  Public Function GetCompany(index As Integer) As String
    Dim objItem As cCompany
    Dim lngTemp As Integer
    On Error GoTo L0
    GetCompany = ""
    For Each objItem In dicList.Values
      lngTemp = lngTemp + 1
      If index = lngTemp Then
        If objItem IsNot Nothing Then
          GetCompany = objItem.Company
        End If
        Exit Function
      End If
    Next
    objItem = Nothing
    Exit Function
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.GetCompany", "")
  End Function

  ''' <summary>
  ''' Joins the names with tabs and adds a trailing tab and space, giving a final blank entry. Trim
  ''' strips only spaces, not tabs. With an empty set the one-slot array holds nothing, so the
  ''' result is just a tab and a space.
  ''' </summary>
  Public Function ToStringTab() As String
    Dim varArray As Object
    Dim objItem As cCompany
    Dim i As Integer
    Dim strTemp As String

    On Error GoTo L0
    If dicList.Count > 0 Then
      ReDim varArray(dicList.Count - 1)
    Else
      ReDim varArray(0)
    End If
    For Each objItem In dicList.Values
      If objItem IsNot Nothing Then
        varArray(i) = objItem.Company
        i = i + 1
      End If
    Next
    strTemp = Join(varArray, vbTab)
    ToStringTab = Trim(strTemp) & vbTab & " "
    objItem = Nothing
    Exit Function
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.GetStringTab", "")
  End Function
  ''' <summary>
  ''' Joins the names with the given separator and always ends with the separator plus a space. For
  ''' example, Alpha and Beta with "," give "Alpha,Beta, ", and an empty set gives ", ".
  ''' </summary>
  Public Function ToCompanies(strSeparator As String) As String
    On Error GoTo L0
    Dim objItem As cCompany
    Dim strReturn As String
    Dim strCompany As String
    strReturn = ""
    strCompany = ""
    For Each objItem In dicList.Values
      If objItem IsNot Nothing Then
        With objItem
          strCompany = .Company
        End With
        If strReturn <> "" Then
          strReturn = strReturn & strSeparator & strCompany
        Else
          strReturn = strCompany
        End If
      End If
    Next
    ToCompanies = strReturn & strSeparator & " "
    Exit Function
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.ToCompanies", "")
  End Function

  ''' <summary>
  ''' Writes the ':' and ';' layout in the field order FromString reads: Company, Rate, SLA, Domain,
  ''' Technicians. Rate is appended as plain text without EncodeValue.
  ''' </summary>
  Public Function ToStringText() As String
    On Error GoTo L0
    Dim objItem As cCompany
    Dim strTemp As String
    Dim strMain As String
    strTemp = ""
    strMain = ""
    If dicList.Count > 0 Then
      For Each objItem In dicList.Values
        If objItem IsNot Nothing Then
          With objItem
            strTemp = EncodeValue(.Company) & ";"
            strTemp = strTemp & .Rate & ";"
            strTemp = strTemp & EncodeValue(.SLA) & ";"
            strTemp = strTemp & EncodeValue(.Domain) & ";"
            strTemp = strTemp & EncodeValue(.Technicians)
          End With
          If strMain <> "" Then
            strMain = strMain & ":" & strTemp
          Else
            strMain = strTemp
          End If
        End If
      Next
    End If
    objItem = Nothing
    ToStringText = strMain
    Exit Function
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.ToStringText", "")
  End Function
  ''' <summary>
  ''' Reads every row below NonEmptyRowCount of the passed object's active sheet into a fresh set.
  ''' Company, Rate, SLA, Domain and Technicians come from columns 0, 1, 2, 3 and 5. Keys are
  ''' lowercased names and blank names are skipped. Unlike FromString and FromArray, this method
  ''' does not sort the result.
  ''' </summary>
  Public Sub ToObject(ByRef fps As Object)
    Dim objCompany As cCompany
    Dim lngRow As Long
    Dim strCompany As String

    On Error GoTo L0
    dicList = New Dictionary(Of String, cCompany)
    For lngRow = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
      strCompany = fps.ActiveSheet.GetText(lngRow, 0)
      objCompany = New cCompany
      With objCompany
        .Company = Trim(strCompany)
        .Rate = fncNZ(fps.ActiveSheet.GetText(lngRow, 1), vbCurrency)
        .SLA = Trim(fps.ActiveSheet.GetText(lngRow, 2))
        .Domain = Trim(fps.ActiveSheet.GetText(lngRow, 3))
        .Technicians = Trim(fps.ActiveSheet.GetText(lngRow, 5))
      End With
      If objCompany.Company <> "" Then
        If dicList.ContainsKey(LCase(objCompany.Company)) = False Then
          dicList.Add(LCase(objCompany.Company), objCompany)
        End If
      End If
    Next
    Exit Sub
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.ToObject", "")
  End Sub
  ''' <summary>
  ''' Clears the combo box and adds each name in stored order. By default it then appends an empty
  ''' entry as the last choice.
  ''' </summary>
  Public Sub ToComboBox(ByRef cboList As System.Windows.Forms.ComboBox, Optional blnEmptyValue As Boolean = True)
    On Error GoTo L0
    Dim objItem As cCompany
    cboList.Items.Clear()
    If dicList.Count > 0 Then
      For Each objItem In dicList.Values
        cboList.Items.Add(objItem.Company)
      Next
    End If
    If (blnEmptyValue = True) Then cboList.Items.Add("")
    Exit Sub
L0:
    Call subGlobalErrorHandler(Err, Erl, "Companies.ToComboBox", "")
  End Sub
End Class
''' <summary>
''' This class is used to store the information of the associated list and library of to 'connected' list (Email Handler process)
''' </summary>
''' <remarks>The Mappings are used as 'Default value' or empty values when no value is included in the email</remarks>
Public Class cConfiguredList
  ''' <summary>
  ''' This is the absolute URL to list
  ''' </summary>
  Public ListSiteURL As String
  ''' <summary>
  ''' This is the title of list
  ''' </summary>
  Public ListName As String
  Public ListGUID As String
  ''' <summary>
  ''' This will hold the information of the enabled fields/controls on the ListItem edit form
  ''' </summary>
  Public strFields As String
  ''' <summary>
  ''' This will be the TITLE prefix (end-user readable, e.g. INC) that will be inserted before the automatically generated ID-code.
  ''' </summary>
  Public PrefixCode As String
  ''' <summary>
  ''' This will hold the datatype once the User Info has been resolved in the ListItem.
  ''' </summary>
  Public intSharePointDataTypeForTechnician As Integer
  ''' <summary>
  ''' This will hold the datatype once the User Info has been resolved in the ListItem.
  ''' </summary>
  Public intSharePointDataTypeForCaller As Integer
  ''' <summary>
  ''' The list of Mappings for the list
  ''' </summary>
  Public Mappings As cMappings
  ''' <summary>
  ''' This will hold the sub-folderpath that will be monitored
  ''' </summary>
  Public strFolderPath As String
End Class
