Partial Public Class plistDocument

    ''' <summary>
    ''' Reads a plist file: the prolog (the XML declaration and the DOCTYPE) is the title, and the
    ''' element after it is the document element.
    ''' </summary>
    Public Sub Load(ByVal file As String)
        m_InnerXML = IO.File.ReadAllText(file)
        Dim seek As New plistSeek(m_InnerXML)
        Dim element As String = seek.GetElement
        Do While element.StartsWith("<?") OrElse element.StartsWith("<!")
            element = seek.GetElement
        Loop
        Dim start As Integer = seek.SeekPosition - element.Length
        m_Title = Left(m_InnerXML, start - 1).Trim()
        m_DocumentElement = New plistNode(Mid(m_InnerXML, start))
    End Sub

End Class

Partial Public Class plistSeek

    ''' <summary>
    ''' The next tag (such as "&lt;key&gt;", "&lt;/key&gt;" or "&lt;true/&gt;"), or "" when there is none;
    ''' SeekPosition then stands on the character after it (1-based, as Mid and InStr count).
    ''' </summary>
    Public Function GetElement() As String
        Dim element As String = GetNextElement()
        If element.Length > 0 Then
            m_SeekPosition = m_Memo.IndexOf(element, Math.Max(m_SeekPosition - 1, 0), StringComparison.Ordinal) + element.Length + 1
        End If
        Return element
    End Function

    ''' <summary>
    ''' The next tag, without moving past it.
    ''' </summary>
    Public Function GetNextElement() As String
        Dim open As Integer = m_Memo.IndexOf("<"c, Math.Max(m_SeekPosition - 1, 0))
        If open < 0 Then Return ""
        Dim close As Integer = m_Memo.IndexOf(">"c, open)
        If close < 0 Then Return ""
        Return m_Memo.Substring(open, close - open + 1)
    End Function

End Class
