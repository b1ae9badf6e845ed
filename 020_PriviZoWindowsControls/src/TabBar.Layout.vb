Partial Friend Class TabBar

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.imageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Height = 24
        Me.BackColor = ColorBar
    End Sub

    ''' <summary>
    ''' The left, right and close buttons, at the right end of the strip.
    ''' </summary>
    Private Sub InitControls()
        ' The three buttons are made here; InitializeComponent makes none of them.
        m_pbLeft = New PBLeftTab() With {.Name = "m_pbLeft"}
        m_pbRight = New PBRightTab() With {.Name = "m_pbRight"}
        m_pbClose = New PBCloseTab() With {.Name = "m_pbClose"}
        AddHandler m_pbLeft.Click, AddressOf m_pbLeft_Click
        AddHandler m_pbRight.Click, AddressOf m_pbRight_Click
        AddHandler m_pbClose.Click, AddressOf m_pbClose_Click
        ' Anchored top-right, the buttons follow the right edge when the bar grows; OnResize also
        ' places them again.
        For Each button As PBButton In {m_pbLeft, m_pbRight, m_pbClose}
            button.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            button.BackColor = ColorPage
            Me.Controls.Add(button)
        Next
        PlaceButtons()
    End Sub

    Private Sub PlaceButtons()
        ' With Width 300, WidthButtonsAll 60 and WidthClose 20, the buttons sit at x 241, 261 and
        ' 281.
        m_pbLeft.Location = New Point(Me.Width - WidthButtonsAll + 1, 4)
        m_pbRight.Location = New Point(Me.Width - WidthButtonsAll + WidthClose + 1, 4)
        m_pbClose.Location = New Point(Me.Width - WidthClose + 1, 4)
    End Sub

    Private Sub m_pbClose_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Close goes through TabPanel.RemovePage, which shows a neighbouring page. With no page
        ' chosen (-1), nothing closes, yet CloseClicked is still raised.
        If m_TabPanel.SelectedIndex >= 0 Then Pages.Page(m_TabPanel.SelectedIndex).Close()
        OnCloseClicked()
    End Sub

    Private Sub MovePageLeft()
        ' Both moves stop at the ends of the list; setting SelectedIndex lays the tabs out again.
        If m_TabPanel.SelectedIndex > 0 Then m_TabPanel.SelectedIndex -= 1
    End Sub

    Private Sub MovePageRight()
        If m_TabPanel.SelectedIndex < Pages.Count - 1 Then m_TabPanel.SelectedIndex += 1
    End Sub

    Private Sub OnMoveLeftClicked()
        RaiseEvent MoveLeftClicked(Me, EventArgs.Empty)
    End Sub

    Private Sub OnMoveRightClicked()
        RaiseEvent MoveRightClicked(Me, EventArgs.Empty)
    End Sub

    Private Sub OnCloseClicked()
        RaiseEvent CloseClicked(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Measures each tab by its title, up to the widest a tab may be (a longer title shows its
    ''' whole text as a tooltip), and lays the tabs out from the first one shown, so that the
    ''' chosen tab is always in view.
    ''' </summary>
    Friend Sub CaculateTabSize()
        If Pages Is Nothing Then Return
        ' A positive MaxPageWidth overrides m_MaxPageWidth.
        Dim widest As Integer = If(MaxPageWidth > 0, MaxPageWidth, m_MaxPageWidth)
        ' Tabs must fit left of the buttons, with 4 pixels spare.
        Dim room As Integer = Me.Width - WidthButtonsAll - 4
        ' The first shown tab is kept between 0 and the chosen tab: an offset of 5 with tab 2
        ' chosen becomes 2, and no choice (-1) gives 0.
        m_nOffsetTab = Math.Max(0, Math.Min(m_nOffsetTab, Math.Max(m_TabPanel.SelectedIndex, 0)))
        For Each page As TabPanelPage In Pages
            ' The active font is used for every tab, plus 12 pixels, so a tab's width doesn't
            ' change when it is chosen.
            Dim text As Integer = TextRenderer.MeasureText(page.Title, m_FontActive).Width + 12
            page.WidthText = Math.Min(text, widest)
            page.ShowToolTip = text > widest
        Next
        Do
            Dim x As Integer = 2
            For i As Integer = 0 To Pages.Count - 1
                Dim page As TabPanelPage = Pages.Page(i)
                ' Tabs before the offset get an empty rectangle: OnPaint skips them, and mouse
                ' tests never match them.
                page.Border = If(i < m_nOffsetTab, Rectangle.Empty, New Rectangle(x, 3, page.WidthText, Me.Height - 3))
                If i >= m_nOffsetTab Then x += page.WidthText
            Next
            Dim chosen As Integer = m_TabPanel.SelectedIndex
            ' Each pass scrolls one tab. For example, with 80-pixel tabs, room 200 and tab 3
            ' chosen, tab 3 ends at 322, then 242, then 162, and the loop stops at offset 2.
            ' Stopping once the offset reaches the chosen tab ends the loop even for a tab wider
            ' than the room.
            If chosen < 0 OrElse Pages.Page(chosen).Bounds.Right <= room OrElse m_nOffsetTab >= chosen Then Exit Do
            m_nOffsetTab += 1
        Loop
        m_pbLeft.Enabled = m_TabPanel.SelectedIndex > 0
        m_pbRight.Enabled = m_TabPanel.SelectedIndex < Pages.Count - 1
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' Setting Height in InitializeComponent raises OnResize before InitControls has made the
        ' buttons.
        If m_pbClose IsNot Nothing Then
            PlaceButtons()
            CaculateTabSize()
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.Clear(ColorBar)
        If Pages Is Nothing Then Return
        For Each page As TabPanelPage In Pages
            ' Tabs scrolled off to the left have empty bounds and are not drawn.
            If page.Bounds.IsEmpty Then Continue For
            Using fill As New SolidBrush(If(page.IsSelected, ColorPageActive, ColorPage)), border As New Pen(ColorPageBorder)
                e.Graphics.FillRectangle(fill, page.Bounds)
                e.Graphics.DrawRectangle(border, page.Bounds)
            End Using
            ' EndEllipsis cuts a title that is wider than its tab; the full title shows in the
            ' tooltip.
            TextRenderer.DrawText(e.Graphics, page.Title, If(page.IsSelected, m_FontActive, m_FontNormal), page.Bounds,
                                  If(page.IsSelected, ColorPageTextActive, ColorPageText), TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        Next
    End Sub

    ''' <summary>
    ''' A click on a tab chooses its page.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' A click outside every visible tab leaves the choice as it was.
        For i As Integer = 0 To Pages.Count - 1
            If Pages.Page(i).Bounds.Contains(e.Location) Then m_TabPanel.SelectedIndex = i
        Next
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim over As Integer = -1
        For i As Integer = 0 To Pages.Count - 1
            If Pages.Page(i).Bounds.Contains(e.Location) Then over = i
        Next
        ' The tooltip is set only when the hovered tab changes, not on every move.
        If over = m_nMouseInPage Then Return
        m_nMouseInPage = over
        ' Over empty bar, or over a tab whose title fits, the tooltip is cleared.
        toolTip.SetToolTip(Me, If(over >= 0 AndAlso Pages.Page(over).ShowToolTipNeeded, Pages.Page(over).Title, Nothing))
    End Sub

End Class
