Public Class PkgInfoForm

    Private m_pxlfile As String = ""
    Private m_softType As enmSoftType = enmSoftType.Pxl

    Public Sub New()
        InitializeComponent()
        AddHandler Me.Load, AddressOf PkgInfoForm_Load
    End Sub

    ''' <summary>
    ''' When started with /view, closing returns to Main's cleanup.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Close()
    End Sub

End Class
