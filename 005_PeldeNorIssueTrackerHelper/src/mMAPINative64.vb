' Reads contact details for Exchange directory recipients through Outlook objects and native MAPI
' property calls, in a 64-bit process. The two public functions first check whether the entry's
' name, or a field read from it, contains the "/cn=recipients/cn" X500 marker, and only then query
' further properties. Each property read goes through GetMAPIProperty64. That function initializes
' MAPI, gets a COM pointer to the underlying MAPI object, reads one property with HrGetOneProp,
' copies the string, then frees and releases everything before uninitializing MAPI.
Imports System.Runtime.InteropServices
Public Module mMAPINative64

    Private Const S_OK As Integer = &H0

    ''' <summary>
    ''' Managed copy of the start of a native property value, used only to read the returned value
    ''' slot as a pointer; the padding field keeps Value at byte offset 8 after the 4-byte tag.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
    Private Structure SPropValue
        Public ulPropTag As UInteger
        Public dwAlignPad As UInt32
        ''' <summary>
        ''' Read in GetMAPIProperty64 as a 64-bit address of an ANSI string, so only string-valued
        ''' property tags give meaningful text.
        ''' </summary>
        Public Value As Long
    End Structure

    ''' <summary>
    ''' Declared as a Sub, so the returned HRESULT is discarded; GetMAPIProperty64 detects failure
    ''' by the output pointer still being zero.
    ''' </summary>
    <DllImport("MAPI32.DLL", EntryPoint:="HrGetOneProp", CharSet:=CharSet.Ansi)> _
    Private Sub HrGetOneProp(ByVal pmp As IntPtr, ByVal ulPropTag As UInteger, ByRef ppProp As IntPtr)
    End Sub

    <DllImport("MAPI32.DLL", EntryPoint:="HrSetOneProp", CharSet:=CharSet.Ansi)> _
    Private Sub HrSetOneProp(ByVal pmp As IntPtr, ByVal pprop As IntPtr)
    End Sub

    <DllImport("MAPI32.DLL", EntryPoint:="MAPIFreeBuffer", CharSet:=CharSet.Ansi)> _
    Private Sub MAPIFreeBuffer(ByVal lpBuffer As IntPtr)
    End Sub

    <DllImport("MAPI32.DLL", EntryPoint:="MAPIInitialize", CharSet:=CharSet.Ansi)> _
    Private Function MAPIInitialize(ByVal lpMapiInit As IntPtr) As Integer
    End Function

    <DllImport("MAPI32.DLL", EntryPoint:="MAPIUninitialize", CharSet:=CharSet.Ansi)> _
    Private Sub MAPIUninitialize()
    End Sub

    ''' <summary>
    ''' Builds a cContact for an Exchange address entry. It returns Nothing when the program is not
    ''' in add-in mode or when an error reaches L1. It returns an empty cContact when neither the
    ''' name nor the field holds the marker. Otherwise each field comes from one property tag. The
    ''' business address joins five tags, e.g. "A" &amp; vbNewLine &amp; "B C" &amp; vbNewLine &amp;
    ''' "D E".
    ''' </summary>
    Public Function GetSMTPAddressFromEX64(ByVal objAddressEntry As Object) As cContact

        'Get Email Address from Exchange format address
        '(Recip.Address)
        'X500  /o=xxx/ou=xxx/cn=Recipients/cn=xxx
        'Updated for Helpdesk 8.0
        'Setup error handling
10:     On Error GoTo L1
20:     Dim strExchParentName As String = ""
30:     Dim strListName As String = ""
40:     Dim strExchTry As String = ""
50:     Dim strBusinessaddress As String = ""
60:     Dim strExchTry1 As String = ""
70:     Dim cContact As cContact = New cContact

        'We only run this if in AddinMode
80:     If blnAddinMode = False Then Exit Function

90:     strExchParentName = objAddressEntry.Name
100:    strListName = Trim(objAddressEntry.Fields(&H39FE001E))

        'Updated to deal with Sender email not there
        'and Check for match to sender email address
110:    If InStr(LCase(strExchParentName), "/cn=recipients/cn") > 0 Then
120:        strExchTry = strExchParentName
130:    Else
            ' Uses the trimmed field only when the display name lacks the marker, so the name wins
            ' when both match.
            If InStr(LCase(strListName), "/cn=recipients/cn") > 0 Then
