Imports PeldeNor.Core.SP.Lists

Imports Microsoft.Office.Interop
Imports Microsoft.SharePoint.Client
''' <summary>
''' One notification template, stored as encoded name, semicolon, encoded value.
''' </summary>
Public Class cMessageTemplate

    Public NotificationName As String
    Public NotificationValue As Object

    ''' <summary>
    ''' A record with fewer than two parts leaves both fields unchanged, and parts after the second
    ''' are ignored.
    ''' </summary>
    Public Sub FromString(ByVal strRecord As String)

10:     On Error GoTo PROC_ERR

20:     Dim objRecordDetails As Object

30:     objRecordDetails = Split(strRecord, ";")

40:     If UBound(objRecordDetails) > 0 Then
50:         Me.NotificationName = DecodeValue(objRecordDetails(0))
60:         Me.NotificationValue = DecodeValue(objRecordDetails(1))
70:     End If

80:     Exit Sub

PROC_ERR:
90:     subGlobalErrorHandler(Err, Erl, "cMessageTemplate.FromString", "")

    End Sub

    Public Function ToStringValues() As String

20:     On Error GoTo PROC_ERR

        Dim strRecord As String

30:     strRecord = EncodeValue(Me.NotificationName) & ";"
40:     strRecord = strRecord & EncodeValue(Me.NotificationValue)

PROC_EXIT:
50:     Return strRecord

PROC_ERR:
70:     subGlobalErrorHandler(Err, Erl, "cMessageTemplate.ToStringValues", "")
        Resume PROC_EXIT

    End Function

End Class
