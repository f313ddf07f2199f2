' Stand-in for Add-in Express (AddinExpress.OL): the Outlook form regions of the add-ins
' (ADXOlForm, a WinForms form shown beside an Outlook explorer or inspector), the forms manager
' that creates them and the collection items that say where each form goes.
Imports System.ComponentModel
Imports System.Collections.ObjectModel

Namespace AddinExpress.OL

    Public Enum ADXOlExplorerLayout
        Unknown = 0
        FolderView = 1
        RightSubpane = 2
        LeftSubpane = 3
        TopSubpane = 4
        BottomSubpane = 5
        ReadingPane = 6
        BottomReadingPane = 203
    End Enum

    Public Enum ADXOlInspectorLayout
        Unknown = 0
        RightSubpane = 1
        LeftSubpane = 2
        TopSubpane = 3
        BottomSubpane = 4
        InspectorRegion = 5
        ol1Page = 6
        ol2Pages = 7
        adxInspectorLayoutAutoDetect = 8
        adxInspectorLayoutRibbon = 9
    End Enum

    Public Enum ADXOlSplitterBehavior
        None = 0
        Standard = 1
    End Enum

    Public Enum ADXOlCachingStrategy
        None = 0
        NewInstanceForEachFolder = 1
        OneInstanceForAllFolders = 2
    End Enum

    <Flags()>
    Public Enum ADXOlInspectorAllowedDropRegions
        None = 0
        RightSubpane = 1
        LeftSubpane = 2
        TopSubpane = 4
        BottomSubpane = 8
        InspectorRegion = 16
    End Enum

    <Flags()>
    Public Enum ADXOlExplorerAllowedDropRegions
        None = 0
        RightSubpane = 1
        LeftSubpane = 2
        TopSubpane = 4
        BottomSubpane = 8
        ReadingPane = 16
        BottomReadingPane = 32
    End Enum

    <Flags()>
    Public Enum ADXOlInspectorItemTypes
        olMail = 1
        olAppointment = 2
        olContact = 4
        olTask = 8
        olJournal = 16
        olNote = 32
        olPost = 64
        olDistributionList = 128
        olMeeting = 2048
    End Enum

    <Flags()>
    Public Enum ADXOlExplorerItemTypes
        olMailItem = 1
        olAppointmentItem = 2
        olContactItem = 4
        olTaskItem = 8
        olJournalItem = 16
        olNoteItem = 32
        olPostItem = 64
        olDistributionListItem = 128
    End Enum

    ''' <summary>A form shown in a region of an Outlook explorer or inspector window.</summary>
    Public Class ADXOlForm
        Inherits Form

        Public Class ADXAfterFormHideEventArgs
            Inherits EventArgs
            Public ReadOnly Property CloseReason As Integer
            Sub New(Optional intReason As Integer = 0)
                CloseReason = intReason
            End Sub
        End Class

        Public Class ADXNewInspectorEventArgs
            Inherits EventArgs
            Public ReadOnly Property InspectorObj As Object
            Sub New(objInspector As Object)
                InspectorObj = objInspector
            End Sub
        End Class

        Public Delegate Sub ADXAfterFormHide_EventHandler(sender As Object, e As ADXAfterFormHideEventArgs)
        Public Delegate Sub ADXNewInspector_EventHandler(sender As Object, args As ADXNewInspectorEventArgs)
        Public Delegate Sub ADXNoArgs_EventHandler()

        Public Event ADXAfterFormHide As ADXAfterFormHide_EventHandler
        Public Event ADXBeforeFormShow As ADXNoArgs_EventHandler
        Public Event ADXNewInspector As ADXNewInspector_EventHandler
        Public Event ADXSelectionChange As ADXNoArgs_EventHandler
        Public Event ADXFolderSwitch As ADXNoArgs_EventHandler

        Public Property InspectorObj As Object
        Public Property ExplorerObj As Object
        Public Property OutlookAppObj As Object
        Public Property FolderObj As Object
        ''' <summary>The add-in module that owns the forms manager (typed Object: the add-ins call
        ''' their own members on it).</summary>
        Public Property AddinModule As Object
        Public Property FormsManager As ADXOlFormsManager
        Public Property Item As ADXOlFormsCollectionItem

        ''' <summary>Shows the form in its region, as Outlook does when its window opens.</summary>
        Public Sub ShowInRegion()
            RaiseEvent ADXBeforeFormShow()
            Show()
        End Sub
        Public Sub HideFromRegion()
            Hide()
            RaiseEvent ADXAfterFormHide(Me, New ADXAfterFormHideEventArgs())
        End Sub
        Public Sub RaiseNewInspector(objInspector As Object)
            InspectorObj = objInspector
            RaiseEvent ADXNewInspector(Me, New ADXNewInspectorEventArgs(objInspector))
        End Sub
        Public Sub RaiseSelectionChange()
            RaiseEvent ADXSelectionChange()
        End Sub
        Public Sub RaiseFolderSwitch(objFolder As Object)
            FolderObj = objFolder
            RaiseEvent ADXFolderSwitch()
        End Sub
    End Class

    Public Class ADXOlFormsCollection
        Inherits Collection(Of ADXOlFormsCollectionItem)
    End Class

    ''' <summary>Where one form class is shown: layout, item types, message class, caching.</summary>
    Public Class ADXOlFormsCollectionItem
        Inherits Component
        Sub New()
        End Sub
        Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Public Property FormClassName As String = ""
        Public Property ExplorerLayout As ADXOlExplorerLayout
        Public Property InspectorLayout As ADXOlInspectorLayout
        Public Property ExplorerItemTypes As ADXOlExplorerItemTypes
        Public Property InspectorItemTypes As ADXOlInspectorItemTypes
        Public Property ExplorerAllowedDropRegions As ADXOlExplorerAllowedDropRegions
        Public Property InspectorAllowedDropRegions As ADXOlInspectorAllowedDropRegions
        Public Property ExplorerMessageClass As String = ""
        Public Property InspectorMessageClass As String = ""
        Public Property FolderName As String = ""
        Public Property AlwaysShowHeader As Boolean
        Public Property Cached As ADXOlCachingStrategy
        Public Property IsDragDropAllowed As Boolean
        Public Property IsHiddenStateAllowed As Boolean
        Public Property IsMinimizedStateAllowed As Boolean
        Public Property Splitter As ADXOlSplitterBehavior = ADXOlSplitterBehavior.Standard
        Public Property UseOfficeThemeForBackground As Boolean
        Public Property Enabled As Boolean = True
        Public Property Manager As ADXOlFormsManager
        Private ReadOnly mcolForms As New List(Of ADXOlForm)

        ''' <summary>The form instances created for this item so far.</summary>
        Public ReadOnly Property FormInstances As IList(Of ADXOlForm)
            Get
                Return mcolForms
            End Get
        End Property

        ''' <summary>Creates (or with a caching strategy reuses) the form of FormClassName for an
        ''' Outlook window and shows it, as Outlook does when the window opens.</summary>
        Public Function ShowForm(objOutlookApp As Object, objExplorer As Object, objInspector As Object, objFolder As Object) As ADXOlForm
            Dim objForm As ADXOlForm = Nothing
            If Cached <> ADXOlCachingStrategy.None AndAlso mcolForms.Count > 0 Then objForm = mcolForms(0)
            If objForm Is Nothing Then
                Dim objOwner As Object = If(Manager Is Nothing, Nothing, Manager.Owner)
                Dim t As Type = Nothing
                If objOwner IsNot Nothing Then t = objOwner.GetType().Assembly.GetType(FormClassName)
                If t Is Nothing Then t = Type.GetType(FormClassName, True)
                objForm = CType(Activator.CreateInstance(t), ADXOlForm)
                objForm.AddinModule = objOwner
                objForm.FormsManager = Manager
                objForm.Item = Me
                mcolForms.Add(objForm)
            End If
            objForm.OutlookAppObj = objOutlookApp
            objForm.ExplorerObj = objExplorer
            objForm.FolderObj = objFolder
            If objInspector IsNot Nothing Then objForm.RaiseNewInspector(objInspector)
            objForm.ShowInRegion()
            Return objForm
        End Function
    End Class

    ''' <summary>Keeps the form items of an add-in; OnInitialize is raised when the add-in connects.</summary>
    Partial Public Class ADXOlFormsManager
        Inherits Component
        Public Delegate Sub ADXOlFormsManagerInitialize_EventHandler()
        Public Event OnInitialize As ADXOlFormsManagerInitialize_EventHandler
        Private ReadOnly mcolItems As New ADXOlFormsCollection
        Sub New()
        End Sub
        Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Public ReadOnly Property Items As ADXOlFormsCollection
            Get
                Return mcolItems
            End Get
        End Property
        Public Property Owner As AddinExpress.MSO.ADXAddinModule
        Public Sub SetOwner(objModule As AddinExpress.MSO.ADXAddinModule)
            Owner = objModule
            objModule.AddFormsManager(Me)
        End Sub
        ''' <summary>Called by the add-in module when the host connects it.</summary>
        Public Sub Initialize()
            For Each objItem In mcolItems
                objItem.Manager = Me
            Next
            RaiseEvent OnInitialize()
        End Sub
    End Class

End Namespace
