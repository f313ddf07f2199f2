' Stand-in for Add-in Express (AddinExpress.MSO): the ribbon and backstage components the add-ins
' place on Outlook's ribbon. Each control keeps its values (Caption, Visible, Enabled, Pressed,
' Tag...) and raises its OnClick / OnCreate / PropertyChanging events when the host (OutlookHost)
' clicks it, opens it or reads one of its properties, as Outlook's ribbon does.
Imports System.ComponentModel
Imports System.Collections.ObjectModel

Namespace AddinExpress.MSO

    ''' <summary>What a ribbon callback hands to the add-in about the control that called it.</summary>
    Public Interface IRibbonControl
        ReadOnly Property Id As String
        ReadOnly Property Tag As String
        ReadOnly Property Context As Object
    End Interface

    Friend Class RibbonControlCall
        Implements IRibbonControl
        Private ReadOnly mstrId As String, mstrTag As String, mobjContext As Object
        Sub New(strId As String, objTag As Object, objContext As Object)
            mstrId = strId : mstrTag = If(objTag Is Nothing, "", CStr(objTag)) : mobjContext = objContext
        End Sub
        Public ReadOnly Property Id As String Implements IRibbonControl.Id
            Get
                Return mstrId
            End Get
        End Property
        Public ReadOnly Property Tag As String Implements IRibbonControl.Tag
            Get
                Return mstrTag
            End Get
        End Property
        Public ReadOnly Property Context As Object Implements IRibbonControl.Context
            Get
                Return mobjContext
            End Get
        End Property
    End Class

    ''' <summary>Child controls of a tab, group, menu, box, backstage column or group.</summary>
    Public Class ADXRibbonControlCollection
        Inherits Collection(Of Object)
        Public Overloads Sub Add(objControl As Object, intRow As Integer, intColumn As Integer)
            Add(objControl)
        End Sub
        Public Sub AddRange(arrControls As Object())
            For Each objControl In arrControls : Add(objControl) : Next
        End Sub
    End Class

    Public Delegate Sub ADXRibbonOnAction_EventHandler(sender As Object, control As IRibbonControl, pressed As Boolean)
    Public Delegate Sub ADXRibbonOnActionNoPressed_EventHandler(sender As Object, control As IRibbonControl)
    Public Delegate Sub ADXRibbonCreateMenu_EventHandler(sender As Object, e As ADXRibbonCreateMenuEventArgs)
    Public Delegate Sub ADXRibbonPropertyChanging_EventHandler(sender As Object, e As ADXRibbonPropertyChangingEventArgs)

    ''' <summary>Asked when the ribbon reads a property of a control; the handler may change Value.</summary>
    Public Class ADXRibbonPropertyChangingEventArgs
        Inherits EventArgs
        Public ReadOnly Property PropertyType As ADXRibbonControlPropertyType
        Public ReadOnly Property Context As Object
        Public Property Value As Object
        Sub New(enType As ADXRibbonControlPropertyType, objContext As Object, objValue As Object)
            PropertyType = enType : Context = objContext : Value = objValue
        End Sub
    End Class

    ''' <summary>Handed to a dynamic menu's OnCreate: the add-in clears it and adds the menu items.</summary>
    Public Class ADXRibbonCreateMenuEventArgs
        Inherits EventArgs
        Private ReadOnly mcolControls As New ADXRibbonControlCollection
        Public ReadOnly Property Context As Object
        Sub New(objContext As Object)
            Context = objContext
        End Sub
        Public ReadOnly Property Controls As ADXRibbonControlCollection
            Get
                Return mcolControls
            End Get
        End Property
        Public Sub Clear()
            mcolControls.Clear()
        End Sub
        Public Sub AddControl(objControl As Object)
            mcolControls.Add(objControl)
        End Sub
    End Class

    ''' <summary>Base of every component that a container of the add-in module holds.</summary>
    Public MustInherit Class ADXComponentBase
        Inherits Component
        Sub New()
        End Sub
        Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
    End Class

    ''' <summary>Base of every ribbon control: the values Outlook's ribbon reads from it.</summary>
    Public Class ADXRibbonCustomControl
        Inherits ADXComponentBase
        Private mblnVisible As Boolean = True
        Private mblnEnabled As Boolean = True
        Private mstrCaption As String = ""
        Private mcolControls As New ADXRibbonControlCollection
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Event PropertyChanging As ADXRibbonPropertyChanging_EventHandler

        Public Property Id As String = ""
        Public Property IdMso As String = ""
        Public Property ImageMso As String = ""
        Public Property Image As Integer = -1
        Public Property ImageList As ImageList
        Public Property ImageTransparentColor As Color = Color.Transparent
        Public Property Ribbons As ADXRibbons = ADXRibbons.msrOutlookExplorer
        Public Property Size As ADXRibbonXControlSize = ADXRibbonXControlSize.Regular
        Public Property SuperTip As String = ""
        Public Property ScreenTip As String = ""
        Public Property Description As String = ""
        Public Property KeyTip As String = ""
        Public Property InsertBeforeId As String = ""
        Public Property InsertBeforeIdMso As String = ""
        Public Property InsertAfterId As String = ""
        Public Property InsertAfterIdMso As String = ""
        Public Property Tag As Object
        Public Property ShowCaption As Boolean = True
        ''' <summary>Set by Invalidate; the ribbon reads the control's values again when it is True.</summary>
        Public Property IsInvalidated As Boolean

        Public Property Caption As String
            Get
                Return mstrCaption
            End Get
            Set(value As String)
                mstrCaption = If(value, "")
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return mblnVisible
            End Get
            Set(value As Boolean)
                mblnVisible = value
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return mblnEnabled
            End Get
            Set(value As Boolean)
                mblnEnabled = value
            End Set
        End Property
        Public ReadOnly Property Controls As ADXRibbonControlCollection
            Get
                Return mcolControls
            End Get
        End Property

        Public Sub Invalidate()
            IsInvalidated = True
        End Sub

        ''' <summary>What the ribbon shows for one property: the stored value, after the add-in's
        ''' PropertyChanging handler has had its say.</summary>
        Public Function GetRibbonValue(enType As ADXRibbonControlPropertyType, Optional objContext As Object = Nothing) As Object
            Dim objValue As Object
            Select Case enType
                Case ADXRibbonControlPropertyType.Caption : objValue = Caption
                Case ADXRibbonControlPropertyType.Enabled : objValue = Enabled
                Case ADXRibbonControlPropertyType.Visible : objValue = Visible
                Case Else : objValue = Nothing
            End Select
            Dim e As New ADXRibbonPropertyChangingEventArgs(enType, objContext, objValue)
            RaiseEvent PropertyChanging(Me, e)
            IsInvalidated = False
            Return e.Value
        End Function

        Friend Function MakeCall(objContext As Object) As IRibbonControl
            Return New RibbonControlCall(Id, Tag, objContext)
        End Function
    End Class

    Public Class ADXRibbonTab
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property Context As String = ""
    End Class

    Public Class ADXRibbonGroup
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property DialogLauncher As Object
        Public Property AutoScale As Boolean
    End Class

    Public Class ADXRibbonBox
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property BoxStyle As ADXRibbonXBoxStyle = ADXRibbonXBoxStyle.Horizontal
    End Class

    Public Class ADXRibbonSeparator
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonMenuSeparator
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonItem
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    ''' <summary>A button (or toggle button) on the ribbon; a click raises OnClick.</summary>
    Public Class ADXRibbonButton
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Event OnClick As ADXRibbonOnAction_EventHandler
        Public Property Pressed As Boolean
        Public Property ToggleButton As Boolean
        Public Property Style As ADXMsoButtonStyle

        ''' <summary>What Outlook's ribbon does when a person clicks the button.</summary>
        Public Sub PerformClick(Optional objContext As Object = Nothing)
            If ToggleButton Then Pressed = Not Pressed
            RaiseEvent OnClick(Me, MakeCall(objContext), Pressed)
        End Sub
    End Class

    Public Class ADXRibbonSplitButton
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Event OnClick As ADXRibbonOnAction_EventHandler
        Public Property Pressed As Boolean
        Public Property ToggleButton As Boolean
        Public Sub PerformClick(Optional objContext As Object = Nothing)
            If ToggleButton Then Pressed = Not Pressed
            RaiseEvent OnClick(Me, MakeCall(objContext), Pressed)
        End Sub
    End Class

    ''' <summary>A drop-down menu; a Dynamic one asks the add-in for its items through OnCreate.</summary>
    Public Class ADXRibbonMenu
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Event OnCreate As ADXRibbonCreateMenu_EventHandler
        Public Property Dynamic As Boolean
        Public Property ItemSize As ADXRibbonXControlSize

        ''' <summary>The items the menu shows when it opens: the fixed Controls, or for a Dynamic
        ''' menu those the add-in adds in OnCreate.</summary>
        Public Function OpenMenu(Optional objContext As Object = Nothing) As IList(Of Object)
            If Not Dynamic Then Return New List(Of Object)(Controls)
            Dim e As New ADXRibbonCreateMenuEventArgs(objContext)
            RaiseEvent OnCreate(Me, e)
            Return New List(Of Object)(e.Controls)
        End Function
    End Class

    Public Class ADXRibbonComboBox
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Event OnChange(sender As Object, control As IRibbonControl, text As String)
        Public ReadOnly Property Items As New ADXRibbonControlCollection
        Public Property Text As String = ""
        Public Property ListIndex As Integer = -1
        Public Sub ChangeText(strText As String, Optional objContext As Object = Nothing)
            Text = strText
            RaiseEvent OnChange(Me, MakeCall(objContext), strText)
        End Sub
    End Class

    Public Class ADXRibbonContextMenu
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public ReadOnly Property ContextMenuNames As New List(Of String)
    End Class

    ' ---- Backstage view (File tab) ----

    Public Class ADXBackstageView
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXBackstageTab
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public ReadOnly Property FirstColumn As New ADXRibbonControlCollection
        Public ReadOnly Property SecondColumn As New ADXRibbonControlCollection
        Public Property ColumnWidthPercent As Integer = 50
    End Class

    Public Class ADXBackstageGroup
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public ReadOnly Property TopItems As New ADXRibbonControlCollection
        Public ReadOnly Property BottomItems As New ADXRibbonControlCollection
        Public ReadOnly Property PrimaryItem As New ADXRibbonControlCollection
        Public Property HelperText As String = ""
    End Class

    ''' <summary>A button of a backstage group; a click raises OnClick(sender, control).</summary>
    Public Class ADXBackstageGroupButton
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Event OnClick As ADXRibbonOnActionNoPressed_EventHandler
        Public Property Style As ADXBackstageGroupButtonStyle
        Public Property IsDefinitive As Boolean
        Public Sub PerformClick(Optional objContext As Object = Nothing)
            RaiseEvent OnClick(Me, MakeCall(objContext))
        End Sub
    End Class

    Public Class ADXBackstageRegularButton
        Inherits ADXRibbonCustomControl
        Sub New()
        End Sub
        Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Event OnClick As ADXRibbonOnActionNoPressed_EventHandler
        Public Property Style As ADXBackstageGroupButtonStyle
        Public Sub PerformClick(Optional objContext As Object = Nothing)
            RaiseEvent OnClick(Me, MakeCall(objContext))
        End Sub
    End Class

End Namespace
