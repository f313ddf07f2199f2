' Helpers that turn Outlook field metadata and folder names into forms a Jet/Access database
' accepts, and that write a DataTable back through an OleDbDataAdapter. GetDBType, GetDataTypeID
' and GetDataType all work on the same integer type codes, and each maps them in its own way.
' GetValidConstraintName runs GetValidDatabaseTableName first and then strips more characters from
' its result. fncUpdateDataInDBTable hooks OnRowUpdated, which passes each new identity back
' through the module-level newReportedID. subEndCommon shuts down the two sessions and clears the
' shared references.
#Region "Imports Directives"
Imports System.Data.OleDb
Imports System.IO
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
#End Region

Namespace PeldeNor.OLAP.Helper

    Public Module mDBCodes

#Region "Stateless DB Functions Enumerations"
        Public Enum DBDataType
            eText = 0
            eMemo = 1
            eDate = 2
            eLong = 3
            eDouble = 4
            eBoolean = 5
            eCurrency = 6
        End Enum

#End Region

        ''' <summary>
        ''' Writes the embedded OSO resource bytes to strPath, overwriting any existing file. Any
        ''' failure, such as a bad path or a locked file, jumps to L0 and returns False instead of
        ''' raising.
        ''' </summary>
        Public Function ExtractFileFromResDBEO(ByVal strPath As String) As Boolean
10:         On Error GoTo L0
20:         File.WriteAllBytes(strPath, My.Resources.OSO)
30:         Return True
L0:
50:         Return False
        End Function

        ''' <summary>
        ''' Codes 7, 3 and 12 all become eDouble. Codes 18, 0, 1, 11 and 6, and any unlisted code,
        ''' become eText, and 20 becomes eLong. eMemo and eBoolean are never returned, so code 6
        ''' (which GetDataType labels "Yes/No") is stored as eText.
        ''' </summary>
        Public Function GetDBType(ByVal intOutlookDataType As Integer) As DBDataType
            Dim dt As DBDataType
            Select Case intOutlookDataType
                Case 14
                    dt = DBDataType.eCurrency
                Case 5
                    dt = DBDataType.eDate
                Case 7
                    dt = DBDataType.eDouble
                Case 18, 0, 1, 11
                    dt = DBDataType.eText
                Case 3
                    dt = DBDataType.eDouble
                Case 12
                    dt = DBDataType.eDouble
                Case 6
                    dt = DBDataType.eText
                Case 20
                    dt = DBDataType.eLong
                Case Else
                    dt = DBDataType.eText
            End Select
            Return dt
        End Function

        Public Function GetSQLFriendlyField(ByVal strField As String) As String
            ' Only dots are removed, so "Address.City" becomes "AddressCity" and every other
            ' character is kept.
            Dim strField2 As String = Replace(strField, ".", "")
            Return strField2
        End Function

        ''' <summary>
        ''' Starts from the table-name form, so dots are already "DOT" and %5C/%2F are already real
        ''' slashes, which are then stripped here. Example: "Inbox.Sent%2FOld" becomes
        ''' "InboxDOTSent/Old", then "InboxDOTSentOld". The result is cut to 64 characters and
        ''' trimmed.
        ''' </summary>
        Public Function GetValidConstraintName(ByVal strTable As String) As String
