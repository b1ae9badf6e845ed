' A tabbed container: a TabBar docked at the top draws the tabs, and a HostPanel below it takes
' the rest of the client area. Pages live in a TabPanelPageCollection that holds a reference back
' to this panel, and TabPanelPage objects keep the state the bar needs for drawing: title, border
' rectangle, selected flag and text width. The constructor must build the bar before the host
' panel, because the host's position and size come from the bar's height. Title changes trigger a
' new tab size calculation in the bar. Removing a page through the collection asks the page to
' close itself.
Partial Public Class TabPanel
    Inherits Panel

    Private m_TabBar As TabBar = Nothing
    Private m_Pages As TabPanelPageCollection = Nothing

    Private m_nIndexSelected As Integer = -1

    Private m_HostPanel As HostPanel = Nothing

    Private m_blnShowClose As Boolean = True

    Private m_MaxPageWidth As Integer = 260

    Private m_SelectedPageChanged As EventHandler

    Public Class HostPanel
        Inherits Panel

        Sub New()
            MyBase.new()
            Me.BackColor = Color.White
        End Sub

    End Class

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        m_TabBar = New TabBar(Me)
        m_TabBar.Dock = DockStyle.Top
        Me.Controls.Add(m_TabBar)

        m_HostPanel = New HostPanel
        Me.Controls.Add(m_HostPanel)

        ' The host is placed by hand rather than docked. With a client height of 300 and a bar
        ' height of 25, it starts at y = 25 and is 275 high, a size taken once from the client
        ' size at this moment.
        m_HostPanel.Location = New Point(0, m_TabBar.Height)
        m_HostPanel.Size = New Size(Me.ClientSize.Width, Me.ClientSize.Height - m_TabBar.Height)

        ' The collection is created last and given Me so it can reach the panel when pages change.
        m_Pages = New TabPanelPageCollection(Me)
    End Sub

    Private Sub InitializeComponent()
        BackColor = Color.White
    End Sub

    Public ReadOnly Property Pages() As TabPanelPageCollection
        Get
            Return m_Pages
        End Get
    End Property

    Public Property MaxPageWidth() As Integer

    Public Event SelectedPageChanged As EventHandler

    ''' <summary>
    ''' A new title can change the text width and therefore the tab width, so every tab's size is
    ''' calculated again.
    ''' </summary>
    Private Sub TitleChanged(ByVal sender As Object, ByVal e As EventArgs)
        m_TabBar.CaculateTabSize()
    End Sub
End Class

Partial Public Class TabPanelPageCollection
    Implements IList

    Private m_List As ArrayList = Nothing
    Private m_Parent As TabPanel = Nothing

    Friend Sub New(ByVal parent As TabPanel)
        m_List = New ArrayList
        m_Parent = parent

    End Sub

    ''' <summary>
    ''' Removal goes through the page's own Close instead of deleting from m_List directly, so index
    ''' removal takes the same path as closing a page.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        Page(index).Close()
    End Sub

End Class

Partial Public Class TabPanelPage

    Private m_strTitle As String = ""
    Private m_objCtrl As Object = Nothing

    Public Event TitleChanged As EventHandler

    Private m_Border As Rectangle = Rectangle.Empty
    Private m_blnSelected As Boolean = False
    Private m_blnShowToolTip As Boolean = False
    Private m_TabPanel As TabPanel = Nothing

    Friend WidthText As Integer = 0

    ''' <summary>
    ''' Rejects a Nothing page object and reports the parameter name as "Control"; the
    ''' single-argument overload below does no such check and leaves the title as an empty string.
    ''' </summary>
    Public Sub New(ByVal PageForm As Object, ByVal text As String)
        If (PageForm) Is Nothing Then
            Throw New ArgumentNullException("Control")
        End If
        m_objCtrl = PageForm
        m_strTitle = text
    End Sub

    Public Sub New(ByVal PageForm As Object)
        m_objCtrl = PageForm
    End Sub

    Public ReadOnly Property PageForm() As Object
        Get
            Return m_objCtrl
        End Get
    End Property

    ''' <summary>
    ''' These write-only setters are Friend, so only code in this assembly, such as the bar and
    ''' panel, pushes drawing state into a page.
    ''' </summary>
    Friend WriteOnly Property Selected() As Boolean
        Set(ByVal Value As Boolean)
            m_blnSelected = Value
        End Set
    End Property

    Friend WriteOnly Property Border() As Rectangle
        Set(ByVal Value As Rectangle)
            m_Border = Value
        End Set
    End Property

    Friend WriteOnly Property TabPanel() As TabPanel
        Set(ByVal Value As TabPanel)
            m_TabPanel = Value
        End Set
    End Property

    Friend WriteOnly Property ShowToolTip() As Boolean
        Set(ByVal Value As Boolean)
            m_blnShowToolTip = Value
        End Set
    End Property

End Class
