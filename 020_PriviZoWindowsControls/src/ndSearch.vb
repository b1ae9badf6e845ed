' Composite search box made of a text box, an icon button and a clear button. It re-declares
' Enabled, Text and the text and key events so the composite exposes them itself. It puts a tip
' text into an empty box, and it stores a delay and a switch for Timer1.
Imports ndFunctions

''' <summary>
''' SearchText有值的时候，SearchTipText不显示
''' SearchText=Nothing&SearchTipText有值的时候，文本框为空+TipText设置的文本
''' </summary>
<System.ComponentModel.DefaultEvent("TextChangedByTimer")> Partial Public Class ndSearch
#Region "成员"
    Public Event SearchTypeClick(ByVal sender As System.Object, ByVal e As searchtype)
    Public Event TextChangedByTimer(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Shadows hides the UserControl events of the same names, so handlers attached through an
    ''' ndSearch reference get these events, and these fire only when this class raises them.
    ''' </summary>
    Public Shadows Event TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Shadows Event KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Shadows Event KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    Public Shadows Event KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
#End Region '成员

#Region "属性"
    ''' <summary>
    ''' Set True when SearchTipText writes the tip into the box, marking that the current text is
    ''' the tip.
    ''' </summary>
    Private m_blnOnChangeTipText As Boolean

    Private m_TimerInterval As Double

    ''' <summary>
    ''' Pushes the state to each child control before the base; the getter reports only the base
    ''' value.
    ''' </summary>
    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal sa As Boolean)
            Me.txtSearch.Enabled = sa
            Me.IconButton.Enabled = sa
            Me.btn_clear.Enabled = sa
            MyBase.Enabled = sa
        End Set
    End Property

    ''' <summary>
    ''' Writes to the inner text box through SearchText, not to the UserControl's own Text.
    ''' </summary>
    Public Shadows WriteOnly Property Text() As String
        Set(ByVal value As String)
            SearchText = value
        End Set
    End Property

    Private m_SearchMore As Boolean
    ''' <summary>
    ''' 是否为搜索控件增加搜索方式
    ''' </summary>
    Public Property SearchMore() As Boolean
        Get
            Return Me.m_SearchMore
        End Get
        Set(ByVal value As Boolean)
            Me.m_SearchMore = value
        End Set
    End Property


    ''' <summary>
    ''' 设置文本
    ''' </summary>
    Public WriteOnly Property SearchText() As String
        Set(ByVal value As String)
            Me.txtSearch.Text = value
        End Set
    End Property


    ''' <summary>
    ''' 获得具体的筛选框条件
    ''' </summary>
    Public Property SearchTipText() As String
        Set(ByVal value As String)
            Me.m_SearchTipText = value
            ' The tip replaces the text only when IsNull finds the box empty. With "abc" typed,
            ' setting the tip to "Search" only stores it and leaves the flag as it was.
            If IsNull(Me.txtSearch.Text) Then
                Me.txtSearch.Text = value
                m_blnOnChangeTipText = True
            End If
        End Set
        Get
            Return Me.m_SearchTipText
        End Get
    End Property

    Private m_SearchTipText As String

    Private m_dblLastKeyTime As Double

    ''' <summary>
    ''' 设置textchanged事件延迟
    ''' </summary>
    Public WriteOnly Property TimerInterval() As Double
        Set(ByVal value As Double)
            ' Only stored; the Interval of Timer1 is not changed here.
            Me.m_TimerInterval = value
        End Set
    End Property

    Public WriteOnly Property Timer() As Boolean
        Set(ByVal value As Boolean)
            Me.Timer1.Enabled = value
        End Set
    End Property
    Private m_imgBackImage As Image
#End Region '属性

End Class
