' Tree node built on a radio-button control and kept out of the toolbox. It carries links into its
' tree: the owning view, the parent node and its position among its siblings. Each constructor
' overload delegates, step by step, to the four-argument form taking key, text, fore color and
' group-label flag. Where an argument is left out, that form gets an empty key, a fixed default
' color or False. The font, fore color and text handlers share one body, a call to RefreshUI.
Imports System.ComponentModel
Imports System.Windows.Forms

<ToolboxItem(False)> Partial Public Class ndTreeNode
    Inherits ndRadioButton
#Region "构造方法"
    Public Sub New()
        ' Resolves to the New(text As String) overload, not the Boolean one.
        Me.New("")
    End Sub
    Public Sub New(ByVal isGroupLabel As Boolean)
        Me.New("", isGroupLabel)
    End Sub

    Public Sub New(ByVal text As String)
        Me.New("", text)
    End Sub
    Public Sub New(ByVal text As String, ByVal isGroupLabel As Boolean)
        Me.New("", text, isGroupLabel)
    End Sub

    Public Sub New(ByVal key As String, ByVal text As String)
        ' Hex 50, 5D and 6D parse to RGB 80, 93 and 109, the same default fore color that the
        ' group-label overload below uses.
        Me.New(key, text, Color.FromArgb(Convert.ToInt32("50", 16), _
                                Convert.ToInt32("5D", 16), _
                                Convert.ToInt32("6D", 16)))
    End Sub
    Public Sub New(ByVal key As String, ByVal text As String, ByVal isGroupLabel As Boolean)
        Me.New(key, text, Color.FromArgb(Convert.ToInt32("50", 16), _
                                Convert.ToInt32("5D", 16), _
                                Convert.ToInt32("6D", 16)), isGroupLabel)
    End Sub

    Public Sub New(ByVal text As String, ByVal foreColor As System.Drawing.Color)
        Me.New("", text, foreColor)
    End Sub

    Public Sub New(ByVal text As String, ByVal foreColor As System.Drawing.Color, ByVal isGroupLabel As Boolean)
        Me.New("", text, foreColor, isGroupLabel)
    End Sub
    Public Sub New(ByVal key As String, ByVal text As String, ByVal foreColor As System.Drawing.Color)
        Me.New(key, text, foreColor, False)
    End Sub
#End Region

    ''' <summary>
    ''' Friend, so that ndTreeNodeCollection can set these three links when it stores the node; the
    ''' public properties only read them.
    ''' </summary>
    Friend m_treeView As ndTreeView
    Friend m_parent As ndTreeNode
    ''' <summary>
    ''' Position given when the collection stored the node; the collection's remove handling does
    ''' not renumber the siblings that follow.
    ''' </summary>
    Friend m_index As Integer
    Public children As List(Of ndTreeNode)
    Private m_ChildNodes As ndTreeNodeCollection
    Private m_IsGroupLabel As Boolean

    <Browsable(False)> Public ReadOnly Property TreeView() As ndTreeView
        Get
            Return Me.m_treeView
        End Get
    End Property

    Public ReadOnly Property ChildNodes() As ndTreeNodeCollection
        Get
            Return m_ChildNodes
        End Get
    End Property

    Public ReadOnly Property ParentNode() As ndTreeNode
        Get
            Return Me.m_parent
        End Get
    End Property

    ''' <summary>
    ''' 是否为组娃娃
    ''' </summary>
    Public Property IsGroupLabel() As Boolean
        Get
            Return Me.m_IsGroupLabel
        End Get
        Set(ByVal value As Boolean)
            Me.m_IsGroupLabel = value
        End Set
    End Property

    Private Sub ndTreeNode_FontChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefreshUI()
    End Sub

    Private Sub ndTreeNode_ForeColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefreshUI()
    End Sub

    Private Sub ndTreeNode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefreshUI()
    End Sub


    Public ReadOnly Property Index() As Integer
        Get
            Return Me.m_index
        End Get
    End Property

End Class
