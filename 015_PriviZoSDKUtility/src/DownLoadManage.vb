Imports System.Data.SQLite
Imports System.IO

Partial Public Class DownLoadManage
    Implements IDisposable
#Region "Vars"
    Private downConn As SQLiteConnection = Nothing
    ''' <summary>
    ''' The trailing backslash lets downLoadCfgdb append the file name with a plain concat rather
    ''' than a path join.
    ''' </summary>
    Public Shared ReadOnly downLoadCfgdbdir As String = [String].Concat(Folder.MobileFolder, "DownManage\")
    Private Shared ReadOnly downLoadCfgdb As String = [String].Concat(downLoadCfgdbdir, "downSQLite.db")
    ''' <summary>
    ''' Held as a negative count of days rather than a positive one.
    ''' </summary>
    Private Shared ReadOnly ClearIntervalDays As Integer = -30
#End Region

#Region "Constructor Singlton"

    ''' <summary>
    ''' Shared with locker to hold the single instance; the constructor is private, so instances can
    ''' only come from inside this class.
    ''' </summary>
    Private Shared instance As DownLoadManage = Nothing
    Private Shared ReadOnly locker As New Object()

    Private Sub New()
        Try
            ' The directory is checked first, so CreateDownDB has a folder to write into when the
            ' file is missing.
            Folder.CheckFolder(downLoadCfgdbdir)
            ' An existing file is reused as is; CreateDownDB runs only on the first start.
            If (Not File.Exists(downLoadCfgdb)) Then
                Me.CreateDownDB(downLoadCfgdb)
            End If

            ' Runs on both paths, after creation when there was no file.
            Me.ReloadDB()
        Catch ex As Exception
            ' Without its database the manager is of no use: its maker is told.
            Throw
        End Try
    End Sub

#End Region


#Region "Dispose"
    ''' <summary>
    ''' Dispose does nothing beyond CloseConnect.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.CloseConnect()
    End Sub

#End Region


End Class
