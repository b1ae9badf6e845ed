' Wraps an inner TextBox, m_TextBox, in a container control and re-exposes its text, selection,
' editing methods and events under the container's own names. Forwarding properties read or write
' m_TextBox directly, while several Shadows auto-properties keep separate values on this class. On
' top of that surface it adds designer settings for up to three custom buttons, two border
' colours, a more-content button and read-only button hiding, plus the ndButtonClick and
' ndButtonMoreClick events. InitializeComponent runs first in the constructor, before any handler
' is attached.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Partial Public Class ndTextBase

    ''' <summary>
    ''' Handlers for GotFocus, Validated, Validating and VisibleChanged go on MyBase events because
    ''' this class declares Shadows events with those names. The plain names would refer to the
    ''' shadowing events, not the control's own notifications.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler Me.Resize, AddressOf ndTextBase_Resize
        AddHandler MyBase.GotFocus, AddressOf ndTextBase_GotFocus
        AddHandler MyBase.Validated, AddressOf m_TextBox_Validated
        AddHandler MyBase.Validating, AddressOf m_TextBox_Validating
        AddHandler MyBase.VisibleChanged, AddressOf ndTextBase_VisibleChanged
    End Sub

#Region "internal Property(缩小TextBox显示范围)"
    Dim m_Graphics As Graphics
    Dim m_SideWidth As Integer = 4

    Overrides Property ContextMenu As ContextMenu
        Get
            Return MyBase.ContextMenu
        End Get
        Set(value As ContextMenu)
            MyBase.ContextMenu = value
        End Set
    End Property
#End Region

#Region "Property(PriviZo属性)"

#Region "Button设定"
    ''' <summary>
    ''' The custom buttons are numbered 1 to 3, with 0 meaning none; ndButtonDateFun stores one of
    ''' these values to name the date-window button.
    ''' </summary>
    Public Enum ndButtonDateFunEnum
        None = 0
        Button1 = 1
        Button2 = 2
        Button3 = 3
    End Enum

    ''' <summary>
    ''' Border colours start as RoyalBlue outside and Orange inside, matching the DefaultValue
    ''' attributes below. Read-only button hiding starts on, and the more-content button starts off.
    ''' </summary>
    Dim m_ndBRColor1 As Color = Color.RoyalBlue, m_ndBRColor2 As Color = Color.Orange
    Dim m_ndButtonImg1 As Image, m_ndButtonImg2 As Image, m_ndButtonImg3 As Image
    Dim m_ndButton1 As Boolean, m_ndButton2 As Boolean, m_ndButton3 As Boolean
    Dim m_ndClickButton As String
    Dim m_ndButtonDateFun As ndButtonDateFunEnum
    Dim m_ndButtonMore As Boolean = False
    Dim m_ndReadOnlyHideButton As Boolean = True

    ''' <summary>
    ''' 是否使用自订按钮一，预设为日期按钮。
    ''' </summary>
    <Description("是否使用自订按钮一，预设为日期按钮。"), Category("PriviZo 属性"), DefaultValue(False)>
    Property ndButton1 As Boolean


    ''' <summary>
    ''' 是否使用自订按钮二，预设为F10单选按钮。
    ''' </summary>
    <Description("是否使用自订按钮二，预设为F10单选按钮。"), Category("PriviZo 属性"), DefaultValue(False)>
    Property ndButton2 As Boolean

    ''' <summary>
    ''' 是否使用自订按钮三，预设为F10多选按钮。
    ''' </summary>
    <Description("是否使用自订按钮三，预设为F10多选按钮。"), Category("PriviZo 属性"), DefaultValue(False)>
    Property ndButton3 As Boolean

    ''' <summary>
    ''' 传回是哪一个Button触发Click事件(button1,button2,button3)。
    ''' </summary>
    <Description("传回是哪一个Button触发Click事件(button1,button2,button3)。"), Category("PriviZo 属性"), DefaultValue("")>
    ReadOnly Property ndClickButton As String
        Get
            ' The field has no initializer, so this returns Nothing rather than an empty string
            ' until it is assigned.
            Return m_ndClickButton
        End Get
    End Property

    ''' <summary>
    ''' 当内容大於可显示范围时，是否显示<更多内容>按钮，预设为不显示。
    ''' </summary>
    <Description("当内容大於可显示范围时，是否显示<更多内容>按钮，预设为不显示。"), Category("PriviZo 属性"), DefaultValue(False)>
    Property ndButtonMore As Boolean

    ''' <summary>
    ''' 设定哪一个Button要处理呼叫日期视窗。
    ''' </summary>
    <Description("设定哪一个Button要处理呼叫日期视窗。"), Category("PriviZo 属性"), DefaultValue(GetType(ndButtonDateFunEnum), "None")>
    WriteOnly Property ndButtonDateFun As ndButtonDateFunEnum
        Set(value As ndButtonDateFunEnum)
            m_ndButtonDateFun = value
        End Set
    End Property

    ''' <summary>
    ''' 边框(外)颜色。
    ''' </summary>
    <Description("边框(外)颜色。"), Category("PriviZo 属性"), DefaultValue(GetType(Color), "RoyalBlue")>
    WriteOnly Property ndBRColor1 As Color
        Set(value As Color)
            m_ndBRColor1 = value
        End Set
    End Property
    ''' <summary>
    ''' 边框(内)颜色。
    ''' </summary>
    <Description("边框(内)颜色。"), Category("PriviZo 属性"), DefaultValue(GetType(Color), "Orange")>
    WriteOnly Property ndBRColor2 As Color
        Set(value As Color)
            m_ndBRColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' 自订按钮一的图片。
    ''' </summary>
    <Description("自订按钮一的图片。"), Category("PriviZo 属性")>
    Property ndButtonImg1 As Image

    ''' <summary>
    ''' 自订按钮二的图片。
    ''' </summary>
    <Description("自订按钮二的图片。"), Category("PriviZo 属性")>
    Property ndButtonImg2 As Image

    ''' <summary>
    ''' 自订按钮三的图片。
    ''' </summary>
    <Description("自订按钮三的图片。"), Category("PriviZo 属性")>
    Property ndButtonImg3 As Image

    ''' <summary>
    ''' 当唯读状态时，是否自动隐藏Button。
    ''' </summary>
    <Description("当唯读状态时，是否自动隐藏Button。"), Category("PriviZo 属性"), Browsable(True)>
    WriteOnly Property ndReadOnlyHideButton As Boolean
        Set(value As Boolean)
            m_ndReadOnlyHideButton = value
        End Set
    End Property
