Partial Public Class UrlDecoder

    ''' <summary>
    ''' A link is the mark and then key=value pairs joined by "&amp;", each part URL-encoded, such as
    ''' "91mobile:name=Notes&amp;url=http%3A%2F%2Fhost%2Fnotes.ipa". Url is what follows the mark,
    ''' decoded; the keys' names go to m_strKey and their values to colKeys. A text without the
    ''' mark is not a link: Url stays empty and no key is read.
    ''' </summary>
    Private Sub DecodeUrl(ByVal url As String)
        colKeys = New Collection()
        If url Is Nothing OrElse Not url.StartsWith(IDENTIFICATION_MARK, StringComparison.OrdinalIgnoreCase) Then
            m_strKey = New String() {}
            Return
        End If
        Dim query As String = url.Substring(IDENTIFICATION_MARK.Length).TrimStart("/"c, "?"c)
        m_strUrl = Uri.UnescapeDataString(query)
        Dim names As New List(Of String)
        For Each pair As String In query.Split("&"c)
            Dim equals As Integer = pair.IndexOf("="c)
            If equals <= 0 Then Continue For
            Dim name As String = Uri.UnescapeDataString(pair.Substring(0, equals))
            If colKeys.Contains(name) Then Continue For
            colKeys.Add(Uri.UnescapeDataString(pair.Substring(equals + 1).Replace("+", " ")), name)
            names.Add(name)
        Next
        m_strKey = names.ToArray()
    End Sub

End Class
