Imports System.Data.SQLite

Partial Public Class DownLoadManage

    ''' <summary>
    ''' Makes the download database: one table of the tasks, with the fields of DownTaskConfig.
    ''' </summary>
    Private Sub CreateDownDB(ByVal file As String)
        SQLiteConnection.CreateFile(file)
        Using conn As New SQLiteConnection("Data Source=" & file), cmd As SQLiteCommand = conn.CreateCommand()
            conn.Open()
            cmd.CommandText = "CREATE TABLE DownTask (Name TEXT, URL TEXT PRIMARY KEY, TotalSize INTEGER, DownloadSize INTEGER, DownState TEXT, TempFilePath TEXT, FilePath TEXT, DownDate DATETIME)"
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Opens the database again, dropping the tasks older than ClearIntervalDays.
    ''' </summary>
    Private Sub ReloadDB()
        Me.CloseConnect()
        downConn = New SQLiteConnection("Data Source=" & downLoadCfgdb)
        downConn.Open()
        Using cmd As SQLiteCommand = downConn.CreateCommand()
            cmd.CommandText = "DELETE FROM DownTask WHERE DownDate < @oldest"
            cmd.Parameters.AddWithValue("@oldest", DateTime.Now.AddDays(ClearIntervalDays))
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub CloseConnect()
        If downConn IsNot Nothing Then
            downConn.Dispose()
            downConn = Nothing
        End If
    End Sub

End Class
