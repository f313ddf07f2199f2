' Stand-in for Add-in Express (AddinExpress.MSO): the command-bar (toolbar) components of the
' add-ins for Outlook versions without a ribbon. Controls keep their values; a click raises Click.
Imports System.ComponentModel

Namespace AddinExpress.MSO

    Public Delegate Sub ADXClick_EventHandler(sender As Object)

    Public Class ADXCommandBarControl
        Inherits ADXComponentBase
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property Caption As String = ""
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True
        Public Property Tag As Object
        Public Property ControlTag As String = ""
        Public Property Temporary As Boolean
        Public Property UpdateCounter As Integer
        Public Property FaceID As Integer
        Public Property Style As ADXMsoButtonStyle
        Public Property BeginGroup As Boolean
        Public Property Image As Integer = -1
        Public Property ImageList As ImageList
        Public Property ImageTransparentColor As Color = Color.Transparent
        Public Property ImageMso As String = ""
        Public Property TooltipText As String = ""
        Public Property SuperTip As String = ""
        Public Property Description As String = ""
        Public Property DescriptionText As String = ""
        Public Property Id As Integer = 1
        Public Property Width As Integer
        Public ReadOnly Property Controls As New ADXRibbonControlCollection
        ''' <summary>Re-reads the control's values into the command bar.</summary>
        Public Sub UpdateControlObj()
            UpdateCounter += 1
        End Sub
        ''' <summary>The same, for the add-in module that owns the command bar.</summary>
        Public Sub UpdateControlObj(owner As Object)
            UpdateControlObj()
        End Sub
    End Class

    Public Class ADXCommandBarButton
        Inherits ADXCommandBarControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Event Click As ADXClick_EventHandler
        ''' <summary>What Outlook's command bar does when a person clicks the button.</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me)
        End Sub
    End Class

    Public Class ADXCommandBarPopup
        Inherits ADXCommandBarControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXCommandBarComboBox
        Inherits ADXCommandBarControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Event Change As ADXClick_EventHandler
        Public ReadOnly Property Items As New List(Of String)
        Public Property Text As String = ""
        Public Property ListIndex As Integer
        Public Sub ChangeText(strText As String)
            Text = strText
            ListIndex = Items.IndexOf(strText) + 1
            RaiseEvent Change(Me)
        End Sub
    End Class

    Public Class ADXCommandBar
        Inherits ADXComponentBase
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property CommandBarName As String = ""
        Public Property CommandBarTag As String = ""
        Public Property Temporary As Boolean
        Public Property UpdateCounter As Integer
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True
        Public ReadOnly Property Controls As New ADXRibbonControlCollection
    End Class

    Public Class ADXOlExplorerCommandBar
        Inherits ADXCommandBar
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property ItemTypes As ADXOlExplorerItemTypes = ADXOlExplorerItemTypes.olMailItem
        Public Property FolderName As String = ""
    End Class

    Public Class ADXOlInspectorCommandBar
        Inherits ADXCommandBar
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property ItemTypes As ADXOlExplorerItemTypes = ADXOlExplorerItemTypes.olMailItem
    End Class

End Namespace
