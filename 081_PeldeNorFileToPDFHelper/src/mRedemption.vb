' Keeps one shared Redemption RDO session for the module and wraps Outlook items in Redemption
' safe-item objects. StartRdoSession creates the session on first call through RedemptionLoaded
' and hands it the auth key; later calls reuse it until subShutdownRdoSession releases it.
' GetSafeObject chooses a safe-item type from the item's MessageClass, then sets AuthKey before
' Item. GetSafeBody reads text from such a wrapper. Errors are passed to subGlobalErrorHandler,
' and the function then returns its type's default value.
Imports System.Runtime.InteropServices

Public Module mRedemption
    ' Redemption security key
    Public Const REDEMPTIONKEY As String = "YOUR-REDEMPTION-AUTH-KEY"

    ' Default redemption is no rdo session
    Public objRdoSession As Object = Nothing
    Public Enum enOutlookCurrentUserInfo
        UserName
        Email
    End Enum
    Public OutlookCurrentUserName As String
    Public OutlookCurrentUserEmail As String

    ' RedemptionLoader library
    Public RedemptionLoaded As New cELREVANLibLoader
    Public Bit64App As Boolean = False

    ''' <summary>
    ''' Returns True if a session already exists or a new one accepted the key. If creation fails
    ''' under Resume Next, objRdoSession stays Nothing and the result is False.
    ''' </summary>
    Public Function StartRdoSession(Optional ByRef bln64bitOffice As Boolean = False) As Boolean
10:     On Error GoTo errHandler

20:     Dim tReturn As Boolean = False

        ' Verify if we have a redsession
40:     If objRdoSession Is Nothing Then
            ' if not then let's create it and share it
50:         On Error Resume Next
60:         objRdoSession = RedemptionLoaded.new_RDOSession
70:         If Not objRdoSession Is Nothing Then
80:             objRdoSession.AuthKey = REDEMPTIONKEY
140:            If Err.Number <> 0 Then
                    ' Only this error code sets the ByRef flag. Any other failure while setting
                    ' AuthKey still gives False and leaves the flag as passed.
                    If Err.Number = -2147220998 Then bln64bitOffice = True
150:                tReturn = False
                Else
170:                tReturn = True
                End If
            End If
        Else
210:        tReturn = True
        End If

230:    Return tReturn
240:    Exit Function

' This is reached only by errors raised before the Resume Next at step 50; the function then
' returns False.
errHandler:
320:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Helper.StartRdoSession")
    End Function
    ''' <summary>
    ''' Resume Next lets shutdown run with no session open. Clearing the shared field makes the next
    ''' StartRdoSession build a fresh session.
    ''' </summary>
    Public Sub subShutdownRdoSession()
        On Error Resume Next
        ReleaseCOM(objRdoSession, True)
10:     objRdoSession = Nothing
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The upper-cased MessageClass is tested by substring, and the first match wins, so the order
    ''' of the tests matters. For example, "IPM.Note.SMIME" becomes "IPM.NOTE.SMIME", contains
    ''' "IPM.NOTE", and gets SafeMailItem. Both MEETING and SCHEDULE classes get SafeMeetingItem.
    ''' Unknown classes, a Nothing item, or an unreadable MessageClass (InStr on Nothing gives 0)
    ''' return Nothing.
    ''' </summary>
    Public Function GetSafeObject(ByRef ouiOutlookItem As Object) As Object
10:     Dim objCurrentObject As Object = Nothing

        ' See if we got a copy of the current item
30:     On Error GoTo errHandler
40:     If Not (ouiOutlookItem Is Nothing) Then
            'Get the Object
            Dim strMessageClass As String
50:         On Error Resume Next
60:         strMessageClass = UCase(ouiOutlookItem.MessageClass)

            'Test the Current Item Type to get the rigth type of Object
70:         Err.Clear()

80:         On Error GoTo errHandler

90:         If InStr(strMessageClass, "IPM.NOTE") > 0 Then
100:            objCurrentObject = RedemptionLoaded.SafeMailItem()
            ElseIf InStr(strMessageClass, "IPM.POST") > 0 Then
120:            objCurrentObject = RedemptionLoaded.SafePostItem()
            ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
140:            objCurrentObject = RedemptionLoaded.SafeAppointmentItem()
            ElseIf InStr(strMessageClass, "IPM.MEETING") > 0 Then
160:            objCurrentObject = RedemptionLoaded.SafeMeetingItem()
            ElseIf InStr(strMessageClass, "IPM.TASK") > 0 Then
180:            objCurrentObject = RedemptionLoaded.SafeTaskItem()
            ElseIf InStr(strMessageClass, "IPM.SCHEDULE") > 0 Then
200:            objCurrentObject = RedemptionLoaded.SafeMeetingItem()
            ElseIf InStr(strMessageClass, "IPM.ACTIVITY") > 0 Then
220:            objCurrentObject = RedemptionLoaded.SafeJournalItem()
            ElseIf InStr(strMessageClass, "IPM.CONTACT") > 0 Then
240:            objCurrentObject = RedemptionLoaded.SafeContactItem()
            Else
                'unknown
260:            objCurrentObject = Nothing
            End If

280:        If Not (objCurrentObject Is Nothing) Then
290:            objCurrentObject.AuthKey = REDEMPTIONKEY
300:            objCurrentObject.Item = ouiOutlookItem
            End If
        End If

340:    Return objCurrentObject
360:    Exit Function

' After a reported error the caller receives Nothing, the same as for an unknown class.
errHandler:
370:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.GetSafeObject")
    End Function

    ''' <summary>
    ''' Prefers HTMLBody and falls back to Body only when the HTML is empty. A Nothing wrapper gives
    ''' "".
    ''' </summary>
    Public Function GetSafeBody(objSafeItem As Object) As String
10:     On Error GoTo errHandler

20:     Dim strReturn As String = ""
30:     If Not (objSafeItem Is Nothing) Then
40:         strReturn = objSafeItem.HTMLBody
50:         If strReturn = "" Then
60:             strReturn = objSafeItem.Body
            End If
        End If

90:     Return strReturn

' After an error the function returns Nothing rather than "".
errHandler:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "getSafeBody")
    End Function
End Module
