' A text box built on ndTextBase that holds input settings: a ReadOnlyType mode, a selection flag,
' an AutoTabType key set, a maximum length that defaults to 256, and a bind string. Outside code
' can only write the selection flag, the key set and the length, and can only read the mode.
Imports System.ComponentModel

Partial Public Class ndTextc
    Inherits ndTextBase


    Private m_TextBind As String = ""
    Private m_SelMark As Boolean = True
    Private m_ReadOnly As ReadOnlyType = ReadOnlyType.Normal
    Private m_AutoTab As AutoTabType = AutoTabType.EnterUpDown
    Private m_MaxLength As Integer = 256

    Public Sub New()
    End Sub

    Public ReadOnly Property ndReadOnly As ReadOnlyType
        Get
            Return m_ReadOnly
        End Get
    End Property

    ''' <summary>
    ''' 取得焦点时是否选取全部内容
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <Description("取得焦点时是否选取全部内容")>
    <Category("PriviZo 属性")>
    Public WriteOnly Property ndSelMark As Boolean
        Set(value As Boolean)
            m_SelMark = value
        End Set
    End Property

    Public WriteOnly Property ndAutoTab As AutoTabType
        Set(value As AutoTabType)
            m_AutoTab = value
        End Set
    End Property

    Public WriteOnly Property ndMaxLength As Integer
        Set(value As Integer)
            m_MaxLength = value
        End Set
    End Property

    Public Property ndTextBind As String
        Get
            Return m_TextBind
        End Get
        Set(value As String)
            m_TextBind = value
        End Set
    End Property

    ''' <summary>
    ''' Bit flags: Enter 1, Up 2, Down 4. Each combined member is the sum of its parts, for example
    ''' EnterUpDown = 1 + 2 + 4 = 7, so a value can be tested for a single key with And.
    ''' </summary>
    Public Enum AutoTabType As Integer
        Enter = 1
        Up = 2
        Down = 4
        EnterUp = 3
        EnterDown = 5
        UpDown = 6
        EnterUpDown = 7
    End Enum

    Public Enum ReadOnlyType As Integer
        Normal = 0
        [ReadOnly] = 1
        Disabled = 2
    End Enum

End Class
