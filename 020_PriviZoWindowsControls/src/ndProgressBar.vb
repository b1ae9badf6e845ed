' A self-drawn progress bar that keeps a Long value inside a Minimum..Maximum range. It also
' exposes colours, a status text with its alignment, and switches for automatic percentage text
' and its centring. Every setter stores its field and calls Refresh, so each change repaints at
' once. Value clamps whatever it is given. Maximum and Minimum push the opposite bound along when
' they cross it, then send any out-of-range value back through Value, so ValueChanged can also
' fire from those setters.
Imports System.ComponentModel

<DefaultEvent("ValueChanged")> _
Partial Public Class ndProgressBar
    Inherits Control

#Region "Variables"

    Private components As Container = Nothing
    ''' <summary>
    ''' Value stays within Minimum and Maximum. The starting range is 0 to 100.
    ''' </summary>
    Private mValue As Long = 0
    ''' <summary>
    ''' The DefaultValue(100) and DefaultValue(0) attributes on Maximum and Minimum must match these
    ''' initialisers, because the designer compares a property against its attribute to decide
    ''' whether to write it into form code.
    ''' </summary>
    Private mMaxValue As Long = 100
    Private mMinValue As Long = 0
    Private mStateText As String = String.Empty
    Private mStateTextTextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Private mAutoProgressText As Boolean = True
    Private mAutoProgressCenter As Boolean = True
    ''' <summary>
    ''' Matches the DefaultValue on ProgressColor, just as the background colour below matches the
    ''' attribute on BackgroundColor.
    ''' </summary>
    Private mProgressColor As Color = Color.FromArgb(0, 211, 40)
    Private mHighlightColor As Color = Color.White
    Private mBackgroundColor As Color = Color.FromArgb(201, 201, 201)

#End Region

#Region "Constructed"

    Public Sub New()

        Me.InitializeComponent()

        ' UserPaint with AllPaintingInWmPaint and DoubleBuffer does all the drawing in one pass
        ' into an off-screen buffer, so frequent Refresh calls don't flicker. ResizeRedraw
        ' repaints the whole control on every resize.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.Selectable, True)
        ' Must be set before BackColor is assigned Transparent below, because setting a
        ' transparent BackColor without this style throws ArgumentException.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

        Me.BackColor = Color.Transparent

    End Sub

#End Region

#Region "Public properties"

    <Category("ProgressBar")> _
    <Description("当前进度值.")> _
    <DefaultValue(0)> _
    public Property  Value() As Long
        Get
            Return Me.mValue
        End Get
        Set(ByVal value As Long)
            ' Clamps into range. With 0..100, 150 gives Min(Max(150,0),100) = 100 and -5 gives 0.
            ' Refresh repaints synchronously, and ValueChanged is raised on every assignment, even
            ' when the stored value stays the same.
            Me.mValue = Math.Min(Math.Max(value, Me.mMinValue), Me.mMaxValue)
            Me.Refresh()
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Set
    End Property
    <Category("ProgressBar")> _
    <Description("最大值.")> _
    <DefaultValue(100)> _
    public Property  Maximum() As Long
        Get
            Return Me.mMaxValue
        End Get
        Set(ByVal value As Long)
            ' Example: Minimum 20, Value 50. Setting Maximum to 10 pulls Minimum down to 10 and
            ' raises MaxChanged while Value is still 50. It then assigns 10 through Value, which
            ' clamps, repaints and raises ValueChanged.
            Me.mMaxValue = value
            If Me.mMinValue > value Then Me.mMinValue = value
            RaiseEvent MaxChanged(Me, EventArgs.Empty)
            ' Only one repaint happens either way: the Value setter refreshes by itself, so the
            ' Else branch covers only the case where Value already fits.
            If Me.mValue > value Then Me.Value = value Else Me.Refresh()
        End Set
    End Property
    <Category("ProgressBar")> _
    <Description("最小值.")> _
    <DefaultValue(0)> _
    public Property  Minimum() As Long
        Get
            Return Me.mMinValue
        End Get
        Set(ByVal value As Long)
            ' Mirrors Maximum: a larger Minimum drags Maximum up, and MinChanged fires before
            ' Value is raised to the new floor.
            Me.mMinValue = value
            If Me.mMaxValue < value Then Me.mMaxValue = value
            RaiseEvent MinChanged(Me, EventArgs.Empty)
            If Me.mValue < value Then Me.Value = value Else Me.Refresh()
        End Set
    End Property
    <Category("ProgressBar")> _
    <Description("状态信息.")> _
    <DefaultValue(0)> _
    Public Property StateText() As String
        Get
            Return Me.mStateText
        End Get
        Set(ByVal value As String)
            Me.mStateText = value
            Me.Refresh()
        End Set
    End Property
    <Category("ProgressBar")> _
    <Description("状态信息文本对齐方式")> _
    <DefaultValue(GetType(ContentAlignment), "MiddleCenter")> _
    public Property StateTextTextAlign() as ContentAlignment
        Get
            Return Me.mStateTextTextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            Me.mStateTextTextAlign = value
            Me.Refresh()
        End Set
    End Property
    <Category("ProgressBar")> _
    <Description("是否自动显示当前进度百分比")> _
    <DefaultValue(True)> _
    <Browsable(true)> _
    public Property AutoProgressText() as Boolean
        Get
            Return Me.mAutoProgressText
        End Get
        Set(value as Boolean)
            Me.mAutoProgressText=value
            Me.Refresh()
        End Set
    End Property
    <Category("ProgressBar")> _
    <Description("显示的文字是否显示在进度中间，而不是整个进度条中间")> _
    <DefaultValue(True)> _
    <Browsable(true)> _
    public Property AutoProgressCenter() as Boolean
        Get
            Return Me.mAutoProgressCenter
        End Get
        Set(value as Boolean)
            Me.mAutoProgressCenter=value
            Me.Refresh()
        End Set
    End Property
    <Category("ProgressBar")> _
    <Description("The color for the progress bar." & _
      "210, 000, 000 = Red" & vbLf & _
      "210, 202, 000 = Yellow" & vbLf & _
      "000, 163, 211 = Blue" & vbLf & _
      "000, 211, 040 = Green" & vbLf)> _
 <DefaultValue(GetType(Color), "0, 211, 40")> _
    Public Property ProgressColor() As Color
        Get
            Return Me.mProgressColor
        End Get
        Set(ByVal value As Color)
            Me.mProgressColor = value
            Me.Refresh()
        End Set
    End Property
    <Category("ProgressBar")> _
    <Description("The color of the highlights.")> _
    <DefaultValue(GetType(Color), "White")> _
   Public Property HighlightColor() As Color
        Get
            Return Me.mHighlightColor
        End Get
        Set(ByVal value As Color)
            Me.mHighlightColor = value
            Me.Refresh()
        End Set
    End Property
    <Category("ProgressBar")> _
    <Description("The color of the background.")> _
    <DefaultValue(GetType(Color), "201,201,201")> _
    Public Property BackgroundColor() As Color
        Get
            Return Me.mBackgroundColor
        End Get
        Set(ByVal value As Color)
            Me.mBackgroundColor = value
            Me.Refresh()
        End Set
    End Property

#End Region

#Region "Events"

    ''' <summary>
    ''' ValueChanged fires from the Value setter, including when Maximum or Minimum push Value.
    ''' MinChanged and MaxChanged fire on every assignment to their property, before Value is
    ''' adjusted.
    ''' </summary>
    Public Event ValueChanged As ValueChangedHandler
    Public Event MinChanged As MinChangedHandler
    Public Event MaxChanged As MaxChangedHandler

#End Region

End Class
