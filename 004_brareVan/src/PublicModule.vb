' Holds assembly-wide version strings and an install-in-progress flag; the strings start as
' Nothing and the flag as False until other code assigns them.
Imports System.AppDomain
Imports System.Runtime.CompilerServices
Imports Microsoft.Win32
Imports System.Security.Permissions

Module PublicModule

  Friend g_OldVersion As String
  Friend g_NewVersion As String

  Friend g_NewVersionV100 As String
  Friend g_NewVersionV200 As String
  Friend g_NewVersionV300 As String
  Friend gblnTQServerInstallStillOnProcess As Boolean

End Module
