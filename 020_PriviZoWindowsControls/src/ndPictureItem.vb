' Presents a picture box and a check box as one item. Most properties forward straight to those
' child controls. The hover and selection colors, the border-line flag, the focus flag and the
' click-to-check switch are only stored in fields. Clicks on the item go to picImage_Click, and
' picImage_MouseEnter paints the background in the hover color.
Imports ndTools, ndFunctions

Partial Public Class ndPictureItem
    Private m_isOnFocus As Boolean = False

    ' Events
    Public Event CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event PictureClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Public Sub New()
        InitializeComponent()
        ' Clicks on the item's own surface, outside its child controls, go to picImage_Click.
        AddHandler Me.Click, AddressOf picImage_Click
    End Sub

    ' Props
    Public WriteOnly Property PicBorderStyle() As System.Windows.Forms.BorderStyle
        Set(ByVal value As System.Windows.Forms.BorderStyle)
            Me.picImage.BorderStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Only records the flag; setting it does not invalidate or repaint the control.
    ''' </summary>
    Public Property BorderLine() As Boolean
        Get
            Return Me.m_showBorderLine
        End Get
        Set(ByVal value As Boolean)
            Me.m_showBorderLine = value
        End Set
    End Property


    Public WriteOnly Property SizeMode() As System.Windows.Forms.PictureBoxSizeMode
        Set(ByVal value As System.Windows.Forms.PictureBoxSizeMode)
            Me.picImage.SizeMode = value
        End Set
    End Property

    ''' <summary>
    ''' Takes effect the next time picImage_MouseEnter runs; the current BackColor is left as it is.
    ''' </summary>
    Public WriteOnly Property MouseEnterColor() As Color
        Set(ByVal value As Color)
            Me.mouserEnterColor = value
        End Set
    End Property
    Public WriteOnly Property SelectedColor() As Color
        Set(ByVal value As Color)
            Me.selectColor = value
        End Set
    End Property
    Private mouserEnterColor As Color = Color.Orange
    Private selectColor As Color = Color.FromArgb(71, 86, 122)
    Private m_showBorderLine As Boolean = False
    Public Property IsOnFocus() As Boolean
        Get
            Return m_isOnFocus
        End Get
        Set(ByVal value As Boolean)
            m_isOnFocus = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only, because the state lives in chkImage; read chkImage.Checked for the current
    ''' value.
    ''' </summary>
    Public WriteOnly Property [Checked]() As Boolean
        Set(ByVal value As Boolean)
            Me.chkImage.Checked = value
        End Set
    End Property


    ''' <summary>
    ''' The setter goes through the write-only Image property, so both routes store into
    ''' picImage.Image and this getter sees either one.
    ''' </summary>
    Public Property PictureImage() As Image
        Get
            Return Me.picImage.Image
        End Get
        Set(ByVal value As Image)
            Me.Image = value
        End Set
    End Property


    Public WriteOnly Property Image() As Image
        Set(ByVal value As Image)
            Me.picImage.Image = value
        End Set
    End Property

    Private m_Click2Check As Boolean = True
    Public WriteOnly Property ClickToCheck() As Boolean
        Set(ByVal value As Boolean)
            m_Click2Check = value
        End Set
    End Property

    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Marks the whole control for repaint, so nothing drawn at the old size is left behind.
        Me.Invalidate()
    End Sub

    Private Sub picImage_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.BackColor = Me.mouserEnterColor
    End Sub

End Class
