Partial Public Class CProcDataObject

    ''' <summary>
    ''' The files of a .NET drag: each is an item of the drag list.
    ''' </summary>
    Private Sub ProcessNetDataObject(ByVal data As System.Windows.Forms.IDataObject)
        Dim files As String() = TryCast(data.GetData(DataFormats.FileDrop), String())
        If files Is Nothing Then Return
        For Each file As String In files
            m_Draglist.Add(New CShItem(file))
        Next
        m_IsValid = m_Draglist.Count > 0
    End Sub

    ''' <summary>
    ''' A shell data object carries the shell's item list, which the stand-in shell has none of:
    ''' such a drag stays invalid.
    ''' </summary>
    Private Sub ProcessCOMIDataObject(ByVal data As ShellDll.IDataObject)
        m_IsValid = False
    End Sub

End Class
