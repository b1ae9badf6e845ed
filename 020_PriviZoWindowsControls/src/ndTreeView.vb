' Scrolling, double-buffered tree control whose top-level nodes are the children of a root node it
' creates for itself. Nodes is that root's collection, so each node added there is stamped with
' this view and triggers RefreshUI. Setting SuspendRefreshUI back to False refreshes at once.
' SelectedNode returns the node kept as the last selected one.
Imports System.ComponentModel

Imports PriviZo.Windows.Forms
Imports ndTools.Properties
Imports System.Drawing.Drawing2D

<Docking(DockingBehavior.Ask)> _
<DefaultEvent("SelectedIndexChanged")> _
Public Class ndTreeView
    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As ndTreeView_SelectedIndexChanged_EventArgs)

    Friend children As List(Of ndTreeNode)
    ''' <summary>
    ''' 根结点
    ''' </summary>
    Private m_root As ndTreeNode

    Private m_Nodes As ndTreeNodeCollection
    ''' <summary>
    ''' 传递选中节点之用
    ''' </summary>
    Private m_LastSelectedNode As ndTreeNode
    Private m_LastChecked As Boolean
    Private m_ImageList As ImageList = Nothing

    Private m_SuspendLayout As Boolean = False

    Public Sub New()
        InitializeComponent()
        Me.TabStop = True
        Me.Anchor = AnchorStyles.None
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.BackColor = Color.FromArgb(212, 221, 229)
        Me.AutoScroll = True
        m_root = New ndTreeNode()
        ' The root carries this view, so nodes added through Nodes copy it from their owner, and
        ' Add reaches RefreshUI instead of skipping it.
        m_root.m_treeView = Me
        children = New List(Of ndTreeNode)
        m_Nodes = New ndTreeNodeCollection(m_root)
        AddHandler Me.Resize, AddressOf ndTreeView_Resize
    End Sub

    Public Property SuspendRefreshUI() As Boolean
        Get
            Return m_SuspendLayout
        End Get
        Set(ByVal value As Boolean)
            m_SuspendLayout = value
            ' Only switching it off refreshes; setting True just records the flag.
            If value = False Then
                Me.RefreshUI()
            End If
        End Set
    End Property

    Public ReadOnly Property Nodes() As ndTreeNodeCollection
        Get
            Return m_Nodes
        End Get
    End Property
    Public ReadOnly Property SelectedNode() As ndTreeNode
        Get
            Return m_LastSelectedNode
        End Get
    End Property


    Public WriteOnly Property ImageList() As System.Windows.Forms.ImageList
        Set(ByVal value As System.Windows.Forms.ImageList)
            ' Only stored; nothing here redraws the nodes with the new list.
            m_ImageList = value
        End Set
    End Property


    Public WriteOnly Property Enabled() As Boolean
        Set(ByVal value As Boolean)

        End Set
    End Property
End Class
