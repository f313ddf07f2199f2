''' <summary>
''' Text packing of the settings values (the same encoding as the database line's EncodeValue /
''' DecodeValue) and the row helpers of the list classes shared with the database line (087).
''' </summary>
Public Module mCommonSubs

    Public Function EncodeValue(ByVal strValue As Object) As String
        On Error GoTo PROC_ERR

        Dim strReturn As String

        strReturn = strValue

        strReturn = Replace(strReturn, ":", "_COLON_")
        strReturn = Replace(strReturn, ";", "_SCOLON_")
        strReturn = Replace(strReturn, ",", "_COMMA_")
        strReturn = Replace(strReturn, "|", "_STICK_")
        strReturn = Replace(strReturn, "-", "_HYPEN_")

        Return strReturn

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "Global.EncodeValue", "")
    End Function

    Public Function DecodeValue(ByVal strValue As Object) As String
        On Error GoTo PROC_ERR

        Dim strReturn As String

        strReturn = strValue

        strReturn = Replace(strReturn, "_COLON_", ":")
        strReturn = Replace(strReturn, "_SCOLON_", ";")
        strReturn = Replace(strReturn, "_COMMA_", ",")
        strReturn = Replace(strReturn, "_STICK_", "|")
        strReturn = Replace(strReturn, "_HYPEN_", "-")

        Return strReturn

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "Global.DecodeValue", "")
    End Function

    ''' <summary>True when the row's field differs from varValue (also when the field is DBNull).</summary>
    Public Function fncCompareFields(ByRef objRow As System.Data.DataRow, ByVal strFieldName As String, ByVal varValue As Object) As Boolean
        Dim varField As Object
        fncCompareFields = False

        On Error GoTo PROC_ERR

        varField = objRow(strFieldName)

        If (IsDBNull(varField) And Not (IsDBNull(varValue))) Then
            fncCompareFields = True
        Else
            If varField <> varValue Then
                fncCompareFields = True
            End If
        End If

        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "SettingsData.fncCompareFields", "")
    End Function

    ''' <summary>
    ''' Writes the table's changes back through the adapter that filled it (the builder derives the
    ''' commands from its select command); False when there is nothing to write or the write failed.
    ''' </summary>
    Public Function fncUpdateDataInDBTable(ByRef dbTable As System.Data.DataTable, ByRef da As Object, Optional ByVal strName As String = "", Optional ByRef strID As Integer = 0) As Boolean
        Dim cb As Object

        On Error GoTo PROC_ERR

        If dbTable.Rows.Count = 0 Then Return False

        cb = New SqlClient.SqlCommandBuilder(da)
        cb.QuotePrefix = "["
        cb.QuoteSuffix = "]"
        da.Update(dbTable)
        Return True

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "fncUpdateDataInDBTable", strName)
        Return False
    End Function

End Module
