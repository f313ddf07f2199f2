Imports System.Threading

''' <summary>
''' Runs the add-in's code on one WinForms thread, as Outlook does, and answers the modal windows
''' it opens (message boxes, dialogs): each is recorded with its texts and handed to
''' DialogHandler, else closed.
''' </summary>
Public Module UiThread
    Private mInvoker As Control
    Private mThread As Thread
    Public DialogHandler As Func(Of Form, Boolean)
    Public ReadOnly SeenWindows As New List(Of String)
    Private ReadOnly mHandled As New HashSet(Of Form)

    Public Sub Run(action As Action)
        If mThread Is Nothing Then Start()
        Dim objError As Exception = Nothing
        mInvoker.Invoke(New MethodInvoker(Sub()
                                              Try
                                                  action()
                                              Catch ex As Exception
                                                  objError = ex
                                              End Try
                                          End Sub))
        If objError IsNot Nothing Then Throw New Exception(objError.ToString())
    End Sub

    Private Sub Start()
        Dim objReady As New ManualResetEvent(False)
        mThread = New Thread(Sub()
                                 mInvoker = New Control()
                                 Dim h = mInvoker.Handle
                                 Dim objTimer As New System.Windows.Forms.Timer With {.Interval = 100}
                                 AddHandler objTimer.Tick, AddressOf Watch
                                 objTimer.Start()
                                 objReady.Set()
                                 Application.Run()
                             End Sub)
        mThread.SetApartmentState(ApartmentState.STA)
        mThread.IsBackground = True
        mThread.Start()
        objReady.WaitOne()
    End Sub

    ''' <summary>Lets timers and windows of the UI thread run for a while (call on the UI thread).</summary>
    Public Sub Pump(intMilliseconds As Integer, Optional fncDone As Func(Of Boolean) = Nothing)
        Dim objWatch = Stopwatch.StartNew()
        Do While objWatch.ElapsedMilliseconds < intMilliseconds
            If fncDone IsNot Nothing AndAlso fncDone() Then Exit Do
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    Private Sub Watch(sender As Object, e As EventArgs)
        For Each objForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If objForm.Modal AndAlso objForm.Visible AndAlso Not mHandled.Contains(objForm) Then
                mHandled.Add(objForm)
                SeenWindows.Add(objForm.Text & ": " & Texts(objForm))
                ' answered after this tick, so that a window the answer opens (an error report)
                ' is seen and closed by a later tick
                Dim objModal As Form = objForm
                objModal.BeginInvoke(New MethodInvoker(Sub()
                                                           Dim blnHandled As Boolean = False
                                                           Try
                                                               blnHandled = DialogHandler IsNot Nothing AndAlso DialogHandler(objModal)
                                                           Catch ex As Exception
                                                               SeenWindows.Add("handler failed: " & ex.ToString())
                                                           End Try
                                                           If Not blnHandled Then objModal.Close()
                                                       End Sub))
            End If
        Next
    End Sub

    Public Function Texts(objControl As Control) As String
        Dim colTexts As New List(Of String)
        ' Mono's message box draws its text itself (field msgbox_text) rather than in a label.
        Dim objText = objControl.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If objText IsNot Nothing Then colTexts.Add(CStr(objText.GetValue(objControl)))
        For Each objChild As Control In objControl.Controls
            If objChild.Text <> "" Then colTexts.Add(objChild.Text)
            If objChild.HasChildren Then colTexts.Add(Texts(objChild))
        Next
        Return String.Join(" | ", colTexts)
    End Function
End Module
