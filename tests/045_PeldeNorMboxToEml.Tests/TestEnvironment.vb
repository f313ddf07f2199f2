''' <summary>
''' What Main does before a window opens, for a run without a user: the registry of this test run
''' (MONO_REGISTRY_PATH), settings and licence read as Main reads
''' them, so the trial check and its cap are in force. The message boxes a job ends with are
''' answered (OK) and their text kept.
''' </summary>
Public Module TestEnvironment
    Private m_Ready As Boolean
    Public ReadOnly Property WorkDir As String = Path.Combine(Path.GetTempPath(), "mboxtoeml-tests-" & Process.GetCurrentProcess().Id)

    Public Sub StartLikeMain()
        If Not m_Ready Then
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(WorkDir, "registry"))
            m_Ready = True
        End If
        objGlobalSettings = New cSettings
        objGlobalSettings.ReadSettings()
        If objGlobalSettings.strLicenseXML = "" Then subMarkItem(False)
        objUISettings = New cUISettings
        objUISettings.ReadUICommon()
        subGetLicense()
    End Sub

    Public Function NewWorker() As ComponentModel.BackgroundWorker
        Return New ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
    End Function

    ''' <summary>Writes an .mbox file of n messages (subject "Message k") into strDir.</summary>
    Public Function MakeMbox(strDir As String, strName As String, n As Integer) As String
        Directory.CreateDirectory(strDir)
        Dim col As New GemBox.Email.MailMessageCollection()
        For k = 1 To n
            Dim m As New GemBox.Email.MailMessage("alice@example.org", "bob@example.org")
            m.Subject = "Message " & k
            m.BodyText = "Body of message " & k
            m.Date = New Date(2024, 3, k Mod 28 + 1, 10, 0, 0)
            col.Add(m)
        Next
        Dim strFile = Path.Combine(strDir, strName)
        col.Save(strFile)
        Return strFile
    End Function

    ''' <summary>Runs a job; each message box it shows is closed with OK and its text returned.</summary>
    Public Function RunAnsweringMessageBoxes(job As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.Modal Then
                                       texts.Add(String.Join(" ", AllTexts(f)))
                                       f.DialogResult = DialogResult.OK
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            job()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        Return texts
    End Function

    Private Iterator Function AllTexts(c As Control) As IEnumerable(Of String)
        If c.Text <> "" Then Yield c.Text
        ' Mono's message box draws its text itself: it is kept in a field of the form.
        For Each fi In c.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If fi.FieldType Is GetType(String) AndAlso TypeOf c Is Form Then
                Dim s = CStr(fi.GetValue(c))
                If s <> "" Then Yield s
            End If
        Next
        For Each child As Control In c.Controls
            For Each s In AllTexts(child)
                Yield s
            Next
        Next
    End Function
End Module

''' <summary>The tests share the program's module state, so they run one after another; the work folder goes at the end.</summary>
<CollectionDefinition("MboxToEml")>
Public Class MboxToEmlCollection
    Implements ICollectionFixture(Of WorkDirCleanup)
End Class

Public Class WorkDirCleanup
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Directory.Exists(WorkDir) Then Directory.Delete(WorkDir, True)
        Catch
        End Try
    End Sub
End Class
