' The Outlook host example: does Outlook's part for one add-in and no more, with the Outlook
' stand-in (stubs/Microsoft.Office.Interop.Outlook) as the application and its local mail store.
'   OutlookHost <add-in dll> [control]
' It loads the add-in assembly, creates its AddinModule, raises the start-up events in Outlook's
' order (AddinInitialize, OnRibbonBeforeCreate, AddinStartupComplete, Application.Startup), lets
' its start-up timers run, then lists the add-in's controls (no control named) or clicks the named one
' ("menu/Item caption" for an item of a drop-down menu), and raises shutdown.
' A modal window the add-in opens (message box, dialog) is printed and closed, since no one is
' there to answer it. Environment: OUTLOOKHOST_FOLDER - the Outlook folder shown (default: Inbox),
' whose items are selected; OUTLOOKHOST_SELECT - select only the first N items;
' OUTLOOKHOST_SETTLE_MS - how long the start-up timers may run (4000). The store is the Outlook
' stand-in's (MAILSTORE_ROOT).
Imports System.Reflection
Imports System.ComponentModel
Imports AddinExpress.MSO

    Public Module Program

        Private mintExitCode As Integer = 0
        Private mcolShownDialogs As New HashSet(Of Form)

        <STAThread()>
        Public Function Main(args As String()) As Integer
            If args.Length < 1 Then
                Console.Error.WriteLine("usage: OutlookHost <add-in dll> [control]")
                Return 1
            End If
            Application.EnableVisualStyles()
            Dim objModule As ADXAddinModule = CreateAddinModule(IO.Path.GetFullPath(args(0)))
            If objModule Is Nothing Then Return 1
            Console.WriteLine("Add-in: " & objModule.GetType().FullName & " (" & objModule.AddinName & ")")

            Dim objWatch As New Timer With {.Interval = 200}
            AddHandler objWatch.Tick, AddressOf CloseModalDialogs
            objWatch.Start()

            ' Outlook's part: the application with its explorer on a folder, then the add-in's start-up.
            Dim objApp As New Microsoft.Office.Interop.Outlook.Application()
            OpenExplorer(objApp)
            objModule.HostConnect(objApp)
            objModule.HostCreateRibbon("Microsoft.Outlook.Explorer")
            objModule.HostStartupComplete()
            objApp.RaiseStartup()
            Pump(CInt(If(Environment.GetEnvironmentVariable("OUTLOOKHOST_SETTLE_MS"), "4000")))

            If args.Length < 2 Then
                ListControls(objModule, objApp)
            Else
                ClickControl(objModule, objApp, args(1))
                Pump(1500)
            End If

            objApp.DoQuit()
            objModule.HostDisconnect()
            objWatch.Stop()
            Pump(100)
            Return mintExitCode
        End Function

        ''' <summary>Loads the add-in assembly and creates its module (the class inheriting ADXAddinModule).</summary>
        Function CreateAddinModule(strDll As String) As ADXAddinModule
            Dim strFolder As String = IO.Path.GetDirectoryName(strDll)
            AddHandler AppDomain.CurrentDomain.AssemblyResolve,
                Function(s, e)
                    Dim strFile = IO.Path.Combine(strFolder, New AssemblyName(e.Name).Name & ".dll")
                    Return If(IO.File.Exists(strFile), Assembly.LoadFrom(strFile), Nothing)
                End Function
            ' The add-in's own assembly; when another dll of its folder was named, the one holding the module.
            Dim t As Type = Nothing
            For Each strFile In {strDll}.Concat(IO.Directory.GetFiles(strFolder, "*.dll"))
                Try
                    t = Assembly.LoadFrom(strFile).GetTypes().FirstOrDefault(Function(x) GetType(ADXAddinModule).IsAssignableFrom(x) AndAlso x.Assembly IsNot GetType(ADXAddinModule).Assembly AndAlso Not x.IsAbstract)
                Catch
                End Try
                If t IsNot Nothing Then Exit For
            Next
            If t Is Nothing Then
                Console.Error.WriteLine("No class inheriting ADXAddinModule in " & strDll)
                Return Nothing
            End If
            Return CType(Activator.CreateInstance(t), ADXAddinModule)
        End Function

        ''' <summary>Opens the explorer on OUTLOOKHOST_FOLDER (default Inbox) and selects its first
        ''' OUTLOOKHOST_SELECT items (default: all), as a person does before clicking a button.</summary>
        Sub OpenExplorer(objApp As Object)
            Dim objNs As Object = objApp.GetNamespace("MAPI")
            Dim objFolder As Object = objNs.GetDefaultFolder(6) ' olFolderInbox
            Dim strPath As String = Environment.GetEnvironmentVariable("OUTLOOKHOST_FOLDER")
            If Not String.IsNullOrEmpty(strPath) Then objFolder = FindFolder(objNs, strPath)
            Dim intSelect As Integer
            If Not Integer.TryParse(Environment.GetEnvironmentVariable("OUTLOOKHOST_SELECT"), intSelect) Then intSelect = Integer.MaxValue
            Dim objExplorer As Object = objFolder.GetExplorer()
            objExplorer.ClearSelection()
            For Each objItem In objFolder.Items
                If CInt(objExplorer.Selection.Count) >= intSelect Then Exit For
                objExplorer.AddToSelection(objItem)
            Next
            Console.WriteLine("Explorer: " & CStr(objFolder.FolderPath) & ", " & CInt(objExplorer.Selection.Count) & " of " & CInt(objFolder.Items.Count) & " item(s) selected")
        End Sub

        Function FindFolder(objNs As Object, strPath As String) As Object
            Dim arrParts = strPath.Trim("\"c).Split("\"c)
            Dim objFolders As Object = objNs.Folders
            Dim objFolder As Object = Nothing
            For Each strPart In arrParts
                objFolder = objFolders.Item(strPart)
                objFolders = objFolder.Folders
            Next
            Return objFolder
        End Function

        Sub Pump(intMilliseconds As Integer)
            Dim objWatch = Stopwatch.StartNew()
            Do
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop While objWatch.ElapsedMilliseconds < intMilliseconds
        End Sub

        ''' <summary>Prints each window the add-in shows; closes a modal one: nobody is there to answer it.</summary>
        Sub CloseModalDialogs(sender As Object, e As EventArgs)
            For Each objForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If objForm.Visible AndAlso Not mcolShownDialogs.Contains(objForm) Then
                    mcolShownDialogs.Add(objForm)
                    Console.WriteLine("[window] " & objForm.Text & ": " & FormText(objForm))
                End If
                If objForm.Modal AndAlso objForm.Visible Then
                    objForm.DialogResult = DialogResult.Cancel
                    objForm.Close()
                End If
            Next
        End Sub

        Function FormText(objControl As Control) As String
            Dim colTexts As New List(Of String)
            ' Mono's message box draws its text itself (field msgbox_text) rather than in a label.
            Dim objText = objControl.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If objText IsNot Nothing Then colTexts.Add(CStr(objText.GetValue(objControl)))
            For Each objChild As Control In objControl.Controls
                If TypeOf objChild Is Label OrElse TypeOf objChild Is TextBoxBase Then
                    If objChild.Visible AndAlso objChild.Text.Trim() <> "" Then colTexts.Add(objChild.Text.Trim())
                ElseIf objChild.HasChildren Then
                    Dim strInner = FormText(objChild)
                    If strInner <> "" Then colTexts.Add(strInner)
                End If
            Next
            Return String.Join(" | ", colTexts).Replace(vbCrLf, " ").Replace(vbLf, " ")
        End Function

        ' ---- The add-in's controls ----

        ''' <summary>The ribbon and command-bar controls of the module, by field name.</summary>
        Function GetControls(objModule As ADXAddinModule) As List(Of KeyValuePair(Of String, Object))
            Dim colResult As New List(Of KeyValuePair(Of String, Object))
            Dim t As Type = objModule.GetType()
            Do While t IsNot Nothing AndAlso t IsNot GetType(ADXAddinModule)
                For Each f In t.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                    If GetType(ADXRibbonCustomControl).IsAssignableFrom(f.FieldType) OrElse GetType(ADXCommandBarControl).IsAssignableFrom(f.FieldType) Then
                        Dim objControl = f.GetValue(objModule)
                        If objControl IsNot Nothing Then colResult.Add(New KeyValuePair(Of String, Object)(f.Name.TrimStart("_"c), objControl))
                    End If
                Next
                t = t.BaseType
            Loop
            Return colResult
        End Function

        ''' <summary>Child to parent over the Controls (and backstage) collections.</summary>
        Function GetParents(colControls As List(Of KeyValuePair(Of String, Object))) As Dictionary(Of Object, Object)
            Dim dicParents As New Dictionary(Of Object, Object)
            For Each kv In colControls
                For Each p In kv.Value.GetType().GetProperties()
                    If p.PropertyType Is GetType(ADXRibbonControlCollection) Then
                        For Each objChild In CType(p.GetValue(kv.Value), ADXRibbonControlCollection)
                            If objChild IsNot Nothing AndAlso Not dicParents.ContainsKey(objChild) Then dicParents(objChild) = kv.Value
                        Next
                    End If
                Next
            Next
            Return dicParents
        End Function

        ''' <summary>Shown as Outlook's ribbon shows it: visible only when it and all its parents are,
        ''' asked with the window (explorer or inspector) whose ribbon holds it.</summary>
        Function IsShown(objControl As Object, dicParents As Dictionary(Of Object, Object), blnEnabled As Boolean, objContext As Object) As Boolean
            Do While objControl IsNot Nothing
                If TypeOf objControl Is ADXRibbonCustomControl Then
                    Dim c = CType(objControl, ADXRibbonCustomControl)
                    If Not CBool(c.GetRibbonValue(ADXRibbonControlPropertyType.Visible, objContext)) Then Return False
                    If blnEnabled AndAlso Not CBool(c.GetRibbonValue(ADXRibbonControlPropertyType.Enabled, objContext)) Then Return False
                ElseIf TypeOf objControl Is ADXCommandBarControl Then
                    Dim c = CType(objControl, ADXCommandBarControl)
                    If Not c.Visible OrElse (blnEnabled AndAlso Not c.Enabled) Then Return False
                End If
                If Not dicParents.TryGetValue(objControl, objControl) Then Exit Do
            Loop
            Return True
        End Function

        Function CaptionOf(objControl As Object) As String
            If TypeOf objControl Is ADXRibbonCustomControl Then Return CStr(CType(objControl, ADXRibbonCustomControl).GetRibbonValue(ADXRibbonControlPropertyType.Caption))
            If TypeOf objControl Is ADXCommandBarControl Then Return CType(objControl, ADXCommandBarControl).Caption
            Return ""
        End Function

        ''' <summary>True for a control only an inspector's ribbon holds.</summary>
        Function IsInspectorOnly(objControl As Object) As Boolean
            Return TypeOf objControl Is ADXRibbonCustomControl AndAlso
               (CType(objControl, ADXRibbonCustomControl).Ribbons And ADXRibbons.msrOutlookExplorer) = 0
        End Function

        Sub ListControls(objModule As ADXAddinModule, objApp As Object)
            Dim colControls = GetControls(objModule)
            Dim dicParents = GetParents(colControls)
            Console.WriteLine("Controls (name, type, caption, state):")
            For Each kv In colControls
                ' an inspector's control is asked with the inspector of the selected item, as when it opens
                Dim objContext As Object = objApp.ActiveExplorer()
                If IsInspectorOnly(kv.Value) Then objContext = If(CInt(objContext.Selection.Count) = 0, Nothing, objContext.Selection.Item(1).GetInspector)
                Dim strState = If(objContext Is Nothing, "inspector",
                    If(IsShown(kv.Value, dicParents, False, objContext), If(IsShown(kv.Value, dicParents, True, objContext), "shown", "disabled"), "hidden"))
                Console.WriteLine("  {0,-32} {1,-26} {2,-40} {3}", kv.Key, kv.Value.GetType().Name, """" & CaptionOf(kv.Value) & """", strState)
                If TypeOf kv.Value Is ADXRibbonMenu AndAlso CType(kv.Value, ADXRibbonMenu).Dynamic Then
                    For Each objItem In CType(kv.Value, ADXRibbonMenu).OpenMenu()
                        If TypeOf objItem Is ADXRibbonMenuSeparator Then Continue For
                        Console.WriteLine("  {0,-32} {1,-26} {2,-40} {3}", kv.Key & "/" & CaptionOf(objItem), objItem.GetType().Name, """" & CaptionOf(objItem) & """", strState)
                    Next
                End If
            Next
        End Sub

        ''' <summary>Clicks the control as a person would: only when it is shown and enabled.</summary>
        Sub ClickControl(objModule As ADXAddinModule, objApp As Object, strName As String)
            Dim colControls = GetControls(objModule)
            Dim dicParents = GetParents(colControls)
            Dim arrName = strName.Split(New Char() {"/"c}, 2)
            Dim objControl As Object = colControls.Where(Function(kv) String.Equals(kv.Key, arrName(0), StringComparison.OrdinalIgnoreCase)).Select(Function(kv) kv.Value).FirstOrDefault()
            If objControl Is Nothing Then
                Console.Error.WriteLine("No control named '" & arrName(0) & "'") : mintExitCode = 2 : Exit Sub
            End If
            Dim objContext As Object = objApp.ActiveExplorer()
            If IsInspectorOnly(objControl) Then objContext = OpenInspector(objModule, objApp)
            If Not IsShown(objControl, dicParents, True, objContext) Then
                Console.Error.WriteLine("The control '" & strName & "' is not shown on the ribbon (hidden or disabled)") : mintExitCode = 3 : Exit Sub
            End If
            If arrName.Length = 2 Then
                If Not TypeOf objControl Is ADXRibbonMenu Then
                    Console.Error.WriteLine("'" & arrName(0) & "' is not a menu") : mintExitCode = 2 : Exit Sub
                End If
                objControl = CType(objControl, ADXRibbonMenu).OpenMenu(objContext).FirstOrDefault(
                    Function(x) TypeOf x Is ADXRibbonCustomControl AndAlso
                        (String.Equals(CaptionOf(x), arrName(1), StringComparison.OrdinalIgnoreCase) OrElse CType(x, ADXRibbonCustomControl).Id = arrName(1)))
                If objControl Is Nothing Then
                    Console.Error.WriteLine("No item '" & arrName(1) & "' in menu '" & arrName(0) & "'") : mintExitCode = 2 : Exit Sub
                End If
            End If
            Console.WriteLine("Click: " & strName & " """ & CaptionOf(objControl) & """")
            If TypeOf objControl Is ADXRibbonButton Then
                CType(objControl, ADXRibbonButton).PerformClick(objContext)
            ElseIf TypeOf objControl Is ADXRibbonSplitButton Then
                CType(objControl, ADXRibbonSplitButton).PerformClick(objContext)
            ElseIf TypeOf objControl Is ADXBackstageGroupButton Then
                CType(objControl, ADXBackstageGroupButton).PerformClick(objContext)
            ElseIf TypeOf objControl Is ADXBackstageRegularButton Then
                CType(objControl, ADXBackstageRegularButton).PerformClick(objContext)
            ElseIf TypeOf objControl Is ADXCommandBarButton Then
                CType(objControl, ADXCommandBarButton).PerformClick()
            Else
                Console.Error.WriteLine("'" & strName & "' is a " & objControl.GetType().Name & ", which is not clicked") : mintExitCode = 2
            End If
        End Sub

        ''' <summary>Opens the first selected item in an inspector, for a control of an inspector ribbon.</summary>
        Function OpenInspector(objModule As ADXAddinModule, objApp As Object) As Object
            Dim objExplorer As Object = objApp.ActiveExplorer()
            If CInt(objExplorer.Selection.Count) = 0 Then Return Nothing
            Dim objItem As Object = objExplorer.Selection.Item(1)
            objItem.Display()
            Dim objInspector As Object = objItem.GetInspector
            For Each objEvents In objModule.GetComponents().OfType(Of ADXOutlookAppEvents)()
                objEvents.RaiseNewInspector(objInspector, CStr(objItem.Parent.Name))
            Next
            objModule.HostCreateRibbon("Microsoft.Outlook.Mail.Read")
            Return objInspector
        End Function

    End Module
