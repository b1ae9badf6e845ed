''' <summary>
''' Shows a package's name, version, kind and icon without installing it, taking the path from the
''' second command-line argument, the one after /view. Any exception while opening or reading the
''' package becomes the label text instead; the kind stays Pxl until read.
''' </summary>
Public Class PkgInfoForm

    Private m_pxlfile As String = ""
    Private m_softType As enmSoftType = enmSoftType.Pxl

    Public Sub New()
        InitializeComponent()
        AddHandler Me.Load, AddressOf PkgInfoForm_Load
    End Sub

    ''' <summary>
    ''' Shows what the package named after /view says of itself.
    ''' </summary>
    Private Sub PkgInfoForm_Load(ByVal sender As Object, ByVal e As EventArgs)
        If m_pxlfile = "" AndAlso My.Application.CommandLineArgs.Count > 1 Then m_pxlfile = My.Application.CommandLineArgs(1)
        Try
            Dim pkg As PkgFile = PkgFile.Open(m_pxlfile)
            m_softType = pkg.Kind
            pic_icon.Image = pkg.Icon
            lbl_Info.Text = "Name: " & pkg.Name & vbLf & "Version: " & pkg.Version & vbLf & "Kind: " & m_softType.ToString()
        Catch ex As Exception
            lbl_Info.Text = ex.Message
        End Try
    End Sub

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Close()
    End Sub

End Class
