Imports System.IO
Imports ICSharpCode.SharpZipLib.GZip
Imports ICSharpCode.SharpZipLib.Tar
Imports ICSharpCode.SharpZipLib.Zip
Imports Microsoft.Win32
Imports PkgInstaller

''' <summary>
''' Each test gets its own temporary folder with a phone subfolder named in PHONE_ROOT, where the
''' tests look for installed files. Dispose clears the variable and deletes the folder recursively.
''' </summary>
Public Class PkgInstallerTests
    Implements IDisposable

    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "pkgtest_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_Phone As String = Path.Combine(m_Dir, "phone")

    Public Sub New()
        Directory.CreateDirectory(m_Phone)
        Environment.SetEnvironmentVariable("PHONE_ROOT", m_Phone)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PHONE_ROOT", Nothing)
        Directory.Delete(m_Dir, True)
    End Sub

    ''' <summary>
    ''' The package is a zip holding PxlPkg.plist, which names Hello version 1.2, and a Hello.app
    ''' folder with one file. The True argument makes CreateZip recurse into subfolders.
    ''' </summary>
    Private Function MakePxl() As String
        Dim src As String = Path.Combine(m_Dir, "pxl")
        Directory.CreateDirectory(Path.Combine(src, "Hello.app"))
        File.WriteAllText(Path.Combine(src, "PxlPkg.plist"), "<?xml version=""1.0""?><!DOCTYPE plist SYSTEM ""x.dtd""><plist version=""1.0""><dict>" &
            "<key>CFBundleName</key><string>Hello</string><key>CFBundleVersion</key><string>1.2</string></dict></plist>")
        File.WriteAllText(Path.Combine(src, "Hello.app", "Hello"), "app")
        Dim pxl As String = Path.Combine(m_Dir, "hello.pxl")
        Call New FastZip().CreateZip(pxl, src, True, Nothing)
        Return pxl
    End Function

    ''' <summary>
    ''' MakeDeb builds control.tar.gz in memory and then writes an ar archive by hand.
    ''' </summary>
    Private Function MakeDeb() As String
        Dim control As New MemoryStream()
        ' Disposing the tar and gzip writers finishes the archive in control. MemoryStream.ToArray
        ' still returns the bytes after the stream has been closed.
        Using gz As New GZipOutputStream(control), tar As New TarOutputStream(gz, Text.Encoding.ASCII)
            Dim data() As Byte = Text.Encoding.ASCII.GetBytes("Package: com.example.tool" & vbLf & "Name: Tool" & vbLf & "Version: 0.9-1" & vbLf)
            Dim entry As TarEntry = TarEntry.CreateTarEntry("./control")
            ' The tar header records the entry size, so it is set before PutNextEntry.
            entry.Size = data.Length
            tar.PutNextEntry(entry)
            tar.Write(data, 0, data.Length)
            tar.CloseEntry()
        End Using
        Dim deb As String = Path.Combine(m_Dir, "tool.deb")
        Using ar As New BinaryWriter(File.Create(deb))
            ar.Write(Text.Encoding.ASCII.GetBytes("!<arch>" & vbLf))
            For Each member In {Tuple.Create("debian-binary", Text.Encoding.ASCII.GetBytes("2.0" & vbLf)), Tuple.Create("control.tar.gz", control.ToArray())}
                ' Each ar member header is 60 bytes: name 16, date 12, owner 6, group 6, mode 8,
                ' size 10, then the two-byte end mark.
                ar.Write(Text.Encoding.ASCII.GetBytes(member.Item1.PadRight(16) & "0".PadRight(12) & "0".PadRight(6) & "0".PadRight(6) & "100644".PadRight(8) & member.Item2.Length.ToString().PadRight(10) & "`" & vbLf))
                ar.Write(member.Item2)
                ' Member data is padded to an even length with a newline byte. "2.0" plus newline
                ' is 4 bytes and needs no pad.
                If member.Item2.Length Mod 2 = 1 Then ar.Write(CByte(10))
            Next
        End Using
        Return deb
    End Function

    ''' <summary>
    ''' WaitFor polls for up to 15 s, pumping messages every 20 ms. It returns quietly on timeout
    ''' and leaves the asserts that follow to fail.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim clock As Stopwatch = Stopwatch.StartNew()
        While Not done() AndAlso clock.ElapsedMilliseconds < 15000
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' m_PkgFile is set before Show, and Cancel can be clicked at once. The run counts as over when
    ''' the cancel button's text turns to "Close".
    ''' </summary>
    Private Function Install(ByVal file As String, Optional ByVal cancel As Boolean = False) As InstallForm
        Dim form As New InstallForm() With {.m_PkgFile = file}
        form.Show()
        If cancel Then form.btnCancel.PerformClick()
        WaitFor(Function() form.btnCancel.Text = "Close")
        Return form
    End Function

    <Fact>
    Public Sub RegisterMakesBothPackageKindsOpenWithTheProgram()
        ' Registering maps both .pxl and .deb to a PkgInstaller.ext ProgID. Its open command is
        ' the quoted program path followed by the quoted "%1".
        Call New InstallForm().RegisterPxlFile(True)
        For Each ext As String In {"pxl", "deb"}
            Assert.Equal("PkgInstaller." & ext, Registry.ClassesRoot.OpenSubKey("." & ext).GetValue(""))
            Dim command As String = CStr(Registry.ClassesRoot.OpenSubKey("PkgInstaller." & ext & "\shell\open\command").GetValue(""))
            Assert.Equal("""" & Application.ExecutablePath & """ ""%1""", command)
        Next
    End Sub

    <Fact>
    Public Sub ClearRemovesTheRegistration()
        Dim form As New InstallForm()
        form.RegisterPxlFile(True)
        ' After the clear, neither the extension key nor the ProgID key may remain; .pxl and
        ' PkgInstaller.deb are checked as samples.
        form.ClearRegisterPxlFile()
        Assert.Null(Registry.ClassesRoot.OpenSubKey(".pxl"))
        Assert.Null(Registry.ClassesRoot.OpenSubKey("PkgInstaller.deb"))
    End Sub

    <Fact>
    Public Sub ViewShowsWhatEachPackageSaysOfItselfAndClosesOnOK()
        ' The pxl info comes from the plist's CFBundleName and CFBundleVersion, and the deb info
        ' from the control file's Name and Version.
        Dim expected As New Dictionary(Of String, String) From {
            {MakePxl(), "Name: Hello" & vbLf & "Version: 1.2" & vbLf & "Kind: Pxl"},
            {MakeDeb(), "Name: Tool" & vbLf & "Version: 0.9-1" & vbLf & "Kind: deb"}}
        For Each pair In expected
            Dim form As New PkgInfoForm()
            ' The private m_pxlfile field is set through reflection before Show, since Show is
            ' where the form reads the package.
            GetType(PkgInfoForm).GetField("m_pxlfile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form, pair.Key)
            form.Show()
            Assert.Equal(pair.Value, form.lbl_Info.Text)
            Assert.NotNull(form.pic_icon.Image)
            Assert.True(Directory.Exists(g_OutputPath), "the package is unpacked where Main cleans up")
            ' The OK button is expected to dispose the form, not just hide it.
            form.btn_OK.PerformClick()
            Assert.True(form.IsDisposed)
        Next
    End Sub

    <Fact>
    Public Sub ViewTellsOfAMissingFileAndOfAFileThatIsNoPackage()
        Dim notPackage As String = Path.Combine(m_Dir, "notes.pxl")
        File.WriteAllText(notPackage, "text")
        For Each file As String In {Path.Combine(m_Dir, "missing.pxl"), notPackage}
            Dim form As New PkgInfoForm()
            GetType(PkgInfoForm).GetField("m_pxlfile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form, file)
            form.Show()
            Assert.Contains(If(file = notPackage, "is not a package", "does not exist"), form.lbl_Info.Text)
            form.Close()
        Next
    End Sub

    <Fact>
    Public Sub InstallSendsEachKindToItsPhonePathsAndReportsThePhonesAnswer()
        ' Each tuple gives a package, the file name expected under Applications on the phone, and
        ' a path that must be gone after the install.
        For Each pair In {Tuple.Create(MakePxl(), "ndapp.pxl", "private/var/root/Media/PXL/Dropoff/PxlPickup"),
                          Tuple.Create(MakeDeb(), "ndapp.deb", "private/var/root/Media/brareVan/deb/debpickup")}
            Dim form As InstallForm = Install(pair.Item1)
            Assert.Equal("Installed.", form.lbl_Status.Text)
            Assert.True(File.Exists(Path.Combine(m_Phone, "Applications", pair.Item2)))
            Assert.False(File.Exists(Path.Combine(m_Phone, pair.Item3)))
            form.Close()
        Next
    End Sub

    <Fact>
    Public Sub CancelTakesThePackageAndTriggerBack()
        Dim form As InstallForm = Install(MakePxl(), cancel:=True)
        ' Waiting twice the pickup delay gives any delayed pickup time to happen before the
        ' checks. GetFiles throws on a missing folder, so the Dropoff folder must exist, and it
        ' must be empty.
        Threading.Thread.Sleep(nd.SDT.Command.PickupDelay * 2)
        Assert.Equal("Cancelled.", form.lbl_Status.Text)
        Assert.False(Directory.Exists(Path.Combine(m_Phone, "Applications")))
        Assert.Empty(Directory.GetFiles(Path.Combine(m_Phone, "private/var/root/Media/PXL/Dropoff")))
        form.Close()
    End Sub

    <Fact>
    Public Sub InstallRefusesAFileThatIsNoPackageAndNoPhone()
        Dim notPackage As String = Path.Combine(m_Dir, "notes.deb")
        File.WriteAllText(notPackage, "text")
        Dim expected As New Dictionary(Of String, String) From {{notPackage, "is not a package"}, {MakePxl(), "No phone is connected."}}
        For Each pair In expected
            ' PHONE_ROOT is cleared only for the valid package, so that case fails for want of a
            ' phone rather than for its content.
            If pair.Key.EndsWith("hello.pxl") Then Environment.SetEnvironmentVariable("PHONE_ROOT", Nothing)
            Dim form As InstallForm = Install(pair.Key)
            Assert.Equal("Cannot install.", form.lbl_Status.Text)
            Assert.Contains(pair.Value, form.lbl_Info.Text)
            form.Close()
        Next
    End Sub

End Class
