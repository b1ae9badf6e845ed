Imports System.ComponentModel

Partial Class ndTextBase

    ''' <summary>
    ''' The inner TextBox fills the control but for its border and the buttons on its right: the
    ''' three custom buttons where ndButton1 to ndButton3 ask for them, and "more" per ndButtonMore.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.m_TextBox = New System.Windows.Forms.TextBox()
        Me.m_Button1 = New System.Windows.Forms.Button()
        Me.m_Button2 = New System.Windows.Forms.Button()
        Me.m_Button3 = New System.Windows.Forms.Button()
        Me.m_ButtonMore = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.m_TextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.m_TextBox.Name = "m_TextBox"
        For Each button As System.Windows.Forms.Button In {m_Button1, m_Button2, m_Button3, m_ButtonMore}
            button.Size = New Size(20, 20)
            button.FlatStyle = FlatStyle.Flat
            button.Visible = False
            button.TabStop = False
        Next
        Me.m_Button1.Name = "button1"
        Me.m_Button2.Name = "button2"
        Me.m_Button3.Name = "button3"
        Me.m_ButtonMore.Name = "buttonMore"
        Me.m_ButtonMore.Text = "..."
        Me.Controls.Add(Me.m_TextBox)
        Me.Controls.Add(Me.m_Button1)
        Me.Controls.Add(Me.m_Button2)
        Me.Controls.Add(Me.m_Button3)
        Me.Controls.Add(Me.m_ButtonMore)
        Me.BorderStyle = ndBorderStyle.FixedSingle
        Me.Size = New Size(120, 22)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Places the buttons from the right edge leftward and gives the TextBox the rest. For example,
    ''' take client width 118, m_SideWidth 4, and only More and button1 shown at 20 wide. Then right
    ''' starts at 116, More goes to 96, button1 goes to 76, and the TextBox sits at x 2 with width
    ''' 74.
    ''' </summary>
    Private Sub ndTextBase_Resize(ByVal sender As Object, ByVal e As EventArgs)
        Dim right As Integer = Me.ClientSize.Width - m_SideWidth / 2
        ' The order matters: More comes first and so sits rightmost, then 3, 2 and 1. HidesButtons
        ' hides only the three custom buttons, never More.
        For Each pair In {Tuple.Create(m_ButtonMore, ndButtonMore), Tuple.Create(m_Button3, ndButton3 AndAlso Not HidesButtons()),
                          Tuple.Create(m_Button2, ndButton2 AndAlso Not HidesButtons()), Tuple.Create(m_Button1, ndButton1 AndAlso Not HidesButtons())}
            pair.Item1.Visible = pair.Item2
            ' A hidden button is neither moved nor given width.
            If pair.Item2 Then
                right -= pair.Item1.Width
                pair.Item1.Location = New Point(right, (Me.ClientSize.Height - pair.Item1.Height) \ 2)
            End If
        Next
        ' Centred vertically, but kept at 0 when the TextBox is taller than the client area.
        Me.m_TextBox.Location = New Point(m_SideWidth / 2, Math.Max(0, (Me.ClientSize.Height - m_TextBox.Height) \ 2))
        ' Never negative, even when the buttons take more than the width.
        Me.m_TextBox.Width = Math.Max(0, right - m_SideWidth / 2)
    End Sub

    Private Function HidesButtons() As Boolean
        ' Both the setting and ReadOnly must hold.
        Return m_ndReadOnlyHideButton AndAlso Me.ReadOnly
    End Function

    Private Sub ndTextBase_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        ' Focus on the container is passed to the inner TextBox, where typing happens.
        m_TextBox.Focus()
    End Sub

    ''' <summary>
    ''' Showing lays the buttons out as the ndButton properties now ask.
    ''' </summary>
    Private Sub ndTextBase_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs)
        ndTextBase_Resize(sender, e)
        RaiseEvent VisibleChanged(Me, e)
    End Sub

    ''' <summary>
    ''' These relays raise the container's events with Me as sender, so subscribers get the
    ''' container, not the inner TextBox.
    ''' </summary>
    Private Sub m_TextBox_Validated(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Validated(Me, e)
    End Sub

    Private Sub m_TextBox_Validating(ByVal sender As Object, ByVal e As CancelEventArgs)
        RaiseEvent Validating(Me, e)
    End Sub

    Private Sub m_TextBox_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles m_TextBox.GotFocus
        RaiseEvent GotFocus(Me, e)
    End Sub

    Private Sub m_TextBox_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles m_TextBox.LostFocus
        RaiseEvent LostFocus(Me, e)
    End Sub

    Private Sub m_TextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles m_TextBox.KeyDown
        RaiseEvent KeyDown(Me, e)
    End Sub

    Private Sub m_TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles m_TextBox.KeyPress
        RaiseEvent KeyPress(Me, e)
    End Sub

    Private Sub m_TextBox_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles m_TextBox.KeyUp
        RaiseEvent KeyUp(Me, e)
    End Sub

    Private Sub m_TextBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles m_TextBox.MouseDown
        RaiseEvent MouseDown(Me, e)
    End Sub

    Private Sub m_TextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_TextBox.TextChanged
        RaiseEvent TextChanged(Me, e)
    End Sub

    Private Sub m_TextBox_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles m_TextBox.DoubleClick
        RaiseEvent DoubleClick(Me, e)
    End Sub

    Private Sub m_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_Button1.Click, m_Button2.Click, m_Button3.Click
        ' The name is stored before the event so handlers can read which button was pressed:
        ' "button1" to "button3" as set in InitializeComponent, not the field names.
        m_ndClickButton = CType(sender, Control).Name
        RaiseEvent ndButtonClick(Me, e)
    End Sub

    Private Sub m_ButtonMore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_ButtonMore.Click
        RaiseEvent ndButtonMoreClick(Me, e)
    End Sub

    ''' <summary>
    ''' Moves the focus to the next control of the form, or back to the previous one (auto-tab).
    ''' </summary>
    Protected Sub MoveFocus(ByVal forward As Boolean)
        ' Only tab stops count, nested children included, and the search wraps past the last or
        ' first control; with no parent nothing moves.
        If Me.Parent IsNot Nothing Then Me.Parent.SelectNextControl(Me, forward, True, True, True)
    End Sub

    ''' <summary>
    ''' Up and Down move the focus back and on where the auto-tab settings include them; True then.
    ''' </summary>
    Protected Function MoveFocusByKey(ByVal e As KeyEventArgs, ByVal upMoves As Boolean, ByVal downMoves As Boolean) As Boolean
        ' The result is e.Handled, so it is also True when an earlier handler already set it
        ' without a move.
        If (e.KeyCode = Keys.Up AndAlso upMoves) OrElse (e.KeyCode = Keys.Down AndAlso downMoves) Then
            MoveFocus(e.KeyCode = Keys.Down)
            e.Handled = True
        End If
        Return e.Handled
    End Function

End Class
