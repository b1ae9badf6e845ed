' A numeric text box built on ndTextBase that holds its value as a Double and shows it formatted.
' It has settings for thousands separators, decimal places, maximum length, negative input,
' rounding mode, barred characters, auto-tab keys and select-on-focus. The constructor attaches
' key, text and focus handlers to the events ndTextBase re-declares, after the implicit base
' constructor has run InitializeComponent. ndTextBind is the value entry point: setting it
' converts the value to Double and rewrites the displayed text.
Imports System.ComponentModel
Imports PriviZo.Windows.Controls.Utility

Partial Public Class ndTextn : Inherits ndTextBase

#Region "内部宣告"
    ''' <summary>
    ''' By default the value is 0, with at most 15 characters, no decimals and no separators, and
    ''' negatives allowed.
    ''' </summary>
    Private m_TextBind As Double = 0    ' 数字转换为栏位格式值
    Private m_CommaFg As Boolean = False    ' 千位符号
    Private m_DecCount As Integer = 0   ' 小数有几位
    Private m_SelMark As Boolean = True
    Private m_MaxLength As Integer = 15
    Private m_ReadOnly As ReadOnlyType = ReadOnlyType.Normal
    Private m_AutoTab As AutoTabType = AutoTabType.EnterUpDown
    Private m_OriginalStart As Integer = 0
    Private m_ShowZero As Boolean = True
    Dim m_Minus As Boolean = True
    Dim m_KeysFunType As NotKeyInCodeEnum = NotKeyInCodeEnum.None
    Dim m_RoundMode As RoundModeEnum = RoundModeEnum.None
#End Region

    ''' <summary>
    ''' Visual Basic calls MyBase.New() implicitly before these lines, so ndTextBase's wiring is
    ''' already in place. KeyPress and the other names here resolve to ndTextBase's Shadows events,
    ''' not the control's own.
    ''' </summary>
    Public Sub New()
        AddHandler KeyPress, AddressOf nText_KeyPress
        AddHandler TextChanged, AddressOf nText_TextChanged
        AddHandler GotFocus, AddressOf nText_GotFocus
        AddHandler LostFocus, AddressOf nText_LostFocus
        AddHandler KeyDown, AddressOf nText_KeyDown
    End Sub

#Region "Property(PriviZo属性)"

    ''' <summary>
    ''' Reports whether a zero value is displayed; m_ShowZero starts True.
    ''' </summary>
    <Category("PriviZo 属性"), DefaultValue(True), Description("当数值为0时，是否要显示。")>
    ReadOnly Property ndShowZore As Boolean
        Get
            Return m_ShowZero
        End Get
    End Property

    ''' <summary>
    ''' 该数值是否可以输入负数。
    ''' </summary>
    <Description("该数值是否可以输入负数。"), Category("PriviZo 属性"), DefaultValue(True)>
    WriteOnly Property ndMinus As Boolean
        Set(value As Boolean)
            m_Minus = value
        End Set
    End Property

    ''' <summary>
    ''' 设定与取得进位方式。
    ''' </summary>
    <Description("设定与取得进位方式。"), Category("PriviZo 属性"), DefaultValue(GetType(RoundModeEnum), "None")>
    WriteOnly Property ndRoundMode As RoundModeEnum
        Set(value As RoundModeEnum)
            m_RoundMode = value
        End Set
    End Property

    ''' <summary>
    ''' 不可以输入的字符
    ''' </summary>
    <Description("不可以输入的字符"), Category("PriviZo 属性"), DefaultValue(GetType(NotKeyInCodeEnum), "None")>
    WriteOnly Property ndKeysFunType As NotKeyInCodeEnum
        Set(value As NotKeyInCodeEnum)
            m_KeysFunType = value
        End Set
    End Property

    Public Enum NotKeyInCodeEnum
        None = 0
        DotNot = 1
    End Enum
    Public Enum RoundModeEnum
        None = 0
        [Round]
        Round_Ceiling
        Round_Floor
    End Enum

#End Region

#Region "ReadOnly Property"
    Public Enum ReadOnlyType
        Normal
        [ReadOnly]
        Disabled
    End Enum
    ''' <summary>
    ''' Reports the edit mode held in m_ReadOnly, which is Normal by default.
    ''' </summary>
    ReadOnly Property ndReadOnly As ReadOnlyType
        Get
            Return m_ReadOnly
        End Get
    End Property
#End Region

    ''' <summary>
    ''' 是否要添加千位符号
    ''' </summary>
    ''' <value>True/False</value>
    ''' <returns>True/False</returns>
    ''' <remarks>需重新设置各栏位TextBind属性值</remarks>
    <Category("PriviZo 属性"), DefaultValue(False), Description("千位符号。")>
    WriteOnly Property ndCommaFg As Boolean
        Set(ByVal Value As Boolean)
            m_CommaFg = Value
        End Set
    End Property

    ''' <summary>
    ''' 数值小数栏位位数
    ''' </summary>
    ''' <value>Int32</value>
    ''' <returns>Int32</returns>
    ''' <remarks>需重新设置各栏位TextBind属性值</remarks>
    <Category("PriviZo 属性"), DefaultValue(0), Description("小数位数。")>
    Property ndDecimalCount As Integer
        Get
            Return m_DecCount
        End Get
        Set(ByVal value As Integer)
            m_DecCount = value
        End Set
    End Property

    <Category("PriviZo 属性"), Description("取得焦点时是否选取全部内容")>
    WriteOnly Property ndSelMark As Boolean
        Set(value As Boolean)
            m_SelMark = value
        End Set
    End Property

    ''' <summary>
    ''' Members are bit sums of Enter 1, Up 2 and Down 4, e.g. EnterDown 5 = 1 + 4 and EnterUpDown 7
    ''' = 1 + 2 + 4. A value And a single key is therefore non-zero only when that key is included.
    ''' </summary>
    Public Enum AutoTabType
        Enter = 1
        Up = 2
        Down = 4
        EnterUp = 3
        EnterDown = 5
        UpDown = 6
        EnterUpDown = 7
    End Enum


    WriteOnly Property ndAutoTab As AutoTabType
        Set(ByVal value As AutoTabType)
            m_AutoTab = value
        End Set
    End Property

    ''' <summary>
    ''' 最大栏位长度
    ''' </summary>
    ''' <value>Int32</value>
    ''' <returns>Int32</returns>
    ''' <remarks>需重新设置各栏位TextBind属性值</remarks>
    WriteOnly Property ndMaxLength As Integer
        Set(ByVal Value As Integer)
            m_MaxLength = Value
        End Set
    End Property

    ''' <summary>
    ''' The number in the box; setting it shows it formatted.
    ''' </summary>
    Property ndTextBind As Object
        Get
            ' Returns the stored Double boxed as Object, so assigning the Integer 3 reads back as
            ' the Double 3.0.
            Return m_TextBind
        End Get
        Set(ByVal value As Object)
            ' CDbl accepts numeric types and numeric strings and throws InvalidCastException
            ' otherwise; Nothing becomes 0. The text is rebuilt from the converted number, so the
            ' display follows the stored value.
            m_TextBind = CDbl(value)
            m_TextBox.Text = FormatNumber(m_TextBind)
        End Set
    End Property


    ''' <summary>
    ''' Handles MyBase.MouseDown binds to ndTextBase's shadowing MouseDown event. It records the
    ''' caret position at the press, read from the inner TextBox through SelectionStart.
    ''' </summary>
    Private Sub nText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        m_OriginalStart = Me.SelectionStart

    End Sub

End Class
