' A PictureBox-based button that holds its look as settings the designer can edit: an image for
' each mouse state (leave, hover, pressed), text with its font, colour and alignment, a small icon
' with its alignment, and tooltip text, colour and font. Text keeps its own string and repaints
' only when that string changes. ndVisible records a flag and passes it on to Visible.
' CreateParams has the window created with the transparent extended style, so Windows paints the
' windows beneath it first.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing

''' <summary>
''' Makes Click the event the forms designer wires up when the control is double-clicked.
''' </summary>
<DefaultEvent("Click")>
Public Class ndButton
    Inherits PictureBox


    ''' <summary>
    ''' Image slots for each mouse state. The ndImage* properties below are auto-implemented and
    ''' keep their own hidden backing fields, so assigning one of those properties does not change
    ''' these fields, and the reverse.
    ''' </summary>
    Private m_imgMouseLeave As Image
    Private m_imgMouseHover As Image
    Private m_imgMouseDown As Image
    ''' <summary>
    ''' Storage for the Text property below, which reads and writes this field rather than the text
    ''' kept by the base control.
    ''' </summary>
    Private m_Text As String
    Private m_TextColor As Color
    Private m_TextAlign As ContentAlignment
    Private m_imgIcon As Image
    Private m_IconImageAlign As ContentAlignment
    Private m_IconHoldPlace As Boolean
    Private m_ShowMoreIcon As Boolean
    Private m_ToolTip As String
    Private m_ToolTipColor As Color
    Private m_ToolTipFont As Font
    Private m_ToolTipShowOnButton As Boolean
    Private m_imgBackImage As Image
    ''' <summary>
    ''' Separate from both ndAutoSize and the shadowed AutoSize, which are auto-implemented and keep
    ''' their own storage.
    ''' </summary>
    Private m_AutoSize As Boolean
    Private m_ToolTipControl As ToolTip

    ''' <summary>
    ''' 按钮文字
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Text As String
        Get
            Return m_Text
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing as equal to an empty string, so switching
            ' between those two causes no repaint. Any real change is stored and then Invalidate
            ' queues a repaint rather than drawing at once.
            If m_Text <> value Then
                m_Text = value
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' 背景图片的切割位置（Width1,Height1,Width2,Height2）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("背景图片的切割位置（Width1,Height1,Width2,Height2）")>
    Public Property ndSplit As String

    ''' <summary>
    ''' 鼠标离开后显示的图片
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("鼠标离开后显示的图片")>
    Public Property ndImageMouseLeave As Image

    ''' <summary>
    ''' 鼠标移到按钮上时显示的图片
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("鼠标移到按钮上时显示的图片")>
    Public Property ndImageMouseHover As Image

    ''' <summary>
    ''' 鼠标按下时显示的图片
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("鼠标按下时显示的图片")>
    Public Property ndImageMouseDown As Image

    ''' <summary>
    ''' 是否根据图片大小自动调整按钮大小
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("是否根据图片大小自动调整按钮大小")>
    <Browsable(True)>
    Public Property ndAutoSize As Boolean

    '覆盖AutoSize属性,使设计器显示AutoSize属性
    <Category("PriviZo 属性")>
    <Description("是否根据图片大小自动调整按钮大小")>
    <Browsable(True)>
    Public Shadows Property AutoSize As Boolean

    ''' <summary>
    ''' 按钮文字
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("按钮文字")>
    Public Property ndText As String

    ''' <summary>
    ''' 按钮文字字体
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("按钮文字字体")>
    <Browsable(True)>
    Public Property ndTextFont As Font

    ''' <summary>
    ''' 按钮文字颜色
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("按钮文字颜色")>
    Public Property ndTextColor As Color

    ''' <summary>
    ''' 按钮文字对齐方式
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("按钮文字对齐方式")>
    Public Property ndTextAlign As ContentAlignment

    ''' <summary>
    ''' 按钮上小图标的图片
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("按钮上小图标的图片")>
    Public Property ndIconImage As Image

    ''' <summary>
    ''' 按钮上小图标的对齐方式
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("按钮上小图标的对齐方式")>
    Public Property ndIconImageAlign As ContentAlignment

    '小图标是否占位置
    Public Property ndIconHoldPlace As Boolean

    ''' <summary>
    ''' 按下箭头时，显示下拉菜单
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ndIconMore As Boolean

    '按钮上的提示信息
    Public Property ndToolTip As String

    ''' <summary>
    ''' 显示在按钮上的提示文字颜色，仅在允许在按钮上显示提示文本的时候有效
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("显示在按钮上的提示文字颜色，仅在允许在按钮上显示提示文本的时候有效")>
    Public Property ndToolTipColor As Color

    ''' <summary>
    ''' 显示在按钮上的提示文字字体，仅在允许在按钮上显示提示文本的时候有效
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("PriviZo 属性")>
    <Description("显示在按钮上的提示文字字体，仅在允许在按钮上显示提示文本的时候有效")>
    <Browsable(True)>
    Public Property ndToolTipFont As Font

    ''' <summary>
    ''' 显示文字在按钮上
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ndShowToolTipOnButton As Boolean

    ''' <summary>
    ''' Whether the button shows.
    ''' </summary>
    <Category("PriviZo 属性")>
    Public Property ndVisible As Boolean
        Get
            ' Returns the last value assigned through this property, not Visible itself, so hiding
            ' the control by setting Visible directly leaves this reading True.
            Return m_ndVisible
        End Get
        Set(value As Boolean)
            m_ndVisible = value
            ' Assigning Visible after the flag keeps the two equal whenever the change comes
            ' through this property.
            Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Starts True to match a newly created control, which is visible by default.
    ''' </summary>
    Private m_ndVisible As Boolean = True

    '重绘背景
    Private Const WS_EX_TRANSPARENT = &H20
    ''' <summary>
    ''' Read when the window handle is created, so the extra style applies only to handles created
    ''' after that point and does not change a window that already exists.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Or adds the transparent bit to the extended styles the base class already set,
            ' rather than replacing them.
            cp.ExStyle = cp.ExStyle Or WS_EX_TRANSPARENT
            Return cp
        End Get
    End Property


End Class
