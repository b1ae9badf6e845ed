' Event data for a tree-view selection change: the node involved, how the change came about, and a
' cancel flag that handlers can set and the raiser reads back.
Imports System.Windows.Forms

Public Class ndTreeView_SelectedIndexChanged_EventArgs
    Inherits EventArgs

    ''' <summary>
    ''' No member reassigns it, so every instance reports ByMouse.
    ''' </summary>
    Private m_action As TreeViewAction = TreeViewAction.ByMouse
    Private m_node As ndTreeNode
    Private m_cancel As Boolean = False

    Public Sub New(ByVal Node As ndTreeNode)
        m_node = Node
    End Sub

    Public ReadOnly Property Action() As TreeViewAction
        Get
            Return m_action
        End Get
    End Property

    Public ReadOnly Property Node() As ndTreeNode
        Get
            Return m_node
        End Get
    End Property

    ''' <summary>
    ''' A handler sets Cancel to keep the node chosen before.
    ''' </summary>
    Public Property Cancel() As Boolean
        Get
            Return m_cancel
        End Get
        Set(ByVal value As Boolean)
            m_cancel = value
        End Set
    End Property

End Class
