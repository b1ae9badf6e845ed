Imports PriviZo.SDK.Utility

Module Program

    ''' <summary>
    ''' Main chooses an example by its first argument. With no argument the empty string falls to
    ''' Case Else, which prints the list of examples and returns 1; every named example returns 0.
    ''' </summary>
    Function Main(ByVal args As String()) As Integer
        Select Case If(args.Length > 0, args(0), "")
            Case "folders"
                Console.WriteLine("AppFolder:      " & Folder.AppFolder)
                Console.WriteLine("TempFolder:     " & Folder.TempFolder)
                Console.WriteLine("InternetFolder: " & Folder.InternetFolder)
                Console.WriteLine("ConfigIniFile:  " & Folder.ConfigIniFile)
            Case "http"
                Console.WriteLine("Update address " & CallWebService.GetUpdateUrl & " answers: " & Http.IsConnected)
            Case "plist"
                Dim document As New plistDocument(args(1))
                Console.WriteLine("Title: " & document.Title)
                Print(document.DocumentElement, "")
            Case "url"
                Console.WriteLine("Url: " & New UrlDecoder(args(1)).Url)
            Case "shortcut"
                ' Using disposes the shortcut once its icon location has been printed.
                Using shortcut As New WshShortcut()
                    shortcut.SetDefaultIcon()
                    Console.WriteLine("IconLocation: " & shortcut.IconLocation)
                End Using
            Case "controls"
                ControlsExample.Run()
            Case Else
                Console.WriteLine("Examples: folders | http | plist FILE | url LINK | shortcut | controls")
                Return 1
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' Print walks the plist tree depth first and indents two spaces more per level. A node with
    ''' children shows its Keys count, and a leaf shows its inner XML; for example, a dict one level
    ''' down with two keys prints as "  dict (2 keys)".
    ''' </summary>
    Private Sub Print(ByVal node As plistNode, ByVal indent As String)
        Console.WriteLine(indent & node.Name & If(node.HasChildNodes, " (" & node.Keys.Count & " keys)", " = " & node.InnerXML))
        For Each child As plistNode In node.ChildNodes
            Print(child, indent & "  ")
        Next
    End Sub

End Module
