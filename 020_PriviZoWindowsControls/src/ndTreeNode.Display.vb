Partial Public Class ndTreeNode

    ''' <summary>
    ''' The node that the other constructors come to: its key is its Name.
    ''' </summary>
    Public Sub New(ByVal key As String, ByVal text As String, ByVal foreColor As System.Drawing.Color, ByVal isGroupLabel As Boolean)
        MyBase.New()
        Me.Name = key
        Me.Text = text
        Me.ForeColor = foreColor
        Me.m_IsGroupLabel = isGroupLabel
        Me.children = New List(Of ndTreeNode)
        Me.m_ChildNodes = New ndTreeNodeCollection(Me)
        AddHandler Me.FontChanged, AddressOf ndTreeNode_FontChanged
        AddHandler Me.ForeColorChanged, AddressOf ndTreeNode_ForeColorChanged
        AddHandler Me.TextChanged, AddressOf ndTreeNode_TextChanged
    End Sub

    ''' <summary>
    ''' A change to a node that is in a tree view shows there.
    ''' </summary>
    Private Sub RefreshUI()
        If m_treeView IsNot Nothing Then m_treeView.RefreshUI()
    End Sub

End Class
