''' <summary>
''' Text packing of the settings-list sections (the same encoding as the database line's) and the
''' few row helpers that the shared settings classes use.
''' </summary>
Public Module mValues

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

        If TypeOf da Is SqlClient.SqlDataAdapter Then
            cb = New SqlClient.SqlCommandBuilder(da)
        Else
            cb = New OleDb.OleDbCommandBuilder(da)
        End If
        cb.QuotePrefix = "["
        cb.QuoteSuffix = "]"
        da.Update(dbTable)
        Return True

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "fncUpdateDataInDBTable", strName)
        Return False
    End Function

End Module

''' <summary>The SharePoint line's name for an activity.</summary>
Partial Public Class cTask
    Public Property TaskName As String
        Get
            Return ActivityName
        End Get
        Set(value As String)
            ActivityName = value
        End Set
    End Property
End Class

Partial Public Class cMembers
    ''' <summary>True when a member of the list has this e-mail address (case ignored).</summary>
    Public Function EmailExists(ByVal strEmail As String) As Boolean
        For Each objMember As cMember In dicList.Values
            If String.Compare(Trim(objMember.Email & ""), Trim(strEmail & ""), True) = 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Looks up each member's SharePoint user by e-mail on the settings site and keeps its ID, so
    ''' that the search can match the Author of the published time sheets.
    ''' </summary>
    Public Sub SyncSharePointUsers()
        Dim objConnection As New cSharePointConnection
        Dim intID As Integer
10:     On Error GoTo L0
20:     objConnection.ServerPath = objMySettings.SharePointSettingsSiteURL
30:     For Each objMember As cMember In dicList.Values
40:         If Trim(objMember.Email & "") <> "" Then
50:             intID = objConnection.GetSharePointUserIDFromEmail(objMember.Email)
60:             If intID > 0 Then objMember.SPId = CStr(intID)
70:         End If
80:     Next
        Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl, "cMembers.SyncSharePointUsers", "")
    End Sub
End Class