10:         On Error GoTo L0
20:         Dim strValidName As String = GetValidDatabaseTableName(strTable)
30:         strValidName = Replace(strValidName, " ", "")
40:         strValidName = Replace(strValidName, "\", "")
50:         strValidName = Replace(strValidName, "/", "")
60:         strValidName = Replace(strValidName, "%", "")
            ' Underscores are stripped along with the punctuation, so the result keeps only
            ' letters, digits and any characters not listed.
            strValidName = Replace(strValidName, "-", "")
            strValidName = Replace(strValidName, "~", "")
            strValidName = Replace(strValidName, "`", "")
            strValidName = Replace(strValidName, "!", "")
            strValidName = Replace(strValidName, "@", "")
            strValidName = Replace(strValidName, "#", "")
            strValidName = Replace(strValidName, "$", "")
            strValidName = Replace(strValidName, "^", "")
            strValidName = Replace(strValidName, "&", "")
            strValidName = Replace(strValidName, "*", "")
            strValidName = Replace(strValidName, "(", "")
            strValidName = Replace(strValidName, ")", "")
            strValidName = Replace(strValidName, "_", "")
            strValidName = Replace(strValidName, "+", "")
            strValidName = Replace(strValidName, "=", "")
            strValidName = Replace(strValidName, "|", "")
            strValidName = Replace(strValidName, "<", "")
            strValidName = Replace(strValidName, ">", "")
            strValidName = Replace(strValidName, ",", "")
            strValidName = Replace(strValidName, ".", "")
            strValidName = Replace(strValidName, "?", "")
            strValidName = Replace(strValidName, ":", "")
            strValidName = Replace(strValidName, "'", "")
            strValidName = Replace(strValidName, ";", "")
            strValidName = Replace(strValidName, "[", "")
            strValidName = Replace(strValidName, "]", "")
            strValidName = Replace(strValidName, "{", "")
            strValidName = Replace(strValidName, "}", "")

70:         If Len(strValidName) > 64 Then
80:             strValidName = Left(strValidName, 64)
90:         End If
100:        Return Trim(strValidName)

' The handler path returns no value, so callers get Nothing instead of a name.
L0:
120:        subGlobalErrorHandler(Err, Erl, "CommonDBCodes.GetValidConstraintName", "")
        End Function

        ''' <summary>
        ''' Dots become "DOT" rather than being dropped, so "a.b" and "ab" stay distinct. Brackets,
        ''' "!" and backticks are removed. Encoded slashes are decoded, but %25 is deleted outright,
        ''' unlike DecodeFolderName, which restores "%". The name is truncated before Trim, so the
        ''' result can be shorter than 64 characters.
        ''' </summary>
        Public Function GetValidDatabaseTableName(ByVal strTable As String) As String
10:         On Error GoTo L0
20:
30:         Dim strValidName = Replace(strTable, ".", "DOT")
            ' These tests remove characters that would not be supprioted if this were an access .mdb
40:         strValidName = Replace(strValidName, "[", "")
50:         strValidName = Replace(strValidName, "]", "")
60:         strValidName = Replace(strValidName, "!", "")
70:         strValidName = Replace(strValidName, "`", "")
80:         strValidName = Replace(strValidName, "%5C", "\")
            ' The escapes are decoded after the bracket removal, so real "\" and "/" survive into
            ' the table name.
            strValidName = Replace(strValidName, "%2F", "/")
90:         strValidName = Replace(strValidName, "%25", "")
100:        If Len(strValidName) > 64 Then
110:            strValidName = Left(strValidName, 64)
120:        End If
130:        Return Trim(strValidName)

' On error the handler is called and the function returns Nothing.
L0:
150:        subGlobalErrorHandler(Err, Erl, "CommonDBCodes.GetValidDatabaseTableName", "")
        End Function

        ''' <summary>
        ''' %25 is decoded last so that a decoded "%" cannot form a new escape. For example, "%255C"
        ''' becomes "%5C" rather than "\".
        ''' </summary>
        Public Function DecodeFolderName(ByVal strRawFolder As String) As String
10:         On Error GoTo L0
20:         Dim strReturn As String = ""
30:         strReturn = Replace(strRawFolder, "%5C", "\")
            strReturn = Replace(strReturn, "%2F", "/")
            strReturn = Replace(strReturn, "%25", "%")
100:        Return Trim(strReturn)

L0:
120:        subGlobalErrorHandler(Err, Erl, "CommonDBCodes.DecodeFolderName", "")
        End Function

        ''' <summary>
        ''' Reverses GetDataType for its eleven labels. Any other value falls out of the Select and
        ''' returns the default 0, the same code as "Outlook Internal".
        ''' </summary>
        Public Function GetDataTypeID(ByVal strDisplay As Object) As Long
            Select Case strDisplay
                Case "Currency"
                    Return 14
                Case "Date/Time"
                    Return 5
                Case "Duration"
                    Return 7
                Case "Formula"
                    Return 18
                Case "Keywords"
                    Return 11
                Case "Number"
                    Return 3
                Case "Outlook Internal"
                    Return 0
                Case "Percent"
                    Return 12
                Case "Text"
                    Return 1
                Case "Yes/No"
                    Return 6
                Case "Combination"
                    Return 19
            End Select
        End Function

        ''' <summary>
        ''' Unlisted codes return an empty string. For example, 20 (eLong in GetDBType) has no label
        ''' here.
        ''' </summary>
        Public Function GetDataType(ByVal intCode As Long) As String
            Dim strDataType As String = ""
            Select Case intCode
                Case 14
                    strDataType = "Currency"
                Case 5
                    strDataType = "Date/Time"
                Case 7
                    strDataType = "Duration"
                Case 18
                    strDataType = "Formula"
                Case 11
                    strDataType = "Keywords"
                Case 3
                    strDataType = "Number"
                Case 0
                    strDataType = "Outlook Internal"
                Case 12
                    strDataType = "Percent"
                Case 1
                    strDataType = "Text"
                Case 6
                    strDataType = "Yes/No"
                Case 19
                    strDataType = "Combination"
                Case Else
            End Select
            Return strDataType
        End Function

        ''' <summary>
        ''' Matching is case-insensitive because of LCase. The list has fifteen names and includes
        ''' "bodyformat" and "downloadstate", which IsEnumOutlookField does not accept.
        ''' </summary>
        Public Function IsOutlookDropDownFields(ByVal strField As String) As Boolean
            Dim currentFieldName As String = LCase(strField)
            Select Case currentFieldName
                Case "responsestatus"
                    Return True
                Case "ownership"
                    Return True
                Case "delegationstate"
                    Return True
                Case "importance"
                    Return True
                Case "flagstatus"
                    Return True
                Case "flagicon"
                    Return True
                Case "sensitivity"
                    Return True
                Case "bodyformat"
                    Return True
                Case "busystatus"
                    Return True
                Case "downloadstate"
                    Return True
                Case "status"
                    Return True
                Case "meetingstatus"
                    Return True
                Case "netmeetingtype"
                    Return True
                Case "gender"
                    Return True
                Case "selectedmailingaddress"
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Accepts the same names as IsOutlookDropDownFields except "bodyformat" and
        ''' "downloadstate". If reading FieldName fails, control goes to the handler and the Boolean
        ''' result keeps its default False.
        ''' </summary>
        Public Function IsEnumOutlookField(ByVal objSelectedField As cOutlookField) As Boolean
10:         Dim blnReturn As Boolean = False
20:         On Error GoTo L0
30:         Select Case LCase(objSelectedField.FieldName)
                Case "importance",
                    "flagstatus",
                    "flagicon",
                    "sensitivity",
                    "busystatus",
                    "status",
                    "meetingstatus",
                    "netmeetingtype",
                    "gender",
                    "selectedmailingaddress",
                    "delegationstate",
                    "ownership",
                    "responsestatus"
40:                 blnReturn = True
50:             Case Else
60:                 blnReturn = False
70:         End Select
80:         Return blnReturn
L0:
100:        subGlobalErrorHandler(Err, Erl, "DB.IsEnumOutlookField", "")
        End Function

        ''' <summary>
        ''' Module-level value written by OnRowUpdated and read by fncUpdateDataInDBTable after
        ''' Update. Each updated row resets it, so after a batch it reflects only the last row.
        ''' </summary>
        Public newReportedID As Integer = 0

        Private Sub OnRowUpdated(ByVal sender As Object, ByVal args As OleDb.OleDbRowUpdatedEventArgs)
            Dim newIDCommand As New OleDb.OleDbCommand("SELECT @@IDENTITY", args.Command.Connection)
            newReportedID = 0
            If args.StatementType = StatementType.Insert Then newReportedID = CInt(newIDCommand.ExecuteScalar())
        End Sub

        ''' <summary>
        ''' Returns False for an empty table without touching the adapter. The command builder
        ''' generates the insert, update and delete commands from the adapter's select command, and
        ''' the RowUpdated hook captures identities. The adapter is disposed on every path after the
        ''' empty check, so callers cannot reuse da. strID changes only when the last processed row
        ''' was an insert.
        ''' </summary>
        Public Function fncUpdateDataInDBTable(ByRef dbTable As DataTable,
                                               ByRef da As OleDb.OleDbDataAdapter, Optional ByRef strID As Integer = 0) As Boolean
10:         On Error GoTo L1
20:         fncUpdateDataInDBTable = True

30:         If dbTable.Rows.Count = 0 Then
                ' An empty table is reported as a failure, and the adapter is left undisposed.
                fncUpdateDataInDBTable = False
                Exit Function
            End If

40:         Dim cb As New OleDb.OleDbCommandBuilder(da)
            ' The Jet ODBC requires that we use a the transact-SQL 
            ' standard "[" and "]" to quote database tables and fields. 
            ' However, the default behavior of the Command Builder class,
            ' in relation to this specific issue, does not use "[" and "]". 
            ' Instead, it uses the ODBC "{" and "}". To set the “[” and “]” 
            ' quoting characters so that the generated commands place field 
            ' names in square brackets for the Jet ODBC driver we can use the
            ' following code, for example when connecting to a Microsoft 
            ' Access Database .MDB file (comment adapted from Microsoft documentation).
50:         cb.QuotePrefix = "["
60:         cb.QuoteSuffix = "]"
            ' Errors not handled here...but handled by a local called sub
70:         AddHandler da.RowUpdated, AddressOf OnRowUpdated

80:         On Error Resume Next
90:         da.Update(dbTable)
100:        If Err.Number <> 0 Then
110:            fncUpdateDataInDBTable = False
120:        End If
130:        Err.Clear()


140:        da.Dispose()
150:        If newReportedID <> 0 Then
160:            strID = newReportedID
170:        End If
180:        Exit Function
190:
' Errors raised before Update, such as building the command builder, land here. The adapter is
' disposed, and the handler receives the identity and strID for context.
L1:
200:        da.Dispose()
210:        subGlobalErrorHandler(Err, Erl, "DB.fncUpdateDataInDBTable", newReportedID & vbNewLine & strID)
        End Function

        ''' <summary>
        ''' Shuts down the RDO session before Redemption, then drops the shared references oua and
        ''' ounCurrNameSpace.
        ''' </summary>
        Public Sub subEndCommon()
            subShutdownRdoSession()
            subShutdownRedemption()
            oua = Nothing
            ounCurrNameSpace = Nothing
        End Sub

        ''' <summary>
        ''' Single-character delimiters; the two encode tokens below are multi-character strings
        ''' beginning with "&amp;".
        ''' </summary>
        Public Const COLUMN_SEPARATOR As String = ";"
        Public Const ROW_SEPARATOR As String = ":"

        Public Const SEMI_COLON_ENCODE As String = "&semicolon"
        Public Const COLON_ENCODE As String = "&colon"

        Public Const HELPCHM As String = "PeldeNorOLAPOutlook.pdf"

        ''' <summary>
        ''' Tag strings kept as named constants so every comparison against them uses the same
        ''' spelling.
        ''' </summary>
        Public Const strCalculatedTAG As String = "CALCULATED"
        Public Const strCompositeTAG As String = "COMPOSITE"
    End Module

End Namespace
