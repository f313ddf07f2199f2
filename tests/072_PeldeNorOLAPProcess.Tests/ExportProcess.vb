Imports System.IO
Imports PeldeNor.OLAP.Helper
Imports PeldeNor.OLAP.Process

''' <summary>
''' The export process over the local mail store of the Redemption stand-in: a temporary store
''' and home per run; items are put into the Inbox as Outlook would hold them.
''' </summary>
Public Module ExportSetup
    Public ReadOnly strHome As String = MakeHome()

    Private Function MakeHome() As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "olap-process-tests-" & System.Diagnostics.Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(strDir)
        Environment.SetEnvironmentVariable("HOME", strDir)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(strDir, ".config"))
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(strDir, "MailStore"))
        Return strDir
    End Function

    ''' <summary>A new folder under the Inbox holding four mails from two senders.</summary>
    Public dicSizes As New Dictionary(Of String, Double)

    Public Function MakeFolder() As Object
        Dim objSession As New Redemption.RDOSession
        objSession.Logon()
        Dim objFolder As Object = objSession.GetDefaultFolder(6).Folders.Add("Stats " & Guid.NewGuid().ToString("N").Substring(0, 6))
        For Each r As Object() In {New Object() {"Ann Lee", "ann@example.com", "Offer", 1200},
                                   New Object() {"Ann Lee", "ann@example.com", "Invoice", 800},
                                   New Object() {"Bob Ray", "bob@contoso.org", "Meeting", 3000},
                                   New Object() {"Bob Ray", "bob@contoso.org", "Re: Meeting", 500}}
            Dim objMail As Object = objFolder.Items.Add("IPM.Note")
            objMail.SenderName = r(0)
            objMail.SenderEmailAddress = r(1)
            objMail.Subject = r(2)
            objMail.Body = New String("x"c, CInt(r(3)))
            objMail.Save()
            dicSizes(CStr(r(0))) = If(dicSizes.ContainsKey(CStr(r(0))), dicSizes(CStr(r(0))), 0) + CDbl(objMail.Size)
        Next
        Return objFolder
    End Function

    ''' <summary>Ends the viewer the export opened on the given database (found by its command line).</summary>
    Public Function EndViewerOn(ByVal strDB As String) As Boolean
        Dim strArg As String = Replace(strDB, " ", "*_*")
        For i As Integer = 1 To 50
            For Each d As String In Directory.GetDirectories("/proc")
                Dim intPid As Integer
                If Not Integer.TryParse(Path.GetFileName(d), intPid) Then Continue For
                Dim strCmd As String = ""
                Try
                    strCmd = File.ReadAllText(Path.Combine(d, "cmdline")).Replace(ChrW(0), " ")
                Catch ex As Exception
                End Try
                If strCmd.Contains("PeldeNor.OLAP.Client.exe") AndAlso strCmd.Contains(strArg) Then
                    System.Diagnostics.Process.GetProcessById(intPid).Kill()
                    Return True
                End If
            Next
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    ''' <summary>
    ''' While a job runs no one is there to answer a dialog: a modal window (error report, message
    ''' box) is closed and its text kept, so the test can fail with it.
    ''' </summary>
    Public Function WatchDialogs(ByVal lstSeen As List(Of String)) As Timer
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If f.Modal AndAlso f.Visible Then
                                         lstSeen.Add(f.Text & ": " & String.Join(" ", AllText(f)))
                                         f.Close()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    Private Function AllText(ByVal c As Control) As IEnumerable(Of String)
        Return {c.Text}.Concat(c.Controls.Cast(Of Control)().SelectMany(Function(x) AllText(x)))
    End Function

    Public Function ReadTable(ByVal strDB As String, ByVal strSQL As String) As DataTable
        Dim t As New DataTable
        Using c As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & strDB & ";Version=3")
            c.Open()
            Using da As New Mono.Data.Sqlite.SqliteDataAdapter(strSQL, c)
                da.Fill(t)
            End Using
        End Using
        Return t
    End Function
End Module

