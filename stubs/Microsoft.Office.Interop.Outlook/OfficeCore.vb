' Stand-in for the Office command-bar and ribbon types (Microsoft.Office.Core) that the Outlook
' callers use: CommandBars, CommandBar, CommandBarControl(s), CommandBarButton, IRibbonControl.
Namespace Microsoft.Office.Core

    Public Enum MsoControlType As Integer
        msoControlCustom = 0
        msoControlButton = 1
        msoControlEdit = 2
        msoControlDropdown = 3
        msoControlComboBox = 4
        msoControlPopup = 10
    End Enum

    Public Enum MsoTriState As Integer
        msoTrue = -1
        msoFalse = 0
        msoCTrue = 1
        msoTriStateToggle = -3
        msoTriStateMixed = -2
    End Enum

    ''' <summary>The control a ribbon callback is about: its id, tag and window (Explorer or Inspector).</summary>
    Public Interface IRibbonControl
        ReadOnly Property Id As String
        ReadOnly Property Tag As String
        ReadOnly Property Context As Object
    End Interface

    ''' <summary>A ribbon control as a host hands it to a callback.</summary>
    Public Class RibbonControl
        Implements IRibbonControl
        Public Sub New(strId As String, strTag As String, objContext As Object)
            m_Id = strId : m_Tag = strTag : m_Context = objContext
        End Sub
        Private ReadOnly m_Id, m_Tag As String
        Private ReadOnly m_Context As Object
        Public ReadOnly Property Id As String Implements IRibbonControl.Id
            Get
                Return m_Id
            End Get
        End Property
        Public ReadOnly Property Tag As String Implements IRibbonControl.Tag
            Get
                Return m_Tag
            End Get
        End Property
        Public ReadOnly Property Context As Object Implements IRibbonControl.Context
            Get
                Return m_Context
            End Get
        End Property
    End Class

    Public Class CommandBarControl
        Public Property Caption As String = ""
        Public Property Tag As String = ""
        Public Property Id As Integer
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True
        Public Property Type As MsoControlType = MsoControlType.msoControlButton
        Public Property TooltipText As String = ""
        Public Property BeginGroup As Boolean
        Friend Bar As CommandBar
        Public Event Click(Ctrl As CommandBarControl, ByRef CancelDefault As Boolean)

        Public Sub Execute()
            Dim blnCancel = False
            RaiseEvent Click(Me, blnCancel)
        End Sub

        Public Sub Delete(Optional Temporary As Object = Nothing)
            If Bar IsNot Nothing Then Bar.Controls.RemoveControl(Me)
        End Sub
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl
        Public Property Style As Integer
        Public Property FaceId As Integer
    End Class

    Public Class CommandBarControls
        Implements IEnumerable
        Private ReadOnly m_Bar As CommandBar
        Private ReadOnly m_List As New List(Of CommandBarControl)
        Friend Sub New(bar As CommandBar)
            m_Bar = bar
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As CommandBarControl
            Get
                If TypeOf Index Is String Then Return m_List.FirstOrDefault(Function(c) c.Caption = CStr(Index))
                Return m_List(CInt(Index) - 1)
            End Get
        End Property

        Public Function Add(Optional Type As Object = Nothing, Optional Id As Object = Nothing, Optional Parameter As Object = Nothing, Optional Before As Object = Nothing, Optional Temporary As Object = Nothing) As CommandBarControl
            Dim c As CommandBarControl = New CommandBarButton()
            If TypeOf Type Is MsoControlType OrElse TypeOf Type Is Integer Then c.Type = CType(CInt(Type), MsoControlType)
            If TypeOf Id Is Integer Then c.Id = CInt(Id)
            c.Bar = m_Bar
            m_List.Add(c)
            Return c
        End Function

        Friend Sub RemoveControl(c As CommandBarControl)
            m_List.Remove(c)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.ToList().GetEnumerator()
        End Function
    End Class

    Public Class CommandBar
        Public Sub New(strName As String)
            Name = strName
            Controls = New CommandBarControls(Me)
        End Sub
        Public Property Name As String
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True
        Public ReadOnly Property Controls As CommandBarControls

        Public Function FindControl(Optional Type As Object = Nothing, Optional Id As Object = Nothing, Optional Tag As Object = Nothing, Optional Visible As Object = Nothing, Optional Recursive As Object = Nothing) As CommandBarControl
            For Each c As CommandBarControl In Controls
                If TypeOf Id Is Integer AndAlso c.Id <> CInt(Id) Then Continue For
                If TypeOf Tag Is String AndAlso c.Tag <> CStr(Tag) Then Continue For
                Return c
            Next
            Return Nothing
        End Function

        Public Sub Delete()
        End Sub
    End Class

    ''' <summary>A window's command bars; the "Standard" and "Menu Bar" bars always exist.</summary>
    Public Class CommandBars
        Implements IEnumerable
        Private ReadOnly m_List As New List(Of CommandBar) From {New CommandBar("Menu Bar"), New CommandBar("Standard")}
        Public Event OnUpdate()
        Public ReadOnly ExecutedMso As New List(Of String)

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As CommandBar
            Get
                If TypeOf Index Is String Then
                    Dim b = m_List.FirstOrDefault(Function(c) String.Equals(c.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If b Is Nothing Then Throw New ArgumentException("No command bar named " & CStr(Index))
                    Return b
                End If
                Return m_List(CInt(Index) - 1)
            End Get
        End Property

        Public Function Add(Optional Name As Object = Nothing, Optional Position As Object = Nothing, Optional MenuBar As Object = Nothing, Optional Temporary As Object = Nothing) As CommandBar
            Dim b As New CommandBar(If(TypeOf Name Is String, CStr(Name), "Custom " & (m_List.Count + 1)))
            m_List.Add(b)
            Return b
        End Function

        Public Function FindControl(Optional Type As Object = Nothing, Optional Id As Object = Nothing, Optional Tag As Object = Nothing, Optional Visible As Object = Nothing) As CommandBarControl
            For Each b In m_List
                Dim c = b.FindControl(Type, Id, Tag, Visible)
                If c IsNot Nothing Then Return c
            Next
            Return Nothing
        End Function

        ''' <summary>Runs a built-in command by its idMso; the host records it (no Office UI here).</summary>
        Public Sub ExecuteMso(idMso As String)
            ExecutedMso.Add(idMso)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.ToList().GetEnumerator()
        End Function
    End Class
End Namespace
