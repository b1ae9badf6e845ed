' Holds the child nodes of one owner node on CollectionBase and keeps each stored node's tree
' view, parent and index in step with that owner. Adding or replacing a node copies the owner's
' view into it and refreshes that view, and so do removing and clearing. Checks on added nodes
' come back out as this collection's CheckedChanged. Lookup by Name returns the first match or
' Nothing.
Imports System.ComponentModel

<ToolboxItem(False)> Public Class ndTreeNodeCollection
    Inherits CollectionBase

    Private owner As ndTreeNode

    Public Event CheckedChanged(ByVal childNode As ndTreeNode)

    Friend Sub New(ByVal owner As ndTreeNode)
        Me.owner = owner
    End Sub

    <Browsable(False)> Public ReadOnly Property Count() As Integer
        Get
            Return MyBase.Count
        End Get
    End Property

    Default Public Overridable Property Item(ByVal index As Integer) As ndTreeNode
        Get
            Return CType(List(index), ndTreeNode)
        End Get
        Set(ByVal value As ndTreeNode)
            ' Unlike Add, this refreshes without checking for a tree view, so the owner must
            ' already belong to one when a node is replaced.
            value.m_treeView = owner.m_treeView
            value.m_parent = owner
            value.m_index = index
            List(index) = value
            owner.m_treeView.RefreshUI()
        End Set
    End Property

    ''' <summary>
    ''' Adds the node under the owner, in the owner's tree view; its check is reported by
    ''' CheckedChanged.
    ''' </summary>
    Public Function Add(ByVal node As ndTreeNode) As Integer
        node.m_treeView = owner.m_treeView
        node.m_parent = owner
        ' Uses the count before adding: with two nodes stored, the new node gets index 2, which is
        ' also the value returned below.
        node.m_index = List.Count
        AddHandler node.CheckedChanged, Sub() RaiseEvent CheckedChanged(node)
        List.Add(node)
        If owner.m_treeView IsNot Nothing Then owner.m_treeView.RefreshUI()
        Return node.m_index
    End Function

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        If owner.m_treeView IsNot Nothing Then owner.m_treeView.RefreshUI()
    End Sub

    Protected Overrides Sub OnClearComplete()
        If owner.m_treeView IsNot Nothing Then owner.m_treeView.RefreshUI()
    End Sub

    Default Public Overridable ReadOnly Property Item(ByVal key As String) As ndTreeNode
        Get
            For Each node As ndTreeNode In List
                If node.Name = key Then
                    Return node
                End If
            Next
            Return Nothing
        End Get
    End Property

End Class