Public Class ExportProcessTests

    <Fact>
    Public Sub ExportFolder_WritesEachItemToTheDatabaseAndOpensTheViewer()
        Dim objFolder As Object = MakeFolder()
        Dim strPath As String = objFolder.FolderPath
        mRegFunctions.WriteSettingToRegistry(EncodeFolderPath(strPath), "Fields", "SenderName;1;0;Count;:SenderEmailAddress;1;0;None;:Subject;1;0;None;:Size;3;0;Sum;")
        mExportToDB.blnCancelProcessing = False
        mOutlookCode.oufCurrentFolder = objFolder
        Dim lstDialogs As New List(Of String)
        Using tmr As Timer = WatchDialogs(lstDialogs)
            mMain.subExportToDB(objFolder)
        End Using
        Assert.True(lstDialogs.Count = 0, String.Join(vbLf, lstDialogs))

        Dim strDB As String = mExportToDB.GetFolderDatabasePath(strPath)
        Dim t As DataTable = ReadTable(strDB, "SELECT SenderName, DomainName, SUM(Size) AS Total, COUNT(*) AS Items FROM tblOLAP GROUP BY SenderName, DomainName ORDER BY SenderName")
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal({"Ann Lee", "example.com", CStr(dicSizes("Ann Lee")), "2"}, t.Rows(0).ItemArray.Select(Function(o) Convert.ToString(o)).ToArray())
        Assert.Equal({"Bob Ray", "contoso.org", CStr(dicSizes("Bob Ray")), "2"}, t.Rows(1).ItemArray.Select(Function(o) Convert.ToString(o)).ToArray())
        Assert.True(dicSizes("Bob Ray") > dicSizes("Ann Lee"))
        Assert.True(EndViewerOn(strDB), "the OLAP viewer was not started on " & strDB)
    End Sub

    <Fact>
    Public Sub ItemsRead_AreWrittenToTheFolderDatabaseAndTheViewerOpens()
        Dim objFields As New cOutlookFields
        objFields.FromString("SenderEmailAddress;1;0;None;:Importance;3;0;Count;:Size;3;0;Sum;")
        Dim dic As New Dictionary(Of String, cData)
        For Each r As Object() In {New Object() {"ann@example.com", 2, 1200}, New Object() {"bob@Contoso.org", 1, 3000}, New Object() {"ann@example.com", 1, 800}}
            Dim objData As New cData
            objData.dicList.Add("SenderEmailAddress", r(0))
            objData.dicList.Add("Importance", r(1))
            objData.dicList.Add("Size", r(2))
            dic.Add(CStr(dic.Count + 1), objData)
        Next
        mExportToDB.blnCancelProcessing = False
        Dim lstDialogs As New List(Of String)
        Dim strDB As String
        Using tmr As Timer = WatchDialogs(lstDialogs)
            strDB = mExportToDB.subFillDataToDB(dic, objFields, New fOutlookAlert, "\\Mailbox\Inbox\Written")
        End Using
        Assert.True(lstDialogs.Count = 0, String.Join(vbLf, lstDialogs))
        Dim t As DataTable = ReadTable(strDB, "SELECT DomainName, Importance, SUM(Size) AS Total FROM tblOLAP GROUP BY DomainName, Importance ORDER BY DomainName, Importance")
        ' Domains in lower case, the choice field as its text, sizes as numbers.
        Assert.Equal({"contoso.org|Normal|3000", "example.com|High|1200", "example.com|Normal|800"},
                     t.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray.Select(Function(o) Convert.ToString(o)))).ToArray())
        Assert.True(EndViewerOn(strDB), "the OLAP viewer was not started on " & strDB)
    End Sub

    <Fact>
    Public Sub Cancel_WritesNoRowsAndOpensNoViewer()
        Dim objFields As New cOutlookFields
        objFields.FromString("Subject;1;0;None;:Size;3;0;Sum;")
        Dim objData As New cData
        objData.dicList.Add("Subject", "Offer")
        objData.dicList.Add("Size", 10)
        Dim dic As New Dictionary(Of String, cData) From {{"1", objData}}
        mExportToDB.blnCancelProcessing = True
        Dim lstDialogs As New List(Of String)
        Try
            Dim strDB As String
            Using tmr As Timer = WatchDialogs(lstDialogs)
                strDB = mExportToDB.subFillDataToDB(dic, objFields, Nothing, "\\Mailbox\Inbox\Cancelled")
            End Using
            Assert.True(lstDialogs.Count = 0, String.Join(vbLf, lstDialogs))
            Assert.Equal(0, ReadTable(strDB, "SELECT * FROM tblOLAP").Rows.Count)
            Assert.False(EndViewerOn(strDB))
        Finally
            mExportToDB.blnCancelProcessing = False
        End Try
    End Sub

    <Fact>
    Public Sub FieldList_QueriesUserFieldsByTheirMapiNameAndSkipsComputedOnes()
        Dim objFields As New cOutlookFields
        objFields.FromString("Subject;1;0;None;:Customer;1;1;None;:Score;3;0;None;CALCULATED(([Size]/100)) AS [Score]|Size|1|/|")
        Assert.Equal("Subject, ""http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/Customer""", objFields.ToSQL())
    End Sub

    <Fact>
    Public Sub ChoiceFields_AreStoredAsText()
        Assert.Equal("TEXT(255)", mExportToDB.GetColumnSQLType(New cOutlookField With {.FieldName = "Importance", .FieldType = 3}))
        Assert.Equal("DOUBLE", mExportToDB.GetColumnSQLType(New cOutlookField With {.FieldName = "Size", .FieldType = 3}))
        Assert.Equal("DATETIME", mExportToDB.GetColumnSQLType(New cOutlookField With {.FieldName = "ReceivedTime", .FieldType = 5}))
    End Sub

End Class
