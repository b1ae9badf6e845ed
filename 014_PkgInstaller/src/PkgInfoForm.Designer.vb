<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PkgInfoForm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents pic_icon As System.Windows.Forms.PictureBox
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents lbl_Info As System.Windows.Forms.Label
    Friend WithEvents btn_Uninstall As System.Windows.Forms.Button
    Friend WithEvents btn_Install As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pic_icon = New System.Windows.Forms.PictureBox()
        Me.lbl_Info = New System.Windows.Forms.Label()
        Me.btn_Install = New System.Windows.Forms.Button()
        Me.btn_Uninstall = New System.Windows.Forms.Button()
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        Me.pic_icon.Location = New System.Drawing.Point(12, 12)
        Me.pic_icon.Size = New System.Drawing.Size(64, 64)
        Me.pic_icon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.lbl_Info.Location = New System.Drawing.Point(88, 12)
        Me.lbl_Info.Size = New System.Drawing.Size(284, 96)
        Me.Panel1.Controls.Add(Me.pic_icon)
        Me.Panel1.Controls.Add(Me.lbl_Info)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Size = New System.Drawing.Size(384, 120)
        Me.btn_Install.Location = New System.Drawing.Point(112, 132)
        Me.btn_Install.Size = New System.Drawing.Size(80, 26)
        Me.btn_Install.Text = "Install"
        Me.btn_Install.Enabled = False
        Me.btn_Uninstall.Location = New System.Drawing.Point(202, 132)
        Me.btn_Uninstall.Size = New System.Drawing.Size(80, 26)
        Me.btn_Uninstall.Text = "Uninstall"
        Me.btn_Uninstall.Enabled = False
        Me.btn_OK.Location = New System.Drawing.Point(292, 132)
        Me.btn_OK.Size = New System.Drawing.Size(80, 26)
        Me.btn_OK.Text = "OK"
        AddHandler Me.btn_OK.Click, AddressOf Me.btn_OK_Click
        Me.AcceptButton = Me.btn_OK
        Me.ClientSize = New System.Drawing.Size(384, 170)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btn_Install)
        Me.Controls.Add(Me.btn_Uninstall)
        Me.Controls.Add(Me.btn_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Package"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
