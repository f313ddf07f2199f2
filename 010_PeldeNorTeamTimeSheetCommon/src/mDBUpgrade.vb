' Database upgrade of the Team TimeSheet database line: columns added in version 6.1.
Public Module mDBUpgrade

    ''' <summary>
    ''' Adds ProjectManager, Rate and TotalCost to both reported-item tables of a database made
    ''' before version 6.1 (cDBSettings.LoadGlobalSettings calls it when ProjectManager is missing).
    ''' Access and SQL Server take different column types; a column already there is left alone.
    ''' </summary>
    Public Sub AddNewFieldsToTablesVersion61()
        Dim adcTemp As Object = Nothing
        Dim adcCommand As Object = Nothing
        Dim blnSQL As Boolean
        Dim strTable As Object
        Dim arrColumn() As String

        Try
            blnSQL = (objMySettings.DBChoice = enReportTo.ReportToMSSQL Or objMySettings.DBChoice = enReportTo.ReportToAzure)
            adcTemp = GetConnection()
            adcTemp.ConnectionString = objMySettings.DBConnectionString
            If blnSQL Then
                If Trim(objMySettings.Database) = "" Then
                    adcTemp.ConnectionString &= ";Database=" & SQL_DBNAME
                Else
                    adcTemp.ConnectionString &= ";Database=" & objMySettings.Database
                End If
            End If
            adcTemp.Open()
            adcCommand = GetCommand()
            adcCommand.Connection = adcTemp
            For Each strTable In New String() {"tReportedAppointments", "tReportedTasks"}
                For Each strColumn As String In New String() {"ProjectManager|TEXT(255)|[nvarchar](255)", "Rate|DOUBLE|[float]", "TotalCost|DOUBLE|[float]"}
                    arrColumn = Split(strColumn, "|")
                    If Not DoesFieldExist(strTable, arrColumn(0)) Then
                        If blnSQL Then
                            adcCommand.CommandText = "ALTER TABLE [dbo].[" & strTable & "] ADD [" & arrColumn(0) & "] " & arrColumn(2)
                        Else
                            adcCommand.CommandText = "ALTER TABLE " & strTable & " ADD COLUMN " & arrColumn(0) & " " & arrColumn(1)
                        End If
                        adcCommand.ExecuteNonQuery()
                    End If
                Next
            Next
        Catch ex As Exception
            Call subGlobalErrorHandlerGeneric(ex, Erl, "Global.AddNewFieldsToTablesVersion61", "")
        Finally
            If adcCommand IsNot Nothing Then adcCommand.Dispose()
            If adcTemp IsNot Nothing Then
                adcTemp.Close()
                adcTemp.Dispose()
            End If
        End Try
    End Sub

End Module
