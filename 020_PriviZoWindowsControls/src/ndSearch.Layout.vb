''' <summary>
''' What the search looks in, as chosen from the search control's menu.
''' </summary>
Public Enum searchtype
    ''' <summary>
    ''' IconButton_Click lists these in value order, each under its name.
    ''' </summary>
    All = 0
    Name = 1
    Content = 2
End Enum

Partial Class ndSearch

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.IconButton = New System.Windows.Forms.PictureBox()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.btn_clear = New ndButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        Me.IconButton.Dock = DockStyle.Left
        Me.IconButton.Width = 22
        Me.IconButton.Name = "IconButton"
        Me.btn_clear.Dock = DockStyle.Right
        Me.btn_clear.Width = 18
        Me.btn_clear.Name = "btn_clear"
        Me.btn_clear.Text = "x"
        Me.txtSearch.Dock = DockStyle.Fill
        Me.txtSearch.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSearch.Name = "txtSearch"
        Me.Timer1.Interval = 100
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.btn_clear)
        Me.Controls.Add(Me.IconButton)
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Size = New Size(160, 22)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Nothing, or only blanks.
    ''' </summary>
    Private Shared Function IsNull(ByVal text As String) As Boolean
        ' OrElse keeps Trim off Nothing, and "   " counts as empty.
        Return text Is Nothing OrElse text.Trim().Length = 0
    End Function

    ''' <summary>
    ''' Typing restarts the wait: TextChangedByTimer comes once TimerInterval (seconds) has passed
    ''' since the last change. The hint text raises neither.
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSearch.TextChanged
        ' The flag is set before the hint is written and stays set while the hint shows, so the
        ' hint neither raises TextChanged nor starts the wait.
        If m_blnOnChangeTipText Then Return
        RaiseEvent TextChanged(Me, e)
        ' DateAndTime.Timer is seconds since midnight and Timer1 checks every 100 ms, so with
        ' TimerInterval 0.5 the event comes 0.5 to about 0.6 s after the last change.
        m_dblLastKeyTime = DateAndTime.Timer
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        If DateAndTime.Timer - m_dblLastKeyTime >= m_TimerInterval Then
            ' Stopping first gives one TextChangedByTimer per pause in typing.
            Timer1.Stop()
            RaiseEvent TextChangedByTimer(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Entering the box takes the hint away; leaving it empty puts the hint back.
    ''' </summary>
    Private Sub txtSearch_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtSearch.GotFocus
        If m_blnOnChangeTipText Then
            ' The flag is cleared only after the box is emptied, so removing the hint raises
            ' nothing either.
            txtSearch.Text = ""
            m_blnOnChangeTipText = False
        End If
    End Sub

    Private Sub txtSearch_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtSearch.LostFocus
        ' Blanks alone count as empty, and without a non-blank hint nothing is written.
        If IsNull(txtSearch.Text) AndAlso Not IsNull(m_SearchTipText) Then
            m_blnOnChangeTipText = True
            txtSearch.Text = m_SearchTipText
        End If
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtSearch.KeyDown
        RaiseEvent KeyDown(Me, e)
    End Sub

    Private Sub txtSearch_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtSearch.KeyPress
        RaiseEvent KeyPress(Me, e)
    End Sub

    Private Sub txtSearch_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtSearch.KeyUp
        RaiseEvent KeyUp(Me, e)
    End Sub

    Private Sub btn_clear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_clear.Click
        ' Clearing the flag first makes emptying count as typing: TextChanged is raised and the
        ' wait restarts, unless the box was already empty.
        m_blnOnChangeTipText = False
        txtSearch.Text = ""
    End Sub

    ''' <summary>
    ''' Where SearchMore asks for it, the icon opens the menu of search types.
    ''' </summary>
    Private Sub IconButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles IconButton.Click
        If Not m_SearchMore Then Return
        ' The menu is built on the first click and reused; the copy in chosen gives each item's
        ' handler its own value.
        If IconButton.ContextMenuStrip Is Nothing Then
            IconButton.ContextMenuStrip = New ContextMenuStrip()
            For Each type As searchtype In [Enum].GetValues(GetType(searchtype))
                Dim chosen As searchtype = type
                IconButton.ContextMenuStrip.Items.Add(type.ToString(), Nothing, Sub() RaiseEvent SearchTypeClick(Me, chosen))
            Next
        End If
        IconButton.ContextMenuStrip.Show(IconButton, New Point(0, IconButton.Height))
    End Sub

End Class
