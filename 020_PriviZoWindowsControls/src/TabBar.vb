' A user-painted strip that sits at the top of a TabPanel and draws its page tabs, with
' picture-box buttons for scrolling left, scrolling right and closing a tab. It reads its pages
' from the owning TabPanel instead of keeping its own list. Clicking a scroll button moves the
' tabs first and then raises the matching public event, so handlers see the new position. Colors,
' fonts and fixed widths are held in fields for the drawing code.
Imports PriviZo.Windows.Controls.TabPanel
Partial Friend Class TabBar
    Inherits Panel

    Private m_TabPanel As TabPanel = Nothing

#Region " Field "
    Private m_FontNormal As Font = Nothing
    Private m_FontActive As Font = Nothing

    Dim ColorBar As Color = Color.FromArgb(&H3F, &H52, &H6F)
    Dim ColorPage As Color = Color.FromArgb(&H78, &H87, &H9D)
    Dim ColorPageActive As Color = Color.FromArgb(255, 255, 255)
    Dim ColorPageText As Color = Color.FromArgb(255, 255, 255)
    Dim ColorPageBorder As Color = Color.FromArgb(&H9A, &HA6, &HB7)
    Dim ColorPageTextActive As Color = Color.FromArgb(&H0, &H0, &H0)

    Private m_MaxPageWidth As Integer = 260
#End Region

#Region " Sub Class "

    ''' <summary>
    ''' Base for the bar's buttons: a fixed 16 by 16 picture box that shows a hand cursor so it
    ''' reads as clickable.
    ''' </summary>
    Public Class PBButton
        Inherits System.Windows.Forms.PictureBox

        Sub New()
            Me.Size = New Size(16, 16)
            Me.Cursor = System.Windows.Forms.Cursors.Hand
        End Sub
    End Class

    Public Class PBCloseTab
        Inherits PBButton


    End Class

    ''' <summary>
    ''' Holds one image for the enabled state and one for the disabled state. DisableImage can only
    ''' be set, so only this class can read it back.
    ''' </summary>
    Public Class PBLeftTab
        Inherits PBButton


        Private m_EnableImage As Image = Nothing
        Private m_DisableImage As Image = Nothing

        Public Property EnableImage() As Image
            Get
                Return m_EnableImage
            End Get
            Set(ByVal Value As Image)
                m_EnableImage = Value
            End Set
        End Property

        Public WriteOnly Property DisableImage() As Image
            Set(ByVal Value As Image)
                m_DisableImage = Value
            End Set
        End Property
    End Class

    Public Class PBRightTab
        Inherits PBButton

        Private m_EnableImage As Image = Nothing
        Private m_DisableImage As Image = Nothing

        Public Property EnableImage() As Image
            Get
                Return m_EnableImage
            End Get
            Set(ByVal Value As Image)
                m_EnableImage = Value
            End Set
        End Property

        Public WriteOnly Property DisableImage() As Image
            Set(ByVal Value As Image)
                m_DisableImage = Value
            End Set
        End Property
    End Class

#End Region

#Region " Constructor "
    ''' <summary>
    ''' All four styles are set before any child control is created. UserPaint and
    ''' AllPaintingInWmPaint route all drawing through the paint handler, DoubleBuffer stops
    ''' flicker, and ResizeRedraw repaints the whole bar after every resize.
    ''' </summary>
    Sub New(ByVal dockTab As TabPanel)
        MyBase.New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        ' The owning panel is stored before any initialization runs, so Pages already resolves
        ' during setup.
        m_TabPanel = dockTab
        InitializeComponent()
        InitControls()
        m_FontActive = New Font("Arial", 9, FontStyle.Bold)
        m_FontNormal = New Font("Arial", 9, FontStyle.Regular)

        ' These calls depend on the preceding initialization having created toolTip and the three
        ' buttons, because those fields otherwise stay Nothing.
        toolTip.SetToolTip(m_pbRight, "右移")
        toolTip.SetToolTip(m_pbLeft, "左移")
        toolTip.SetToolTip(m_pbClose, "关闭")
    End Sub
#End Region

#Region " Property "
    ''' <summary>
    ''' Delegates to the owning panel, so the bar and the panel always see the same page collection.
    ''' </summary>
    Private ReadOnly Property Pages() As TabPanelPageCollection
        Get
            Return m_TabPanel.Pages
        End Get
    End Property

    Public Property MaxPageWidth() As Integer

    ''' <summary>
    ''' Only shows or hides the close button; nothing can read the setting back from here.
    ''' </summary>
    Public WriteOnly Property ShowCloseButton() As Boolean
        Set(ByVal Value As Boolean)
            m_pbClose.Visible = Value
        End Set
    End Property

#End Region

#Region " Control Event "
    ''' <summary>
    ''' The move happens before the event is raised, so listeners observe the new tab position.
    ''' </summary>
    Private Sub m_pbLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MovePageLeft()
        OnMoveLeftClicked()
    End Sub

    Private Sub m_pbRight_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MovePageRight()
        OnMoveRightClicked()

    End Sub
#End Region

#Region " Event "
    Private m_pbClose As PBCloseTab = Nothing
    Private m_pbLeft As PBLeftTab = Nothing
    Private components As System.ComponentModel.IContainer
    Private m_pbRight As PBRightTab = Nothing

    ''' <summary>
    ''' Starts at 0, meaning no scrolling has happened yet; only the scroll handlers are shown
    ''' changing it.
    ''' </summary>
    Private m_nOffsetTab As Integer = 0

    Private toolTip As System.Windows.Forms.ToolTip
    Private WithEvents imageList As System.Windows.Forms.ImageList

    ''' <summary>
    ''' Starts at -1, which lies outside every valid page index.
    ''' </summary>
    Private m_nMouseInPage As Integer = -1

#End Region

#Region " Const "
    Private ReadOnly WidthClose As Integer = 18
    ''' <summary>
    ''' 18 * 3 = 54 pixels, three slots each as wide as WidthClose.
    ''' </summary>
    Private ReadOnly WidthButtonsAll As Integer = 18 * 3
#End Region

#Region " Event Raise "
    Private m_MoveRightClicked As EventHandler
    Private m_MoveLeftClicked As EventHandler
    Private m_CloseClicked As EventHandler

    Public Event MoveRightClicked As EventHandler
    Public Event MoveLeftClicked As EventHandler
    Public Event CloseClicked As EventHandler
#End Region

End Class
