Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports PriviZo.SDK.Utility

Public Class UtilityTests

    ''' <summary>
    ''' The path is stored in the domain's data so the calling domain can read it back with GetData,
    ''' since the string is copied across the domain boundary.
    ''' </summary>
    Private Shared Sub ReadConfigIniFile()
        AppDomain.CurrentDomain.SetData("ini", Folder.ConfigIniFile)
    End Sub

    <Fact>
    Public Sub FolderGivesTheSuitesFoldersAndPrefersTheSettingsInTheTempFolder()
        Dim tempIni As String = Path.Combine(Path.GetTempPath(), Folder.CodeName, Folder.ApplicationFile)
        Directory.CreateDirectory(Path.GetDirectoryName(tempIni))
        ' Without the temporary settings file, ConfigIniFile should point next to the program;
        ' with it present, it should point at the temporary file.
        For Each present As Boolean In {False, True}
            If present Then File.WriteAllText(tempIni, "") Else File.Delete(tempIni)
            ' Folder sets its paths once, when first used: each case reads them in a new domain.
            Dim domain As AppDomain = AppDomain.CreateDomain("folder", Nothing, AppDomain.CurrentDomain.SetupInformation)
            domain.DoCallBack(AddressOf ReadConfigIniFile)
            Dim expected As String = If(present, tempIni, Path.Combine(Application.StartupPath, Folder.ApplicationFile))
            ' Backslashes are turned into slashes so the comparison holds with either path
            ' separator.
            Assert.Equal(expected.Replace("\", "/"), CStr(domain.GetData("ini")).Replace("\", "/"))
            AppDomain.Unload(domain)
        Next
        File.Delete(tempIni)
        Assert.Equal(Application.StartupPath, Folder.AppFolder)
        Assert.StartsWith(Path.Combine(Path.GetTempPath(), Folder.CodeName), Folder.TempFolder)
    End Sub

    <Fact>
    Public Sub IsConnectedAsksTheUpdateAddressAndLetsEachAnswerGo()
        ' Port 0 lets the system pick a free port, which is read back from LocalEndpoint.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        ' A server that keeps each connection open and answers every request on it.
        Dim clients As New List(Of TcpClient)
        Dim server As New Threading.Thread(
            Sub()
                Try
                    Do
                        ' Each accepted connection is kept in clients and gets its own background
                        ' thread. That thread answers every read with the same 5-byte response and
                        ' ends quietly when the connection closes.
                        Dim client As TcpClient = listener.AcceptTcpClient()
                        SyncLock clients
                            clients.Add(client)
                        End SyncLock
                        Dim answering As New Threading.Thread(
                            Sub()
                                Try
                                    Dim stream As NetworkStream = client.GetStream()
                                    Dim request(4095) As Byte
                                    While stream.Read(request, 0, request.Length) > 0
                                        Dim answer() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: 5" & vbCrLf & vbCrLf & "hello")
                                        stream.Write(answer, 0, answer.Length)
                                    End While
                                Catch ex As Exception
                                End Try
                            End Sub) With {.IsBackground = True}
                        answering.Start()
                    Loop
                Catch ex As SocketException
                End Try
            End Sub) With {.IsBackground = True}
        server.Start()
        ' UPDATE_URL points the update address at the local server for the length of the test and
        ' is cleared in Finally.
        Environment.SetEnvironmentVariable("UPDATE_URL", "http://127.0.0.1:" & port & "/update.xml")
        Try
            ' More asks than a host's connections, each of which an unclosed answer would hold.
            For i As Integer = 1 To 3
                Assert.True(Http.IsConnected)
            Next
            listener.Stop()
            SyncLock clients
                clients.ForEach(Sub(client) client.Close())
            End SyncLock
            ' With the listener stopped and every open connection closed, the request cannot
            ' connect, so IsConnected must be False.
            Assert.False(Http.IsConnected)
        Finally
            Environment.SetEnvironmentVariable("UPDATE_URL", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The sample holds a dict with a string, a false element and an array that contains a nested
    ''' dict and a string.
    ''' </summary>
    Private Const PLIST As String = "<?xml version=""1.0""?>" & vbLf & "<!DOCTYPE plist SYSTEM ""x.dtd"">" & vbLf &
        "<plist version=""1.0""><dict>" & vbLf & "<key>Name</key><string>Notes</string>" & vbLf &
        "<key>Hidden</key><false/><key>Roles</key><array><dict><key>Role</key><string>Viewer</string></dict><string>two</string></array></dict></plist>"

    <Fact>
    Public Sub PlistNodesReadNestedDictsArraysKeysStringsAndBooleans()
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllText(file, PLIST)
        Dim document As New plistDocument(file)
        ' The file is deleted right after construction, so everything checked below comes from
        ' what the constructor read.
        IO.File.Delete(file)
        ' Title holds the XML declaration and the DOCTYPE joined by the newline from the file.
        Assert.Equal("<?xml version=""1.0""?>" & vbLf & "<!DOCTYPE plist SYSTEM ""x.dtd"">", document.Title)
        Dim dict As plistNode = document.DocumentElement.ChildNodes.Single()
        Assert.Equal("dict", dict.Name)
        Assert.Equal({"key", "string", "key", "false", "key", "array"}, dict.ChildNodes.Select(Function(n) n.Name))
        ' Keys and values are sibling nodes, and the self-closing false element has an empty
        ' InnerXML.
        Assert.Equal({"Name", "Notes", "Hidden", "", "Roles"}, dict.ChildNodes.Take(5).Select(Function(n) n.InnerXML))
        Assert.Equal(2, dict.Keys.Count)
        Dim array As plistNode = dict.ChildNodes(5)
        Assert.Equal({"dict", "string"}, array.ChildNodes.Select(Function(n) n.Name))
        Assert.Equal("two", array.ChildNodes(1).InnerXML)
        Assert.Single(array.ChildNodes(0).Keys)
        ' Parsing FullXML again gives a node with the same InnerXML.
        Assert.Equal(dict.InnerXML, New plistNode(dict.FullXML).InnerXML)
    End Sub

    <Fact>
    Public Sub PlistNodesOfAnEmptyAndASelfClosingElementHaveNoInnerText()
        For Each text As String In {"<string></string>", "<true/>"}
            Dim node As New plistNode(text)
            ' The expected name is cut from the text. "<true/>" trims to "true".
            ' "<string></string>" trims to "string></string" and, split at ">", gives "string".
            Assert.Equal(text.Trim("<"c, ">"c, "/"c).Split(">"c)(0).TrimEnd("/"c), node.Name)
            Assert.Equal("", node.InnerXML)
            Assert.False(node.HasChildNodes)
        Next
    End Sub

    <Fact>
    Public Sub UrlDecoderReadsALinkWithTheMarkAndNothingElse()
        ' The decoded Url is the percent-decoded text after the mark, where %20 becomes a space
        ' and %3A and %2F become ":" and "/". The name and url pairs land in the private colKeys
        ' collection, and a link without the mark gives an empty Url.
        Dim link As New UrlDecoder("91mobile:name=Notes%20App&url=http%3A%2F%2Fhost%2Fnotes.ipa")
        Assert.Equal("name=Notes App&url=http://host/notes.ipa", link.Url)
        Dim keys As Collection = CType(GetType(UrlDecoder).GetField("colKeys", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(link), Collection)
        Assert.Equal("Notes App", keys("name"))
        Assert.Equal("http://host/notes.ipa", keys("url"))
        Assert.Equal("", New UrlDecoder("http://host/notes.ipa").Url)
    End Sub

    <Fact>
    Public Sub ShortcutTakesTheProgramsIconThroughTheShell()
        Using shortcut As New WshShortcut()
            shortcut.SetDefaultIcon()
            ' The test expects the icon to be the program's own file at index 0.
            Assert.Equal(Application.ExecutablePath & ",0", shortcut.IconLocation)
        End Using
    End Sub

End Class
