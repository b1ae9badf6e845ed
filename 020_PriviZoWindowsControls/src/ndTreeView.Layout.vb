Partial Class ndTreeView

    Private Const Indent As Integer = 16

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Size = New Size(180, 240)
    End Sub

    Private Sub ndTreeView_Resize(ByVal sender As Object, ByVal e As EventArgs)
        RefreshUI()
    End Sub

    ''' <summary>
    ''' Shows the nodes one under another, each child indented under its parent: group labels as
    ''' headings, the others as items to choose. Nothing is redrawn while SuspendRefreshUI holds.
    ''' </summary>
    Friend Sub RefreshUI()
        If m_SuspendLayout OrElse m_Refreshing Then Return
        m_Refreshing = True
        Me.SuspendLayout()
        Dim shown As New List(Of ndTreeNode)
        Dim top As Integer = Me.AutoScrollPosition.Y
        AddNodes(m_Nodes, 0, shown, top)
        For Each old As ndTreeNode In children.Except(shown).ToList()
            Me.Controls.Remove(old)
        Next
        children = shown
        Me.ResumeLayout()
        m_Refreshing = False
    End Sub

    ''' <summary>Set while the nodes are laid out, whose own changes would ask for it again.</summary>
    Private m_Refreshing As Boolean

    Private Sub AddNodes(ByVal nodes As ndTreeNodeCollection, ByVal level As Integer, ByVal shown As List(Of ndTreeNode), ByRef top As Integer)
        For Each node As ndTreeNode In nodes
            If Not Me.Controls.Contains(node) Then
                Me.Controls.Add(node)
                AddHandler node.CheckedChanged, AddressOf Node_CheckedChanged
            End If
            node.AutoCheck = Not node.IsGroupLabel
            Dim style As FontStyle = If(node.IsGroupLabel, FontStyle.Bold, FontStyle.Regular)
            If node.Font.Style <> style Then node.Font = New Font(Me.Font, style)
            node.SetBounds(level * Indent, top, Math.Max(0, Me.ClientSize.Width - level * Indent), node.PreferredSize.Height + 4)
            top += node.Height
            shown.Add(node)
            AddNodes(node.ChildNodes, level + 1, shown, top)
        Next
    End Sub

    ''' <summary>
    ''' Choosing a node raises SelectedIndexChanged; a handler that cancels keeps the node chosen
    ''' before.
    ''' </summary>
    Private Sub Node_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim node As ndTreeNode = CType(sender, ndTreeNode)
        If Not node.Checked OrElse node Is m_LastSelectedNode Then Return
        Dim args As New ndTreeView_SelectedIndexChanged_EventArgs(node)
        RaiseEvent SelectedIndexChanged(Me, args)
        If args.Cancel Then
            node.Checked = False
            If m_LastSelectedNode IsNot Nothing Then m_LastSelectedNode.Checked = True
        Else
            m_LastSelectedNode = node
        End If
    End Sub

End Class