140:            strExchTry = strListName
150:        End If
        End If

160:    If strExchTry <> "" Then
170:        Dim objMailRecip As Microsoft.Office.Interop.Outlook.Recipient = Nothing
180:        objMailRecip = ounCurrNameSpace.CreateRecipient(strExchTry)
190:        objMailRecip.Resolve()
            'Disable update if email not there to avoid crash
            'Possible unresolved email
            On Error Resume Next
200:        With cContact
210:            .FullName = Trim(objMailRecip.Name)
220:            .Email = Trim(fncNZ(GetMAPIProperty64(objMailRecip.AddressEntry.MAPIOBJECT, &H39FE001E), vbString))
230:            .MobileTelephoneNumber = Trim(fncNZ(GetMAPIProperty64(objMailRecip.AddressEntry.MAPIOBJECT, &H3A1C001E), vbString))
240:            .Company = Trim(fncNZ(GetMAPIProperty64(objMailRecip.AddressEntry.MAPIOBJECT, &H3A16001E), vbString))
                'Set Address properties
250:            strBusinessaddress = Trim(fncNZ(GetMAPIProperty64(objMailRecip.AddressEntry.MAPIOBJECT, &H3A29001E), vbString))
260:            strBusinessaddress = strBusinessaddress & vbNewLine & Trim(fncNZ(GetMAPIProperty64(objMailRecip.AddressEntry.MAPIOBJECT, &H3A27001E), vbString))
270:            strBusinessaddress = strBusinessaddress & " " & Trim(fncNZ(GetMAPIProperty64(objMailRecip.AddressEntry.MAPIOBJECT, &H3A2A001E), vbString))
280:            strBusinessaddress = strBusinessaddress & vbNewLine & Trim(fncNZ(GetMAPIProperty64(objMailRecip.AddressEntry.MAPIOBJECT, &H3A28001E), vbString))
290:            strBusinessaddress = strBusinessaddress & " " & Trim(fncNZ(GetMAPIProperty64(objMailRecip.AddressEntry.MAPIOBJECT, &H3A26001E), vbString))

300:            .BusinessAddress = strBusinessaddress
                'Set Phone properties
310:            .HomeTelephoneNumber = Trim(fncNZ(GetMAPIProperty64(objMailRecip.AddressEntry.MAPIOBJECT, PR_HOME_TELEPHONE_NUMBER_A), vbString))
320:            .CompanyMainTelephoneNumber = Trim(fncNZ(GetMAPIProperty64(objMailRecip.AddressEntry.MAPIOBJECT, PR_OFFICE_TELEPHONE_NUMBER_A), vbString))
330:            .BusinessTelephoneNumber = Trim(fncNZ(GetMAPIProperty64(objMailRecip.AddressEntry.MAPIOBJECT, &H3A08001E), vbString))
340:            .Business2TelephoneNumber = Trim(fncNZ(GetMAPIProperty64(objMailRecip.AddressEntry.MAPIOBJECT, &H3A1B001E), vbString))
350:            .PrimaryTelephoneNumber = Trim(fncNZ(GetMAPIProperty64(objMailRecip.AddressEntry.MAPIOBJECT, &H3A1A001E), vbString))

360:        End With
            Err.Clear()
370:        objMailRecip = Nothing
380:    End If
390:    Return cContact
400:    Exit Function
' Reached for errors raised before Resume Next takes effect; after logging there is no Return, so
' callers get Nothing.
L1:
410:    subGlobalErrorHandler(Err, Erl, "MapiNativeLib.GetSMTPAddressFromEX64", "")
    End Function

    ''' <summary>
    ''' Returns only the email property and, by reference, the recipient's trimmed name. Both are
    ''' set only when the marker is found; otherwise it returns an empty string and ResolvedUserName
    ''' keeps its incoming value. Unlike GetSMTPAddressFromEX64, it neither checks add-in mode nor
    ''' resolves the address.
    ''' </summary>
    Public Function GetSMTPAddressFromRecipient64(ByVal objRecip As Object, Optional ByRef ResolvedUserName As String = "") As String
        'Get Email Address from Exchange format address
        '(Recip.Address)
        'X500  /o=xxx/ou=xxx/cn=Recipients/cn=xxx
        'This will not return office/mobile etc
        'Updated for Helpdesk 8.0
        'Setup error handling
