Partial Public Class TabPanel

    ''' <summary>
    ''' The page shown, -1 for none; choosing another raises SelectedPageChanged.
    ''' </summary>
    Public Property SelectedIndex() As Integer
        Get
            Return m_nIndexSelected
        End Get
        Set(ByVal value As Integer)
            ' An equal or out-of-range value is ignored without raising an event. -1 is allowed
            ' and hides every page.
            If value = m_nIndexSelected OrElse value < -1 OrElse value >= m_Pages.Count Then Return
            m_nIndexSelected = value
            For i As Integer = 0 To m_Pages.Count - 1
                Dim page As TabPanelPage = m_Pages.Page(i)
                ' Each page's flag and form visibility are set, so at most one page shows.
                page.Selected = (i = value)
                CType(page.PageForm, Control).Visible = (i = value)
            Next
            ' The tabs are laid out before the event, so handlers see the new layout.
            m_TabBar.CaculateTabSize()
            RaiseEvent SelectedPageChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Hosts the page's form or control under the tabs and shows it.
    ''' </summary>
    Friend Sub AddPage(ByVal page As TabPanelPage)
        ' Add and Insert list the page before calling this, so IndexOf below finds it.
        page.TabPanel = Me
        AddHandler page.TitleChanged, AddressOf TitleChanged
        Dim control As Control = CType(page.PageForm, Control)
        If TypeOf control Is Form Then
            ' A form must stop being top-level before it can sit inside another control. Without a
            ' border, it fills the host like a panel.
            CType(control, Form).TopLevel = False
            CType(control, Form).FormBorderStyle = FormBorderStyle.None
        End If
        control.Dock = DockStyle.Fill
        m_HostPanel.Controls.Add(control)
        ' The reset makes the setter always run. Inserting at the chosen index (1) puts the new
        ' page at 1, and without the reset the setter would see an equal value and skip showing
        ' it.
        m_nIndexSelected = -1
        SelectedIndex = m_Pages.IndexOf(page)
    End Sub

    ''' <summary>
    ''' Takes the page away; the page beside it is shown in its place.
    ''' </summary>
    Friend Sub RemovePage(ByVal page As TabPanelPage)
        Dim index As Integer = m_Pages.IndexOf(page)
        ' A page that isn't in this panel is left alone.
        If index < 0 Then Return
        m_Pages.RemoveFromList(page)
        RemoveHandler page.TitleChanged, AddressOf TitleChanged
        m_HostPanel.Controls.Remove(CType(page.PageForm, Control))
        page.TabPanel = Nothing
        ' A page after the removed one was chosen. It shifts down with its index, so the same page
        ' stays shown and no event is raised: with 3 chosen, removing 1 gives 2.
        If m_nIndexSelected > index Then
            m_nIndexSelected -= 1
        ElseIf m_nIndexSelected = index Then
            ' The removed page was showing, so the page that moved into its index is shown, or the
            ' last page: removing index 2 of 3 shows 1. With no pages left, Min gives -1, which
            ' the setter ignores as equal, so the event is raised here.
            m_nIndexSelected = -1
            SelectedIndex = Math.Min(index, m_Pages.Count - 1)
            If m_Pages.Count = 0 Then RaiseEvent SelectedPageChanged(Me, EventArgs.Empty)
        End If
        ' The tabs are laid out again even when the shown page stays the same.
        m_TabBar.CaculateTabSize()
    End Sub

    Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
        MyBase.OnLayout(levent)
        ' The host fills the space under the tab bar; its height stops at 0 when the panel is
        ' shorter than the bar.
        If m_HostPanel IsNot Nothing Then m_HostPanel.SetBounds(0, m_TabBar.Height, Me.ClientSize.Width, Math.Max(0, Me.ClientSize.Height - m_TabBar.Height))
    End Sub

End Class

Partial Public Class TabPanelPageCollection

    Public Function Page(ByVal index As Integer) As TabPanelPage
        Return CType(m_List(index), TabPanelPage)
    End Function

    ''' <summary>
    ''' Adds a page (a TabPanelPage) and shows it.
    ''' </summary>
    Public Function Add(ByVal value As Object) As Integer Implements IList.Add
        ' The list comes first, because AddPage finds the page's index in it.
        Dim index As Integer = m_List.Add(CType(value, TabPanelPage))
        m_Parent.AddPage(CType(value, TabPanelPage))
        Return index
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        m_List.Insert(index, CType(value, TabPanelPage))
        m_Parent.AddPage(CType(value, TabPanelPage))
    End Sub

    Public Sub Remove(ByVal value As Object) Implements IList.Remove
        ' Removal goes through Close and RemovePage, which also unhooks the page and takes its
        ' form away. A page with no panel stays in the list.
        CType(value, TabPanelPage).Close()
    End Sub

    Public Sub Clear() Implements IList.Clear
        ' A copy is enumerated, since each Close removes the page from m_List.
        For Each page As TabPanelPage In m_List.ToArray()
            page.Close()
        Next
    End Sub

    Friend Sub RemoveFromList(ByVal page As TabPanelPage)
        ' This only drops the list entry; RemovePage does the rest of the work.
        m_List.Remove(page)
    End Sub

    Default Public Property Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return m_List(index)
        End Get
        Set(ByVal value As Object)
            ' The old page is closed first, so the new page takes its index and becomes the shown
            ' page.
            Page(index).Close()
            Insert(index, value)
        End Set
    End Property

    Public Function Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return m_List.Contains(value)
    End Function

    Public Function IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return m_List.IndexOf(value)
    End Function

    Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return m_List.Count
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            Return m_List.SyncRoot
        End Get
    End Property

    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
        m_List.CopyTo(array, index)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_List.GetEnumerator()
    End Function

End Class

Partial Public Class TabPanelPage

    ''' <summary>
    ''' The title on the page's tab; a change raises TitleChanged.
    ''' </summary>
    Public Property Title() As String
        Get
            Return m_strTitle
        End Get
        Set(ByVal value As String)
            m_strTitle = value
            ' The event is raised on every set, even when the title is unchanged.
            RaiseEvent TitleChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Takes the page out of its panel.
    ''' </summary>
    Public Sub Close()
        ' RemovePage clears TabPanel, so a second Close does nothing.
        If m_TabPanel IsNot Nothing Then m_TabPanel.RemovePage(Me)
    End Sub

    ''' <summary>
    ''' Tabs scrolled off to the left report Rectangle.Empty, which OnPaint and the mouse handlers
    ''' skip.
    ''' </summary>
    Friend ReadOnly Property Bounds() As Rectangle
        Get
            Return m_Border
        End Get
    End Property

    Friend ReadOnly Property IsSelected() As Boolean
        Get
            Return m_blnSelected
        End Get
    End Property

    Friend ReadOnly Property ShowToolTipNeeded() As Boolean
        Get
            Return m_blnShowToolTip
        End Get
    End Property

End Class
