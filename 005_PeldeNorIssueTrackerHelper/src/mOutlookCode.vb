Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook.OlUserPropertyType
Imports Microsoft.Office.Interop.Outlook.OlDefaultFolders

''' <summary>
''' Outlook code of the issue tracker: user-defined fields of items, the draft folders of tickets
''' and KB articles, the current Outlook session. The members are the team edition's
''' (049:mOutlookCode.vb, whose module does not build here as a whole), with the draft-folder names
''' this edition uses.
''' </summary>
Public Module mOutlookCode

    ''' <summary>The draft folders: Tickets (and its other names) or the KB folder.</summary>
    Public Enum eDraftFolder
        Tickets = 0
        KB = 1
        Ticket = Tickets
        TITDrft = Tickets
        KnowledgeBase = KB
        KBDraft = KB
        KBDraftFolder = KB
    End Enum

    Public oua As Outlook.Application = Nothing
    Public oufApplicationFolder As Outlook.MAPIFolder = Nothing
    Public ounCurrNameSpace As Outlook.NameSpace = Nothing

    ''' <summary>
    ''' Nonzero turns on ClickSendReceiveButtonInOutlook, and zero makes it do nothing.
    ''' </summary>
    Public intHackSendReceivedButton As Integer

    Public Sub subSetUserDefinedFieldValueRDO(ByRef ouiItem As Object, ByVal strPropName As String, _
                                              ByVal varValue As Object, Optional ByVal intDataType As VariantType = vbString, _
                                              Optional ByVal blnIgnoreErrors As Boolean = False, Optional ByVal blnAddToFolderFields As Boolean = False)
        'NOTE: Yes/No = boolean, Text = String, Numbers = Integer, Date/Time = Date, value obtained: vartype(value)
        'Reference: https://msdn.microsoft.com/en-us/library/cc842258.aspx
        Dim rdoUsrDefinedProp As Object = Nothing
        Dim rdoUsrDefinedProps As Object = Nothing

        ' Writes one user property on an item, creating it with the Outlook type that matches
        ' intDataType when it is missing. A VariantType other than Boolean, String, Integer,
        ' Double, Long, Date or Currency creates nothing and writes nothing.
        If Not ouiItem Is Nothing Then
            On Error Resume Next
            rdoUsrDefinedProps = ouiItem.UserProperties
            rdoUsrDefinedProp = rdoUsrDefinedProps.Find(strPropName)
            ' On the duplicated-key error the user is asked to resolve the item's conflict, and
            ' nothing is written. Any other Find error is cleared and the property is treated as
            ' missing.
            If Err.Number = -2147352567 Then 'DUPLICATED KEY
                MsgBox("There is a conflict with this Outlook item '" & ouiItem.Subject & "'." & vbCrLf & _
                       "You would need to resolve this conflict, by opening it, and choosing a version of the item to retain!", _
                       MsgBoxStyle.Information, "Team Issue Tracker Helper")
                Exit Sub
            Else
                Err.Clear()
            End If
            If rdoUsrDefinedProp Is Nothing Then
                Select Case intDataType
                    Case vbBoolean
                        rdoUsrDefinedProp = rdoUsrDefinedProps.Add(strPropName, olYesNo)
                    Case vbString
                        rdoUsrDefinedProp = rdoUsrDefinedProps.Add(strPropName, olText)
                    Case vbInteger, vbDouble, vbLong
                        rdoUsrDefinedProp = rdoUsrDefinedProps.Add(strPropName, olNumber)
                    Case vbDate
                        rdoUsrDefinedProp = rdoUsrDefinedProps.Add(strPropName, olDateTime)
                    Case vbCurrency
                        rdoUsrDefinedProp = rdoUsrDefinedProps.Add(strPropName, olCurrency)
                End Select
            End If

            If Not rdoUsrDefinedProp Is Nothing Then
                Select Case intDataType
                    Case vbBoolean
                        On Error Resume Next
                        rdoUsrDefinedProp.Value = CBool(varValue)
                        ' A value that CBool cannot convert clears the property by writing an
                        ' empty string.
                        If Err.Number Then rdoUsrDefinedProp.Value = ""
                    Case vbString
                        rdoUsrDefinedProp.Value = CStr(varValue)
                    Case vbInteger, vbDouble, vbLong
                        If IsNumeric(varValue) Then
                            rdoUsrDefinedProp.Value = varValue
                        Else
                            ' Non-numeric input, including Nothing and empty text, stores 0 rather
                            ' than keeping the old value.
                            rdoUsrDefinedProp.Value = 0
                        End If
                    Case vbDate
                        If IsDate(varValue) Then
                            rdoUsrDefinedProp.Value = CDate(varValue)
                        Else
                            rdoUsrDefinedProp.Value = GetCuluturedDate(varValue)
                        End If
                    Case vbCurrency
                        On Error Resume Next
                        If IsDBNull(varValue) Then
                            ' DBNull stores 0. Any other value goes through CDbl, and if CDbl
                            ' fails the old value stays, because errors are resumed.
                            rdoUsrDefinedProp.Value = 0
                        Else
                            rdoUsrDefinedProp.Value = CDbl(varValue)
                        End If
                End Select
            End If
        End If

        ' The property and its collection are released here. The caller's item is not touched.
        Call ReleaseCOM(rdoUsrDefinedProp)
        Call ReleaseCOM(rdoUsrDefinedProps)

        'Clear up objects
        rdoUsrDefinedProp = Nothing
        rdoUsrDefinedProps = Nothing

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "subSetUserDefinedFieldValueRDO", "")

    End Sub

    'NOTE: USE subSetUserDefinedFieldValue_FromItem if you are using the Item Property
    'BASE: http://www.knowitall.com/Tips/VBA/OutLook/UserControl.asp
    Public Sub subSetUserDefinedFieldValue(ByRef objFields As Outlook.UserProperties, ByVal strPropName As String, _
                                           ByVal varValue As Object, Optional ByVal intDataType As VariantType = vbString, _
                                           Optional ByVal blnIgnoreErrors As Boolean = False, Optional ByVal blnAddToFolderFields As Boolean = False)
        'NOTE: Yes/No = boolean, Text = String, Numbers = Integer, Date/Time = Date, value obtained: vartype(value)
        'Reference: https://msdn.microsoft.com/en-us/library/cc842258.aspx
        Dim objCustomField As Outlook.UserProperty = Nothing

        ' Same rules as subSetUserDefinedFieldValueRDO, but takes the UserProperties collection
        ' directly. Only the property is released here, so the collection stays with the caller.
        If Not objFields Is Nothing Then
            On Error Resume Next
            objCustomField = objFields.Find(strPropName)
            ' Only the collection is passed, so this conflict message cannot name the item.
            If Err.Number = -2147352567 Then 'DUPLICATED KEY
                MsgBox("There is a conflict with this Outlook item." & vbCrLf & _
                       "You would need to resolve this conflict, by opening it, and choosing a version of the item to retain!", _
                       MsgBoxStyle.Information, "Team Issue Tracker Helper")
                Exit Sub
            Else
                Err.Clear()
            End If
            If objCustomField Is Nothing Then
                Select Case intDataType
                    Case vbBoolean
                        objCustomField = objFields.Add(strPropName, olYesNo)
                    Case vbString
                        objCustomField = objFields.Add(strPropName, olText)
                    Case vbInteger, vbDouble, vbLong
                        objCustomField = objFields.Add(strPropName, olNumber)
                    Case vbDate
                        objCustomField = objFields.Add(strPropName, olDateTime)
                    Case vbCurrency
                        objCustomField = objFields.Add(strPropName, olCurrency)
                End Select
            End If

            If Not objCustomField Is Nothing Then
                Select Case intDataType
                    Case vbBoolean
                        On Error Resume Next
                        objCustomField.Value = CBool(varValue)
                        If Err.Number Then objCustomField.Value = ""
                    Case vbString
                        objCustomField.Value = CStr(varValue)
                    Case vbInteger, vbDouble, vbLong
                        If IsNumeric(varValue) Then
                            objCustomField.Value = varValue
                        Else
                            objCustomField.Value = 0
                        End If
                    Case vbDate
                        If IsDate(varValue) Then
                            objCustomField.Value = CDate(varValue)
                        Else
                            objCustomField.Value = GetCuluturedDate(varValue)
                        End If
                    Case vbCurrency
                        On Error Resume Next
                        If IsDBNull(varValue) Then
                            objCustomField.Value = 0
                        Else
                            objCustomField.Value = CDbl(varValue)
                        End If
                End Select
            End If
        End If

        Call ReleaseCOM(objCustomField)

        'Clear up objects
        objCustomField = Nothing

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "SetUserDefinedFieldValue", "")

    End Sub

    ''' <summary>
    ''' Same rules as subSetUserDefinedFieldValueRDO, typed against the Outlook object model. A new
    ''' property is added with AddToFolderFields set to True, so it is also defined on the item's
    ''' folder.
    ''' </summary>
    Public Sub subSetUserDefinedFieldValue_FromItem(ByRef ouiItem As Object, ByVal strPropName As String, _
                                           ByVal varValue As Object, Optional ByVal intDataType As VariantType = vbString, _
                                           Optional ByVal blnIgnoreErrors As Boolean = False, Optional ByVal blnAddToFolderFields As Boolean = False)
        'NOTE: Yes/No = boolean, Text = String, Numbers = Integer, Date/Time = Date, value obtained: vartype(value)
        'Reference: https://msdn.microsoft.com/en-us/library/cc842258.aspx
        Dim objCustomField As Outlook.UserProperty = Nothing
        Dim objFields As Outlook.UserProperties = Nothing

        If Not ouiItem Is Nothing Then
            On Error Resume Next
            objFields = ouiItem.UserProperties
            objCustomField = objFields.Find(strPropName)
            If Err.Number = -2147352567 Then 'DUPLICATED KEY
                MsgBox("There is a conflict with this Outlook item '" & ouiItem.Subject & "'." & vbCrLf & _
                       "You would need to resolve this conflict, by opening it, and choosing a version of the item to retain!", _
                       MsgBoxStyle.Information, "Team Issue Tracker Helper")
                Exit Sub
            Else
                Err.Clear()
            End If
            If objCustomField Is Nothing Then
                Select Case intDataType
                    Case vbBoolean
                        objCustomField = objFields.Add(strPropName, olYesNo, True)
                    Case vbString
                        objCustomField = objFields.Add(strPropName, olText, True)
                    Case vbInteger, vbDouble, vbLong
                        objCustomField = objFields.Add(strPropName, olNumber, True)
                    Case vbDate
                        objCustomField = objFields.Add(strPropName, olDateTime, True)
                    Case vbCurrency
                        objCustomField = objFields.Add(strPropName, olCurrency, True)
                End Select
            End If

            If Not objCustomField Is Nothing Then
                Select Case intDataType
                    Case vbBoolean
                        On Error Resume Next
                        objCustomField.Value = CBool(varValue)
                        If Err.Number Then objCustomField.Value = ""
                    Case vbString
                        objCustomField.Value = CStr(varValue)
                    Case vbInteger, vbDouble, vbLong
                        If IsNumeric(varValue) Then
                            objCustomField.Value = varValue
                        Else
                            objCustomField.Value = 0
                        End If
                    Case vbDate
                        If IsDate(varValue) Then
                            objCustomField.Value = CDate(varValue)
                        Else
                            objCustomField.Value = GetCuluturedDate(varValue)
                        End If
                    Case vbCurrency
                        On Error Resume Next
                        If IsDBNull(varValue) Then
                            objCustomField.Value = 0
                        Else
                            objCustomField.Value = CDbl(varValue)
                        End If
                End Select
            End If
        End If

        Call ReleaseCOM(objCustomField)
        Call ReleaseCOM(objFields)

        'Clear up objects
        objCustomField = Nothing
        objFields = Nothing

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "subSetUserDefinedFieldValue_FromItem", "")

    End Sub

    'https://msdn.microsoft.com/en-us/library/office/ff869268.aspx
    Public Function funcGetUserDefinedFieldValue(ByRef objFields As Outlook.UserProperties, ByVal strPropName As String, ByVal intDataType As VariantType, _
                                                      Optional ByVal varDefaultValue As Object = "") As Object
        'NOTE: Yes/No = boolean, Text = String, Numbers = Integer, Date/Time = Date, value obtained: vartype(value)
        'Reference: https://msdn.microsoft.com/en-us/library/cc842258.aspx
        Dim objCustomField As Outlook.UserProperty = Nothing
        ' Reads one user property as the requested type, falling back to varDefaultValue when the
        ' property is missing. dateNoDate is returned for a missing or empty date when no default
        ' is given, so callers compare dates against it.
        Dim dateNoDate As Date = DateSerial(4501, 1, 1)
        Dim varReturnValue As Object = Nothing

        ' Errors are resumed from here on. A failed conversion leaves the return value at Nothing,
        ' for example a Boolean that CBool cannot read.
        On Error Resume Next
        objCustomField = objFields.Find(strPropName)
        If Not objCustomField Is Nothing Then
            Select Case intDataType
                Case vbBoolean
                    varReturnValue = CBool(objCustomField.Value)
                Case vbString
                    ' Stored empty text gives the default when one is passed. A value of "" with
                    ' default "Open" returns "Open".
                    If CStr(varDefaultValue) <> "" And CStr(objCustomField.Value) = "" Then 'b/c of lookup fields
                        varReturnValue = CStr(varDefaultValue)
                    Else
                        varReturnValue = CStr(objCustomField.Value)
                    End If
                Case vbInteger, vbLong
                    If IsNumeric(objCustomField.Value) Then
                        ' Integer and Long return the stored value without CInt or CLng, so the
                        ' boxed type is whatever Outlook hands back.
                        varReturnValue = objCustomField.Value
                    Else
                        varReturnValue = 0
                    End If
                Case vbDouble
                    If IsNumeric(objCustomField.Value) Then
                        varReturnValue = CDbl(objCustomField.Value)
                    Else
                        varReturnValue = 0
                    End If
                Case vbDate
                    If IsDate(objCustomField.Value) Then 'b/c if EmptyValue=Nothing, fdate.value=Empty
                        varReturnValue = CDate(objCustomField.Value)
                    Else
                        If varDefaultValue <> "" Then
                            ' A present but empty date uses the default run through
                            ' GetCuluturedDate. The missing-property branch below returns the
                            ' default without that call.
                            varReturnValue = GetCuluturedDate(varDefaultValue)
                        Else
                            varReturnValue = dateNoDate
                        End If
                    End If
                Case vbCurrency
                    If IsDBNull(objCustomField.Value) Then
                        varReturnValue = 0
                    Else
                        On Error Resume Next 'MEANS IS Empty(EMPTY IF Value is NULL)
                        varReturnValue = CDbl(objCustomField.Value)
                        Err.Clear()
                    End If
            End Select
        Else
            Select Case intDataType
                Case vbBoolean
                    ' With no property and a non-numeric default, Boolean returns Nothing rather
                    ' than False.
                    If IsNumeric(varDefaultValue) Then
                        varReturnValue = CBool(varDefaultValue)
                    End If
                Case vbString
                    If CStr(varDefaultValue) <> "" Then
                        varReturnValue = CStr(varDefaultValue)
                    Else
                        varReturnValue = ""
                    End If
                Case vbInteger
                    If IsNumeric(varDefaultValue) Then
                        If CInt(varDefaultValue) = 0 Then
                            varReturnValue = 0
                        Else
                            varReturnValue = CInt(varDefaultValue)
                        End If
                    Else
                        varReturnValue = 0
                    End If
                Case vbLong
                    If IsNumeric(varDefaultValue) Then
                        If CLng(varDefaultValue) = 0 Then
                            varReturnValue = 0
                        Else
                            varReturnValue = CLng(varDefaultValue)
                        End If
                    Else
                        varReturnValue = 0
                    End If
                Case vbDouble
                    If IsNumeric(varDefaultValue) Then
                        If CDbl(varDefaultValue) = 0 Then
                            varReturnValue = 0
                        Else
                            varReturnValue = CDbl(varDefaultValue)
                        End If
                    Else
                        varReturnValue = 0
                    End If
                Case vbDate
                    If varDefaultValue <> "" Then
                        ' Returned exactly as passed, so a text default stays text.
                        varReturnValue = varDefaultValue
                    Else
                        varReturnValue = dateNoDate
                    End If
                Case vbCurrency
                    ' Currency ignores varDefaultValue and returns 0 whenever the property is
                    ' missing.
                    varReturnValue = 0
            End Select
        End If

        Return varReturnValue

        Call ReleaseCOM(objCustomField)

        'Clear up objects
        objCustomField = Nothing

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "GetUserDefinedFieldValue", "")
        Exit Function
    End Function

    'IMPORTANT: if you are using the folder user field, use the previous, otherwise, use this
    Public Function funcGetUserDefinedFieldValue_FromItem(ByVal ouiItem As Object, ByVal strPropName As String, ByVal intDataType As VariantType, _
                                                  Optional ByVal varDefaultValue As Object = "") As Object
        'NOTE: Yes/No = boolean, Text = String, Numbers = Integer, Date/Time = Date, value obtained: vartype(value)
        'Reference: https://msdn.microsoft.com/en-us/library/cc842258.aspx
        Dim objCustomField As Outlook.UserProperty = Nothing
        ' Same rules as funcGetUserDefinedFieldValue, but reads the property collection from the
        ' item itself.
        Dim objFields As Outlook.UserProperties = Nothing
        Dim dateNoDate As Date = DateSerial(4501, 1, 1)
        Dim varReturnValue As Object = Nothing

        On Error Resume Next
        objFields = ouiItem.UserProperties
        ' An object with no UserProperties returns Nothing, not the default value.
        If Err.Number Then Exit Function 'NO OUTLOOK ITEM FIELD
        objCustomField = objFields.Find(strPropName)
        If Not objCustomField Is Nothing Then
            Select Case intDataType
                Case vbBoolean
                    varReturnValue = CBool(objCustomField.Value)
                Case vbString
                    If CStr(varDefaultValue) <> "" And CStr(objCustomField.Value) = "" Then 'b/c of lookup fields
                        varReturnValue = CStr(varDefaultValue)
                    Else
                        varReturnValue = CStr(objCustomField.Value)
                    End If
                Case vbInteger, vbLong
                    If IsNumeric(objCustomField.Value) Then
                        varReturnValue = objCustomField.Value
                    Else
                        varReturnValue = 0
                    End If
                Case vbDouble
                    If IsNumeric(objCustomField.Value) Then
                        varReturnValue = CDbl(objCustomField.Value)
                    Else
                        varReturnValue = 0
                    End If
                Case vbDate
                    If IsDate(objCustomField.Value) Then 'b/c if EmptyValue=Nothing, fdate.value=Empty
                        varReturnValue = CDate(objCustomField.Value)
                    Else
                        If varDefaultValue <> "" Then
                            varReturnValue = GetCuluturedDate(varDefaultValue)
                        Else
                            varReturnValue = dateNoDate
                        End If
                    End If
                Case vbCurrency
                    If IsDBNull(objCustomField.Value) Then
                        varReturnValue = 0
                    Else
                        On Error Resume Next 'MEANS IS Empty(EMPTY IF Value is NULL)
                        varReturnValue = CDbl(objCustomField.Value)
                        Err.Clear()
                    End If
            End Select
        Else
            Select Case intDataType
                Case vbBoolean
                    If IsNumeric(varDefaultValue) Then
                        varReturnValue = CBool(varDefaultValue)
                    End If
                Case vbString
                    If CStr(varDefaultValue) <> "" Then
                        varReturnValue = CStr(varDefaultValue)
                    Else
                        varReturnValue = ""
                    End If
                Case vbInteger
                    If IsNumeric(varDefaultValue) Then
                        If CInt(varDefaultValue) = 0 Then
                            varReturnValue = 0
                        Else
                            varReturnValue = CInt(varDefaultValue)
                        End If
                    Else
                        varReturnValue = 0
                    End If
                Case vbLong
                    If IsNumeric(varDefaultValue) Then
                        If CLng(varDefaultValue) = 0 Then
                            varReturnValue = 0
                        Else
                            varReturnValue = CLng(varDefaultValue)
                        End If
                    Else
                        varReturnValue = 0
                    End If
                Case vbDouble
                    If IsNumeric(varDefaultValue) Then
                        If CDbl(varDefaultValue) = 0 Then
                            varReturnValue = 0
                        Else
                            varReturnValue = CDbl(varDefaultValue)
                        End If
                    Else
                        varReturnValue = 0
                    End If
                Case vbDate
                    If varDefaultValue <> "" Then
                        varReturnValue = varDefaultValue
                    Else
                        varReturnValue = dateNoDate
                    End If
                Case vbCurrency
                    varReturnValue = 0
            End Select
        End If

        Return varReturnValue

        Call ReleaseCOM(objFields)
        Call ReleaseCOM(objCustomField)

        'Clear up objects
        objCustomField = Nothing
        objFields = Nothing

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "funcGetUserDefinedFieldValue_FromItem", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Splits text into 1000-character text properties named base name plus index, plus a number
    ''' property named base name plus "Count". On any error the user sees a permission message
    ''' unless blnIgnoreErrors is set. The return value is never assigned, so it is always Nothing.
    ''' </summary>
    Public Function subFixLongProperty(ByVal ouiItem As Object, ByVal strToSave As String, _
                                       ByVal strBaseName As String, Optional ByVal blnIgnoreErrors As Boolean = False) As Object

        Dim lngIndex As Long
        Dim intTotalProperties As Integer
        Dim fdFields As Outlook.UserProperty

        On Error GoTo L1
        ' CInt rounds halves to even, so the chunk count can round either way. 2500 characters
        ' gives 2.5 and then 2, and the loop writes indexes 0 to 2. 2600 gives 3 and writes 0 to
        ' 3, the last chunk empty. A rounded value N always means N+1 chunks of 1000, so every
        ' character is stored.
        intTotalProperties = CInt(Len(strToSave) / 1000) 'number of property objects required

        For lngIndex = 0 To intTotalProperties
            fdFields = ouiItem.UserProperties.Add(strBaseName & lngIndex, olText)
            ' Mid past the end of the text gives an empty string, so the last chunk may be empty.
            ' Empty input still writes one empty chunk at index 0.
            fdFields.Value = Mid(strToSave, (lngIndex * 1000) + 1, 1000)
        Next lngIndex
        ' Count holds the last index, not the number of chunks. A reader must loop 0 To Count to
        ' rebuild the text.
        fdFields = ouiItem.UserProperties.Add(strBaseName & "Count", olNumber)
        fdFields.Value = intTotalProperties
