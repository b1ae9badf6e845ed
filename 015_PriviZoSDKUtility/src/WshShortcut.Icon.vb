Partial Public Class WshShortcut

    Private m_IconLocation As String = ""

    ''' <summary>
    ''' The shortcut's icon, "file,index"; it goes to the shortcut once one is made.
    ''' </summary>
    Public Property IconLocation() As String
        Get
            Return m_IconLocation
        End Get
        Set(ByVal value As String)
            m_IconLocation = value
            If gComIWshShortcut IsNot Nothing Then gComIWshShortcut.IconLocation = value
        End Set
    End Property

    ''' <summary>
    ''' The program's own icon: its first.
    ''' </summary>
    Public Function DefaultIcon() As String
        Return Application.ExecutablePath & ",0"
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        gComIWshShortcut = Nothing
        gComIWshShell3 = Nothing
    End Sub

End Class
