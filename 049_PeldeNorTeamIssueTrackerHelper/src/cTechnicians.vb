''' <summary>
''' Keeps a set of technician records keyed by lower-cased name and converts it to and from several
''' forms: delimited strings, two-dimensional arrays, a spreadsheet grid, list and combo controls,
''' and SharePoint user values. The shared dictionary is either replaced wholesale (FromString,
''' ToObject) or merged into (FromArray, UpdateFromAnotherTechniciansList). The From... lookup
''' methods build new collections that hold the same technician objects as this one, so a change
''' made through either collection shows in both. The SharePoint methods resolve technicians to site
''' user IDs by stored ID, by the current user or by email. They write the resolved IDs, login names
''' and mobiles back onto the technician objects.
''' </summary>
Public Class cTechnicians
    ''' <summary>
    ''' Every add path in this class keys an entry by LCase of the technician's Name, so names are
    ''' unique regardless of case. Other code, such as GetSharePointUsers, adds to it directly.
    ''' </summary>
    Public dicList As Dictionary(Of String, cTechnician)
    ''' <summary>
    ''' The dictionary starts empty, so methods that iterate it never see Nothing unless a caller
    ''' replaces it.
    ''' </summary>
    Sub New()
        dicList = New Dictionary(Of String, cTechnician)
    End Sub

    ''' <summary>
    ''' Sorts by rebuilding the dictionary: the keys are sorted with the default string comparer and
    ''' re-added to a new dictionary in that order. Values then enumerate in sorted key order while
    ''' the dictionary is filled only by Add with no removals. For example, keys "zoe" and "adam"
    ''' come back as adam, zoe.
    ''' </summary>
    Private Sub SortDictionary()
        On Error GoTo L0
1:      Dim objList As List(Of String) = dicList.Keys.ToList()
2:      Dim dicNewList As Dictionary(Of String, cTechnician) = New Dictionary(Of String, cTechnician)
3:      Dim objSomeField As cTechnician = Nothing
4:      Dim strIndexField As String
5:
6:      objList.Sort()
7:
8:
9:      strIndexField = ""
10:     For Each strItem As String In objList
            If dicList.ContainsKey(strItem) Then
11:             objSomeField = dicList(strItem)
12:             dicNewList.Add(strItem, objSomeField)
            End If
13:     Next
14:
15:     dicList.Clear()
16:     dicList = dicNewList
26:     Exit Sub
' Runs only on error. dicList is swapped only after the rebuild finishes, so an error leaves the
' unsorted original in place.
L0:
27:     Call subGlobalErrorHandler(Err, Erl(), "SortDictionary", "")
    End Sub

    '//PURPOSE: Split a string into many technician objects. make sure we get unique objects using a dictionary
    Public Sub FromString(StringToParse As String)
10:     On Error GoTo L0
20:     Dim varSplit2 As Object
30:     Dim varSplit As Object
40:     dicList = New Dictionary(Of String, cTechnician)
50:     If Trim(StringToParse) = "" Then Exit Sub
60:     varSplit = Split(StringToParse, ":")
70:     For Each strItem As Object In varSplit
80:         varSplit2 = Split(strItem, ";")
90:         If UBound(varSplit2) > 0 Then
100:            Dim objSomeField As New cTechnician
110:            With objSomeField
120:                .Name = DecodeValue(Trim(varSplit2(0)))
130:                .Rate = fncNZ(Trim(varSplit2(1)), VariantType.Double)
140:                .Email = DecodeValue(Trim(varSplit2(2)))
170:                On Error Resume Next
150:                .Mobile = DecodeValue(Trim(varSplit2(3)))
160:                .Supervisors = DecodeValue(Trim(varSplit2(4)))
180:                .SPLoginName = DecodeValue(fncNZ(varSplit2(5), VariantType.Char))
190:                .SPId = DecodeValue(fncNZ(varSplit2(6), VariantType.Char))
200:                Err.Clear()
210:            End With
                If dicList.ContainsKey(LCase(objSomeField.Name)) = False Then
220:                Call dicList.Add(LCase(objSomeField.Name), objSomeField)
230:            End If
240:        End If
250:    Next
260:    Call SortDictionary()
270:    Exit Sub
' After an error the list keeps the records added so far, and SortDictionary is not called.
L0:
280:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.FromString", "")
    End Sub

    ''' <summary>
    ''' Appends trimmed names to the existing items without clearing them first. Blank names are
    ''' skipped.
    ''' </summary>
    Public Sub ToComboBox(ByRef LB As ComboBox, Optional AddEmptyItem As Boolean = False)
1:      Dim lngItem As Integer
2:
3:
4:      Dim objSomeField As cTechnician = Nothing
        On Error GoTo L0
5:      For Each objSomeField In Me.dicList.Values
6:          If Trim(objSomeField.Name) <> "" Then
7:              LB.Items.Add(Trim(objSomeField.Name))
8:              lngItem = lngItem + 1
9:          End If
10:     Next
        ' The optional empty entry is a single space and is added after all names.
        If AddEmptyItem Then
            LB.Items.Add(" ")
        End If
11:     Exit Sub
L0:
12:     Call subGlobalErrorHandler(Err, Erl(), "Technicians.ToComboBox", "")
    End Sub

    ''' <summary>
    ''' Clears the control first, then adds the untrimmed names in dictionary order.
    ''' </summary>
    Public Sub PopulateToListBox(cmbCombo As CheckedListBox, Optional AddEmptyItem As Boolean = False)
20:
        Dim objSomeField As cTechnician = Nothing
50:     On Error GoTo L0
70:     cmbCombo.Items.Clear()
80:     For Each objSomeField In Me.dicList.Values
90:         If objSomeField IsNot Nothing Then
160:            If Trim(objSomeField.Name) <> "" Then
170:                cmbCombo.Items.Add(objSomeField.Name)
180:            End If
190:        End If
200:    Next
210:    If AddEmptyItem Then
220:        cmbCombo.Items.Add(" ")
230:    End If
270:    objSomeField = Nothing
280:    Exit Sub
L0:
290:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.PopulateComboList", "")
    End Sub

    ''' <summary>
    ''' The control is late-bound and only needs Items and Text. The typed text is saved before
    ''' Items.Clear and put back afterwards, so the current entry survives a refresh.
    ''' </summary>
    Public Sub PopulateComboList(cmbCombo As Object, Optional AddEmptyItem As Boolean = False)
10:
20:     Dim objSomeField As cTechnician = Nothing
30:
50:     On Error GoTo L0
60:     Dim strText As String = cmbCombo.Text
70:     cmbCombo.Items.Clear()
80:     For Each objSomeField In Me.dicList.Values
90:         If objSomeField IsNot Nothing Then
100:            Dim bolFound As Boolean = True
150:            If bolFound = False Then Exit For
160:            If Trim(objSomeField.Name) <> "" Then
170:                cmbCombo.Items.Add(objSomeField.Name)
180:            End If
190:        End If
200:    Next
210:    If AddEmptyItem Then
220:        cmbCombo.Items.Add(" ")
230:    End If
240:    If strText <> "" Then
250:        cmbCombo.Text = strText
260:    End If
270:    objSomeField = Nothing
280:    Exit Sub
L0:
290:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.PopulateComboList", "")
    End Sub

    '//PURPOSE: convert this object to a single string
    Public Function ToStringText() As String
10:     Dim objSomeField As cTechnician
20:     Dim strTemp As String
30:     Dim strReturn As String = ""
40:     On Error GoTo L0
50:     If dicList.Count > 0 Then
60:         For Each objSomeField In dicList.Values
70:             If objSomeField IsNot Nothing Then
80:                 With objSomeField
90:                     strTemp = EncodeValue(Trim(.Name)) & ";"
100:                    strTemp = strTemp & .Rate & ";"
110:                    strTemp = strTemp & EncodeValue(Trim(.Email)) & ";"
120:                    strTemp = strTemp & EncodeValue(.Mobile) & ";"
130:                    strTemp = strTemp & EncodeValue(.Supervisors) & ";"
140:                    strTemp = strTemp & EncodeValue(.SPLoginName) & ";"
150:                    strTemp = strTemp & EncodeValue(.SPId)
160:                End With
                    ' Writes fields in the same order FromString reads them, so the two
                    ' round-trip. Records are joined with ":" and have no trailing separator. Rate
                    ' is turned into text by implicit conversion, which follows the current
                    ' culture.
                    If strReturn <> "" Then
170:                    strReturn = strReturn & ":" & strTemp
180:                Else
190:                    strReturn = strTemp
200:                End If
210:            End If
220:        Next
230:    End If
240:    Return strReturn
' Reached only on error. The function then returns Nothing rather than an empty string.
L0:
270:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.ToString", "")
    End Function

    '//PURPOSE: Return this object as a single array for other dlls to recognise. Note Users dicList can return as array of array
    Public Function ToSingleArray()
1:      Dim lngRow As Integer
2:      Dim varArray As Object
3:      Dim objSomeField As cTechnician
4:      Dim dicCheck As New Dictionary(Of String, String)
5:      Dim strIndexField As String
6:
7:      On Error GoTo L0
8:      ReDim varArray(dicList.Count - 1, 0)
9:      For Each objSomeField In dicList.Values
10:         If objSomeField IsNot Nothing Then
11:             strIndexField = Trim(objSomeField.Name)
12:             If dicCheck.ContainsKey(strIndexField) = False Then
13:                 varArray(lngRow, 0) = strIndexField
14:                 lngRow = lngRow + 1
15:             End If
16:         End If
17:     Next
18:     ToSingleArray = varArray
19:     objSomeField = Nothing
20:     Exit Function
' Reached only on error, when the function returns Nothing. On success the result is an N-by-1
' array of trimmed names in dictionary order, and an empty list gives a zero-row array.
L0:
21:     Call subGlobalErrorHandler(Err, Erl(), "Technicians.ToSingleArray", "")
    End Function

    ''' <summary>
    ''' Builds an N-by-8 grid: 0 name, 1 email, 2 rate, 3 mobile, 4 and 5 supervisors, 6 login name,
    ''' 7 ID. FromArray reads this same layout, and an empty list gives a zero-row array.
    ''' </summary>
    Public Function ToArray()
10:     Dim lngRow As Integer
20:     Dim varArray As Object
30:     Dim objSomeField As cTechnician
40:
50:     On Error GoTo L0
60:     ReDim varArray(dicList.Count - 1, 7)
70:     For Each objSomeField In dicList.Values
80:         If objSomeField IsNot Nothing Then
90:             varArray(lngRow, 0) = Trim(objSomeField.Name)
100:            varArray(lngRow, 1) = objSomeField.Email
110:            varArray(lngRow, 2) = objSomeField.Rate
120:            varArray(lngRow, 3) = objSomeField.Mobile
130:            varArray(lngRow, 4) = objSomeField.Supervisors
140:            varArray(lngRow, 5) = objSomeField.Supervisors
150:            varArray(lngRow, 6) = objSomeField.SPLoginName
160:            varArray(lngRow, 7) = objSomeField.SPId
170:            lngRow = lngRow + 1
180:        End If
190:    Next
200:    Return varArray
' Reached only on error. The function then returns Nothing.
L0:
230:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.GetArray", "")
    End Function

    '//PURPOSE: we load a single array into the core object. this may be used by other dlls
    Public Sub FromArray(varArray As Object)
10:
20:     Dim UBVar As Integer
30:     Dim strName As String
40:     Dim strEmail As String
50:     Dim objSomeField As cTechnician
60:
70:     On Error GoTo L0
80:     For UBVar = 0 To UBound(varArray)
90:         strName = Trim(varArray(UBVar, 0))
100:        strEmail = Trim(varArray(UBVar, 1))
110:        If strName <> "" Then
120:            If dicList.ContainsKey(LCase(strName)) = False Then
130:                objSomeField = New cTechnician
140:                With objSomeField
150:                    .Name = strName
160:                    .Email = strEmail
170:                    .Rate = fncNZ(varArray(UBVar, 2), VariantType.Currency)
180:                    .Mobile = fncNZ(varArray(UBVar, 3), VariantType.Char)
190:                    .Supervisors = fncNZ(varArray(UBVar, 5), VariantType.Char)
200:                    .SPLoginName = fncNZ(varArray(UBVar, 6), VariantType.Char)
210:                    .SPId = fncNZ(varArray(UBVar, 7), VariantType.Char)
220:                End With
                    ' Merges into the current list without clearing it, so a name already present,
                    ' compared case-insensitively, keeps its existing values. The array must be
                    ' two-dimensional with at least eight columns, and UBound gives its row count.
                    ' Columns 0–3 and 5–7 are read, and rows with a blank name are skipped. The
                    ' list is not re-sorted afterwards.
                    dicList.Add(LCase(strName), objSomeField)
230:            End If
240:        End If
250:    Next
260:    objSomeField = Nothing
270:    Exit Sub
' An error stops at the failing row. Rows added before it stay in the list.
L0:
280:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.SetArray", "")
    End Sub

    '//PURPOSE: Populate the collection from a spread sheet
    Public Sub ToObject(ByRef fps)
10:
20:
30:     Dim strName As String
40:     Dim objSomeField As cTechnician
50:
60:     Dim LR As Long
        ' Replaces the list with the rows of the late-bound sheet's ActiveSheet, from 0 to
        ' NonEmptyRowCount−1. Columns follow the ToArray layout except column 4, which is not
        ' read. Blank names and repeated names (case-insensitive) are skipped, and the result is
        ' not sorted.
        On Error GoTo L0
70:     dicList = New Dictionary(Of String, cTechnician)
80:     For LR = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
90:         strName = fps.ActiveSheet.GetText(LR, 0)
100:        objSomeField = New cTechnician
110:        With objSomeField
120:            .Name = Trim(strName)
130:            .Rate = fncNZ(fps.ActiveSheet.GetText(LR, 2), VariantType.Currency)
140:            .Email = Trim(fps.ActiveSheet.GetText(LR, 1))
150:            .Mobile = Trim(fps.ActiveSheet.GetText(LR, 3))
160:            .Supervisors = Trim(fps.ActiveSheet.GetText(LR, 5))
170:            .SPLoginName = Trim(fps.ActiveSheet.GetText(LR, 6))
180:            .SPId = Trim(fps.ActiveSheet.GetText(LR, 7))
190:            If .Name <> "" Then
200:                If dicList.ContainsKey(LCase(.Name)) = False Then
210:                    dicList.Add(LCase(.Name), objSomeField)
220:                End If
230:            End If
240:        End With
        Next
250:    Exit Sub
' After an error the list holds only the rows read before the failing one.
L0:
260:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.ToObject", "")
    End Sub

    '//Purpose: Convert this object to a string or notify users of an error
    Public Function ToString2(Optional strSeparator As String = vbCrLf) As String
10:     Dim strString As String = ""
20:     Dim strQuery As String = ""
30:
40:
50:     Dim varList
60:     On Error GoTo L0
70:     Dim objSomeField As cTechnician
        ' The temporary single list serves as a set of encoded names, so each encoded name appears
        ' once in the output. Names are joined with the separator, so "Ann" and "Bob" give "Ann" &
        ' vbCrLf & "Bob" by default.
        Dim objTempList As New cSingleList
80:     If dicList.Count > 0 Then
90:         ReDim varList(dicList.Count - 1)
100:    Else
110:        ReDim varList(0)
120:    End If
130:    For Each objSomeField In dicList.Values
140:        If objSomeField IsNot Nothing Then
150:            With objSomeField
160:                strQuery = EncodeValue(.Name)
170:            End With
                ' The set is keyed on the encoded name, so two entries whose names encode alike
                ' produce one line.
                If objTempList.dicList.ContainsKey(strQuery) = False Then
180:                objTempList.dicList.Add(strQuery, strQuery)
190:                If strString <> "" Then
200:                    strString = strString & strSeparator & strQuery
210:                Else
220:                    strString = strQuery
230:                End If
240:            End If
250:        End If
260:    Next
270:    objSomeField = Nothing
280:    objTempList = Nothing
290:    Return strString
' Reached only on error. The function then returns Nothing.
L0:
310:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.ToString2", "")
    End Function

    ''' <summary>
    ''' Returns the first technician whose trimmed email matches the argument case-insensitively.
    ''' The argument itself is not trimmed, and the result is "" when nothing matches.
    ''' </summary>
    Public Function GetMemberFullNameFromEmail(strEmail As String) As String
10:     Dim objTech As cTechnician
20:     On Error GoTo L0
30:     GetMemberFullNameFromEmail = ""
40:     For Each objTech In Me.dicList.Values
50:         If objTech IsNot Nothing Then
60:             If UCase(Trim(objTech.Email)) = UCase(strEmail) Then
70:                 GetMemberFullNameFromEmail = objTech.Name
80:                 Exit For
90:             End If
100:        End If
110:    Next
120:    objTech = Nothing
130:    Exit Function
L0:
140:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.GetMemberFullNameFromEmail", "")
    End Function

    ''' <summary>
    ''' Does a substring search, but only when the trimmed input has at least three characters. The
    ''' search text itself is not trimmed. For example, "ann" matches "Joanne Smith", while "  an"
    ''' trims to two characters and returns "". The first match in dictionary order wins.
    ''' </summary>
    Public Function GetMatchingMemberFullName(strName As String) As String
10:     Dim objTech As cTechnician
20:     On Error GoTo L0
30:     GetMatchingMemberFullName = ""
40:     If Len(Trim(strName)) >= 3 Then
50:         For Each objTech In Me.dicList.Values
60:             If objTech IsNot Nothing Then
70:                 If InStr(UCase(Trim(objTech.Name)), UCase(strName)) > 0 Then
80:                     GetMatchingMemberFullName = objTech.Name
90:                     Exit For
100:                End If
110:            End If
120:        Next
130:    End If
140:    objTech = Nothing
150:    Exit Function
L0:
160:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.GetMatchingMemberFullName", "")
    End Function

    '//PURPOSE: CONVERT AN ARRAY INTO A SHAREPOINT USER ARRAY. note no data types in this array as we don't need them for users
    Public Function ToSharePointUsersInfo() As String
10:     Dim objList As Collection
20:     Dim strTemp As String = ""
30:     Dim strReturn As String = ""
40:     objList = New Collection
50:     On Error GoTo L0
        ' A Collection keyed by name removes duplicate names; its keys compare case-insensitively.
        ' Records are "name;email;login;ID", each field encoded and joined with ":". The result
        ' always ends with a tab and a space, so an empty list returns just vbTab & " ".
        Dim objTechnician As cTechnician
60:     If dicList.Count > 0 Then
70:         For Each objTechnician In dicList.Values
80:             If objTechnician IsNot Nothing Then
140:                If objTechnician.Name <> "" Then
150:                    If objList.Contains(objTechnician.Name) = False Then
                            strTemp = EncodeValue(objTechnician.Name) & ";" & EncodeValue(objTechnician.Email) & ";" & EncodeValue(objTechnician.SPLoginName) & ";" & EncodeValue(objTechnician.SPId)
160:                        Call objList.Add(strTemp, objTechnician.Name)
170:                        If strReturn <> "" Then
180:                            strReturn = strReturn & ":" & strTemp
190:                        Else
200:                            strReturn = strTemp
210:                        End If
220:                    End If
230:                End If
240:            End If
250:        Next
260:    End If
270:    Return strReturn & vbTab & " "
' Reached only on error. The function then returns Nothing.
L0:
310:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.ToSharePointUsersInfo", "")
    End Function

    ''' <summary>
    ''' Builds the list of site user values for these technicians in three steps. First, technicians
    ''' with a stored ID, or the self marker when the current user's ID is known, become values
    ''' directly, and the rest contribute their emails. Next, a single email is resolved by one
    ''' lookup, while several emails are matched against one fetch of all site users from the
    ''' configured site URL. Finally, in admin mode, the IDs, login names and mobiles found are
    ''' merged into the team technician list and saved.
    ''' </summary>
    Public Function GetSharePointUsers() As List(Of Microsoft.SharePoint.Client.FieldUserValue)
10:     On Error GoTo L1
20:     Dim lstUsers As New List(Of Microsoft.SharePoint.Client.FieldUserValue)
30:     Dim zzTechnicians As cTechnicians = Nothing
40:     Dim objFUV As Microsoft.SharePoint.Client.FieldUserValue
50:     Dim zzSPId As String = ""
60:     Dim iSPId As Integer = -1
70:     Dim zzSPLoginName As String = ""
80:     Dim zzEmail As String = ""
90:     Dim varEmails As New List(Of String)
        ' Non-numeric stored IDs are skipped through the Err.Number check. Resume Next, once
        ' turned on, stays in effect for the rest of the function, so later errors, including a
        ' duplicate name added to zzTechnicians, are passed over instead of reaching L1.
        ' GetTechnicianObjectFromEmail returns this list's own objects, so setting SPId or
        ' SPLoginName there updates this collection as well.
        Dim objTech As cTechnician
360:
100:    For Each objTech In Me.dicList.Values
110:        zzSPId = Trim(objTech.SPId)
120:        If zzSPId <> "" Then
130:            On Error Resume Next
140:            objFUV = New Microsoft.SharePoint.Client.FieldUserValue
150:            objFUV.LookupId = Convert.ToInt32(zzSPId)
160:            If Err.Number = 0 Then
170:                If lstUsers.Contains(objFUV) = False Then
180:                    lstUsers.Add(objFUV)
190:                End If
200:            End If
210:            Err.Clear()
220:        ElseIf UCase(objTech.Name) = CONST_SELF And GetCurrentUserInfo(enCurrentUserInfo.ID) <> "" Then 'we are inspecting a self entry
230:            On Error Resume Next
240:            objFUV = New Microsoft.SharePoint.Client.FieldUserValue
250:            objFUV.LookupId = Convert.ToInt32(GetCurrentUserInfo(enCurrentUserInfo.ID))
260:            If Err.Number = 0 Then
270:                If lstUsers.Contains(objFUV) = False Then
280:                    lstUsers.Add(objFUV)
290:                End If
300:            End If
310:            Err.Clear()
320:        Else
330:            varEmails.Add(objTech.Email)
340:        End If
350:    Next
370:    If varEmails.Count > 0 Then
380:        If varEmails.Count = 1 Then 'resolve using search by email
390:            zzEmail = varEmails(0)
400:            iSPId = GetSharePointUserIDFromEmail(zzEmail)
410:            If iSPId > 0 Then
420:                On Error Resume Next
430:                objFUV = New Microsoft.SharePoint.Client.FieldUserValue
440:                objFUV.LookupId = iSPId
450:                If Err.Number = 0 Then
460:                    If lstUsers.Contains(objFUV) = False Then
470:                        lstUsers.Add(objFUV)
480:                    End If
490:                    zzTechnicians = New cTechnicians
500:                    objTech = GetTechnicianObjectFromEmail(zzEmail)
510:                    If objTech IsNot Nothing Then
520:                        objTech.SPId = iSPId
530:                        zzTechnicians.dicList.Add(LCase(objTech.Name), objTech)
540:                    End If
550:                End If
560:                Err.Clear()
570:            End If
580:        Else   'Resolve using full sync
590:            Dim rsAllUsers As System.Collections.Generic.IEnumerable(Of Microsoft.SharePoint.Client.ListItem)
600:            rsAllUsers = GetAllSharePointUsers(Trim(objMySettings.SharePointSettingsSiteURL))
610:            If rsAllUsers IsNot Nothing Then
620:                If rsAllUsers.Count > 0 Then
630:                    zzTechnicians = New cTechnicians
640:                    For Each strUserEmail As String In varEmails
650:                        If strUserEmail <> "" Then
660:                            For Each objUser As Microsoft.SharePoint.Client.ListItem In rsAllUsers
670:                                If LCase(Trim(objUser("EMail"))) = LCase(Trim(strUserEmail)) Then
680:                                    iSPId = CType(objUser("ID"), Integer)
690:                                    zzSPLoginName = Trim(CType(objUser("Name"), String))
700:                                    If iSPId > 0 Then
710:                                        On Error Resume Next
720:                                        objFUV = New Microsoft.SharePoint.Client.FieldUserValue
730:                                        objFUV.LookupId = iSPId
740:                                        If Err.Number = 0 Then
750:                                            If lstUsers.Contains(objFUV) = False Then
760:                                                lstUsers.Add(objFUV)
770:                                            End If
780:                                        End If
790:                                        Err.Clear()
800:                                        objTech = GetTechnicianObjectFromEmail(strUserEmail)
810:                                        If objTech IsNot Nothing Then
820:                                            objTech.SPLoginName = Trim(zzSPLoginName)
830:                                            objTech.SPId = iSPId
840:                                            If objTech.Mobile = "" Then
850:                                                objTech.Mobile = CType(objUser.Item("MobilePhone"), String)
860:                                            End If
870:                                            zzTechnicians.dicList.Add(LCase(objTech.Name), objTech)
880:                                        End If
890:                                    End If
900:                                End If
910:                            Next
920:                        End If
930:                    Next
940:                End If
950:            End If
960:            rsAllUsers = Nothing
970:        End If
980:        If AdminMode() Then
990:            If zzTechnicians IsNot Nothing Then
1000:               If zzTechnicians.dicList.Count > 0 Then
1010:                   Call objTeamSettings.dicTechnicians.UpdateFromAnotherTechniciansList(zzTechnicians)
1020:                   Call objTeamSettings.SaveGlobalSettings(enGlobalSettings.Technicians)
1030:               End If
1040:           End If
1050:       End If
1060:   End If
1070:   Return lstUsers
' Reached only on error. The last stored ID examined is passed on for context, and the function
' returns Nothing.
L1:
1090:   Call subGlobalErrorHandler(Err, Erl(), "Technicians.GetSharePointUsers", zzSPId)
    End Function

    ''' <summary>
    ''' Matches entries by lower-cased Name. For a match, the login name and ID are always
    ''' overwritten, and the mobile is filled in only when blank; email, rate and supervisors are
    ''' left alone. An unmatched technician is added as the same object, so both lists then share
    ''' it.
    ''' </summary>
    Public Sub UpdateFromAnotherTechniciansList(objTechniciansToSync As cTechnicians)
10:     On Error GoTo L0
20:     Dim objThisTechnician As cTechnician
30:     For Each objThatTechnician As cTechnician In objTechniciansToSync.dicList.Values
40:         If dicList.ContainsKey(LCase(objThatTechnician.Name)) = True Then
50:             objThisTechnician = dicList(LCase(objThatTechnician.Name))
60:             objThisTechnician.SPLoginName = objThatTechnician.SPLoginName
70:             objThisTechnician.SPId = objThatTechnician.SPId
80:             If objThisTechnician.Mobile = "" Then
90:                 objThisTechnician.Mobile = objThatTechnician.Mobile
100:            End If
110:        Else
120:            dicList.Add(LCase(objThatTechnician.Name), objThatTechnician)
130:        End If
140:    Next
150:    Exit Sub
L0:
160:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.UpdateFromAnotherTechniciansList", "")

    End Sub

    ''' <summary>
    ''' Matches every technician that has an email against all site users by trimmed,
    ''' case-insensitive email, and copies the login name and ID. The inner loop does not stop at a
    ''' match, so when several users share an email the last one wins. Technicians with no match
    ''' keep their old values, and nothing is saved here.
    ''' </summary>
    Public Sub SyncSharePointUsers()
10:     On Error GoTo L0
20:
40:     Dim rsAllUsers As System.Collections.Generic.IEnumerable(Of Microsoft.SharePoint.Client.ListItem)
50:     Dim objTechnician As cTechnician
60:     Dim objUser As Microsoft.SharePoint.Client.ListItem
        Dim strSPSiteUrl As String = ""
        ' A blank site URL makes the method do nothing.
        strSPSiteUrl = Trim(objMySettings.SharePointSettingsSiteURL)
110:    If strSPSiteUrl <> "" Then
130:        rsAllUsers = GetAllSharePointUsers(strSPSiteUrl)
140:        If rsAllUsers IsNot Nothing Then
150:            If rsAllUsers.Count > 0 Then
160:                For Each objTechnician In Me.dicList.Values
170:                    If objTechnician.Email <> "" Then
180:                        For Each objUser In rsAllUsers
190:                            If LCase(Trim(objUser("EMail"))) = LCase(Trim(objTechnician.Email)) Then
200:                                objTechnician.SPLoginName = Trim(objUser("Name"))
210:                                objTechnician.SPId = Trim(objUser("ID"))
220:                            End If
230:                        Next
240:                    End If
250:                Next
260:            End If
270:        End If
280:    End If
290:    objUser = Nothing
300:    objTechnician = Nothing
320:    rsAllUsers = Nothing
330:    Exit Sub
L0:
340:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.SyncSharePointUsers", "")
    End Sub

    ''' <summary>
    ''' Joins emails with ";". The self marker is replaced by the current user's email, or by the
    ''' spelling stored for that email in the team technician list when it is found there. Blank
    ''' emails are skipped. Nothing is deduplicated, so a self entry plus an explicit entry for the
    ''' same person gives the address twice.
    ''' </summary>
    Public Function Emails() As String
10:     Dim objTechnician As cTechnician
20:     Dim strReturn As String = ""
30:     Dim strEmail As String = ""
40:     Dim objSelf As cTechnician
50:     On Error GoTo L0
60:     For Each objTechnician In Me.dicList.Values
70:         If UCase(objTechnician.Name) = CONST_SELF Then
80:             strEmail = Trim(GetCurrentUserInfo(enCurrentUserInfo.EmailAddress))
90:             If strEmail <> "" Then
100:                objSelf = objTeamSettings.dicTechnicians.GetTechnicianObjectFromEmail(strEmail)
110:                If objSelf IsNot Nothing Then
120:                    If objSelf.Email <> "" Then
130:                        strEmail = objSelf.Email
140:                    End If
                        objSelf = Nothing
150:                End If
160:            End If
170:        Else
180:            strEmail = objTechnician.Email
190:        End If
200:        If strEmail <> "" Then
210:            If strReturn = "" Then
220:                strReturn = strEmail
230:            Else
240:                strReturn = strReturn & ";" & strEmail
250:            End If
260:        End If
270:    Next
280:    Return strReturn
L0:
300:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.Emails", "")
    End Function

    ''' <summary>
    ''' Joins names with "/". The self marker becomes the team list's name for the current user's
    ''' email. Failing that, it becomes the display name, then the login name, and it is left out if
    ''' all are blank. For example, {Ann, self} with an unlisted current user whose display name is
    ''' "Bob B" gives "Ann/Bob B". Other names are added as they are, even when blank.
    ''' </summary>
    Public Function ToSharePointNames() As String
10:     Dim objTechnician As cTechnician
20:     Dim strReturn As String = ""
30:     Dim strEmail As String = ""
40:     Dim objSelf As cTechnician
50:     Dim strShownName As String = ""
60:     On Error GoTo L0
70:     For Each objTechnician In Me.dicList.Values
80:         If UCase(objTechnician.Name) = CONST_SELF Then
90:             strEmail = Trim(GetCurrentUserInfo(enCurrentUserInfo.EmailAddress))
100:            If strEmail <> "" Then
110:                objSelf = objTeamSettings.dicTechnicians.GetTechnicianObjectFromEmail(strEmail)
120:                If objSelf IsNot Nothing Then
130:                    If strReturn = "" Then
140:                        strReturn = objSelf.Name
150:                    Else
160:                        strReturn = strReturn & "/" & objSelf.Name
170:                    End If
180:                Else
190:                    strShownName = Trim(GetCurrentUserInfo(enCurrentUserInfo.DisplayName))
200:                    If strShownName = "" Then strShownName = Trim(GetCurrentUserInfo(enCurrentUserInfo.LoginName))
210:                    If strShownName <> "" Then
220:                        If strReturn = "" Then
230:                            strReturn = strShownName
240:                        Else
250:                            strReturn = strReturn & "/" & strShownName
260:                        End If
270:                    End If
280:                End If
290:            Else
300:                strShownName = Trim(GetCurrentUserInfo(enCurrentUserInfo.DisplayName))
310:                If strShownName = "" Then strShownName = Trim(GetCurrentUserInfo(enCurrentUserInfo.LoginName))
320:                If strShownName <> "" Then
330:                    If strReturn = "" Then
340:                        strReturn = strShownName
350:                    Else
360:                        strReturn = strReturn & "/" & strShownName
370:                    End If
380:                End If
390:            End If
400:        Else
410:            If strReturn = "" Then
420:                strReturn = objTechnician.Name
430:            Else
440:                strReturn = strReturn & "/" & objTechnician.Name
450:            End If
460:        End If
470:    Next
480:    Return strReturn
L0:
500:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.ToSharePointNames", "")
    End Function

    ''' <summary>
    ''' Joins the non-blank names with "/" in dictionary order, untrimmed. FromTicketString splits
    ''' text in this form.
    ''' </summary>
    Public Function Names() As String
10:     Dim objTechnician As cTechnician
20:     Dim strReturn As String = ""
30:     On Error GoTo L0
40:     For Each objTechnician In Me.dicList.Values
            If objTechnician.Name <> "" Then
50:             If strReturn = "" Then
60:                 strReturn = objTechnician.Name
70:             Else
80:                 strReturn = strReturn & "/" & objTechnician.Name
90:             End If
            End If
100:    Next
110:    Return strReturn
L0:
130:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.Names", "")
    End Function

    ''' <summary>
    ''' Deduplicates name/email pairs by name in a cNameEmails set, then hands serialization to its
    ''' ToStringText. FromTicketString2 reads the result back through FromStringText.
    ''' </summary>
    Public Function ToNameEmailList() As String
10:     Dim objList As New cNameEmails
20:     Dim objNameEmail As cNameEmail
30:     Dim objTechnician As cTechnician
40:     Dim strReturn As String = ""
50:     On Error GoTo L0
60:     For Each objTechnician In Me.dicList.Values
70:         If objTechnician.Name <> "" Then
80:             objNameEmail = New cNameEmail
90:             objNameEmail.Name = objTechnician.Name
100:            objNameEmail.Email = objTechnician.Email
110:            If objList.DicList.ContainsKey(objNameEmail.Name) = False Then
120:                objList.DicList.Add(objNameEmail.Name, objNameEmail)
130:            End If
140:        End If
150:    Next
160:    strReturn = objList.ToStringText
170:    Return strReturn
L0:
190:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.ToNameEmailList", "")
    End Function

    ''' <summary>
    ''' Each ID after the first is preceded by ";#0;#", so IDs 5 and 9 give "5;#0;#9". Blank IDs are
    ''' not skipped. A blank first ID leaves the result empty, so the next ID is added without a
    ''' separator.
    ''' </summary>
    Public Function IDs() As String
10:     Dim objTechnician As cTechnician
20:     Dim strReturn As String = ""
30:     On Error GoTo L0
40:     For Each objTechnician In Me.dicList.Values
50:         If strReturn = "" Then
60:             strReturn = objTechnician.SPId
70:         Else
80:             strReturn = strReturn & ";#0;#" & objTechnician.SPId
90:         End If
100:    Next
110:    Return strReturn
L0:
130:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.IDs", "")
    End Function

    ''' <summary>
    ''' Accepts a single user value or an enumerable of them. Nothing or DBNull returns Nothing.
    ''' Each user value takes the first technician whose stored ID equals its LookupId or, for
    ''' technicians without an ID, whose name equals its LookupValue case-insensitively. Unmatched
    ''' users get a new technician holding only the name. A user listed twice, or a non-numeric
    ''' stored ID, raises an error that ends at L5 and returns Nothing.
    ''' </summary>
    Public Function FromSharePointUserField(objSharePointUserObject As Object) As cTechnicians
10:     On Error Resume Next
20:     If objSharePointUserObject Is Nothing Then Exit Function
30:     If IsDBNull(objSharePointUserObject) Then Exit Function
40:     Err.Clear()
50:     On Error GoTo L5
60:     Dim objReturn As New cTechnicians
70:     Dim varList As Object = Nothing
80:     Dim objUserValue As Microsoft.SharePoint.Client.FieldUserValue
90:     Dim bolEmailFound As Boolean
100:    Dim objTechnician As cTechnician
110:
120:    objReturn = New cTechnicians
130:    If TypeOf objSharePointUserObject Is Microsoft.SharePoint.Client.FieldUserValue Then
140:        objUserValue = objSharePointUserObject
150:        If objUserValue IsNot Nothing Then
160:            For Each objTechnician In dicList.Values
170:                If Trim(objTechnician.SPId) <> "" Then
180:                    If objUserValue.LookupId = Convert.ToInt32(objTechnician.SPId) Then
190:                        objReturn.dicList.Add(LCase(objTechnician.Name), objTechnician)
200:                        bolEmailFound = True
210:                        Exit For
220:                    End If
230:                Else
240:                    If LCase(objTechnician.Name) = LCase(objUserValue.LookupValue) Then
250:                        objReturn.dicList.Add(LCase(objTechnician.Name), objTechnician)
260:                        bolEmailFound = True
270:                        Exit For
280:                    End If
290:                End If
300:            Next
310:            If bolEmailFound = False Then
320:                objTechnician = New cTechnician
330:                objTechnician.Name = objUserValue.LookupValue
340:                objReturn.dicList.Add(LCase(objUserValue.LookupValue), objTechnician)
350:            End If
360:        End If
370:    Else
380:        varList = objSharePointUserObject
390:        If varList IsNot Nothing Then
400:            For Each objUserValue In varList
410:                bolEmailFound = False
420:                For Each objTechnician In dicList.Values
430:                    If Trim(objTechnician.SPId) <> "" Then
440:                        If objUserValue.LookupId = Convert.ToInt32(Trim(objTechnician.SPId)) Then
450:                            objReturn.dicList.Add(LCase(objTechnician.Name), objTechnician)
460:                            bolEmailFound = True
470:                            Exit For
480:                        End If
490:                    Else
500:                        If LCase(objTechnician.Name) = LCase(objUserValue.LookupValue) Then
510:                            objReturn.dicList.Add(LCase(objTechnician.Name), objTechnician)
520:                            bolEmailFound = True
530:                            Exit For
540:                        End If
550:                    End If
560:                Next
570:                If bolEmailFound = False Then
580:                    objTechnician = New cTechnician
590:                    objTechnician.Name = objUserValue.LookupValue
600:                    objReturn.dicList.Add(LCase(objUserValue.LookupValue), objTechnician)
610:                End If
620:            Next
630:        End If
640:    End If
650:    Return objReturn
L5:
670:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.FromSharePointUserField", "")
    End Function

    ''' <summary>
    ''' A string array contributes only its first element; any other value is converted to a string.
    ''' A failed conversion leaves the text empty, because Resume Next is active, and that Resume
    ''' Next stays on for the rest of the method. The text is then parsed by FromTicketString.
    ''' </summary>
    Public Function FromSharePointPlainField(SharePointUsersText As Object) As cTechnicians
10:     On Error GoTo L1
20:     'assume the sharepoint names and emails are delimited like an option set we can resolve the names against the options sets
30:     Dim strSharePointText As String = ""
        Dim objTechnicians As cTechnicians
40:     On Error Resume Next
50:     If TypeOf SharePointUsersText Is String() Then 'special case when we are using dynmamic typing
60:         strSharePointText = SharePointUsersText(0)
70:     Else
80:         strSharePointText = SharePointUsersText
90:     End If
100:    Err.Clear()
110:    objTechnicians = FromTicketString(strSharePointText)
120:    Return objTechnicians
L1:
140:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.FromSharePointPlainField", "")
    End Function

    '//Purpose: we return a new Technicians object referencing name except we make a new entry for new items
    '//Purpose: we return technicians from free form options set, as users can type their own stuff.
    Public Function FromTicketString(StringToParse As String) As cTechnicians
10:     Dim varSplit As Object = Nothing
20:     Dim strName As String
30:     Dim objTechnicians As New cTechnicians
40:     On Error GoTo L0
50:
60:     If fncNZ(StringToParse, VariantType.Char) = "" Then Exit Function
70:     varSplit = Split(StringToParse, "/")
80:     For Each strName In varSplit
90:         If dicList.ContainsKey(LCase(strName)) Then 'item already exists
100:            Dim objSomeField = dicList(LCase(strName))
110:            If objTechnicians.dicList.ContainsKey(LCase(objSomeField.Name)) = False Then
120:                objTechnicians.dicList.Add(LCase(objSomeField.Name), objSomeField)
130:            End If
140:        Else
150:            'add this item
160:            Dim objSomeField As New cTechnician
170:            objSomeField.Name = strName
180:            If objTechnicians.dicList.ContainsKey(LCase(objSomeField.Name)) = False Then
190:                objTechnicians.dicList.Add(LCase(objSomeField.Name), objSomeField)
200:            End If
210:
220:        End If
230:    Next
240:    Return objTechnicians
' Reached only on error, returning Nothing; empty input also returns Nothing, through the early
' Exit Function, rather than an empty list. Parts split on "/" are not trimmed, so "Ann / Bob"
' looks up "ann " and " bob", and an empty part such as in "Ann//Bob" becomes a technician with a
' blank name.
L0:
270:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.FromTicketString", "")
    End Function

    ''' <summary>
    ''' Parses name/email pairs with cNameEmails.FromStringText. Known names reuse this list's
    ''' objects, and unknown names become new technicians with their name and email. Empty input
    ''' returns Nothing, not an empty list.
    ''' </summary>
    Public Function FromTicketString2(StringToParse As String) As cTechnicians
10:     Dim objTechs As New cTechnicians
20:     Dim objList As New cNameEmails
30:     Dim objNameEmail As cNameEmail
40:     On Error GoTo L0
50:     Dim objTechnician As cTechnician
60:     If fncNZ(StringToParse, VariantType.Char) = "" Then Exit Function
70:     objList.FromStringText(StringToParse)
80:     For Each objNameEmail In objList.DicList.Values
90:         If dicList.ContainsKey(LCase(objNameEmail.Name)) Then 'item already exists
100:            Dim objSomeField = dicList(LCase(objNameEmail.Name))
110:            If objTechs.dicList.ContainsKey(LCase(objSomeField.Name)) = False Then
120:                objTechs.dicList.Add(LCase(objSomeField.Name), objSomeField)
130:            End If
140:        Else
150:            objTechnician = New cTechnician
160:            objTechnician.Name = objNameEmail.Name
170:            objTechnician.Email = objNameEmail.Email
180:            If objTechs.dicList.ContainsKey(LCase(objTechnician.Name)) = False Then
190:                objTechs.dicList.Add(LCase(objTechnician.Name), objTechnician)
200:            End If
210:        End If
220:    Next
230:    objList = Nothing
240:    objTechnician = Nothing
250:    Return objTechs
L0:
270:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.FromTicketString2", "")
    End Function

    ''' <summary>
    ''' Clears the list box, then adds trimmed, non-blank names in dictionary order.
    ''' </summary>
    Public Sub ToListbox(ByRef LB As ListBox)
10:     Dim lngItem As Integer
20:
30:     Dim objSomeField As cTechnician = Nothing
40:     On Error GoTo L0
50:     LB.Items.Clear()
60:     For Each objSomeField In Me.dicList.Values
70:         If Trim(objSomeField.Name) <> "" Then
80:             LB.Items.Add(Trim(objSomeField.Name))
90:             lngItem = lngItem + 1
100:        End If
110:    Next
120:    Exit Sub
L0:
130:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.ToListbox", "")
    End Sub

    ''' <summary>
    ''' Compares emails case-insensitively without trimming either side. An empty argument always
    ''' returns False.
    ''' </summary>
    Public Function EmailExists(strEmailAddress As String) As Boolean
10:     On Error GoTo L0
20:     Dim objTech As cTechnician = Nothing
        Dim bolExists As Boolean = False
30:     If strEmailAddress <> "" Then
40:         For Each objTech In Me.dicList.Values
50:             If LCase(objTech.Email) = LCase(strEmailAddress) Then
100:                bolExists = True
60:                 Exit For
70:             End If
80:         Next
90:     End If
        Return bolExists
' Reached only on error. The function then returns False.
L0:
120:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.EmailExists", "")
    End Function

    ''' <summary>
    ''' Returns this list's own technician object, not a copy, so changes made to it update the
    ''' collection. The first case-insensitive, untrimmed email match wins, and Nothing is returned
    ''' when none matches.
    ''' </summary>
    Public Function GetTechnicianObjectFromEmail(strEmailAddress As String) As cTechnician
10:     On Error GoTo L0
20:     Dim objUser As cTechnician = Nothing
30:     If strEmailAddress <> "" Then
40:         For Each objITTech As cTechnician In Me.dicList.Values
50:             If LCase(objITTech.Email) = LCase(strEmailAddress) Then
60:                 objUser = objITTech
70:                 Exit For
80:             End If
90:         Next
100:    End If
110:    Return objUser
L0:
130:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.GetTechnicianObjectFromEmail", "")
    End Function

    ''' <summary>
    ''' Resolves "/"-separated supervisor names against this list. A missing name makes the indexer
    ''' throw under Resume Next, leaving objTech at its previous value; the ContainsKey check then
    ''' stops that earlier supervisor being added twice. An empty list returns an empty result.
    ''' </summary>
    Public Function GetSupervisorsCommon(strCommonSupervisors As String) As cTechnicians
30:     Dim strItem As String
40:     Dim objSupervisorsList As New cTechnicians
50:     Dim objTech As cTechnician
60:     Dim objList As cSingleList
70:     If Me.dicList.Count > 0 Then
80:         objList = New cSingleList
90:         objList.FromString(fncNZ(strCommonSupervisors, VariantType.Char), "/")
100:        If objList.dicList.Count > 0 Then
110:            For Each strItem In objList.dicList.Values
120:                On Error Resume Next
130:                objTech = Me.dicList(LCase(strItem))
140:                If objTech IsNot Nothing Then
150:                    If objSupervisorsList.dicList.ContainsKey(LCase(objTech.Name)) = False Then
160:                        objSupervisorsList.dicList.Add(LCase(objTech.Name), objTech)
170:                    End If
180:                End If
190:            Next
            Else
                ' Shown when the list has entries but the supplied text yields no names. An empty
                ' result is still returned.
                MsgBox("SupervisorsList.dicList.Count is 0")
200:        End If
210:    End If
220:
230:    objList = Nothing
250:    Return objSupervisorsList
    End Function

    ''' <summary>
    ''' Collects the union of every technician's own "/"-separated Supervisors field, resolved
    ''' against this list, with the same handling of missing names as GetSupervisorsCommon. After
    ''' the first Resume Next, later errors no longer reach L1.
    ''' </summary>
    Public Function GetSupervisorsSpecific() As cTechnicians
10:     On Error GoTo L1
20:     Dim objSupervisorsList As New cTechnicians
30:     Dim objList As cSingleList
40:     Dim objTech As cTechnician
50:     Dim objSupervisor As cTechnician
        Dim varItem As String
60:     If Me.dicList.Count > 0 Then
70:         For Each objTech In Me.dicList.Values
80:             If objTech IsNot Nothing Then
90:                 objList = New cSingleList
100:                objList.FromString(fncNZ(objTech.Supervisors, VariantType.Char), "/")
110:                If objList.dicList.Count > 0 Then
120:                    For Each varItem In objList.dicList.Values
130:                        On Error Resume Next
140:                        objSupervisor = Me.dicList(LCase(varItem))
150:                        If objSupervisor IsNot Nothing Then
160:                            If objSupervisorsList.dicList.ContainsKey(LCase(objSupervisor.Name)) = False Then
170:                                objSupervisorsList.dicList.Add(LCase(objSupervisor.Name), objSupervisor)
180:                            End If
190:                        End If
200:                    Next
210:                End If
220:            End If
230:        Next
240:    End If
250:    objList = Nothing
260:
270:    Return objSupervisorsList
L1:
290:    Call subGlobalErrorHandler(Err, Erl(), "Technicians.GetSupervisorsSpecific", "")
    End Function
End Class
