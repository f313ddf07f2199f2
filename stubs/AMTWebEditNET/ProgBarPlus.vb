' Stand-in for the ProgBarPlus progress bar and its cBlendItems/cFocalPoints settings of
' AMTWebEditNET and ZenneRix (this one file is built into both; the project's root namespace
' names it). Draws the value as a bar, or a running block while CylonRun is on.
Imports System.Drawing.Drawing2D

''' <summary>Colours and positions (0..1) of a colour blend.</summary>
Public Class cBlendItems
    Public Property iColor As Color() = {Color.White, Color.Blue}
    Public Property iPoint As Single() = {0.0F, 1.0F}
    Public Sub New()
    End Sub
    Public Sub New(ByVal colors As Color(), ByVal points As Single())
        iColor = colors : iPoint = points
    End Sub
End Class

''' <summary>Centre and focus scales of a radial fill.</summary>
Public Class cFocalPoints
    Public Property CenterPoint As PointF = New PointF(0.5F, 0.5F)
    Public Property FocusScales As PointF = New PointF(0, 0)
    Public Sub New()
    End Sub
    Public Sub New(ByVal c As PointF, ByVal f As PointF)
        CenterPoint = c : FocusScales = f
    End Sub
End Class

Public Class ProgBarPlus
    Inherits Control

    Public Enum eBarType
        Bar = 0
        Solid = Bar
        eLineSolid = Bar
        Linear = 1
        Cylon = 2
        barTypeCylon = Cylon
        Cylon1 = Cylon
        Cylon_Ball = Cylon
        Indeterminate = 3
        Wait = Indeterminate
        Shapes = 4
        eShape = Shapes
        eRectangle = 5
    End Enum

    Public Enum eBarStyle
        Solid = 0
        SolidAlternative = Solid
        Lines = 1
        Linear = 2
        Gradient = Linear
        eGradient = Linear
        eGradientL2R = Linear
        HorizontalGradient = Linear
        LinearHorizontalInverse = 3
        VerticalBidirectional = 4
        ColorBlend = 5
        BlendLinear = ColorBlend
        TwoColorBlend = ColorBlend
        TriColorBlend = ColorBlend
        Blend_Reflected = 6
        ReflectX = Blend_Reflected
        Texture = 7
        Cylon = 8
        Fill_Cylon = Cylon
        barStyleCylonPlus3 = Cylon
    End Enum

    ''' <summary>Corner radii of the bar's border.</summary>
    Public Class CornersProperty
        Private ReadOnly owner As ProgBarPlus
        Private sUL, sUR, sLL, sLR As Short
        Friend Sub New(ByVal o As ProgBarPlus)
            owner = o
        End Sub
        Public Property All As Short
            Get
                Return If(sUL = sUR AndAlso sUL = sLL AndAlso sUL = sLR, sUL, CShort(-1))
            End Get
            Set(v As Short)
                sUL = v : sUR = v : sLL = v : sLR = v : owner.Invalidate()
            End Set
        End Property
        Public Property UpperLeft As Short
            Get
                Return sUL
            End Get
            Set(v As Short)
                sUL = v : owner.Invalidate()
            End Set
        End Property
        Public Property UpperRight As Short
            Get
                Return sUR
            End Get
            Set(v As Short)
                sUR = v : owner.Invalidate()
            End Set
        End Property
        Public Property LowerLeft As Short
            Get
                Return sLL
            End Get
            Set(v As Short)
                sLL = v : owner.Invalidate()
            End Set
        End Property
        Public Property LowerRight As Short
            Get
                Return sLR
            End Get
            Set(v As Short)
                sLR = v : owner.Invalidate()
            End Set
        End Property
    End Class

    Private intValue As Integer
    Private intMin As Integer
    Private intMax As Integer = 100
    Private blnCylonRun As Boolean
    Private sngCylonPos As Single
    Private ReadOnly tmr As New Timer With {.Interval = 30}

    Public ReadOnly Property Corners As CornersProperty
    Public Property BarType As eBarType = eBarType.Bar
    Public Property BarStyleFill As eBarStyle = eBarStyle.Solid
    Public Property BarStyleLinear As LinearGradientMode = LinearGradientMode.Horizontal
    Public Property BarStyleTexture As Image
    Public Property BarStyleHatch As HatchStyle = HatchStyle.Percent50
    Public Property BarColorSolid As Color = Color.Blue
    Public Property BarColorSolidB As Color = Color.White
    Public Property BarColorBlend As cBlendItems = New cBlendItems
    Public Property FocalPoints As cFocalPoints = New cFocalPoints
    Public Property BarLengthValue As Short = 25
    Public Property BarPadding As Padding
    Public Property BorderWidth As Short = 1
    Public Property BorderColor As Color = Color.Gray
    Public Property ShapeTextFont As Font = New Font("Arial", 10)
    Public Property ShapeText As String = ""
    Public Property CylonInterval As Short = 1
    Public Property CylonMove As Single = 2
    Public Property TextShow As Boolean

    Public Sub New()
        Corners = New CornersProperty(Me)
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        AddHandler tmr.Tick, AddressOf Tick
    End Sub

    Public Property Minimum As Integer
        Get
            Return intMin
        End Get
        Set(v As Integer)
            intMin = v : If intValue < v Then intValue = v
            Invalidate()
        End Set
    End Property

    Public Property Maximum As Integer
        Get
            Return intMax
        End Get
        Set(v As Integer)
            intMax = v : If intValue > v Then intValue = v
            Invalidate()
        End Set
    End Property

    ''' <summary>Position between Minimum and Maximum; outside values are an error like a
    ''' ProgressBar's.</summary>
    Public Property Value As Integer
        Get
            Return intValue
        End Get
        Set(v As Integer)
            If v < intMin OrElse v > intMax Then Throw New ArgumentOutOfRangeException("Value", v, "Value must lie between Minimum and Maximum.")
            intValue = v
            Invalidate()
        End Set
    End Property

    ''' <summary>While on, a block runs to and fro (for work of unknown length).</summary>
    Public Property CylonRun As Boolean
        Get
            Return blnCylonRun
        End Get
        Set(v As Boolean)
            blnCylonRun = v
            tmr.Interval = Math.Max(10, 15 * Math.Max(1, CInt(CylonInterval)))
            tmr.Enabled = v AndAlso Not DesignMode
            Invalidate()
        End Set
    End Property

    Public Sub Increment(ByVal n As Integer)
        Value = Math.Min(intMax, Math.Max(intMin, intValue + n))
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        If Not Visible Then Exit Sub
        sngCylonPos += CylonMove
        If sngCylonPos > Width + BarLengthValue Then sngCylonPos = -BarLengthValue
        Invalidate()
    End Sub

    Private Function FillBrush(ByVal rc As Rectangle) As Brush
        If rc.Width <= 0 OrElse rc.Height <= 0 Then Return New SolidBrush(BarColorSolid)
        Select Case BarStyleFill
            Case eBarStyle.Linear, eBarStyle.LinearHorizontalInverse, eBarStyle.VerticalBidirectional
                Return New LinearGradientBrush(rc, BarColorSolid, BarColorSolidB, BarStyleLinear)
            Case eBarStyle.ColorBlend, eBarStyle.Blend_Reflected
                Dim b As New LinearGradientBrush(rc, BarColorSolid, BarColorSolidB, BarStyleLinear)
                If BarColorBlend IsNot Nothing AndAlso BarColorBlend.iColor.Length >= 2 AndAlso BarColorBlend.iColor.Length = BarColorBlend.iPoint.Length Then
                    b.InterpolationColors = New ColorBlend With {.Colors = BarColorBlend.iColor, .Positions = BarColorBlend.iPoint}
                End If
                Return b
            Case eBarStyle.Lines
                Return New HatchBrush(BarStyleHatch, BarColorSolid, BarColorSolidB)
            Case eBarStyle.Texture
                If BarStyleTexture IsNot Nothing Then Return New TextureBrush(BarStyleTexture)
        End Select
        Return New SolidBrush(BarColorSolid)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        g.Clear(BackColor)
        Dim inner As New Rectangle(BarPadding.Left + BorderWidth, BarPadding.Top + BorderWidth,
                                   Width - BarPadding.Horizontal - 2 * BorderWidth, Height - BarPadding.Vertical - 2 * BorderWidth)
        Dim bar As Rectangle
        If blnCylonRun OrElse BarType = eBarType.Indeterminate OrElse BarType = eBarType.Cylon Then
            bar = New Rectangle(inner.Left + CInt(sngCylonPos), inner.Top, BarLengthValue, inner.Height)
            bar.Intersect(inner)
        Else
            Dim dbl As Double = If(intMax > intMin, (intValue - intMin) / (intMax - intMin), 0)
            bar = New Rectangle(inner.Left, inner.Top, CInt(inner.Width * dbl), inner.Height)
        End If
        If bar.Width > 0 AndAlso bar.Height > 0 Then
            Using b As Brush = FillBrush(bar)
                g.FillRectangle(b, bar)
            End Using
        End If
        If ShapeText <> "" Then
            TextRenderer.DrawText(g, ShapeText, ShapeTextFont, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        ElseIf TextShow Then
            TextRenderer.DrawText(g, CInt(100.0 * (intValue - intMin) / Math.Max(1, intMax - intMin)) & "%", Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End If
        If BorderWidth > 0 Then
            Using p As New Pen(BorderColor, BorderWidth)
                g.DrawRectangle(p, BorderWidth \ 2, BorderWidth \ 2, Width - BorderWidth, Height - BorderWidth)
            End Using
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then tmr.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
