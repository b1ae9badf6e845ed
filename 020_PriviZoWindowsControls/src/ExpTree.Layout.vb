Partial Public Class ExpTree

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tv1 = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        Me.tv1.Dock = DockStyle.Fill
        Me.tv1.HideSelection = False
        Me.tv1.Name = "tv1"
        Me.Controls.Add(Me.tv1)
        Me.Size = New Size(220, 300)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Opens the tree at the start-up folder; a folder that isn't there shows as a root with
    ''' nothing under it.
    ''' </summary>
    Private Sub OnStartUpDirectoryChanged(ByVal newValue As StartDir)
        m_StartUpDirectory = newValue
        RootItem = New CShItem(CInt(newValue))
        tv1.Nodes.Clear()
        Root = MakeNode(RootItem)
        tv1.Nodes.Add(Root)
        Root.Expand()
    End Sub

    ''' <summary>
    ''' A folder's node gets a placeholder child, so that it can be expanded; its subfolders are
    ''' read when it is.
    ''' </summary>
    Private Shared Function MakeNode(ByVal item As CShItem) As TreeNode
        Dim node As New TreeNode(item.DisplayName) With {.Tag = item}
        If item.IsFolder Then node.Nodes.Add(New TreeNode())
        Return node
    End Function

    Private Sub tv1_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles tv1.BeforeExpand
        e.Node.Nodes.Clear()
        For Each folder As CShItem In CType(e.Node.Tag, CShItem).GetDirectories()
            If m_showHiddenFolders OrElse Not folder.IsHidden Then e.Node.Nodes.Add(MakeNode(folder))
        Next
    End Sub

    Private Sub tv1_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tv1.AfterSelect
        _SelectedItem = CType(e.Node.Tag, CShItem)
        If Not EnableEventPost Then Return
        Dim selected As New CShItemList()
        selected.Add(_SelectedItem)
        RaiseEvent ExpTreeNodeSelected(selected, Me)
    End Sub

    ''' <summary>
    ''' Gives the tree its window, which drag-and-drop registers with.
    ''' </summary>
    Private Function MakeHwndSource() As Boolean
        Return tv1.Handle <> IntPtr.Zero
    End Function

End Class
