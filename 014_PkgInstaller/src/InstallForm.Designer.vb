<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InstallForm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents lbl_Status As System.Windows.Forms.Label
    Friend WithEvents pic_icon As System.Windows.Forms.PictureBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbl_Info As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pic_AtiveSync As System.Windows.Forms.PictureBox

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pic_icon = New System.Windows.Forms.PictureBox()
        Me.lbl_Info = New System.Windows.Forms.Label()
        Me.lbl_Status = New System.Windows.Forms.Label()
        Me.pic_AtiveSync = New System.Windows.Forms.PictureBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        Me.pic_icon.Location = New System.Drawing.Point(12, 12)
        Me.pic_icon.Size = New System.Drawing.Size(48, 48)
        Me.pic_icon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.lbl_Info.Location = New System.Drawing.Point(72, 12)
        Me.lbl_Info.Size = New System.Drawing.Size(300, 48)
        Me.Panel1.Controls.Add(Me.pic_icon)
        Me.Panel1.Controls.Add(Me.lbl_Info)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Size = New System.Drawing.Size(384, 72)
        Me.pic_AtiveSync.Location = New System.Drawing.Point(12, 84)
        Me.pic_AtiveSync.Size = New System.Drawing.Size(32, 32)
        Me.lbl_Status.Location = New System.Drawing.Point(56, 84)
        Me.lbl_Status.Size = New System.Drawing.Size(316, 32)
        Me.btnCancel.Location = New System.Drawing.Point(292, 128)
        Me.btnCancel.Size = New System.Drawing.Size(80, 26)
        Me.btnCancel.Text = "Cancel"
        Me.Timer1.Interval = 100
        Me.ClientSize = New System.Drawing.Size(384, 166)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pic_AtiveSync)
        Me.Controls.Add(Me.lbl_Status)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Install package"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
