Imports System.IO

''' <summary>
''' The rules the database jobs rest on, through the library's own calls: the Jet SQL it sends
''' (TOP n, "?" markers from the command builder, @@IDENTITY) and who may create the database.
''' </summary>
<Collection("registry")>
Public Class KBDatabaseRules

    <Fact>
    Public Sub TopOneQueryTellsWhichColumnsATableHas()
        OpenTeamDatabase()
        ' sends "Select TOP 1 * from tCustomFields"
        Assert.True(mDBFunctions.DoesFieldExist("tCustomFields", "CustomFieldName"))
        Assert.False(mDBFunctions.DoesFieldExist("tCustomFields", "Priority"))
    End Sub

    <Fact>
    Public Sub InsertedRowReportsItsNewAutoNumber()
        OpenTeamDatabase()
        Dim da As Object = Nothing
        Dim dt As DataTable = mDBFunctions.fncReturnDBRecordset("SELECT * FROM tCounterSettings", da)
        Dim row As DataRow = dt.NewRow()
        row("KeyID") = CONST_KB_ID_COUNT
        row("KeyVal") = "41"
        dt.Rows.Add(row)
        Dim intNewID As Integer = 0
        Assert.True(mDBFunctions.fncUpdateDataInDBTable(dt, da, "tCounterSettings", intNewID))

        Dim dtBack As DataTable = mDBFunctions.fncReturnDBRecordset("SELECT * FROM tCounterSettings WHERE KeyID='" & CONST_KB_ID_COUNT & "'")
        Assert.Equal(1, dtBack.Rows.Count)
        Assert.True(intNewID > 0)
        Assert.Equal(intNewID, CInt(dtBack.Rows(0)("ID")))
        Assert.Equal("41", CStr(dtBack.Rows(0)("KeyVal")))
    End Sub

    <Fact>
    Public Sub OnlyTheAdminCreatesAMissingDatabase()
        Dim strFolder As String = FreshSetup()
        IsAdminMode = False
        objTeamSettings.DBChoice = enReportTo.ReportToAccess
        objTeamSettings.DBConnectionString = strFolder
        ' a member pointed at a folder without the database gets no connection, and no file
        Assert.Null(mDBFunctions.fncReturnDBRecordset("SELECT * FROM tGeneralSettings", Nothing, False))
        Assert.False(File.Exists(Path.Combine(strFolder, mDBFunctions.DB_ACCESS)))
    End Sub
    <Fact>
    Public Sub KBIDsCountUpFromTheTeamCounter()
        OpenTeamDatabase()
        ' "Select * from tCounterSettings where KeyID='KBIDCount'", then the row written back
        Assert.Equal(1001, mTicket.GetNewKBID())
        Assert.Equal(1002, mTicket.GetNewKBID())
        Assert.Equal(1002, mTicket.GetCurrentKBCounter(True))
        Assert.Empty(ErrorReports)
    End Sub
End Class
