' Walks the first count entries of an object array through the non-generic IEnumerator contract.
' Its cursor starts at -1, so MoveNext must run before Current is read, and Reset puts the cursor
' back there.
Imports System.Collections

Partial Friend Class ndArraySubsetEnumerator
    Implements IEnumerator
    Private m_array As Object()
    Private m_current, m_total As Integer

    Public Sub New(ByVal array As Object(), ByVal count As Integer)
        m_array = array
        m_total = count
        m_current = -1
    End Sub

    Public Sub Reset() Implements IEnumerator.Reset
        m_current = -1
    End Sub

    ''' <summary>
    ''' Steps over the first count items of the array only.
    ''' </summary>
    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        ' With count 3 the cursor visits 0, 1 and 2, and the fourth call returns False.
        If m_current < m_total - 1 Then
            m_current += 1
            Return True
        End If
        Return False
    End Function

    Public ReadOnly Property Current() As Object Implements IEnumerator.Current
        Get
            If m_current < 0 OrElse m_current >= m_total Then Throw New InvalidOperationException()
            Return m_array(m_current)
        End Get
    End Property

End Class
