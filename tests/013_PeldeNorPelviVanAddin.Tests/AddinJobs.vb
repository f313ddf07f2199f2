Imports System.IO

''' <summary>
''' The add-in in Outlook (the host example): a member selects a mail in the Inbox and clicks
''' "Raise KB In..." > the team's KB folder; the add-in starts the client (041) with the mail's IDs
''' and the client saves it as a KB article with the next ID of the team database.
''' </summary>
Public Class AddinJobs

    Private Shared ReadOnly strBin As String = Path.GetDirectoryName(GetType(AddinJobs).Assembly.Location)

    Private Shared Function RunHost(ByVal strStore As String, ByVal strControl As String) As String
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(strBin, "OutlookHost.exe") & """ """ & Path.Combine(strBin, "PeldeNor.PelviVanAddin.dll") & """ """ & strControl & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("MAILSTORE_ROOT") = strStore
        ' read as it comes: a program the add-in starts inherits the output and may outlive Outlook
        Dim sbOut As New Text.StringBuilder
        Using p As New Process With {.StartInfo = psi}
            AddHandler p.OutputDataReceived, Sub(s, e)
                                                 SyncLock sbOut
                                                     sbOut.AppendLine(e.Data)
                                                 End SyncLock
                                             End Sub
            p.Start()
            p.BeginOutputReadLine()
            Assert.True(p.WaitForExit(120000), "Outlook did not end")
        End Using
        Threading.Thread.Sleep(500)
        SyncLock sbOut
            Return sbOut.ToString()
        End SyncLock
    End Function

    <Fact>
    Public Sub RaiseKBInSavesTheSelectedMailAsAKBArticle()
        Dim strRoot As String = Path.Combine(Path.GetTempPath(), "tkb-addin-tests", Guid.NewGuid().ToString("N"))
        Dim strStore As String = Path.Combine(strRoot, "MailStore")
        Dim strDB As String = Path.Combine(strRoot, "db")
        Directory.CreateDirectory(strDB)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PeldeNor.PelviVanHelper.mCommonCodes.REG_ROOT, False)

        ' the member's mailbox: a mail in the Inbox, the team's KB folder
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strStore)
        LocalMailStore.StoreManager.Reset()
        Dim objSession As New Redemption.RDOSession
        objSession.Logon()
        Dim objMail = objSession.GetDefaultFolder(6).Items.Add("IPM.Note")
        objMail.Subject = "Printer offline after sleep"
        objMail.Body = "Switch off the sleep mode of the printer."
        objMail.Save()
        Dim strKBFolder As String = objSession.Stores.DefaultStore.IPMRootFolder.Folders.OpenOrAdd("Team KB").FolderPath

        ' the team database (Access), made as the admin's database section makes it, with that
        ' folder as the team's KB folder
        IsAdminMode = True
        objTeamSettings = New cTeamSettings
        objTeamSettings.DBChoice = enReportTo.ReportToAccess
        objTeamSettings.DBConnectionString = strDB
        objTeamSettings.SaveSettingsToRegistry()
        Assert.True(mDBFunctions.CreateNewModifiedDB(False))
        objTeamSettings.SaveInitialSettings(False)
        Assert.True(objTeamSettings.ReadSettingsFromDB(True))
        Assert.True(ValidSession.IsValidSession(), "the new team database starts the trial")
        objTeamSettings.intAllowPreFillOnTicketFromMail = 0 ' the mail goes to the client, not into a pre-filled post
        objTeamSettings.objConfiguredListsMail.DicList.Add(strKBFolder, New cConfiguredList With {.FolderName = "Team KB", .FolderPath = strKBFolder})
        Assert.True(objTeamSettings.SaveSettingsToDB())
        objTeamSettings.SaveSettingsToRegistry()
        mDBFunctions.subCloseConnection()
        IsAdminMode = False
        Microsoft.Win32.Registry.CurrentUser.OpenSubKey(PeldeNor.PelviVanHelper.mCommonCodes.REG_ROOT, True).Flush()

        ' Outlook shows the Inbox with the mail selected; the member clicks Raise KB In... > Team KB
        Dim strOut As String = RunHost(strStore, "dnPublishToE/Team KB")
        Assert.Contains("dnPublishToE/Team KB", strOut)

        ' the client the add-in started writes the article into the KB folder
        Dim objItems As Object = Nothing
        Dim dtUntil As Date = Date.Now.AddSeconds(90)
        Do
            Threading.Thread.Sleep(1000)
            LocalMailStore.StoreManager.Reset()
            Dim objRead As New Redemption.RDOSession
            objRead.Logon()
            objItems = objRead.GetFolderFromPath(strKBFolder).Items
        ' the client saves the article, then its ID: wait for both
        Loop Until (objItems.Count > 0 AndAlso objItems(1).UserProperties.Find(KB_ID) IsNot Nothing) OrElse Date.Now > dtUntil
        Assert.True(objItems.Count = 1, strOut)
        Dim objKB = objItems(1)
        Assert.Equal(KB_MESSAGE_CLASSS, objKB.MessageClass)
        Assert.Equal("1001", CStr(objKB.UserProperties.Find(KB_ID).Value))
        Assert.Contains("Printer offline after sleep", CStr(objKB.Subject))
        Assert.Equal("Switch off the sleep mode of the printer.", CStr(objKB.Body))
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PeldeNor.PelviVanHelper.mCommonCodes.REG_ROOT, False)
        Try : Directory.Delete(strRoot, True) : Catch : End Try
    End Sub
End Class
