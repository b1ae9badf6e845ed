Partial Class ndLayoutContainer

    ''' <summary>
    ''' The tool bar (pnlTools, its four buttons) on top; below it the three panels side by side
    ''' in TableLayoutPanel1, the splitter between the first two; the status bar (pnlStatus, its
    ''' two labels in TableLayoutPanel2) at the bottom. The third panel is the info panel.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.pnlTools = New System.Windows.Forms.Panel()
        Me.ndButton1 = New ndButton()
        Me.ndButton2 = New ndButton()
        Me.ndButton3 = New ndButton()
        Me.ndButton4 = New ndButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ndPanel1 = New ndLayoutPanel()
        Me.Spliter = New System.Windows.Forms.PictureBox()
        Me.ndPanel2 = New ndLayoutPanel()
        Me.ndPanel3 = New ndLayoutPanel()
        Me.pnlStatus = New ndLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_Status_Left = New System.Windows.Forms.Label()
        Me.lbl_Status_Right = New ndLabel()
        Me.SuspendLayout()
        Dim left As Integer = 4
        For Each button As ndButton In {ndButton1, ndButton2, ndButton3, ndButton4}
            button.Size = New Size(60, 24)
            button.Location = New Point(left, 3)
            left += 64
            Me.pnlTools.Controls.Add(button)
        Next
        Me.ndButton1.Name = "ndButton1"
        Me.ndButton2.Name = "ndButton2"
        Me.ndButton3.Name = "ndButton3"
        Me.ndButton4.Name = "ndButton4"
        Me.pnlTools.Dock = DockStyle.Top
        Me.pnlTools.Height = 30
        Me.pnlTools.Name = "pnlTools"
        Me.Spliter.Dock = DockStyle.Fill
        Me.Spliter.Cursor = Cursors.VSplit
        Me.Spliter.Name = "Spliter"
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 180))
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 6))
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 160))
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Me.TableLayoutPanel1.Controls.Add(Me.ndPanel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Spliter, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ndPanel2, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ndPanel3, 3, 0)
        Me.TableLayoutPanel1.Dock = DockStyle.Fill
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.ndPanel1.Name = "ndPanel1"
        Me.ndPanel2.Name = "ndPanel2"
        Me.ndPanel3.Name = "ndPanel3"
        Me.lbl_Status_Left.Dock = DockStyle.Fill
        Me.lbl_Status_Left.Name = "lbl_Status_Left"
        Me.lbl_Status_Right.Dock = DockStyle.Fill
        Me.lbl_Status_Right.Name = "lbl_Status_Right"
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        Me.TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_Status_Left, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_Status_Right, 1, 0)
        Me.TableLayoutPanel2.Dock = DockStyle.Fill
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.pnlStatus.Controls.Add(Me.TableLayoutPanel2)
        CType(Me.pnlStatus, Control).Dock = DockStyle.Bottom
        Me.pnlStatus.Height = 24
        Me.pnlStatus.Name = "pnlStatus"
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.pnlStatus)
        Me.Controls.Add(Me.pnlTools)
        Me.Size = New Size(600, 400)
        Me.m_InfoPanelVisible = True
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' The tool bar shows while any of its buttons does.
    ''' </summary>
    Private Sub runButtonVisible(ByVal visible As Boolean)
        ' Passing True shows the bar whatever the buttons report; passing False hides it only when
        ' all four buttons have ndVisible False.
        pnlTools.Visible = visible OrElse ndButton1.ndVisible OrElse ndButton2.ndVisible OrElse ndButton3.ndVisible OrElse ndButton4.ndVisible
    End Sub

    ''' <summary>
    ''' Each of these four handlers relays its button's click as the container's own event, with no
    ''' sender or arguments.
    ''' </summary>
    Private Sub ndButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ndButton1.Click
        RaiseEvent Button1_Click()
    End Sub

    Private Sub ndButton2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ndButton2.Click
        RaiseEvent Button2_Click()
    End Sub

    Private Sub ndButton3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ndButton3.Click
        RaiseEvent Button3_Click()
    End Sub

    Private Sub ndButton4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ndButton4.Click
        RaiseEvent Button4_Click()
    End Sub

    ''' <summary>
    ''' A click on the splitter hides the info panel, or shows it again.
    ''' </summary>
    Private Sub Spliter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Spliter.Click
        ' The flag is True after InitializeComponent and flips first, so the panel, the column
        ' width and the event all see the new state.
        m_InfoPanelVisible = Not m_InfoPanelVisible
        ndPanel3.Visible = m_InfoPanelVisible
        ' The percent column holding ndPanel2 takes what the others leave: about 600 − 180 − 6 −
        ' 160 = 254 pixels at the default width, and 414 once this column is 0.
        TableLayoutPanel1.ColumnStyles(3).Width = If(m_InfoPanelVisible, 160, 0)
        RaiseEvent InfoPanelVisibleChanged(Me, New InfoPanel_VisibleChanged_EventArgs(m_InfoPanelVisible))
    End Sub

End Class
