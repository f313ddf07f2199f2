' Watches one directory for newly created files and passes each accepted file path to
' mMain.startAppp as a quoted argument string. The constructor picks the watcher filter from the
' extension list, and OnCreated then decides which created files go on to ss. Watch must be called
' after construction before any event is raised. Cease stops events and disposes the single
' watcher the instance owns.
Imports System.IO

Public Class FileProcessor

    Private watcher As New FileSystemWatcher
    Private directoryToWatch As String
    Private dicExtensions As cSingleList
    Private filters As String

    Sub New(path As String, Extensions As cSingleList)
        directoryToWatch = path

        dicExtensions = Extensions
        ' An empty list watches everything; exactly one extension, e.g. {pdf}, becomes "*.pdf";
        ' two or more, e.g. {doc, xls}, fall back to "*.*" and matching moves to OnCreated.
        If dicExtensions.dicList.Count = 0 Then
            filters = "*.*"
        Else
            If dicExtensions.dicList.Count = 1 Then
                filters = dicExtensions.ToFilter
            Else
                filters = "*.*"
            End If
        End If
    End Sub

    Public Sub Watch()
        watcher.Path = directoryToWatch
        ' Only file-name changes are reported, and only the Created event is handled below.
        watcher.NotifyFilter = IO.NotifyFilters.FileName
        watcher.Filter = filters
        AddHandler watcher.Created, AddressOf OnCreated
        watcher.EnableRaisingEvents = True
    End Sub

    Public Sub Cease()
        watcher.EnableRaisingEvents = False
        watcher.Dispose()
    End Sub

    ''' <summary>
    ''' With several extensions the lowercased extension must be a dictionary key; the lookup is
    ''' case-sensitive, so this relies on keys stored in lower case. With zero or one extension the
    ''' watcher filter has already done the matching.
    ''' </summary>
    Private Sub OnCreated(ByVal sender As Object, ByVal e As FileSystemEventArgs)
        '<EhHeader>
10:     On Error GoTo OnCreated_Err
        '</EhHeader>

20:     If dicExtensions.dicList.Count > 1 Then

30:         Dim strExt As String = ""
40:         strExt = LCase(mHelper.GetExtensionNameWithoutDotFromFileName(e.FullPath))

50:         If dicExtensions.dicList.ContainsKey(strExt) Then
60:             ss(e.FullPath)
70:         Else
                If dicExtensions.dicList.ContainsKey(LCase(strExt)) Then
80:                 ss(e.FullPath)
90:             End If
            End If

100:    Else
110:        ss(e.FullPath)

120:    End If


        '<EhFooter>
130:    Exit Sub

' Errors are reported with the failing line label from Erl and are not rethrown into the watcher.
OnCreated_Err:
140:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileProcessor.OnCreated")

        '</EhFooter>
    End Sub


    ''' <summary>
    ''' Office lock files starting with "~$" and files with no extension or a "tmp" extension are
    ''' skipped. For "C:\in\a.docx" the loop builds ' "C:\in\a.docx"  "6" ', each item quoted and
    ''' padded with a space on both sides.
    ''' </summary>
    Private Sub ss(filename As String)
        '<EhHeader>
10:     On Error GoTo OnCreated_Err
        '</EhHeader>

20:     Dim strFile As String = ""
30:     Dim strExt As String = ""

40:     strFile = mHelper.fncGetFileName(filename)

50:     strExt = LCase(mHelper.GetExtensionNameWithoutDotFromFileName(filename))

60:     If strFile <> "" AndAlso Left(strFile, 2) = "~$" Then
            Exit Sub
        End If

        ' This is to ignore any errant non-extension files
70:     If strExt = "tmp" Or strExt = "" Then
            Exit Sub
        End If

80:     Dim pp As String = """"
90:     Dim xx As New List(Of String)
        xx.Add(filename)
        xx.Add("6")

100:    Dim Parameters As String = ""

110:    For k As Integer = 0 To xx.Count - 1
120:        Parameters &= String.Format(" {0}{1}{0} ", pp, xx(k))
130:    Next

140:    mMain.startAppp(Parameters)

        '<EhFooter>
150:    Exit Sub

OnCreated_Err:
160:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileProcessor.OnCreated")

        '</EhFooter>
    End Sub
End Class
