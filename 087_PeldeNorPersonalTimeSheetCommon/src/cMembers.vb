Imports System.Windows.Forms

' The database line's members list (name, email, department, rate): written after the team line's
' cMembers (010), without its admin-access column and limited-edition cap.
''' <summary>
''' Holds the members keyed by Name. Every loader builds a new dictionary.
''' </summary>
Public Class cMembers

    Public dicList As New Dictionary(Of String, cMember) 'JIRA Members

    Public Sub FromRecordset(ByRef adrRS As DataTable)

        On Error GoTo L0

        Dim oMember As cMember
        Dim blnSelected As Boolean
        Dim adrRW As DataRow
        Dim intCTR As Integer

        dicList = New Dictionary(Of String, cMember)

        If Not adrRS Is Nothing Then
            For Each adrRW In adrRS.Rows 'Process the Recordset  return to listbox

                oMember = New cMember
                Call oMember.FromRecordset(adrRW)

                ' A repeated name is skipped before intCTR is raised, so duplicates do not use up
                ' any of the ten limited-edition places.
                If Not dicList.ContainsKey(oMember.Name) Then

                    blnSelected = True

                    intCTR += 1

                    If blnSelected Then
                        dicList.Add(oMember.Name, oMember)
                    End If
                End If
            Next
        End If

        If dicList.Count > 1 Then
            Call SortDictionary()
        End If

        Exit Sub

L0:
        ' Errors are passed to the global handler and the method returns without rethrowing, so
        ' dicList may hold only part of the rows.
        Call subGlobalErrorHandler(Err, Erl, "cMembers.FromRecordset", "")

    End Sub

    Public Sub ToRecordSet(ByRef adrRS As DataTable,
                           ByRef da As Object)

        Dim blnDataChanged As Boolean
        Dim oMember As cMember = Nothing
        Dim oMemberDB As cMember = Nothing
        Dim oMembers As cMembers = Nothing
        Dim adrRW As DataRow = Nothing
        Dim adrRWs() As DataRow = Nothing
        Dim blnDeletedRecord As Boolean = False
        Dim blnSelected As Boolean = True
        Dim intCTR As Integer
        Dim blnSaveRecord As Boolean = False

        On Error GoTo L0

        If adrRS Is Nothing Then
            Exit Sub
        End If

        oMembers = New cMembers
        ' Loads the current table into a separate list so each member can be matched to its stored
        ' row by Name, and that row is then found by ID.
        Call oMembers.FromRecordset(adrRS)

        For Each oMember In dicList.Values

            blnSaveRecord = False
            adrRW = Nothing


            intCTR += 1
            If Not blnSelected Then Exit For

            If oMembers.dicList.ContainsKey(oMember.Name) Then
                oMemberDB = oMembers.dicList(oMember.Name)

                adrRWs = adrRS.Select("ID = " & oMemberDB.ID)

                If Not adrRWs Is Nothing Then
                    adrRW = adrRWs(0)
                End If

            Else
                blnSaveRecord = True
                adrRW = adrRS.Rows.Add()
                adrRW.BeginEdit()
                adrRW.Item("Name") = oMember.Name
                blnDataChanged = True

            End If

            If Not adrRW Is Nothing Then

                If fncCompareFields(adrRW, "Rate", oMember.Rate) Then
                    blnDataChanged = True
                    adrRW.Item("Rate") = oMember.Rate
                End If

                If fncCompareFields(adrRW, "Email", oMember.Email) Then
                    blnDataChanged = True
                    adrRW.Item("Email") = oMember.Email
                End If

                If fncCompareFields(adrRW, "Department", oMember.Department) Then
                    blnDataChanged = True
                    adrRW.Item("Department") = oMember.Department
                End If

                If blnDataChanged Then
                    ' Only rows created in this pass had BeginEdit called, so only they need
                    ' EndEdit.
                    If blnSaveRecord = True Then
                        Call adrRW.EndEdit()
                    End If

                End If
            End If
        Next

        If Not adrRS Is Nothing Then
            ' Rows are deleted only when the table holds more rows than the list, and only rows
            ' whose Name is no longer a key in dicList.
            If adrRS.Rows.Count > dicList.Count Then
                'Delete Records that are not in Dictionary
                For Each oMemberDB In oMembers.dicList.Values
                    If Not dicList.ContainsKey(oMemberDB.Name) Then
                        adrRWs = adrRS.Select("ID = " & oMemberDB.ID)

                        If Not adrRWs Is Nothing Then
                            blnDeletedRecord = True

                            For Each adrRW In adrRWs
                                Call adrRW.Delete()
                            Next adrRW

                        End If
                    End If
                Next
            End If

            ' The table is written back only when a field differed or a row was deleted, so an
            ' unchanged list causes no database update.
            If blnDataChanged Or blnDeletedRecord Then
                Call fncUpdateDataInDBTable(adrRS, da, "cMembers", 0)
            End If
        End If

        adrRWs = Nothing
        oMemberDB = Nothing
        oMembers = Nothing
        oMember = Nothing

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "cMembers.ToRecordSet", "")

    End Sub

    Public Sub FromArray(ByVal varArray As Object)

        'Populate cMember from Array obtain from Spreadsheet
        Dim oMember As cMember
        Dim strEmployeeName As String

        Dim intCTR As Integer

        Dim blnSelected As Boolean = False

        On Error GoTo L0

        dicList = New Dictionary(Of String, cMember)

        ' Each row of varArray is read as name, email, department and rate, and the
        ' trimmed name becomes the key.
        For intCTR = 0 To UBound(varArray)
            'Check if Raw range is empty
            strEmployeeName = Trim(varArray(intCTR, 0))

            If Not strEmployeeName = "" Then

                If Not dicList.ContainsKey(strEmployeeName) Then
                    oMember = New cMember
                    blnSelected = True
                    ' The cap tests the row index, not the number of members added, so rows from
                    ' index 10 on are ignored even when earlier rows were blank or duplicates.

                    If Not blnSelected Then Exit For

                    With oMember
                        .Name = fNZ(Trim(varArray(intCTR, 0)), VariantType.String, False)

                        .Email = fNZ(Trim(varArray(intCTR, 1)), VariantType.String, False)

                        .Department = fNZ(Trim(varArray(intCTR, 2)), VariantType.String, False)

                        .Rate = fNZ(varArray(intCTR, 3), VariantType.Double, False)

                    End With

                    dicList.Add(strEmployeeName, oMember)

                End If
            End If
        Next

        oMember = Nothing

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "cMembers.FromArray", "")

    End Sub

    Public Function ToArray()

        'Create Variant Array

        Dim oMember As cMember
        Dim intCTR As Integer
        Dim blnSelected As Boolean = False
        Dim objRV
        Dim varArray

        On Error GoTo L0

        ' The array has one row per member with five columns: name, email, department, rate,
        ' (four columns: name, email, department, rate).
        ReDim varArray(dicList.Count - 1, 3)

        For Each oMember In dicList.Values
            If Not oMember Is Nothing Then

                blnSelected = True


                If Not blnSelected Then Exit For

                varArray(intCTR, 0) = oMember.Name
                varArray(intCTR, 1) = oMember.Email
                varArray(intCTR, 2) = oMember.Department
                varArray(intCTR, 3) = oMember.Rate

            End If

            intCTR += 1

        Next

        objRV = varArray

        oMember = Nothing

        Return objRV

L0:
        Call subGlobalErrorHandler(Err, Erl, "cMembers.GetArray", "")

        Return objRV

    End Function

    Public Function ToListBox(ByRef LB As ListBox) As String

        Dim oMember As cMember
        Dim intCTR As Integer

        Dim blnSelected As Boolean = False
        Dim lngCTR As Long = 0

        On Error GoTo L0

        'Populate Report Details Listbox
        If dicList.Count > 0 Then
            For Each oMember In dicList.Values

                If Not oMember Is Nothing Then

                    blnSelected = True

                    lngCTR += 1

                    If Not blnSelected Then Exit For

                    If Trim(oMember.Name) <> "" Then
                        LB.Items.Add(oMember.Name)
                        intCTR += 1
                    End If

                End If
            Next
            ' The blank item is added after the member names and only when the list is not empty.
            LB.Items.Add(" ")
        End If

        oMember = Nothing

        Exit Function

L0:
        Call subGlobalErrorHandler(Err, Erl, "cMembers.ToListBox", "")

        Return ToListBox

    End Function

    Public Function ToStringTab() As String

        Dim oMember As cMember
        Dim intCTR As Integer
        Dim objRV As Object
        Dim strText As String

        Dim blnSelected As Boolean = False
        Dim lngCTR As Long = 0

        On Error GoTo L0

        'Ready for a string for dropping on to cell in SpreadSHeet
        'Format is delimited by "\t"
        If dicList.Count > 0 Then
            ReDim objRV(dicList.Count - 1)
        Else
            ReDim objRV(0)
        End If

        For Each oMember In dicList.Values

            If Not oMember Is Nothing Then
                blnSelected = True

                lngCTR += 1

                If Not blnSelected Then Exit For

                If Not Trim(oMember.Name) = "" Then
                    objRV(intCTR) = oMember.Name
                    intCTR += 1

                End If

            End If
        Next

        ' For members "Ann" and "Bob" the result is "Ann" & vbTab & "Bob" & vbTab & " ", which
        ' ends in a blank entry the same way ToListBox does.
        strText = Join(objRV, vbTab)

        ToStringTab = Trim(strText) & vbTab & " "

        oMember = Nothing

        Exit Function

L0:
        Call subGlobalErrorHandler(Err, Erl, "cMembers.GetStringTab", "")

        Return ToStringTab

    End Function

    Public Sub PopulateComboList(ByVal cmbCombo As Object, Optional ByVal strDefaultValue As String = "", Optional ByVal blnEmptyWhiteSpace As Boolean = False)

        'populate a combo list

        Dim cit As cMember
        Dim Index As Integer

        Dim strDefaultHoldVal As String

        On Error GoTo L1

        'do this to hold the initial value in the COMBO (because if its different, want to set the listindex back to show it )
        strDefaultHoldVal = cmbCombo.Text

        cmbCombo.Items.Clear()

        For Each cit In dicList.Values
            If cit.Name <> "" Then
                cmbCombo.Items.Add(cit.Name)
            End If
        Next

        If blnEmptyWhiteSpace Then
            cmbCombo.Items.Add("")
        End If

        If strDefaultHoldVal <> "" Then strDefaultValue = strDefaultHoldVal

        If strDefaultValue <> "" Then
            On Error Resume Next
            'Test if value exists in the LIst:
            cmbCombo.Text = strDefaultValue

            If strDefaultHoldVal <> "" Then cmbCombo.Text = strDefaultHoldVal
            ' If setting Text raised an error, fall back to finding the matching item and
            ' selecting it by index.
            If Err.Number <> 0 Then
                Call Err.Clear()

                For Index = 0 To cmbCombo.Items.Count - 1
                    If cmbCombo.Items(Index) = strDefaultValue Then
                        cmbCombo.SelectedIndex = Index

                        Exit For
                    End If
                Next
            End If
        End If

        Exit Sub

L1:
        Call subGlobalErrorHandler(Err, Erl, "SingleList.PopulateComboList", "")

    End Sub

    Public Function AllEmails(Optional blnOmitCurrentUser As Boolean = False) As String

        Dim intCTR As Integer
        Dim oMember As cMember

        Dim objRV As Object, strText As String
        Dim blnInclude As Boolean

        On Error GoTo L0

        If dicList.Count > 0 Then
            ReDim objRV(dicList.Count - 1)
        Else
            ReDim objRV(0)
        End If

        For Each oMember In dicList.Values

            blnInclude = True

            If Not oMember Is Nothing Then

                If Not oMember.Email = "" Then

                    ' The current user is matched by Name without regard to case, not by email.
                    If blnOmitCurrentUser And UCase(strCurrentUserName) = UCase(oMember.Name) Then
                        blnInclude = False
                    End If

                    If blnInclude Then
                        objRV(intCTR) = oMember.Email
                        intCTR += 1

                    End If
                End If

            End If

        Next

        ' Slots left unfilled by members with no email or by the omitted current user join as
        ' empty entries. For three members where one has no email the result is "a;b;".
        strText = Join(objRV, ";")

        AllEmails = strText

        oMember = Nothing

        Exit Function

L0:
        Call subGlobalErrorHandler(Err, Erl, "cMembers.AllEmails", "")

        Return AllEmails

    End Function

    Public Sub FromString(strData As String)

        Dim varValue

        Dim oMember As cMember
        Dim lngCTR As Long = 0
        Dim blnSelected As Boolean = False

        On Error GoTo L0

        dicList = New Dictionary(Of String, cMember)

        'used just for DIC list: separated by ":":
        'a:b:c:d:e:f:...
        If Trim(strData) = "" Then Exit Sub

        Dim varData

        ' Members are separated by ":" and each piece is parsed by cMember.FromString, which is
        ' the reverse of the joining done in ToText.
        varData = Split(strData, ":")

        lngCTR = 0

        For Each varValue In varData
            lngCTR += 1

            oMember = New cMember
            blnSelected = True
            ' lngCTR is raised before this check, so the limited edition keeps at most nine
            ' records from a string, one fewer than the other loaders.

            If Not blnSelected Then Exit For

            ' Errors are cleared for each record, so one record that fails to parse does not stop
            ' the ones after it.
            On Error Resume Next
            Call oMember.FromString(varValue)

            If Not dicList.ContainsKey(oMember.Name) Then
                dicList.Add(oMember.Name, oMember)
            End If

            Call Err.Clear()
        Next

        Call SortDictionary()

        oMember = Nothing

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "cMembers.FromString", "")

    End Sub

    ''' <summary>
    ''' Rebuilds the dictionary from sorted keys because a newly filled Dictionary enumerates in
    ''' insertion order, which leaves the list in name order for every loop that follows.
    ''' </summary>
    Private Sub SortDictionary()

        On Error GoTo L0

        'Sort List by Name
        Dim keys As List(Of String) = dicList.Keys.ToList
        Dim dic As New Dictionary(Of String, cMember)

        Dim obj As cMember = Nothing
        keys.Sort()

        Dim strKey As String = ""

        For Each strKey In keys
            If dicList.ContainsKey(strKey) Then
                obj = dicList(strKey)

                dic.Add(strKey, obj)
            End If
        Next

        dicList.Clear()
        dicList = dic

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "cMembers.SortDictionary", "")

    End Sub

    Public Function ToText() As String
        'Call this from Script to copy out content for displaying
        On Error GoTo L0

        Dim oMember As cMember

        Dim strText As String, objRV As String = ""
        Dim blnSelected As Boolean = False
        Dim lngCTR As Integer = 0

        On Error GoTo L0

        If dicList.Count > 0 Then
            For Each oMember In dicList.Values

                If Not oMember Is Nothing Then
                    blnSelected = True


                    lngCTR += 1

                    If Not blnSelected Then Exit For

                    strText = oMember.ToText

                    ' A ":" is placed only between entries, so a single member's text is returned
                    ' unchanged.
                    If objRV <> "" Then
                        objRV = objRV & ":" & strText
                    Else
                        objRV = strText
                    End If
                End If
            Next
        End If

        ToText = objRV

        oMember = Nothing

        Exit Function

L0:
        Call subGlobalErrorHandler(Err, Erl, "cMembers.ToText", "")

        Return ToText

    End Function

    Public Sub ToObject(ByVal fps As Object)

        'Activesheet blank rows not checked
        'Member Name in Column A
        'Member Email in Column B
        'Member Dept in Column C
        'Member Rate in Column D - used for labour costing

        Dim lngRow As Long
        Dim oMember As cMember

        On Error GoTo L0

        dicList = New Dictionary(Of String, cMember)

        ' The loop runs through NonEmptyRowCount inclusive, and rows with a blank name in column A
        ' are skipped. No limited-edition cap applies to this loader.
        For lngRow = 0 To fps.ActiveSheet.NonEmptyRowCount
            oMember = New cMember

            With oMember
                .Name = fNZ(fps.ActiveSheet.GetText(lngRow, 0), VariantType.String, False)

                If Not Trim(.Name) = "" Then
                    .Email = fNZ(fps.ActiveSheet.GetText(lngRow, 1), VariantType.String, False)
                    .Department = fNZ(fps.ActiveSheet.GetText(lngRow, 2), VariantType.String, False)
                    .Rate = fNZ(fps.ActiveSheet.GetText(lngRow, 3), VariantType.Double, False)


                    ' When a name repeats on the sheet, the first row with that name is kept.
                    If Not dicList.ContainsKey(oMember.Name) Then
                        If Not Trim(oMember.Name) = "" Then
                            If Not dicList.ContainsKey(Trim(oMember.Name)) Then
                                dicList.Add(oMember.Name, oMember)
                            End If
                        End If
                    End If
                End If
            End With
        Next

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "cMembers.ToObject", "")

    End Sub

    Public Function GetMemberFullNameFromEmail(strEmail As String) As String

        Dim oMember As cMember

        On Error GoTo L0

        'Given the email entry in the DV box, find the Member FullName

        For Each oMember In dicList.Values

            If Not oMember Is Nothing Then
                ' Only the stored email is trimmed, not strEmail; the comparison ignores case, and
                ' the result is Nothing when no member matches.
                If UCase(Trim(oMember.Email)) = UCase(strEmail) Then
                    GetMemberFullNameFromEmail = oMember.Name
                    Exit For
                End If
            End If
        Next

        oMember = Nothing

        Exit Function

L0:
        Call subGlobalErrorHandler(Err, Erl, "Technicians.GetMemberFullNameFromEmail", "")

        Return GetMemberFullNameFromEmail

    End Function

    Public Function GetMatchingMemberFullName(strName As String) As String

        Dim oMember As cMember

        On Error GoTo L0

        'Given the email entry in the DV box, find the Matching Member in the db (for Calendar)

        If Not Len(Trim(strName)) < 3 Then

            For Each oMember In dicList.Values
                If Not oMember Is Nothing Then
                    If InStr(UCase(Trim(oMember.Name)), UCase(strName)) > 0 Then
                        GetMatchingMemberFullName = oMember.Name
                        Exit For
                    End If

                End If
            Next
        End If

        oMember = Nothing

        Exit Function

L0:
        Call subGlobalErrorHandler(Err, Erl, "Technicians.GetMatchingMemberFullName", "")

        Return GetMatchingMemberFullName

    End Function

End Class
