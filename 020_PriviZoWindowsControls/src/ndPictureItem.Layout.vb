Partial Class ndPictureItem

    Private Sub InitializeComponent()
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.chkImage = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        Me.picImage.Location = New Point(4, 4)
        Me.picImage.Size = New Size(92, 72)
        Me.picImage.SizeMode = PictureBoxSizeMode.Zoom
        Me.picImage.Name = "picImage"
        Me.chkImage.Location = New Point(4, 80)
        Me.chkImage.Size = New Size(92, 18)
        Me.chkImage.Name = "chkImage"
        Me.Controls.Add(Me.picImage)
        Me.Controls.Add(Me.chkImage)
        Me.Size = New Size(100, 100)
        AddHandler Me.picImage.Click, AddressOf picImage_Click
        AddHandler Me.picImage.MouseEnter, AddressOf picImage_MouseEnter
        AddHandler Me.Resize, AddressOf MainForm_Resize
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' A click on the picture checks or unchecks the tile where ClickToCheck allows it.
    ''' </summary>
    Private Sub picImage_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Flipping Checked raises chkImage_CheckedChanged, so subscribers get CheckedChanged
        ' before PictureClick. PictureClick comes whether or not the click toggled.
        If m_Click2Check Then chkImage.Checked = Not chkImage.Checked
        RaiseEvent PictureClick(Me, e)
    End Sub

    ''' <summary>
    ''' Relayed with the tile, not the PictureBox, as sender.
    ''' </summary>
    Private Sub picImage_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles picImage.DoubleClick
        RaiseEvent DoubleClick(Me, e)
    End Sub

    Private Sub chkImage_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkImage.CheckedChanged
        RaiseEvent CheckedChanged(Me, e)
    End Sub

End Class
