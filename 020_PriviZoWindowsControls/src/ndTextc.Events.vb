Partial Public Class ndTextc

    Private Sub ndTextc_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GotFocus
        If m_SelMark Then Me.SelectAll()
    End Sub

    ''' <summary>
    ''' Up and Down move the focus back and on where ndAutoTab includes them.
    ''' </summary>
    Private Sub ndTextc_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        MoveFocusByKey(e, (m_AutoTab And AutoTabType.Up) <> 0, (m_AutoTab And AutoTabType.Down) <> 0)
    End Sub

    ''' <summary>
    ''' Enter moves on where ndAutoTab includes it; a read-only or disabled box takes no input, and
    ''' none goes past ndMaxLength.
    ''' </summary>
    Private Sub ndTextc_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            If (m_AutoTab And AutoTabType.Enter) <> 0 Then MoveFocus(True)
            e.Handled = True
        ElseIf m_ReadOnly <> ReadOnlyType.Normal Then
            e.Handled = True
        ElseIf Not Char.IsControl(e.KeyChar) AndAlso m_TextBox.TextLength - m_TextBox.SelectionLength >= m_MaxLength Then
            e.Handled = True
        End If
    End Sub

    Private Sub ndTextc_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
        m_TextBox.SelectionLength = 0
    End Sub

    Private Sub ndTextc_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.TextChanged
        m_TextBind = Me.Text
    End Sub

End Class
