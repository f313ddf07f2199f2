' Converts email listing rows between DataRow objects and cEmailItem fields, and keeps the items
' in cEmailItems keyed by UID. FromTable loads that dictionary from a DataTable. ToTable turns
' every item into one VALUES tuple of a single INSERT and passes it to UpdateRecordsInTable.
' Failures go to subGlobalErrorHandler, where Erl reports the last numbered line reached.
Imports System.Data

Public Class cEmailItem
    Public Uid As Integer
    Public EmailSubject As String
    Public EmailFrom As String
    Public EmailTo As String
    Public EmailReceived As String
    Public EmailSize As String
    Public EmailHasAttachments As Boolean

    ''' <summary>
    ''' Text columns other than EmailSize pass through GetSafeDbValue after fNZ. If a read fails,
    ''' the later fields keep their defaults and the call still returns normally.
    ''' </summary>
    Public Sub FromDataRow(ByRef drRow As DataRow)
10:     On Error GoTo errHandler

20:     With drRow
30:         Uid = fNZ(.Item("UID"), VariantType.Integer)
40:         EmailSubject = GetSafeDbValue(fNZ(.Item("EmailSubject"), VariantType.Char))
50:         EmailFrom = GetSafeDbValue(fNZ(.Item("EmailFrom"), VariantType.Char))
60:         EmailTo = GetSafeDbValue(fNZ(.Item("EmailTo"), VariantType.Char))
70:         EmailReceived = GetSafeDbValue(fNZ(.Item("EmailReceived"), VariantType.Char))
80:         EmailSize = fNZ(.Item("EmailSize"), VariantType.Char)
90:         EmailHasAttachments = fNZ(.Item("EmailHasAttachments"), VariantType.Boolean)
100:    End With
110:    Exit Sub

errHandler:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cEmailItem.FromDataRow")
    End Sub

    ''' <summary>
    ''' Builds one parenthesized tuple in the INSERT column order, with the text fields quoted. CInt
    ''' turns True into -1 and False into 0, so Uid 42 with attachments gives "(42, '…', '…', '…',
    ''' '…', '…', -1)".
    ''' </summary>
    Public Function ToDataRow()
10:     On Error GoTo errHandler
20:     Dim sInsertValues As String = ""

30:     sInsertValues = "(" & Uid & ", '" & GetOnly255Characters(GetSafeDbValue(EmailSubject)) & "', '" & GetOnly120Characters(GetSafeDbValue(EmailFrom)) & "', '" & GetOnly120Characters(GetSafeDbValue(EmailTo)) & "', '" & GetOnly120Characters(GetSafeDbValue(EmailReceived)) & "', '" & GetOnly120Characters(GetSafeDbValue(EmailSize)) & "', " & CInt(EmailHasAttachments) & ")"

40:     Return sInsertValues

errHandler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cEmailItem.ToDataRow")
    End Function

    Public Function ToDataRow(ByRef adRS As DataRow)
10:     On Error GoTo errHandler

20:     With adRS
30:         .Item("UID") = Uid
40:         .Item("EmailSubject") = EmailSubject
50:         .Item("EmailFrom") = EmailFrom
60:         .Item("EmailTo") = EmailTo
70:         .Item("EmailReceived") = EmailReceived
80:         .Item("EmailSize") = EmailSize
            .Item("EmailHasAttachments") = CInt(EmailHasAttachments)
90:     End With
100:    Exit Function

errHandler:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cEmailItem.ToDataRow")
    End Function

End Class

Public Class cEmailItems

    ''' <summary>
    ''' The dictionary is keyed by String while Uid is Integer, so the UID is converted on lookup
    ''' and add; for example, 42 is stored under "42".
    ''' </summary>
    Public dicList As New Dictionary(Of String, cEmailItem)

    ''' <summary>
    ''' Replaces dicList before loading, so earlier items are dropped. A Nothing table leaves the
    ''' dictionary empty, and a repeated UID keeps the first row.
    ''' </summary>
    Public Sub FromTable(ByRef adrRS As DataTable)

10:     Dim cEmailItem As cEmailItem
20:     On Error GoTo errHandler

30:     dicList = New Dictionary(Of String, cEmailItem)

40:     If adrRS Is Nothing = False Then
60:         For Each drRow As DataRow In adrRS.Rows
70:             cEmailItem = New cEmailItem
80:             cEmailItem.FromDataRow(drRow)
90:             If dicList.ContainsKey(cEmailItem.Uid) = False Then
100:                dicList.Add(cEmailItem.Uid, cEmailItem)
110:            End If
120:        Next
130:    End If
140:    Exit Sub

errHandler:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cEmailItems.FromRecordset")
    End Sub


    ''' <summary>
    ''' The counter puts a comma after every tuple except the one whose position equals
    ''' dicList.Count, so three items give "(…),(…),(…)". With an empty dicList the statement ends
    ''' at "VALUES " and is still passed on.
    ''' </summary>
    Public Sub ToTable(ByVal GmailUserAddress As String, ByVal FolderName As String)

        Dim cEmailItem As cEmailItem
10:     On Error GoTo errHandler
30:     Dim drRow As DataRow = Nothing
40:     Dim iCount As Integer = 0
50:     Dim iRowCount As Integer = 0
60:     Dim sSQL_Updated As String = "INSERT INTO [" & GetSafeTableName(FolderName) & "] (UID, EmailSubject, EmailFrom, EmailTo, EmailReceived, EmailSize, EmailHasAttachments) VALUES "

110:    On Error GoTo errHandler

130:    For Each cEmailItem In dicList.Values
140:        iCount = iCount + 1
150:        If iCount <> dicList.Count Then
160:            sSQL_Updated = sSQL_Updated & cEmailItem.ToDataRow & ","
170:        Else
180:            sSQL_Updated = sSQL_Updated & cEmailItem.ToDataRow
190:        End If
200:    Next

        'Add the new records
220:    iRowCount = UpdateRecordsInTable(sSQL_Updated, GmailUserAddress, FolderName)

230:    cEmailItem = Nothing
240:    Exit Sub

errHandler:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cEmailItems.ToTable")
    End Sub

End Class
