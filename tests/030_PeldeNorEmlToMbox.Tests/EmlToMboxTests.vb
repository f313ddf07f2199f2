''' <summary>
''' The EML to MBOX jobs as fProgress runs them, on EML files the tests write.
''' </summary>
Public Class EmlToMboxTests

    ''' <summary>
    ''' WorkMode eBatchRootMsgFolderToMboxes: a root folder of EML files with a sub-folder becomes
    ''' one MBOX per folder in a tree that mirrors the source.
    ''' </summary>
    <Fact>
    Public Sub RootFolderWithSubFolderToMboxes()
        Using objRun As New ProgramRun
            Dim strRoot As String = Path.Combine(objRun.Folder, "Mail")
            Dim strSub As String = Path.Combine(strRoot, "Projects")
            objRun.WriteEml(strRoot, "a", "Bob <bob@example.com>", "Budget 2026", "Numbers are in." & vbCrLf & "From now on we meet weekly.")
            objRun.WriteEml(strRoot, "b", "Carol <carol@example.com>", "Team lunch", "Friday at noon.")
            objRun.WriteEml(strSub, "c", "Dan <dan@example.com>", "Project plan", "Draft attached later.")
            Dim strOut As String = Path.Combine(objRun.Folder, "Out")
            Directory.CreateDirectory(strOut)

            ' As frmBatchConvert fills them before fProgress starts.
            colPSTs.Clear() : colFolders.Clear()
            colPSTs.Add(strRoot, strRoot)
            colFolders.Add(strRoot, strRoot)
            colFolders.Add(strSub, strSub)
            objUISettings.intIncludeSubfolders = 1
            strPdfDestinationFolder = strOut
            OutputPstFile = ""
            WorkMode = eBatchMode.eBatchRootMsgFolderToMboxes

            ExportMsgFoldersToMboxes(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))

            Dim strRootMbox As String = Path.Combine(strOut, "Mail", "Mail.mbox")
            Dim strSubMbox As String = Path.Combine(strOut, "Mail", "Projects", "Projects.mbox")
            Assert.True(File.Exists(strRootMbox), strRootMbox)
            Assert.True(File.Exists(strSubMbox), strSubMbox)
            Assert.Equal(2, ProgramRun.MboxCount(strRootMbox))
            Assert.Equal(1, ProgramRun.MboxCount(strSubMbox))
            Dim strText As String = File.ReadAllText(strRootMbox)
            Assert.Contains("Subject: Budget 2026", strText)
            Assert.Contains("Subject: Team lunch", strText)
            Assert.Contains(">From now on we meet weekly.", strText)
            Assert.Contains("Subject: Project plan", File.ReadAllText(strSubMbox))
        End Using
    End Sub

    ''' <summary>
    ''' In trial mode at most intTrialLimit (50) EML files of a folder go into the MBOX.
    ''' </summary>
    <Fact>
    Public Sub TrialAddsAtMostFiftyFiles()
        Using objRun As New ProgramRun
            Assert.True(blnEval And Not blnRegistered)
            Dim colFiles As New Collection
            For i As Integer = 1 To 60
                colFiles.Add(objRun.WriteEml(Path.Combine(objRun.Folder, "Many"), "m" & i.ToString("00"), "Bob <bob@example.com>", "Message " & i, "Body " & i))
            Next
            Dim strMbox As String = Path.Combine(objRun.Folder, "Many.mbox")

            Dim intSaved As Integer = SaveMsgFilesToMbox(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), colFiles, strMbox)

            Assert.Equal(50, intSaved)
            Assert.Equal(50, ProgramRun.MboxCount(strMbox))
        End Using
    End Sub

    ''' <summary>
    ''' An MBOX that already exists is loaded first and the new messages are appended to it.
    ''' </summary>
    <Fact>
    Public Sub ExistingMboxIsAppendedTo()
        Using objRun As New ProgramRun
            Dim strFolder As String = Path.Combine(objRun.Folder, "Two")
            Dim strMbox As String = Path.Combine(objRun.Folder, "Archive.mbox")
            Dim colFirst As New Collection From {objRun.WriteEml(strFolder, "x", "Eve <eve@example.com>", "First", "One"),
                                                 objRun.WriteEml(strFolder, "y", "Eve <eve@example.com>", "Second", "Two")}
            Assert.Equal(2, SaveMsgFilesToMbox(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), colFirst, strMbox))

            Dim colNext As New Collection From {objRun.WriteEml(strFolder, "z", "Eve <eve@example.com>", "Third", "Three")}
            Assert.Equal(1, SaveMsgFilesToMbox(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), colNext, strMbox))

            Assert.Equal(3, ProgramRun.MboxCount(strMbox))
            Dim strText As String = File.ReadAllText(strMbox)
            Assert.True(strText.IndexOf("Subject: First") < strText.IndexOf("Subject: Third"))
        End Using
    End Sub

End Class
