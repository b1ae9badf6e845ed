Imports System.Collections

Partial Friend Class ndArraySubsetEnumerator
    Implements IEnumerator
    Private m_array As Object()
    Private m_current, m_total As Integer

    Public Sub New(ByVal array As Object(), ByVal count As Integer)
        m_array = array
        m_total = count
        ' -1 is the position before the first element, as IEnumerator requires, and Reset restores
        ' it.
        m_current = -1
    End Sub

    Public Sub Reset() Implements IEnumerator.Reset
        m_current = -1
    End Sub

End Class