L0:
        fdFields = Nothing
        Exit Function
L1:
        If blnIgnoreErrors = False Then
            MsgBox("Error saving " & strBaseName & " " & CONST_CHECK_PERMISSION, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Team Issue Tracker Helper")
        End If
        Resume L0

    End Function

    ''' <summary>
    ''' Attaches to Outlook, fills oua, intOutlookVersion and ounCurrNameSpace, and makes sure an
    ''' explorer window exists. All errors are swallowed. If no Outlook object can be got, subEnd is
    ''' called.
    ''' </summary>
    Public Sub subGetOutlook(Optional ByVal olDefaultFolder As Outlook.OlDefaultFolders = Outlook.OlDefaultFolders.olFolderInbox)
        'Gets a handle to the Outlook Application and Namespace objects.
        On Error Resume Next

        If oua Is Nothing Then
            ' GetObject with no path attaches to a running Outlook first. The later steps start a
            ' new instance, trying versioned ProgIDs from newest to oldest and the plain ProgID
            ' last.
            oua = GetObject(, "Outlook.Application")
            If oua Is Nothing Then
                oua = New Outlook.Application
                If oua Is Nothing Then
                    oua = CreateObject("Outlook.Application.16")
                    If oua Is Nothing Then
                        oua = CreateObject("Outlook.Application.15")
                        If oua Is Nothing Then
                            oua = CreateObject("Outlook.Application.14")
                            If oua Is Nothing Then
                                oua = CreateObject("Outlook.Application.12")
                                If oua Is Nothing Then
                                    oua = CreateObject("Outlook.Application.11")
                                    If oua Is Nothing Then
                                        oua = CreateObject("Outlook.Application.10")
                                        If oua Is Nothing Then
                                            oua = CreateObject("Outlook.Application.9")
                                            If oua Is Nothing Then
                                                oua = CreateObject("Outlook.Application")
                                                If oua Is Nothing Then

                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            If oua Is Nothing Then
                Call subEnd()
            Else
                ' The version is read only when a new oua is obtained. Calls with oua already set
                ' keep the cached intOutlookVersion.
                intOutlookVersion = OutlookVersion2(oua)
            End If

        End If

        ' The namespace is set again on every call, even when oua was already set.
        If Not oua Is Nothing Then ounCurrNameSpace = oua.GetNamespace("MAPI")
        ' With no active explorer, one is added on the given default folder if none exist, and the
        ' first one is activated. This gives code that uses ActiveExplorer a window to work with.
        If oua.ActiveExplorer Is Nothing Then
            If oua.Explorers.Count = 0 Then
                oua.Explorers.Add(GetDefaultFolder(olDefaultFolder), Outlook.OlFolderDisplayMode.olFolderDisplayNormal)
            End If
            CallByName(oua.Explorers.Item(1), "Activate", CallType.Method)
        End If

        Err.Clear()
    End Sub

    Public Sub subGetRootCurrent(Optional ByVal intDefaultfolder As Outlook.OlDefaultFolders = Outlook.OlDefaultFolders.olFolderInbox)
        'Gets or sets namespace to access explorer collection.
        Dim oueCurrExplorers As Outlook.Explorers
        Dim ounCurrExplorer As Outlook.Explorer
        Dim oufCurrFolder As Outlook.MAPIFolder

        ' Ensures oua and ounCurrNameSpace are set. When Outlook has no explorer, one is opened on
        ' the given default folder. Leaves quietly when either object cannot be got.
        On Error Resume Next
        If oua Is Nothing Then Call subGetOutlook()

        If ounCurrNameSpace Is Nothing Then
            On Error Resume Next
            ounCurrNameSpace = oua.GetNamespace("MAPI")
        End If

        If oua Is Nothing Then Exit Sub
        If ounCurrNameSpace Is Nothing Then Exit Sub

        If oua.Explorers.Count = 0 Then
            oufCurrFolder = GetDefaultFolder(intDefaultfolder)
            ounCurrExplorer = oua.Explorers.Add(oufCurrFolder, Outlook.OlFolderDisplayMode.olFolderDisplayNormal)
            ounCurrExplorer.Display()
        End If

        oufCurrFolder = Nothing
        ounCurrExplorer = Nothing

        Err.Clear()
        Exit Sub
L0:

        Call subGlobalErrorHandler(Err, Erl, "InitializeOutlookConnection", "")

    End Sub

    ''' <summary>
    ''' Resolves a path string to a folder in the current namespace. Empty input or a failed lookup
    ''' returns Nothing.
    ''' </summary>
    Public Function funcFolderFromPath(strPath As String, Optional ByVal blnReportError As Boolean = False) As Outlook.MAPIFolder
        On Error GoTo L1

        Dim avarPathBits As Object = Nothing
        Dim intLevels As Integer = 0

        Dim oufTemp As Outlook.MAPIFolder = Nothing
        Dim varRecip As Outlook.Recipient = Nothing
        Dim strError As String = "" 'IMPORTANT TO SEE WHICH FOLDER FAILED

        If Trim(strPath) <> "" Then
            avarPathBits = Split(strPath, "\")

            ' A path with a backslash is read in the "\\Store\Folder\Sub" form that
            ' funcGetFullFolderPath builds. Split gives "", "", "Store", "Folder", "Sub", so the
            ' store name is at index 2 and subfolders start at index 3.
            If UBound(avarPathBits) > 0 Then
                ' strError keeps the last name tried, and the message below shows it.
                strError = DecodeFolderName(avarPathBits(2))
                oufTemp = ounCurrNameSpace.Folders(strError)

                For intLevels = 3 To UBound(avarPathBits)
                    strError = DecodeFolderName(avarPathBits(intLevels))
                    oufTemp = oufTemp.Folders(strError)
                Next intLevels
            Else
                ' A value with no backslash is taken as a recipient name, and that recipient's
                ' shared Inbox is opened.
                varRecip = ounCurrNameSpace.CreateRecipient(avarPathBits(0))
                oufTemp = ounCurrNameSpace.GetSharedDefaultFolder(varRecip, olFolderInbox)
            End If

            ' Reached only when no call raised. A raised error jumps to L1 and returns Nothing
            ' with no message.
            If oufTemp Is Nothing Then
                If blnReportError = True Then
                    MsgBox("Cannot access the specified path!" & vbCrLf & _
                           "Please make sure it exists and you have the appropriate permission!" & vbCrLf & strError, _
                       MsgBoxStyle.Critical, "Team Issue Tracker Helper")
                End If
            End If
        End If

        funcFolderFromPath = oufTemp
L0:
        varRecip = Nothing
        Exit Function
L1:
        Resume L0
    End Function

    Public Function DecodeFolderName(ByVal strRawFolder As String) As String
        On Error GoTo L0
        Dim strDecoded As String = ""
        strDecoded = Replace(strRawFolder, "%5C", "\", , , CompareMethod.Binary)
        strDecoded = Replace(strDecoded, "%2F", "/", , , CompareMethod.Binary)
        ' %25 is decoded last so an encoded percent sign is not read again. "%255C" becomes "%5C",
        ' not a backslash.
        strDecoded = Replace(strDecoded, "%25", "%", , , CompareMethod.Binary)
        DecodeFolderName = Trim(strDecoded)
        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "CommonDBCodes.DecodeFolderName", "")
    End Function

    'Function returns the desired Outlook folder based on EntryID.
    Public Function GetOutlookFolderFromStoreIDEntryID(ByVal EntryID As String, Optional ByVal StoreID As String = "") As Object

        On Error GoTo L1
        Dim ofdFound As Outlook.MAPIFolder = Nothing

        If ounCurrNameSpace Is Nothing Then Call subGetRootCurrent()

        If Not ounCurrNameSpace Is Nothing Then

            On Error Resume Next
            ' Same rules as GetItemFromID: no StoreID means the default store, and errors return
            ' Nothing.
            If StoreID <> "" Then
                ofdFound = ounCurrNameSpace.GetFolderFromID(EntryID, StoreID)
            Else
                ofdFound = ounCurrNameSpace.GetFolderFromID(EntryID)
            End If

            Err.Clear()
        Else
            On Error Resume Next
            If StoreID <> "" Then
                ofdFound = oua.GetNamespace("MAPI").GetFolderFromID(EntryID, StoreID)
            Else
                ofdFound = oua.GetNamespace("MAPI").GetFolderFromID(EntryID)
            End If
            Err.Clear()
        End If

        GetOutlookFolderFromStoreIDEntryID = ofdFound
        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "GetOutlookFolderFromStoreIDEntryID", "")

    End Function

    'Purpose:  Convert enumerated values of VT_I4 properties to Strings
    'Inputs:   strField: Name of the field, intValue: Integer value of the field
    'Returns:  String for enumerated value; else, the intValue, if unsuccessful
    'Assumes:  Property is VT_I4 with values 0 => n
    'Effects:  (none)
    Public Function GetEnumString(ByVal strField As String, ByVal intValue As Object) As String

        ' Field names match in any case. An unknown field returns intValue converted to a String.
        Select Case LCase(strField)
            Case "importance"
                GetEnumString = GetImportance(intValue)
            Case "flagstatus"
                GetEnumString = GetFlagStatus(intValue)
            Case "flagicon"
                GetEnumString = GetFlagIcon(intValue)
            Case "sensitivity"
                GetEnumString = GetSensitivity(intValue)
            Case "bodyformat"
                GetEnumString = GetBodyFormat(intValue)
            Case "busystatus"
                GetEnumString = GetBusyStatus(intValue)
            Case "downloadstate"
                GetEnumString = GetDownloadState(intValue)
            Case "status"
                GetEnumString = GetTaskStatus(intValue)
            Case "meetingstatus"
                GetEnumString = GetMeetingStatus(intValue)
            Case "netmeetingtype"
                GetEnumString = GetNetMeetingType(intValue)
            Case "gender"
                GetEnumString = GetContactGender(intValue)
            Case "selectedmailingaddress"
                GetEnumString = GetContactSelectedMailingAddress(intValue)
            Case "delegationstate"
                GetEnumString = GetDelegationState(intValue)
            Case "ownership"
                GetEnumString = GetOwnership(intValue)
            Case "responsestatus"
                GetEnumString = GetResponseStatus(intValue)
            Case "recurrencestate"
                GetEnumString = GetRecurrenceState(intValue)
            Case Else
                GetEnumString = intValue
        End Select

    End Function

    'Purpose:  Convert value of "Boolean" property into a String
    Public Function GetBoolean(ByVal intValue) As String
        ' Only 0 is False. Any other value, -1 included, is True.
        If (intValue = 0) Then
            GetBoolean = "False"
        Else
            GetBoolean = "True"
        End If
    End Function

    'Purpose:  Convert value of "Importance" property into a String
    Public Function GetImportance(ByVal intValue) As String

        ' Each converter below maps any value it does not list to its Case Else text, so
        ' out-of-range input never raises. Here 0 and every value other than 1 and 2 read as
        ' "Low".
        Select Case intValue
            Case 1
                GetImportance = "Normal"
            Case 2
                GetImportance = "High"
            Case Else
                GetImportance = "Low"
        End Select
    End Function

    'Purpose:  Convert value of "FlagStatus" property into a String
    Public Function GetFlagStatus(ByVal intValue) As String

        Select Case intValue
            Case 1
                GetFlagStatus = "Complete"
            Case 2
                GetFlagStatus = "Marked"
            Case Else
                GetFlagStatus = "None"
        End Select
    End Function

    'Purpose:  Convert value of "Flagicon" property into a String
    Public Function GetFlagIcon(ByVal intValue) As String

        Select Case intValue
            Case 1
                GetFlagIcon = "Purple"
            Case 2
                GetFlagIcon = "Orange"
            Case 3
                GetFlagIcon = "Green"
            Case 4
                GetFlagIcon = "Yellow"
            Case 5
                GetFlagIcon = "Blue"
            Case 6
                GetFlagIcon = "Red"
            Case Else
                GetFlagIcon = "None"
        End Select
    End Function

    'Purpose:  Convert value of "Sensitivity" property into a String
    Public Function GetSensitivity(ByVal intValue) As String

        Select Case intValue
            Case 1
                GetSensitivity = "Personal"
            Case 2
                GetSensitivity = "Private"
            Case 3
                GetSensitivity = "Confidential"
            Case Else
                GetSensitivity = "Normal"
        End Select
    End Function

    'Purpose:  Convert value of "BodyFormat" property into a String
    Public Function GetBodyFormat(ByVal intValue) As String

        Select Case intValue
            Case 1
                GetBodyFormat = "Plain"
            Case 2
                GetBodyFormat = "HTML"
            Case 3
                GetBodyFormat = "Rich Text"
            Case Else
                GetBodyFormat = "Unspecified"
        End Select
    End Function

    'Purpose:  Convert value of "BusyStatus" property into a String
    Public Function GetBusyStatus(ByVal intValue) As String

        Select Case intValue
            Case 1
                GetBusyStatus = "Tentative"
            Case 2
                GetBusyStatus = "Busy"
            Case 3
                GetBusyStatus = "Out of Office"
            Case Else
                GetBusyStatus = "Free"
        End Select
    End Function

    'Purpose:  Convert value of "DownloadState" property into a String
    Public Function GetDownloadState(ByVal intValue) As String
        ' Only 1 is "Full Item".
        If (intValue = 1) Then
            GetDownloadState = "Full Item"
        Else
            GetDownloadState = "Header Only"
        End If
    End Function

    'Purpose:  Convert value of "Status" property into a String
    Public Function GetTaskStatus(ByVal intValue) As String

        Select Case intValue
            Case 1
                GetTaskStatus = "In Progress"
            Case 2
                GetTaskStatus = "Completed"
            Case 3
                GetTaskStatus = "Waiting"
            Case 4
                GetTaskStatus = "Deferred"
            Case Else
                GetTaskStatus = "Not Started"
        End Select
    End Function

    'Purpose:  Convert value of "MeetingStatus" property into a String
    Public Function GetMeetingStatus(ByVal intValue) As String

        ' Values 2 and 4 are not listed and read as "Non-Meeting".
        Select Case intValue
            Case 1
                GetMeetingStatus = "Meeting"
            Case 3
                GetMeetingStatus = "Received"
            Case 5
                GetMeetingStatus = "Canceled"
            Case Else
                GetMeetingStatus = "Non-Meeting"
        End Select
    End Function

    'Purpose:  Convert value of "NetMeetingType" property into a String
    Public Function GetNetMeetingType(ByVal intValue) As String

        Select Case intValue
            Case 1
                GetNetMeetingType = "Net Show"
            Case 2
                GetNetMeetingType = "Exchange Conferencing"
            Case Else
                GetNetMeetingType = "Net Meeting"
        End Select
    End Function

    'Purpose:  Convert value of "Gender" property into a String
    Public Function GetContactGender(ByVal intValue) As String

        Select Case intValue
            Case 1
                GetContactGender = "Female"
            Case 2
                GetContactGender = "Male"
            Case Else
                GetContactGender = "Unspecified"
        End Select
    End Function

    'Purpose:  Convert value of "SelectedMailingAddress" property into a String
    Public Function GetContactSelectedMailingAddress(ByVal intValue) As String

        Select Case intValue
            Case 1
                GetContactSelectedMailingAddress = "Home"
            Case 2
                GetContactSelectedMailingAddress = "Business"
            Case 3
                GetContactSelectedMailingAddress = "Other"
            Case Else
                GetContactSelectedMailingAddress = "None"
        End Select
    End Function

    'Purpose:  Convert value of "DelegationState" property into a String
    Public Function GetDelegationState(ByVal intValue) As String

        Select Case intValue
            Case 1
                GetDelegationState = "Delegation Unknown"
            Case 2
                GetDelegationState = "Delegation Accepted"
            Case 3
                GetDelegationState = "Delegation Declined"
            Case Else
                GetDelegationState = "Not Delegated"
        End Select
    End Function

    'Purpose:  Convert value of "Ownership" property into a String
    Public Function GetOwnership(ByVal intValue) As String

        Select Case intValue
            Case 1
                GetOwnership = "Delegated Task"
            Case 2
                GetOwnership = "Own Task"
            Case Else
                GetOwnership = "New Task"
        End Select
    End Function

    'Purpose:  Convert value of "ResponseStatus" property into a String
    Public Function GetResponseStatus(ByVal intValue) As String

        Select Case intValue
            Case 1
                GetResponseStatus = "Organized"
            Case 2
                GetResponseStatus = "Tentative"
            Case 3
                GetResponseStatus = "Accepted"
            Case 4
                GetResponseStatus = "Declined"
            Case 5
                GetResponseStatus = "Not Responded"
            Case Else
                GetResponseStatus = "None"
        End Select
    End Function

    'Purpose:  Convert value of "RecurrenceState" property into a String
    Public Function GetRecurrenceState(ByVal intValue) As String

        ' Values 0 to 3 have names, and only other values read as "None".
        Select Case intValue
            Case 2
                GetRecurrenceState = "Appointment Occurrence"
            Case 1
                GetRecurrenceState = "Appointment Master "
            Case 3
                GetRecurrenceState = "Appointment Exception"
            Case 0
                GetRecurrenceState = "Appointment Not Recurring"
            Case Else
                GetRecurrenceState = "None"
        End Select
    End Function

    Function IsOutlook64Bit() As Boolean

        On Error GoTo L0

        Dim strBit As String = ""

        'https://www.bit-tech.net/hardware/2007/03/22/windows_registry_tweaks/8
        strBit = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Office\14.0\Outlook", "Bitness", ""))
        ' Checks Office 14, 15 and 16 under the native key, then 16, 15 and 14 under Wow6432Node.
        ' The first non-empty Bitness wins.
        If strBit = "" Then
            strBit = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Office\15.0\Outlook", "Bitness", ""))
        End If
        If strBit = "" Then
            strBit = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Office\16.0\Outlook", "Bitness", ""))
        End If
        If strBit = "" Then 'FOUND SAME REGISTRY KEY ON WIN64 INSTEAD OF WOW6432NODE
            strBit = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Office\16.0\Outlook", "Bitness", ""))
        End If
        If strBit = "" Then 'FOUND SAME REGISTRY KEY ON WIN64 INSTEAD OF WOW6432NODE
            strBit = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Office\15.0\Outlook", "Bitness", ""))
        End If
        If strBit = "" Then 'FOUND SAME REGISTRY KEY ON WIN64 INSTEAD OF WOW6432NODE
            strBit = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Office\14.0\Outlook", "Bitness", ""))
        End If

        ' No value found counts as 32-bit. Any value other than "x86" counts as 64-bit.
        If strBit = "" Or strBit = "x86" Then   '32-bit
            IsOutlook64Bit = False
        Else    '64 bit
            IsOutlook64Bit = True
        End If

        Exit Function

L0:
        Call subGlobalErrorHandler(Err, Erl, "Outlook.IsOutlook64Bit", "")

    End Function

    'Gets the current item typically to work with as a RDO item
    'IMPORTAND: RETURN OBJ_ITEM IS NOT RDO ITEM
    Public Function GetSelectedOutlookItem(ByVal blnExplorer As Boolean, Optional ByVal blnOptionSelection As Boolean = False) As Object
        'Returns the selected item or the open item.
        'Assumes that only one item is selected in the explorer or the current item is
        'open in an inspector window.

        Dim objItem As Object = Nothing 'WE JUST WANT OBJ_ITEM NOT ROD ITEM
        Dim ouiCurrExplorer As Outlook.Explorer = Nothing
        Dim ouiCurrInspector As Outlook.Inspector = Nothing

        ' False reads the open inspector's item. True reads the explorer selection, either the
        ' whole Selection or its first item, since Selection is 1-based. An empty selection or a
        ' missing window returns Nothing.
        If blnExplorer = False Then
            On Error Resume Next
            ouiCurrInspector = oua.ActiveInspector
            objItem = ouiCurrInspector.CurrentItem

            If intOutlookVersion > 14 Then
                Call ReleaseCOM(ouiCurrInspector)
            End If
            ouiCurrInspector = Nothing

            Err.Clear()
        Else
            ouiCurrExplorer = oua.ActiveExplorer
            If blnOptionSelection = True Then
                On Error Resume Next
                objItem = ouiCurrExplorer.Selection
                Err.Clear()
            Else
                On Error Resume Next
                objItem = ouiCurrExplorer.Selection.Item(1)
                Err.Clear()
            End If

            If intOutlookVersion > 14 Then
                Call ReleaseCOM(ouiCurrExplorer)
            End If

            ouiCurrExplorer = Nothing
        End If

        Err.Clear()
        GetSelectedOutlookItem = objItem
    End Function

    Public Function MoveToDraftAndBackToOpenFolder(ByVal objTicket As Outlook.PostItem) As Object
        On Error GoTo L1
        'Gets the configured and active draft folder in Outlook. ONLY THE ITEMS ON IT CAN BE SAVED AUTOMATICALLY BY RDO!!
        'NOTE: OUTLOOK AUTOMATICALLY KEEP DRAFTS SAVING CONSTANTLY WHILE IN THAT FOLDER (CACHED SAVED!)
        Dim objDraftTicket As Outlook.PostItem
        ' Moves the post to the default Drafts folder and back to the folder it came from, and
        ' returns the item as it now sits there. Move returns the moved item, so callers must use
        ' the return value. ounCurrNameSpace must already be set. Any failure returns Nothing, and
        ' codes 563 to 565 report which piece was missing.
        Dim oufCurrentFolder As Outlook.MAPIFolder = Nothing
        Dim oufDraftFolder As Outlook.MAPIFolder = Nothing
        Dim fncReturnValue As Object = Nothing

        'GET OUTLOOK DEFAULT DRAFT FOLDER (CONFIGURED IN CACHE SETINGS = "Mailboxname\Drafts" BY DEFAULT)
        On Error Resume Next
        oufDraftFolder = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
        Err.Clear()
        On Error GoTo L1

        If Not oufDraftFolder Is Nothing Then
            'GET CURRENT FOLDER
            oufCurrentFolder = objTicket.Parent 'issue: WRONG FOLDER CAN BE OBTAINED WHEN UNREAD ITEM FROM OTHER FOLDERS IS OPENED IN INBOX FOLDER

            If Not oufCurrentFolder Is Nothing Then
                On Error Resume Next
                objDraftTicket = objTicket.Move(oufDraftFolder) 'guard against closed outlook item
                Err.Clear()
                On Error GoTo L1
                If Not objDraftTicket Is Nothing Then
                    On Error Resume Next
                    ' If this second move fails, the item stays in Drafts and Nothing is returned.
                    fncReturnValue = objDraftTicket.Move(oufCurrentFolder) 'RETURN OBJECT ON NEW FOLDER
                    Err.Clear()
                Else
                    Call subSendMessage("Error Code: 565 - objDraftTicket is nothing")
                    'COULD BE TOO QUICK TO SAVE AND MOVE TO DRAFT AFTER ITEM IS CREATED.. WAIT A BIT
                    'THERE CAN BE ISSUES WHEN THE STRMESSAGE IS EMPTY!!!
                End If
            Else
                Call subSendMessage("Error Code: 564 - oufCurrentFolder is nothing")
            End If
        Else
            Call subSendMessage("Error Code: 563 - oufDraftFolder is nothing")
        End If

        oufDraftFolder = Nothing
        objDraftTicket = Nothing
        oufCurrentFolder = Nothing

        MoveToDraftAndBackToOpenFolder = fncReturnValue
        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "OutlookCode.MoveToDraftAndBackToOpenFolder", "")
    End Function

    Public Function GetTITDraftFolder(ByVal DraftFolder As eDraftFolder) As Outlook.MAPIFolder
        ' Purpose   : Create or retrieve our TITDrafts folder.
        ' Inputs    : DraftFolder: the kind of draft folder
        ' Returns   : Reference to our folder
        '          , or Nothing if not found / could not create.
        On Error GoTo L1

        ' -----------------------------------------------
        ' Initialize our error catching objects
        Dim objDraftFolder As Outlook.MAPIFolder = Nothing, _
            objExchangeFolders As Outlook.MAPIFolder = Nothing, _
            strFolder As String = ""
        ' -----------------------------------------------

        If DraftFolder = eDraftFolder.Tickets Then
            strFolder = "Issue Tracker Tickets"
        Else
            strFolder = "Issue Tracker KB"
        End If

        ' ----------------------------------------------------------
        ' Purpose: Create a copy of our draft folder.
        '          This will save the drafts of the form.
        ' ■ We'll add a folder if it doesn't exist.
        ' ----------------------------------------------------------
        On Error Resume Next
        ' Same steps as the RDO version, through the Outlook namespace. ounCurrNameSpace must
        ' already be set.
        objExchangeFolders = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
        ' ----------------------------------------------------------------
        ' Add the folder under the Drafts folder
        ' ----------------------------------------------------------------
        If objExchangeFolders Is Nothing = False Then
            On Error Resume Next
            ' Folders(name) raises when the folder is missing. With errors resumed, objDraftFolder
            ' stays Nothing and the folder is added.
            objDraftFolder = objExchangeFolders.Folders(strFolder)
            If objDraftFolder Is Nothing Then
                objDraftFolder = objExchangeFolders.Folders.Add(strFolder, Outlook.OlDefaultFolders.olFolderDrafts)
            End If
            Err.Clear()
        End If

        ' ----------------------------------------------
        ' Purpose: Remove references to objects in use.
        '          Does not remove newly created folder.
        ' ----------------------------------------------
        ' Release our usage of the Exchange folder list
        objExchangeFolders = Nothing

        ' ------------------------------------------
        ' Return our objDraftFolder to the function.
        ' ------------------------------------------
        GetTITDraftFolder = objDraftFolder
        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "OutlookCode.GetTITDraftFolder", "")
    End Function

    ''' <summary>Puts the given inspector's post in edit mode (the ribbon command EditMessage).</summary>
    Public Sub EditPostItem(ByVal objInspector As Object)
        On Error Resume Next
        If objInspector Is Nothing Then Exit Sub
        objInspector.CommandBars.ExecuteMso("EditMessage")
        Err.Clear()
    End Sub

    Public Sub EditPostItem()
        Dim objCmdBarControl As Object = Nothing
        On Error Resume Next 'ERROR IS THROWN WHEN THE OBJECT IS NO ACTIVE INSPECTOR OR EXPLORER

        Dim objInspector As Outlook.Inspector = Nothing
        Dim ouiCommands As Object = Nothing

        objInspector = oua.ActiveInspector
        ouiCommands = objInspector.CommandBars
        ' Version 14 and above run the ribbon command. Older versions run the command bar control
        ' only when it is visible and enabled.
        If intOutlookVersion >= 14 Then
            ouiCommands.ExecuteMso("EditMessage")
        Else
            objCmdBarControl = ouiCommands.FindControl(, 3273) 'http://support.microsoft.com/kb/310610
            If Not objCmdBarControl Is Nothing Then
                If objCmdBarControl.Visible = True Then
                    If objCmdBarControl.Enabled = True Then
                        objCmdBarControl.Execute()
                    End If
                End If
            End If
        End If

        Call ReleaseCOM(objCmdBarControl)
        objCmdBarControl = Nothing
        Call ReleaseCOM(ouiCommands)
        ouiCommands = Nothing
        If intOutlookVersion > 14 Then
            Call ReleaseCOM(objInspector)
        End If
        objInspector = Nothing
        Err.Clear()
        Exit Sub
L1:
        Call subGlobalErrorHandler(Err, Erl, "OutlookCode.EditPostItem", "")
    End Sub

    Public Function GetTITCustomFieldName(ByVal strField As String) As String
        On Error GoTo L0

        Dim strNewField As String = ""

        ' The "Ticket." prefix contains a dot, which IsValidOutlookFieldName rejects, so that
        ' check belongs on strField and not on this result. "Due Date" gives "Ticket.DueDate".
        strNewField = "Ticket." & GetValidOutlookFieldName(strField)

        GetTITCustomFieldName = strNewField
        Exit Function
L0:

        Call subGlobalErrorHandler(Err, Erl, "OutlookCode.GetTITCustomFieldName", "")
    End Function

    Public Function GetValidOutlookFieldName(ByVal strName As String) As String
        ' Strips only underscore, space, comma, ampersand, square brackets and #. "Due Date_1"
        ' gives "DueDate1". Other characters that IsValidOutlookFieldName rejects, such as "." or
        ' "%", are kept.
        GetValidOutlookFieldName = Replace(strName, "_", "", , , CompareMethod.Binary)
        GetValidOutlookFieldName = Replace(GetValidOutlookFieldName, " ", "", , , CompareMethod.Binary)
        GetValidOutlookFieldName = Replace(GetValidOutlookFieldName, ",", "", , , CompareMethod.Binary)
        GetValidOutlookFieldName = Replace(GetValidOutlookFieldName, "&", "", , , CompareMethod.Binary)
        GetValidOutlookFieldName = Replace(GetValidOutlookFieldName, "[", "", , , CompareMethod.Binary)
        GetValidOutlookFieldName = Replace(GetValidOutlookFieldName, "]", "", , , CompareMethod.Binary)
        GetValidOutlookFieldName = Replace(GetValidOutlookFieldName, "#", "", , , CompareMethod.Binary)
    End Function

    Public Function GetOutlookContactFields(ByVal dicMapped As Dictionary(Of String, String), ByRef iDialogResult As System.Windows.Forms.DialogResult) As Dictionary(Of String, cImportField)

        On Error GoTo L0

        Dim rv As New Dictionary(Of String, cImportField)

        Dim f As New frmImportFields
        Dim dr As DialogResult

        ' Each row's key and text are the property name. Subitem 1 holds the type label that is
        ' copied into cImportField.Type.
        With f.lvFields
            .Items.Add("Account", "Account", "contact").SubItems.Add("Text")
            .Items.Add("Anniversary", "Anniversary", "contact").SubItems.Add("Date/Time")
            .Items.Add("AssistantName", "AssistantName", "contact").SubItems.Add("Text")
            .Items.Add("AssistantTelephoneNumber", "AssistantTelephoneNumber", "contact").SubItems.Add("Text")
            .Items.Add("BillingInformation", "BillingInformation", "contact").SubItems.Add("Text")
            .Items.Add("Birthday", "Birthday", "contact").SubItems.Add("Date/Time")
            .Items.Add("Body", "Body", "contact").SubItems.Add("Note")
            .Items.Add("Business2TelephoneNumber", "Business2TelephoneNumber", "contact").SubItems.Add("Text")
            .Items.Add("BusinessAddress", "BusinessAddress", "contact").SubItems.Add("Text")
            .Items.Add("BusinessAddressCity", "BusinessAddressCity", "contact").SubItems.Add("Text")
            .Items.Add("BusinessAddressCountry", "BusinessAddressCountry", "contact").SubItems.Add("Text")
            .Items.Add("BusinessAddressPostalCode", "BusinessAddressPostalCode", "contact").SubItems.Add("Text")
            .Items.Add("BusinessAddressPostOfficeBox", "BusinessAddressPostOfficeBox", "contact").SubItems.Add("Text")
            .Items.Add("BusinessAddressState", "BusinessAddressState", "contact").SubItems.Add("Text")
            .Items.Add("BusinessAddressStreet", "BusinessAddressStreet", "contact").SubItems.Add("Text")
            .Items.Add("BusinessFaxNumber", "BusinessFaxNumber", "contact").SubItems.Add("Text")
            .Items.Add("BusinessHomePage", "BusinessHomePage", "contact").SubItems.Add("Text")
            .Items.Add("BusinessTelephoneNumber", "BusinessTelephoneNumber", "contact").SubItems.Add("Text")
            .Items.Add("CallbackTelephoneNumber", "CallbackTelephoneNumber", "contact").SubItems.Add("Text")
            .Items.Add("CarTelephoneNumber", "CarTelephoneNumber", "contact").SubItems.Add("Text")
            .Items.Add("Categories", "Categories", "contact").SubItems.Add("Text")
            .Items.Add("Children", "Children", "contact").SubItems.Add("Text")
            .Items.Add("Companies", "Companies", "contact").SubItems.Add("Text")
            .Items.Add("CompanyAndFullName", "CompanyAndFullName", "contact").SubItems.Add("Text")
            .Items.Add("CompanyLastFirstNoSpace", "CompanyLastFirstNoSpace", "contact").SubItems.Add("Text")
            .Items.Add("CompanyLastFirstSpaceOnly", "CompanyLastFirstSpaceOnly", "contact").SubItems.Add("Text")
            .Items.Add("CompanyMainTelephoneNumber", "CompanyMainTelephoneNumber", "contact").SubItems.Add("Text")
            .Items.Add("ComputerNetworkName", "ComputerNetworkName", "contact").SubItems.Add("Text")
            .Items.Add("CreationTime", "CreationTime", "contact").SubItems.Add("Date/Time")
            .Items.Add("CustomerID", "CustomerID", "contact").SubItems.Add("Text")
            .Items.Add("Department", "Department", "contact").SubItems.Add("Text")
            .Items.Add("Email1Address", "Email1Address", "contact").SubItems.Add("Text")
            .Items.Add("Email1AddressType", "Email1AddressType", "contact").SubItems.Add("Text")
            .Items.Add("Email1DisplayName", "Email1DisplayName", "contact").SubItems.Add("Text")
            .Items.Add("Email1EntryID", "Email1EntryID", "contact").SubItems.Add("Text")
            .Items.Add("Email2Address", "Email2Address", "contact").SubItems.Add("Text")
            .Items.Add("Email2AddressType", "Email2AddressType", "contact").SubItems.Add("Text")
            .Items.Add("Email2DisplayName", "Email2DisplayName", "contact").SubItems.Add("Text")
            .Items.Add("Email2EntryID", "Email2EntryID", "contact").SubItems.Add("Text")
            .Items.Add("Email3Address", "Email3Address", "contact").SubItems.Add("Text")
            .Items.Add("Email3AddressType", "Email3AddressType", "contact").SubItems.Add("Text")
            .Items.Add("Email3DisplayName", "Email3DisplayName", "contact").SubItems.Add("Text")
            .Items.Add("Email3EntryID", "Email3EntryID", "contact").SubItems.Add("Text")
            .Items.Add("EntryID", "EntryID", "contact").SubItems.Add("Text")
            .Items.Add("FileAs", "FileAs", "contact").SubItems.Add("Text")
            .Items.Add("FirstName", "FirstName", "contact").SubItems.Add("Text")
            .Items.Add("FTPSite", "FTPSite", "contact").SubItems.Add("Text")
            .Items.Add("FullNameAndCompany", "FullNameAndCompany", "contact").SubItems.Add("Text")
            .Items.Add("GovernmentIDNumber", "GovernmentIDNumber", "contact").SubItems.Add("Text")
            .Items.Add("Hobby", "Hobby", "contact").SubItems.Add("Text")
            .Items.Add("Home2TelephoneNumber", "Home2TelephoneNumber", "contact").SubItems.Add("Text")
            .Items.Add("HomeAddress", "HomeAddress", "contact").SubItems.Add("Text")
            .Items.Add("HomeAddressCity", "HomeAddressCity", "contact").SubItems.Add("Text")
            .Items.Add("HomeAddressCountry", "HomeAddressCountry", "contact").SubItems.Add("Text")
            .Items.Add("HomeAddressPostalCode", "HomeAddressPostalCode", "contact").SubItems.Add("Text")
            .Items.Add("HomeAddressPostOfficeBox", "HomeAddressPostOfficeBox", "contact").SubItems.Add("Text")
            .Items.Add("HomeAddressState", "HomeAddressState", "contact").SubItems.Add("Text")
            .Items.Add("HomeAddressStreet", "HomeAddressStreet", "contact").SubItems.Add("Text")
            .Items.Add("HomeFaxNumber", "HomeFaxNumber", "contact").SubItems.Add("Text")
            .Items.Add("HomeTelephoneNumber", "HomeTelephoneNumber", "contact").SubItems.Add("Text")
            .Items.Add("IMAddress", "IMAddress", "contact").SubItems.Add("Text")
            .Items.Add("Initials", "Initials", "contact").SubItems.Add("Text")
            .Items.Add("InternetFreeBusyAddress", "InternetFreeBusyAddress", "contact").SubItems.Add("Text")
            .Items.Add("ISDNNumber", "ISDNNumber", "contact").SubItems.Add("Text")
            .Items.Add("JobTitle", "JobTitle", "contact").SubItems.Add("Text")
            .Items.Add("Language", "Language", "contact").SubItems.Add("Text")
            .Items.Add("LastFirstAndSuffix", "LastFirstAndSuffix", "contact").SubItems.Add("Text")
            .Items.Add("LastFirstNoSpace", "LastFirstNoSpace", "contact").SubItems.Add("Text")
            .Items.Add("LastFirstNoSpaceAndSuffix", "LastFirstNoSpaceAndSuffix", "contact").SubItems.Add("Text")
            .Items.Add("LastFirstNoSpaceCompany", "LastFirstNoSpaceCompany", "contact").SubItems.Add("Text")
            .Items.Add("LastFirstSpaceOnly", "LastFirstSpaceOnly", "contact").SubItems.Add("Text")
            .Items.Add("LastFirstSpaceOnlyCompany", "LastFirstSpaceOnlyCompany", "contact").SubItems.Add("Text")
            .Items.Add("LastName", "LastName", "contact").SubItems.Add("Text")
            .Items.Add("LastNameAndFirstName", "LastNameAndFirstName", "contact").SubItems.Add("Text")
            .Items.Add("MailingAddress", "MailingAddress", "contact").SubItems.Add("Text")
            .Items.Add("MailingAddressCity", "MailingAddressCity", "contact").SubItems.Add("Text")
            .Items.Add("MailingAddressCountry", "MailingAddressCountry", "contact").SubItems.Add("Text")
            .Items.Add("MailingAddressPostalCode", "MailingAddressPostalCode", "contact").SubItems.Add("Text")
            .Items.Add("MailingAddressPostOfficeBox", "MailingAddressPostOfficeBox", "contact").SubItems.Add("Text")
            .Items.Add("MailingAddressState", "MailingAddressState", "contact").SubItems.Add("Text")
            .Items.Add("MailingAddressStreet", "MailingAddressStreet", "contact").SubItems.Add("Text")
            .Items.Add("ManagerName", "ManagerName", "contact").SubItems.Add("Text")
            .Items.Add("MessageClass", "MessageClass", "contact").SubItems.Add("Text")
            .Items.Add("MiddleName", "MiddleName", "contact").SubItems.Add("Text")
            .Items.Add("Mileage", "Mileage", "contact").SubItems.Add("Text")
            .Items.Add("MobileTelephoneNumber", "MobileTelephoneNumber", "contact").SubItems.Add("Text")
            .Items.Add("NetMeetingAlias", "NetMeetingAlias", "contact").SubItems.Add("Text")
            .Items.Add("NetMeetingServer", "NetMeetingServer", "contact").SubItems.Add("Text")
            .Items.Add("NickName", "NickName", "contact").SubItems.Add("Text")
            .Items.Add("OfficeLocation", "OfficeLocation", "contact").SubItems.Add("Text")
            .Items.Add("OrganizationalIDNumber", "OrganizationalIDNumber", "contact").SubItems.Add("Text")
            .Items.Add("OtherAddress", "OtherAddress", "contact").SubItems.Add("Text")
            .Items.Add("OtherAddressCity", "OtherAddressCity", "contact").SubItems.Add("Text")
            .Items.Add("OtherAddressCountry", "OtherAddressCountry", "contact").SubItems.Add("Text")
            .Items.Add("OtherAddressPostalCode", "OtherAddressPostalCode", "contact").SubItems.Add("Text")
            .Items.Add("OtherAddressPostOfficeBox", "OtherAddressPostOfficeBox", "contact").SubItems.Add("Text")
            .Items.Add("OtherAddressState", "OtherAddressState", "contact").SubItems.Add("Text")
            .Items.Add("OtherAddressStreet", "OtherAddressStreet", "contact").SubItems.Add("Text")
            .Items.Add("OtherFaxNumber", "OtherFaxNumber", "contact").SubItems.Add("Text")
            .Items.Add("OtherTelephoneNumber", "OtherTelephoneNumber", "contact").SubItems.Add("Text")
            .Items.Add("PagerNumber", "PagerNumber", "contact").SubItems.Add("Text")
            .Items.Add("PersonalHomePage", "PersonalHomePage", "contact").SubItems.Add("Text")
            .Items.Add("PrimaryTelephoneNumber", "PrimaryTelephoneNumber", "contact").SubItems.Add("Text")
            .Items.Add("Profession", "Profession", "contact").SubItems.Add("Text")
            .Items.Add("RadioTelephoneNumber", "RadioTelephoneNumber", "contact").SubItems.Add("Text")
            .Items.Add("ReferredBy", "ReferredBy", "contact").SubItems.Add("Text")
            .Items.Add("Spouse", "Spouse", "contact").SubItems.Add("Text")
            .Items.Add("Subject", "Subject", "contact").SubItems.Add("Text")
            .Items.Add("Suffix", "Suffix", "contact").SubItems.Add("Text")
            .Items.Add("TaskCompletedDate", "TaskCompletedDate", "contact").SubItems.Add("Date/Time")
            .Items.Add("TaskDueDate", "TaskDueDate", "contact").SubItems.Add("Date/Time")
            .Items.Add("TaskStartDate", "TaskStartDate", "contact").SubItems.Add("Date/Time")
            .Items.Add("TaskSubject", "TaskSubject", "contact").SubItems.Add("Text")
            .Items.Add("TelexNumber", "TelexNumber", "contact").SubItems.Add("Text")
            .Items.Add("Title", "Title", "contact").SubItems.Add("Text")
            .Items.Add("TTYTDDTelephoneNumber", "TTYTDDTelephoneNumber", "contact").SubItems.Add("Text")
            .Items.Add("User1", "User1", "contact").SubItems.Add("Text")
            .Items.Add("User2", "User2", "contact").SubItems.Add("Text")
            .Items.Add("User3", "User3", "contact").SubItems.Add("Text")
            .Items.Add("User4", "User4", "contact").SubItems.Add("Text")
            .Items.Add("WebPage", "WebPage", "contact").SubItems.Add("Text")
            .Items.Add("YomiCompanyName", "YomiCompanyName", "contact").SubItems.Add("Text")
            .Items.Add("YomiFirstName", "YomiFirstName", "contact").SubItems.Add("Text")
            .Items.Add("YomiLastName", "YomiLastName", "contact").SubItems.Add("Text")

            'CHECK ALL MAPPED ITEMS
            Dim strMapped As String = ""
            ' Rows are checked by the values of dicMapped, not its keys. A value with no matching
            ' row is skipped.
            For Each strMapped In dicMapped.Values
                If .Items.ContainsKey(strMapped) Then
                    .Items.Item(strMapped).Checked = True
                End If
            Next strMapped

        End With

        ' iDialogResult receives the form's result. On anything but OK, an empty dictionary is
        ' returned.
        dr = Windows.Forms.DialogResult.Cancel

        dr = f.ShowDialog()
        iDialogResult = dr
        If dr = Windows.Forms.DialogResult.OK Then

            With f.lvFields
                If .CheckedItems.Count > 0 Then
                    Dim lvItem As System.Windows.Forms.ListViewItem
                    Dim ioType As cImportField

                    For Each lvItem In .CheckedItems

                        ioType = New cImportField
                        ioType.Name = lvItem.Text
                        ioType.Type = lvItem.SubItems.Item(1).Text

                        If rv.ContainsKey(ioType.Name) = False Then
                            rv.Add(ioType.Name, ioType)
                        End If

                    Next

                End If
            End With

        End If

        GetOutlookContactFields = rv

        f = Nothing

        Exit Function

L0:
        Call subGlobalErrorHandler(Err, Erl, "GetOutlookContactFields", "")
    End Function

    'Function returns the Outlook version
    Public Function OutlookVersion() As Integer
        On Error GoTo L0

        ' 0 means the version is not yet known. After the first read the value is cached in
        ' intOutlookVersion.
        If intOutlookVersion = 0 Then
            If oua Is Nothing Then Call subGetOutlook()

            intOutlookVersion = fncGetVersion(oua.Version)
        End If
        OutlookVersion = intOutlookVersion
        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "GetOVersion", "")
    End Function

    'THIS IS USED ONCE WHEN APP STARTS
    Public Function OutlookVersion2(ouaTemp) As Integer
        ' Sets intOutlookVersion from the given application object, overwriting any cached value.
        On Error GoTo L0

        intOutlookVersion = fncGetVersion(ouaTemp.Version)
        If intOutlookVersion >= 14 Then
        Else
        End If

        OutlookVersion2 = intOutlookVersion
        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "OutlookVersion2", "")
    End Function

    Private Function fncGetVersion(ByVal strVersion As String) As Integer

        Dim intPos As Integer

        ' Keeps the text before the first dot, so "16.0.0.1234" gives 16.
        intPos = InStr(1, strVersion, ".")
        strVersion = Left(strVersion, intPos - 1)

        fncGetVersion = CInt(strVersion)

    End Function


    Public Const CONST_CHECK_PERMISSION = "Not adequate permission over the folder/items!"

    ' The Outlook object model forms of GetDefaultFolder and GetItemFromID.
    Public Function GetDefaultFolderOOM(ByVal FolderType As Outlook.OlDefaultFolders) As Outlook.MAPIFolder
        Return GetDefaultFolder(FolderType)
    End Function

    Public Function GetItemFromID_OOM(ByVal EntryID As String, Optional ByVal StoreID As String = "") As Object
        Return GetItemFromID(EntryID, StoreID)
    End Function

    'Simulates the click of the "Send-Receive" button of the Outlook Explorer Main Window
    'CONDITION: OUTLOOK VERSION LOWER THAN 2010
    Public Sub ClickSendReceiveButtonInOutlook()
        Dim oufExplorer As Outlook.Explorer = Nothing 'RECEIVED AND SENT ITEMS'
        Dim cbrCMD As Object

        On Error GoTo L0

        ' Does nothing unless intHackSendReceivedButton is nonzero.
        If intHackSendReceivedButton <> 0 Then
            oufExplorer = oua.ActiveExplorer
            ' Version 14 and above run the ribbon command. Older versions look up a command bar
            ' control by ID and try a second ID when the first is missing.
            If intOutlookVersion >= 14 Then 'RIBBON
                On Error Resume Next
                oufExplorer.CommandBars.ExecuteMso("SendReceiveAll")
                Err.Clear()
            Else 'RIBBON ONLY OPERATED SINCE OUTLOOK 2007
                cbrCMD = Nothing
                On Error Resume Next
                cbrCMD = oufExplorer.CommandBars.FindControl(1, 5488)
                'Obtain-> holds down shift key to check for new mail - Microsoft Outlook for keyboard shortcuts
                Err.Clear()
                If cbrCMD Is Nothing Then
                    On Error Resume Next
                    cbrCMD = oufExplorer.CommandBars.FindControl(1, 7095)
                    'Obtain-> holds down shift key to check for new mail - Microsoft Outlook for keyboard shortcuts
                    Err.Clear()
                End If
                If Not cbrCMD Is Nothing Then
                    cbrCMD.Execute()
                End If
                cbrCMD = Nothing
                Err.Clear()
            End If

            If intOutlookVersion > 14 Then
                Call ReleaseCOM(oufExplorer)
            End If

            oufExplorer = Nothing

        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "ClickSendReceiveButtonInOutlook", "")
    End Sub

    'Function returns the desired default Outlook folder.
    'FolderType is the type of the default folder to return.
    Public Function GetDefaultFolder(ByVal FolderType As Outlook.OlDefaultFolders) As Outlook.MAPIFolder

        On Error GoTo L1
        Dim ofdFound As Outlook.MAPIFolder = Nothing

        If ounCurrNameSpace Is Nothing Then Call subGetRootCurrent()

        If Not ounCurrNameSpace Is Nothing Then
            On Error Resume Next
            ofdFound = ounCurrNameSpace.GetDefaultFolder(FolderType)
            Err.Clear()
        Else
            On Error Resume Next
            ofdFound = oua.GetNamespace("MAPI").GetDefaultFolder(FolderType)
            Err.Clear()
        End If

        GetDefaultFolder = ofdFound

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "GetDefaultFolder", "")

    End Function

    'Returns the desired item based on EntryID.
    Public Function GetItemFromID(ByVal EntryID As String, Optional ByVal StoreID As String = "") As Object

        On Error GoTo L1

        Dim ouiFound As Object = Nothing

        If ounCurrNameSpace Is Nothing Then Call subGetRootCurrent()


        If Not ounCurrNameSpace Is Nothing Then

            On Error Resume Next
            ' Without a StoreID, only the default store is searched. Errors are swallowed, so a
            ' bad ID returns Nothing.
            If StoreID <> "" Then
                ouiFound = ounCurrNameSpace.GetItemFromID(EntryID, StoreID)
            Else
                ouiFound = ounCurrNameSpace.GetItemFromID(EntryID)
            End If

            Err.Clear()
        Else
            ' Reached only when subGetRootCurrent could not set the namespace, so a fresh
            ' namespace is taken straight from oua.
            On Error Resume Next
            If StoreID <> "" Then
                ouiFound = oua.GetNamespace("MAPI").GetItemFromID(EntryID, StoreID)
            Else
                ouiFound = oua.GetNamespace("MAPI").GetItemFromID(EntryID)
            End If
            Err.Clear()
        End If

        GetItemFromID = ouiFound
        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "GetItemFromID", "")

    End Function


    'NOTE: DISALLOWED CHARACTERS=https://support.microsoft.com/en-gb/topic/custom-field-names-may-contain-reserved-or-invalid-characters-212823c1-08a0-39f3-e649-13e4d3ce6dc8
    Public Function IsValidOutlookFieldName(ByVal strRawField As String) As Boolean
        On Error GoTo L0

        ' True unless one of the listed characters appears. An empty name passes.
        IsValidOutlookFieldName = True

        If InStr(strRawField, "[", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "]", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "#", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, ".", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "!", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "`", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "\", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "|", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "$", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "%", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "^", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "&", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "*", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "(", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, ")", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "{", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "}", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "+", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "=", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, ":", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, ";", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, ">", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "<", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, ",", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, "'", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        ElseIf InStr(strRawField, """", CompareMethod.Binary) > 0 Then
            IsValidOutlookFieldName = False
        End If

        Exit Function

L0:
        Call subGlobalErrorHandler(Err, Erl, "OutlookCode.IsValidOutlookFieldName", "")
    End Function

    ''' <summary>
    ''' Saves the mail as a .msg file in the temp folder for the client (004) to read with
    ''' GetItemFromMsg; returns its path, "" when the item could not be saved.
    ''' </summary>
    Public Function GetMailMSGFile(ByVal ouiItem As Object) As String
10:     On Error GoTo L1
20:     If ouiItem Is Nothing Then Return ""
30:     Dim strMsgPath As String = System.IO.Path.Combine(fncGetTempPath(), GenerateRandomString(7) & ".msg")
40:     ouiItem.SaveAs(strMsgPath, Outlook.OlSaveAsType.olMSG)
50:     If System.IO.File.Exists(strMsgPath) Then Return strMsgPath
60:     Return ""
L1:
70:     Call subGlobalErrorHandler(Err, Erl(), "OutlookCode.GetMailMSGFile", "")
        Return ""
    End Function

    ''' <summary>The mail found by its entry and store IDs, saved as a .msg file (GetMailMSGFile).</summary>
    Public Function GetMailMSGFile(ByVal strEntryID As String, ByVal strStoreID As String) As String
10:     On Error GoTo L1
20:     If strEntryID = "" Then Return ""
30:     Return GetMailMSGFile(ounCurrNameSpace.GetItemFromID(strEntryID, strStoreID))
L1:
40:     Call subGlobalErrorHandler(Err, Erl(), "OutlookCode.GetMailMSGFile", strEntryID)
        Return ""
    End Function

    ''' <summary>The ticket or KB post saved (and written) as a .msg file for the client.</summary>
    Public Function GetTicketMSGFile(ByVal ouiPostItem As Object) As String
10:     On Error GoTo L1
20:     If ouiPostItem Is Nothing Then Return ""
30:     ouiPostItem.Save()
40:     Return GetMailMSGFile(ouiPostItem)
L1:
50:     Call subGlobalErrorHandler(Err, Erl(), "OutlookCode.GetTicketMSGFile", "")
        Return ""
    End Function

End Module