10:     On Error GoTo L1
20:     Dim strExchParentName As String = ""
30:     Dim strListName As String = ""
40:     Dim strExchEmail As String = ""
50:     Dim strExchTry As String = ""
60:     Dim oAddressEntry As Object = Nothing

70:     oAddressEntry = objRecip.AddressEntry
80:     strExchParentName = oAddressEntry.Name
90:     strListName = Trim(oAddressEntry.Fields(&H39FE001E))

        'Updated to deal with Sender email not there
        'and Check for match to sender email address
100:    If InStr(LCase(strExchParentName), "/cn=recipients/cn") > 0 Then
110:        strExchTry = strExchParentName
120:    Else
            If InStr(LCase(strListName), "/cn=recipients/cn") > 0 Then
130:            strExchTry = strListName
140:        End If
        End If

150:    If strExchTry <> "" Then
160:        ResolvedUserName = Trim(objRecip.Name)
            'Disable update if email not there to avoid crash
            'Possible unresolved email
            On Error Resume Next
170:        strExchEmail = Trim(fncNZ(GetMAPIProperty64(oAddressEntry.MAPIOBJECT, &H39FE001E), vbString))
            ' Clears an error swallowed by Resume Next when the property read fails or throws,
            ' leaving strExchEmail empty.
            Err.Clear()
180:    End If
190:    oAddressEntry = Nothing
200:    Return strExchEmail
210:    Exit Function
L1:
220:    subGlobalErrorHandler(Err, Erl, "MapiNativeLib.GetSMTPAddressFromRecipient64", "")
    End Function

    'Updated to Return Exchange format email address if available
    Private Function GetMAPIProperty64(ByVal oMAPIObject As Object, ByVal uiPropertyTag As UInteger) As String

        If oMAPIObject.Equals(Nothing) Then Return ""
        Dim sAnswer As String = ""
        Dim pOneProp As IntPtr = IntPtr.Zero
        Dim pMapiObj As IntPtr = IntPtr.Zero
        Dim pIMsgProp As IntPtr = IntPtr.Zero
        Try
            ' The result is ignored; the Finally block pairs this with MAPIUninitialize, so every
            ' property read runs its own initialize/uninitialize cycle.
            MAPIInitialize(IntPtr.Zero)

            'Get some IUnknown interfaces to the MAPI object
            pMapiObj = Marshal.GetIUnknownForObject(oMAPIObject)
            Dim IID_IMsgStore As New Guid("00020303-0000-0000-C000-000000000046")
            Dim err As Integer
            ' A failing HRESULT returns an empty string, and the Finally block still releases
            ' pMapiObj and uninitializes MAPI.
            err = Marshal.QueryInterface(pMapiObj, IID_IMsgStore, pIMsgProp)
            If err <> S_OK Then
                'Failed to get IUnknow for object
                Return ""
            End If

            Try
                'Get the specific property from the object
                HrGetOneProp(pIMsgProp, uiPropertyTag, pOneProp)
                If pOneProp = IntPtr.Zero Then Return ""

                Dim prop As SPropValue = Marshal.PtrToStructure(pOneProp, GetType(SPropValue))
                ' The string is copied into managed memory here, before Finally frees the native
                ' buffer it points into.
                sAnswer = Marshal.PtrToStringAnsi(New IntPtr(prop.Value))

            Catch ex2 As Exception
                ' The exception passes through the outer Finally cleanup to the caller, where
                ' Resume Next leaves that contact field empty.
                Throw ex2
            End Try

        Finally

            If pOneProp <> IntPtr.Zero Then MAPIFreeBuffer(pOneProp)
            ' These releases balance the references added by QueryInterface and
            ' GetIUnknownForObject, in reverse order of acquisition.
            If pIMsgProp <> IntPtr.Zero Then Marshal.Release(pIMsgProp)
            If pMapiObj <> IntPtr.Zero Then Marshal.Release(pMapiObj)
            MAPIUninitialize()
        End Try
        Return sAnswer
    End Function
End Module
