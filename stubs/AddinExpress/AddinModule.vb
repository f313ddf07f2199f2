' Stand-in for Add-in Express (AddinExpress.MSO): ADXAddinModule, the base of an add-in's
' AddinModule, and ADXOutlookAppEvents, the component that hands Outlook's application events to
' the add-in. Outlook itself is played by stubs/OutlookHost, which calls the Host* methods below
' in Outlook's order: HostConnect (AddinInitialize), HostCreateRibbon (OnRibbonBeforeCreate),
' HostStartupComplete (AddinStartupComplete), HostDisconnect (Quit, AddinBeginShutdown, AddinFinalize).
Imports System.ComponentModel
Imports Microsoft.Win32

Namespace AddinExpress.MSO

    Public Delegate Sub ADXRibbonBeforeCreate_EventHandler(sender As Object, ribbonId As String)

    Public Class ADXAddinModule
        Inherits Component

        Private Shared mobjCurrentInstance As ADXAddinModule
        Private mobjHostApplication As Object
        Private ReadOnly mcolFormsManagers As New List(Of Object)

        Public Event AddinInitialize As EventHandler
        Public Event AddinStartupComplete As EventHandler
        Public Event AddinBeginShutdown As EventHandler
        Public Event AddinFinalize As EventHandler
        Public Event OnRibbonBeforeCreate As ADXRibbonBeforeCreate_EventHandler

        Public Property AddinName As String = ""
        Public Property Description As String = ""
        Public Property SupportedApps As ADXOfficeHostApp = ADXOfficeHostApp.ohaOutlook
        Public Property DisplayAlerts As Boolean = True
        Public Property RegisterForAllUsers As Boolean

        Sub New()
        End Sub

        ''' <summary>The module the host has loaded and connected last.</summary>
        Public Shared ReadOnly Property CurrentInstance As ADXAddinModule
            Get
                Return mobjCurrentInstance
            End Get
        End Property

        ''' <summary>The host's Application object (Outlook.Application for an Outlook add-in).</summary>
        Public ReadOnly Property HostApplication As Object
            Get
                Return mobjHostApplication
            End Get
        End Property

        Public ReadOnly Property HostName As String
            Get
                Return If(mobjHostApplication Is Nothing, "", "Outlook")
            End Get
        End Property

        ''' <summary>Major version of the host, read from its Version ("16.0.0.0" gives 16).</summary>
        Public ReadOnly Property HostMajorVersion As Integer
            Get
                On Error Resume Next
                Dim strVersion As String = CStr(CallByName(mobjHostApplication, "Version", CallType.Get))
                HostMajorVersion = CInt(Split(strVersion, ".")(0))
                Err.Clear()
            End Get
        End Property

        Public Overridable Function GetContainer() As IContainer
            Return Nothing
        End Function

        Public Overridable Sub UninstallControls()
        End Sub

        ''' <summary>Registers the add-in class for Outlook to load at start-up (per user).</summary>
        Public Shared Sub ADXRegister(t As Type)
            Using objKey As RegistryKey = Registry.CurrentUser.CreateSubKey(AddinKeyPath(t))
                objKey.SetValue("FriendlyName", t.Assembly.GetName().Name)
                objKey.SetValue("LoadBehavior", 3, RegistryValueKind.DWord)
                objKey.SetValue("Manifest", t.Assembly.Location)
            End Using
        End Sub

        Public Shared Sub ADXUnregister(t As Type)
            Registry.CurrentUser.DeleteSubKeyTree(AddinKeyPath(t), False)
        End Sub

        Private Shared Function AddinKeyPath(t As Type) As String
            Dim strProgId As String = t.FullName
            For Each objAttr As Runtime.InteropServices.ProgIdAttribute In t.GetCustomAttributes(GetType(Runtime.InteropServices.ProgIdAttribute), False)
                strProgId = objAttr.Value
            Next
            Return "Software\Microsoft\Office\Outlook\Addins\" & strProgId
        End Function

        ''' <summary>Called by ADXOlFormsManager.SetOwner: the managers are initialized on connect.</summary>
        Friend Sub AddFormsManager(objManager As Object)
            If Not mcolFormsManagers.Contains(objManager) Then mcolFormsManagers.Add(objManager)
        End Sub

        ''' <summary>The components the add-in placed in its container (ribbon, command bars, events).</summary>
        Public Function GetComponents() As List(Of Component)
            Dim colResult As New List(Of Component)
            Dim objContainer As IContainer = GetContainer()
            If objContainer IsNot Nothing Then
                For Each objComponent As IComponent In objContainer.Components
                    If TypeOf objComponent Is Component Then colResult.Add(CType(objComponent, Component))
                Next
            End If
            Return colResult
        End Function

        ' ---- What the host (Outlook) does with the add-in ----

        Public Sub HostConnect(objApplication As Object)
            mobjHostApplication = objApplication
            mobjCurrentInstance = Me
            RaiseEvent AddinInitialize(Me, EventArgs.Empty)
            For Each objManager In mcolFormsManagers
                CallByName(objManager, "Initialize", CallType.Method)
            Next
        End Sub

        Public Sub HostCreateRibbon(strRibbonId As String)
            RaiseEvent OnRibbonBeforeCreate(Me, strRibbonId)
        End Sub

        Public Sub HostStartupComplete()
            RaiseEvent AddinStartupComplete(Me, EventArgs.Empty)
        End Sub

        Public Sub HostDisconnect()
            For Each objEvents In GetComponents().OfType(Of ADXOutlookAppEvents)()
                objEvents.RaiseQuit()
            Next
            RaiseEvent AddinBeginShutdown(Me, EventArgs.Empty)
            RaiseEvent AddinFinalize(Me, EventArgs.Empty)
            mobjHostApplication = Nothing
            If mobjCurrentInstance Is Me Then mobjCurrentInstance = Nothing
        End Sub
    End Class

    ''' <summary>Arguments of Outlook's ItemSend: the item being sent; Cancel stops the send.</summary>
    Public Class ADXOlItemSendEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As Object
        Public Property Cancel As Boolean
        Sub New(objItem As Object)
            Item = objItem
        End Sub
    End Class

    Public Delegate Sub ADXOlInspector_EventHandler(sender As Object, inspector As Object, folderName As String)
    Public Delegate Sub ADXOlExplorer_EventHandler(sender As Object, explorer As Object)
    Public Delegate Sub ADXOlItemSend_EventHandler(sender As Object, e As ADXOlItemSendEventArgs)
    Public Delegate Sub ADXOlInlineResponse_EventHandler(sender As Object, itemObject As Object)
    Public Delegate Sub ADXOlInlineResponseEx_EventHandler(sender As Object, itemObject As Object, sourceObject As Object)

    ''' <summary>Outlook's application events as the add-in receives them; the host raises them.</summary>
    Public Class ADXOutlookAppEvents
        Inherits ADXComponentBase
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Event NewInspector As ADXOlInspector_EventHandler
        Public Event InspectorActivate As ADXOlInspector_EventHandler
        Public Event InspectorClose As ADXOlInspector_EventHandler
        Public Event NewExplorer As ADXOlExplorer_EventHandler
        Public Event ExplorerFolderSwitch As ADXOlExplorer_EventHandler
        Public Event ExplorerSelectionChange As ADXOlExplorer_EventHandler
        Public Event ItemSend As ADXOlItemSend_EventHandler
        Public Event Quit As EventHandler
        Public Event ExplorerInlineResponse As ADXOlInlineResponse_EventHandler
        Public Event ExplorerInlineResponseEx As ADXOlInlineResponseEx_EventHandler
        Public Event ExplorerInlineResponseClose As EventHandler
        Public Event ExplorerInlineResponseCloseEx As ADXOlInlineResponse_EventHandler

        Public Sub RaiseNewInspector(objInspector As Object, strFolderName As String)
            RaiseEvent NewInspector(Me, objInspector, strFolderName)
        End Sub
        Public Sub RaiseInspectorActivate(objInspector As Object, strFolderName As String)
            RaiseEvent InspectorActivate(Me, objInspector, strFolderName)
        End Sub
        Public Sub RaiseInspectorClose(objInspector As Object, strFolderName As String)
            RaiseEvent InspectorClose(Me, objInspector, strFolderName)
        End Sub
        Public Sub RaiseNewExplorer(objExplorer As Object)
            RaiseEvent NewExplorer(Me, objExplorer)
        End Sub
        Public Sub RaiseExplorerFolderSwitch(objExplorer As Object)
            RaiseEvent ExplorerFolderSwitch(Me, objExplorer)
        End Sub
        Public Sub RaiseExplorerSelectionChange(objExplorer As Object)
            RaiseEvent ExplorerSelectionChange(Me, objExplorer)
        End Sub
        ''' <summary>Returns False when the add-in cancelled the send.</summary>
        Public Function RaiseItemSend(objItem As Object) As Boolean
            Dim e As New ADXOlItemSendEventArgs(objItem)
            RaiseEvent ItemSend(Me, e)
            Return Not e.Cancel
        End Function
        Public Sub RaiseQuit()
            RaiseEvent Quit(Me, EventArgs.Empty)
        End Sub
        Public Sub RaiseExplorerInlineResponse(objItem As Object, objSource As Object)
            RaiseEvent ExplorerInlineResponse(Me, objItem)
            RaiseEvent ExplorerInlineResponseEx(Me, objItem, objSource)
        End Sub
        Public Sub RaiseExplorerInlineResponseClose(objSource As Object)
            RaiseEvent ExplorerInlineResponseClose(Me, EventArgs.Empty)
            RaiseEvent ExplorerInlineResponseCloseEx(Me, objSource)
        End Sub
    End Class

End Namespace
