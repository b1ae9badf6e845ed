Imports System.Globalization

Partial Public Class ndTextn

    ''' <summary>
    ''' Takes digits, one decimal point (where decimals are allowed), and a leading minus where
    ''' ndMinus allows it, within ndMaxLength digits and ndDecimalCount decimals; Enter moves on.
    ''' </summary>
    Private Sub nText_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If e.KeyChar = ChrW(Keys.Enter) Then
            If (m_AutoTab And AutoTabType.Enter) <> 0 Then MoveFocus(True)
            e.Handled = True
            Return
        End If
        If m_ReadOnly <> ReadOnlyType.Normal Then
            e.Handled = True
            Return
        End If
        If Char.IsControl(e.KeyChar) Then Return
        Dim text As String = m_TextBox.Text.Remove(m_TextBox.SelectionStart, m_TextBox.SelectionLength)
        Dim result As String = text.Insert(m_TextBox.SelectionStart, e.KeyChar)
        Dim point As Integer = result.IndexOf("."c)
        Dim ok As Boolean
        Select Case e.KeyChar
            Case "0"c To "9"c
                ok = True
            Case "."c
                ok = m_DecCount > 0 AndAlso m_KeysFunType <> NotKeyInCodeEnum.DotNot AndAlso Not text.Contains(".")
            Case "-"c
                ok = m_Minus AndAlso m_TextBox.SelectionStart = 0 AndAlso Not text.Contains("-")
        End Select
        Dim digits As Integer = result.Count(Function(c) Char.IsDigit(c))
        If ok AndAlso (digits > m_MaxLength OrElse (point >= 0 AndAlso result.Length - point - 1 > m_DecCount)) Then ok = False
        e.Handled = Not ok
    End Sub

    Private Sub nText_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        MoveFocusByKey(e, (m_AutoTab And AutoTabType.Up) <> 0, (m_AutoTab And AutoTabType.Down) <> 0)
    End Sub

    Private Sub nText_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        m_TextBind = ParseNumber(m_TextBox.Text)
    End Sub

    ''' <summary>
    ''' Editing shows the plain number, without thousands separators.
    ''' </summary>
    Private Sub nText_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        m_TextBox.Text = m_TextBox.Text.Replace(",", "")
        If m_SelMark Then Me.SelectAll()
    End Sub

    ''' <summary>
    ''' Leaving rounds the number per ndRoundMode to ndDecimalCount decimals and shows it formatted.
    ''' </summary>
    Private Sub nText_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        Dim scale As Decimal = CDec(Math.Pow(10, m_DecCount))
        Dim value As Decimal = CDec(ParseNumber(m_TextBox.Text))
        Select Case m_RoundMode
            Case RoundModeEnum.Round
                value = Math.Round(value, m_DecCount, MidpointRounding.AwayFromZero)
            Case RoundModeEnum.Round_Ceiling
                value = Math.Ceiling(value * scale) / scale
            Case RoundModeEnum.Round_Floor
                value = Math.Floor(value * scale) / scale
            Case Else
                value = Math.Truncate(value * scale) / scale
        End Select
        ndTextBind = CDbl(value)
    End Sub

    Private Shared Function ParseNumber(ByVal text As String) As Double
        Dim value As Double
        Double.TryParse(text.Replace(",", ""), NumberStyles.Float, CultureInfo.InvariantCulture, value)
        Return value
    End Function

    ''' <summary>
    ''' The number as shown: ndDecimalCount decimals, thousands separators per ndCommaFg, and
    ''' nothing for zero where ndShowZore is off.
    ''' </summary>
    Private Function FormatNumber(ByVal value As Double) As String
        If value = 0 AndAlso Not m_ShowZero Then Return ""
        Dim pattern As String = If(m_CommaFg, "#,##0", "0") & If(m_DecCount > 0, "." & New String("0"c, m_DecCount), "")
        Return value.ToString(pattern, CultureInfo.InvariantCulture)
    End Function

End Class
