' Hosts a layout of three content panels and a status panel, plus four optional buttons whose
' visibility and enabled state are set through wrapper properties. Each panel is exposed as a
' read-only ndLayoutPanel, so the form designer serializes the panels' contents. The attached
' designer derives from ParentControlDesigner, which lets controls be dropped onto the container
' at design time. Status text and icon setters write straight into the status labels. Info-panel
' visibility changes are reported by an event carrying InfoPanel_VisibleChanged_EventArgs.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
<Designer(GetType(ndLayoutContainerDesigner))>
Partial Public Class ndLayoutContainer


#Region "Button设定"
    Private m_MousePoint As New Point
    Private m_MouseDown As Boolean
    Private m_MinWidth As Integer

    Public Event Button1_Click()
    Public Event Button2_Click()
    Public Event Button3_Click()
    Public Event Button4_Click()

    ''' <summary>
    ''' The getter reads the inner button's ndVisible rather than a field of its own. The setter
    ''' writes ndVisible first and then passes the same value to runButtonVisible; Button2 to
    ''' Button4 follow the same order.
    ''' </summary>
    Public Property Button1() As Boolean
        Get
            Return ndButton1.ndVisible
        End Get
        Set(ByVal Value As Boolean)
            ndButton1.ndVisible = Value
            runButtonVisible(Value)
        End Set
    End Property
    Public Property Button2() As Boolean
        Get
            Return ndButton2.ndVisible
        End Get
        Set(ByVal Value As Boolean)
            ndButton2.ndVisible = Value
            runButtonVisible(Value)
        End Set
    End Property
    Public Property Button3() As Boolean
        Get
            Return ndButton3.ndVisible
        End Get
        Set(ByVal Value As Boolean)
            ndButton3.ndVisible = Value
            runButtonVisible(Value)
        End Set
    End Property
    Public Property Button4() As Boolean
        Get
            Return ndButton4.ndVisible
        End Get
        Set(ByVal Value As Boolean)
            ndButton4.ndVisible = Value
            runButtonVisible(Value)
        End Set
    End Property

    ''' <summary>
    ''' These are write-only pass-throughs to each button's Enabled, so callers must track the state
    ''' they set.
    ''' </summary>
    Public WriteOnly Property Button1Enabled() As Boolean
        Set(ByVal Value As Boolean)
            ndButton1.Enabled = Value
        End Set
    End Property

    Public WriteOnly Property Button2Enabled() As Boolean
        Set(ByVal Value As Boolean)
            ndButton2.Enabled = Value
        End Set
    End Property

    Public WriteOnly Property Button3Enabled() As Boolean
        Set(ByVal Value As Boolean)
            ndButton3.Enabled = Value
        End Set
    End Property

    Public WriteOnly Property Button4Enabled() As Boolean
        Set(ByVal Value As Boolean)
            ndButton4.Enabled = Value
        End Set
    End Property
    Public WriteOnly Property ButtonPanelEnabled() As Boolean
        Set(ByVal Value As Boolean)
        End Set
    End Property
#End Region

#Region "外观设定"
    Public Property ndInfoTitle() As String

    ''' <summary>
    ''' The status setters push text or an icon straight into the labels; nothing is cached here, so
    ''' the labels hold the only copy.
    ''' </summary>
    Public WriteOnly Property ndStatusLeft() As String
        Set(ByVal Value As String)
            lbl_Status_Left.Text = Value
        End Set
    End Property

    Public WriteOnly Property ndStatusRight() As String
        Set(ByVal Value As String)
            lbl_Status_Right.Text = Value
        End Set
    End Property

    Public WriteOnly Property ndStatusRightIcon() As Image
        Set(ByVal Value As Image)
            lbl_Status_Right.ndIconImage = Value
        End Set
    End Property

    Public Property ndStatusRightVisible() As Boolean


    ''' <summary>
    ''' Content serialization makes the designer write out the panel's own properties and children
    ''' instead of assigning the read-only property. Panel2, Panel3 and PanelStatus repeat this
    ''' pattern.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Localizable(False)>
    Public ReadOnly Property Panel1() As ndLayoutPanel
        Get
            Return ndPanel1
        End Get
    End Property
    Public Property Panel1Width() As Integer

    <Localizable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Panel2() As ndLayoutPanel
        Get
            Return ndPanel2
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Localizable(False)>
    Public ReadOnly Property Panel3() As ndLayoutPanel
        Get
            Return ndPanel3
        End Get
    End Property

    <Localizable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property PanelStatus() As ndLayoutPanel
        Get
            Return pnlStatus
        End Get
    End Property

    ''' <summary>
    ''' Boolean fields start False, so the info panel is reported hidden until this field is set.
    ''' </summary>
    Private m_InfoPanelVisible As Boolean
    Private m_InfoText As String
    Public ReadOnly Property InfoPanelVisible() As Boolean
        Get
            Return m_InfoPanelVisible
        End Get
    End Property

    ''' <summary>
    ''' Subscribers get the new state in e.Visible rather than reading InfoPanelVisible.
    ''' </summary>
    Public Event InfoPanelVisibleChanged(ByVal sender As Object, ByVal e As InfoPanel_VisibleChanged_EventArgs)

#End Region

End Class

Public Class InfoPanel_VisibleChanged_EventArgs : Inherits EventArgs
    Private m_Visible As Boolean = False
    ''' <summary>
    ''' This delegates to the one-argument constructor, so a parameterless instance reports Visible
    ''' = False.
    ''' </summary>
    Public Sub New()
        Me.New(False)
    End Sub
    Public Sub New(ByVal visible As Boolean)
        Me.m_Visible = visible
    End Sub
    Public ReadOnly Property Visible() As Boolean
        Get
            Return Me.m_Visible
        End Get
    End Property
End Class


''' <summary>
''' Docking Never keeps the designer from offering to dock this panel, and ToolboxItem False keeps
''' it off the toolbox.
''' </summary>
<System.Windows.Forms.Docking(System.Windows.Forms.DockingBehavior.Never),
    System.ComponentModel.ToolboxItem(False),
    System.Runtime.InteropServices.ComVisible(True),
    System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDispatch)>
Public Class ndLayoutPanel : Inherits Panel
    Public Sub New()
        MyBase.New()


        ' Docking is set through MyBase because the Dock declared below hides Panel.Dock and has
        ' no setter. ResizeRedraw repaints the whole client area on every size change.
        MyBase.Dock = DockStyle.Fill
        MyBase.SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    ''' <summary>
    ''' This shadow always answers Fill and is hidden from IntelliSense, the grid and serialization.
    ''' A plain Panel reference still reaches the base setter.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads ReadOnly Property Dock() As DockStyle
        Get
            Return DockStyle.Fill
        End Get
    End Property

End Class

''' <summary>
''' The container's Designer attribute attaches this class; inheriting ParentControlDesigner gives
''' design-time hosting of child controls.
''' </summary>
Friend Class ndLayoutContainerDesigner : Inherits System.Windows.Forms.Design.ParentControlDesigner
    Private m_ndLayoutContainer As ndLayoutContainer
End Class
