''' <summary>
''' The suite's log: a text file in its temp folder.
''' </summary>
Public Class Logger

    Public Shared ReadOnly LogFile As String = IO.Path.Combine(Folder.TempFolder, "log.txt")

    ''' <summary>
    ''' Writes the message as a line of the log; append False starts the log over.
    ''' </summary>
    Public Shared Sub Log(ByVal message As String, ByVal append As Boolean)
        Try
            Folder.CheckFolder(Folder.TempFolder)
            Using writer As New IO.StreamWriter(LogFile, append)
                writer.WriteLine(message)
            End Using
        Catch
        End Try
    End Sub

End Class
