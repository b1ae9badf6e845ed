Imports System.Xml
Imports ICSharpCode.SharpZipLib.GZip
Imports ICSharpCode.SharpZipLib.Tar
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' What a package file says of itself. A .pxl is a zip archive with PxlPkg.plist inside; a .deb is
''' an ar archive whose control.tar.gz holds control. The package is unpacked into g_OutputPath.
''' </summary>
Friend Class PkgFile

    ''' <summary>
    ''' Name and Version stay "" when the package carries none of the keys that First looks for.
    ''' Kind is set by Open from the extension before the reader runs, and the reader sets Icon.
    ''' </summary>
    Public Name As String = ""
    Public Version As String = ""
    Public Kind As enmSoftType
    Public Icon As Image

    ''' <summary>
    ''' A null, empty or missing path throws FileNotFoundException. Any failure while reading,
    ''' including an unknown extension, is rethrown as InvalidDataException, whose message names the
    ''' file and ends with the inner message; InstallForm shows that message.
    ''' </summary>
    Public Shared Function Open(ByVal file As String) As PkgFile
        If String.IsNullOrEmpty(file) OrElse Not IO.File.Exists(file) Then
            Throw New FileNotFoundException("The file """ & file & """ does not exist.")
        End If
        Dim pkg As New PkgFile()
        ' Each call makes a fresh folder named with a 32-hex-digit GUID. g_OutputPath is shared
        ' state: the readers unpack into the latest folder, and InstallForm writes its pickup file
        ' there too.
        g_OutputPath = Path.Combine(Path.GetTempPath(), "PkgInstaller_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(g_OutputPath)
        Try
            ' The extension is compared lowercased, so "App.PXL" reads as a .pxl, while "x.zip"
            ' falls to Case Else.
            Select Case Path.GetExtension(file).ToLower()
                Case ".pxl"
                    pkg.Kind = enmSoftType.Pxl
                    pkg.ReadPxl(file)
                Case ".deb"
                    pkg.Kind = enmSoftType.deb
                    pkg.ReadDeb(file)
                Case Else
                    Throw New InvalidDataException("not a .pxl or .deb package")
            End Select
        Catch ex As Exception
            Throw New InvalidDataException("""" & Path.GetFileName(file) & """ is not a package that can be read: " & ex.Message, ex)
        End Try
        Return pkg
    End Function

    Private Sub ReadPxl(ByVal file As String)
        Call New FastZip().ExtractZip(file, g_OutputPath, Nothing)
        Dim plists() As String = Directory.GetFiles(g_OutputPath, "PxlPkg.plist", SearchOption.AllDirectories)
        If plists.Length = 0 Then Throw New InvalidDataException("PxlPkg.plist is missing")
        Dim keys As New Dictionary(Of String, String)
        ' DOCTYPE lines in plists would make a reader with default settings throw; Ignore skips
        ' the DTD instead.
        Dim settings As New XmlReaderSettings() With {.DtdProcessing = DtdProcessing.Ignore}
        Using reader As XmlReader = XmlReader.Create(plists(0), settings)
            Dim doc As New XmlDocument()
            doc.Load(reader)
            ' Only keys directly in the top-level dict are read, each paired with the element
            ' right after it. A <true/> yields "", and a repeated key keeps its last value.
            For Each key As XmlNode In doc.SelectNodes("/plist/dict/key")
                Dim value As XmlNode = key.NextSibling
                If value IsNot Nothing Then keys(key.InnerText) = value.InnerText
            Next
        End Using
        ' The first key with a non-empty value wins: with no CFBundleDisplayName, CFBundleName is
        ' used.
        Name = First(keys, "CFBundleDisplayName", "CFBundleName", "CFBundleIdentifier")
        Version = First(keys, "CFBundleVersion", "CFBundleShortVersionString")
        Dim iconFile As String = First(keys, "CFBundleIconFile")
        Dim icons() As String = If(iconFile = "", New String() {}, Directory.GetFiles(g_OutputPath, iconFile, SearchOption.AllDirectories))
        If icons.Length > 0 Then
            ' Reading the bytes first leaves the icon file on disk unlocked by the Bitmap.
            Icon = New Bitmap(New MemoryStream(IO.File.ReadAllBytes(icons(0))))
        Else
            Icon = My.Resources.pxl
        End If
    End Sub

    Private Sub ReadDeb(ByVal file As String)
        Dim control As String = Path.Combine(g_OutputPath, "control.tar.gz")
        Using ar As FileStream = IO.File.OpenRead(file)
            Dim magic(7) As Byte
            ' Every ar archive starts with these 8 bytes, "!<arch>" and a line feed.
            If ar.Read(magic, 0, 8) <> 8 OrElse Text.Encoding.ASCII.GetString(magic) <> "!<arch>" & vbLf Then
                Throw New InvalidDataException("not an ar archive")
            End If
            Dim header(59) As Byte
            ' Each member has a 60-byte header. The loop ends when fewer than 60 bytes remain, or
            ' at control.tar.gz.
            Do While ar.Read(header, 0, 60) = 60
                ' The name field is 16 bytes; trailing spaces and a "/" terminator are cut, so
                ' "control.tar.gz/  " matches.
                Dim member As String = Text.Encoding.ASCII.GetString(header, 0, 16).Trim().TrimEnd("/"c)
                ' The size is decimal ASCII in the 10 bytes at offset 48.
                Dim size As Long = Long.Parse(Text.Encoding.ASCII.GetString(header, 48, 10).Trim())
                If member = "control.tar.gz" Then
                    Dim data(CInt(size) - 1) As Byte
                    ar.Read(data, 0, data.Length)
                    IO.File.WriteAllBytes(control, data)
                    Exit Do
                End If
                ' Member data is padded to an even length: a 1233-byte member is skipped with
                ' 1234.
                ar.Seek(size + (size Mod 2), SeekOrigin.Current)
            Loop
        End Using
        ' A .deb whose control archive has any other name, such as control.tar.xz, ends here.
        If Not IO.File.Exists(control) Then Throw New InvalidDataException("control.tar.gz is missing")
        Using tar As TarArchive = TarArchive.CreateInputTarArchive(New GZipInputStream(IO.File.OpenRead(control)), Text.Encoding.UTF8)
            tar.ExtractContents(g_OutputPath)
        End Using
        Dim fields As New Dictionary(Of String, String)
        For Each line As String In IO.File.ReadAllLines(Path.Combine(g_OutputPath, "control"))
            Dim colon As Integer = line.IndexOf(":"c)
            ' Only lines with a colon after a non-blank first character become fields, so indented
            ' continuation lines (as in Description) are skipped.
            If colon > 0 AndAlso Not Char.IsWhiteSpace(line(0)) Then fields(line.Substring(0, colon)) = line.Substring(colon + 1).Trim()
        Next
        ' A Name field is preferred; otherwise the Package field is used.
        Name = First(fields, "Name", "Package")
        Version = First(fields, "Version")
        Icon = My.Resources.deb
    End Sub

    ''' <summary>
    ''' Returns the value of the first listed key that is present and non-empty, or "" when none is.
    ''' </summary>
    Private Shared Function First(ByVal values As Dictionary(Of String, String), ByVal ParamArray keys() As String) As String
        For Each key As String In keys
            If values.ContainsKey(key) AndAlso values(key) <> "" Then Return values(key)
        Next
        Return ""
    End Function

End Class