#End Region
#End Region

#Region "Property(与TextBox对应)"
    Dim m_ndBorderStyle As ndBorderStyle = ndBorderStyle.FixedSingle

    ''' <summary>
    ''' Shadows auto-properties like this one keep their own value on this class. Code holding the
    ''' control as its base type still reads and writes the base member instead.
    ''' </summary>
    <DefaultValue(False), Category("Behavior")>
    Shadows Property AutoSize As Boolean

    <DefaultValue(2), Category("Appearance")>
    Shadows Property BorderStyle As ndBorderStyle

    Overrides ReadOnly Property Focused As Boolean

    ReadOnly Property TextBoxHandle As IntPtr

    ReadOnly Property Lines As String()

    <Description("控制编辑控制项的文字是否可以扩展成ㄧ行以上。"), DefaultValue(False), Category("Behavior")>
    Shadows Property Multiline As Boolean

    ''' <summary>
    ''' The default NullChar shows characters as typed; any other value makes the inner TextBox mask
    ''' input with that character.
    ''' </summary>
    <DefaultValue(ControlChars.NullChar), Category("Behavior")>
    WriteOnly Property PasswordChar As Char
        Set(Value As Char)
            m_TextBox.PasswordChar = Value
        End Set
    End Property
    <DefaultValue(False), Category("Behavior")>
    Shadows Property [ReadOnly] As Boolean

    <DefaultValue(System.Windows.Forms.ScrollBars.None), Category("Appearance")>
    WriteOnly Property ScrollBars As ScrollBars
        Set(Value As ScrollBars)
            m_TextBox.ScrollBars = Value
        End Set
    End Property
    ''' <summary>
    ''' The selection members are hidden from the grid and never serialized. They act on the inner
    ''' TextBox at run time, and only SelectionStart can be read back.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    WriteOnly Property SelectedText As String
        Set(Value As String)
            m_TextBox.SelectedText = Value
        End Set
    End Property
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    WriteOnly Property SelectionLength As Integer
        Set(Value As Integer)
            m_TextBox.SelectionLength = Value
        End Set
    End Property
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Property SelectionStart As Integer
        Get
            Return m_TextBox.SelectionStart
        End Get
        Set(Value As Integer)
            m_TextBox.SelectionStart = Value
        End Set
    End Property
    <DefaultValue(""), Description("和控制项关联的使用者定义资料。"), Category("Data")>
    Shadows Property Tag As Object

    ''' <summary>
    ''' Text is redirected to the inner TextBox and serialized as Visible. Designer-set text
    ''' therefore lands in m_TextBox, and a read returns what was typed there, not the container's
    ''' own Text.
    ''' </summary>
    <Browsable(True), Description("控制项中包含的文字。"), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Overrides Property Text As String
        Get
            Return m_TextBox.Text
        End Get
        Set(Value As String)
            m_TextBox.Text = Value
        End Set
    End Property
    <DefaultValue(HorizontalAlignment.Left), Description("表示如何对齐编辑控制项的文字。"), Category("Appearance")>
    WriteOnly Property TextAlign As HorizontalAlignment
        Set(Value As HorizontalAlignment)
            m_TextBox.TextAlign = Value
        End Set
    End Property
    <Browsable(False)>
    ReadOnly Property TextLength As Integer

    <DefaultValue(True), Description("表示多行编辑控制项是否自动换行。"), Category("Behavior")>
    WriteOnly Property WordWrap As Boolean
        Set(Value As Boolean)
            m_TextBox.WordWrap = Value
        End Set
    End Property
    ''' <summary>
    ''' The editing methods delegate straight to the inner TextBox, so undo history and selection
    ''' belong to it.
    ''' </summary>
    Public Sub Clear()
        m_TextBox.Clear()
    End Sub
    Public Sub ClearUndo()
        m_TextBox.ClearUndo()
    End Sub
    Public Sub ScrollToCaret()
        m_TextBox.ScrollToCaret()
    End Sub
    Public Sub SelectAll()
        m_TextBox.SelectAll()
    End Sub
    Public Sub Undo()
        m_TextBox.Undo()
    End Sub
    ''' <summary>
    ''' The first three members share numbers with WinForms BorderStyle (None 0, FixedSingle 1,
    ''' Fixed3D 2), so those convert by cast. FixedLine 3 has no counterpart there.
    ''' </summary>
    Public Enum ndBorderStyle
        None = 0
        FixedSingle = 1
        Fixed3D = 2
        FixedLine = 3
    End Enum
#End Region

#Region "Event(与TextBox对应)"
    ''' <summary>
    ''' Shadows events hide the same-named base events, so subscribers holding an ndTextBase
    ''' reference get these versions. They fire only when this class raises them; ndButtonClick and
    ''' ndButtonMoreClick are new events for the custom and more-content buttons.
    ''' </summary>
    Public Shadows Event GotFocus(sender As Object, e As EventArgs)
    Public Shadows Event KeyDown(sender As Object, e As KeyEventArgs)
    Public Shadows Event KeyPress(sender As Object, e As KeyPressEventArgs)
    Public Shadows Event KeyUp(sender As Object, e As KeyEventArgs)
    Public Shadows Event LostFocus(sender As Object, e As EventArgs)
    Public Shadows Event MouseDown(sender As Object, e As MouseEventArgs)
    Public Shadows Event TextChanged(sender As Object, e As EventArgs)
    Public Shadows Event Validated(sender As Object, e As EventArgs)
    Public Shadows Event Validating(sender As Object, e As CancelEventArgs)
    Public Shadows Event VisibleChanged(sender As Object, e As EventArgs)
    Public Shadows Event DoubleClick(sender As Object, e As EventArgs)
    Public Event ndButtonClick(sender As Object, e As EventArgs)
    Public Event ndButtonMoreClick(sender As Object, e As EventArgs)

#End Region

End Class
