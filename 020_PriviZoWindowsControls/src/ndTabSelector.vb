' Tab-style selector control that holds a checked state together with title text, alignment, two
' title colors and four skin images. A click sets Checked to True, and the setter raises
' CheckedChanged only when the value really changes. Mouse down and mouse up toggle a pressed
' flag. The base class never paints the background.
Imports ndTools.Properties, System.ComponentModel, ndTools, System.Windows.Forms.VisualStyles.VisualStyleElement.Tab
Imports System.Drawing.Drawing2D

Public Class ndTabSelector
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' 状态改变
    ''' </summary>
    Public Event CheckedChanged As EventHandler

    ''' <summary>
    ''' This setter and the title, color and skin setters below only store values; none of them
    ''' invalidates the control.
    ''' </summary>
    Public WriteOnly Property TitleText() As String
        Set(ByVal value As String)
            m_titleText = value
        End Set
    End Property

    Private m_titleText As String
    Public WriteOnly Property TitleTextAlign() As ContentAlignment
        Set(ByVal value As ContentAlignment)
            m_titleTextAlign = value
        End Set
    End Property

    Private m_titleTextAlign As ContentAlignment
    Private isMouseInControl As Boolean
    Private isMouseDown As Boolean
    Public WriteOnly Property OnCheckTitleColor() As Color
        Set(ByVal value As Color)
            m_onCheckTitleColor = value
        End Set
    End Property

    Private m_onCheckTitleColor As Color
    Public WriteOnly Property OnUnCheckTitleColor() As Color
        Set(ByVal value As Color)
            m_onUnCheckTitleColor = value
        End Set
    End Property

    Private m_onUnCheckTitleColor As Color
    Private m_skinNormalImage As Image
    ''' <summary>
    ''' 设置皮肤图片
    ''' </summary>
    Public WriteOnly Property SkinNormalImage() As Image
        Set(ByVal value As Image)
            m_skinNormalImage = value
        End Set
    End Property

    Public WriteOnly Property SkinMouseHoverImage() As Image
        Set(ByVal value As Image)
            m_skinMouseHoverImage = value
        End Set
    End Property
    Private m_skinMouseHoverImage As Image

    Public WriteOnly Property SkinMouseDownImage() As Image
        Set(ByVal value As Image)
            m_skinMouseDownImage = value
        End Set
    End Property
    Private m_skinMouseDownImage As Image

    Public WriteOnly Property SkinCheckedImage() As Image
        Set(ByVal value As Image)
            m_skinCheckedImage = value
        End Set
    End Property
    Private m_skinCheckedImage As Image

    Private skinImageReserveRect As Padding

    Public Property [Checked]() As Boolean
        Get
            Return Me.isChecked
        End Get
        Set(ByVal value As Boolean)
            ' Tells of a change only.
            If Me.isChecked = value Then Return
            Me.isChecked = value
            RaiseEvent CheckedChanged(Me, EventArgs.Empty)
        End Set
    End Property


    Private isChecked As Boolean
    ''' <summary>
    ''' 无法触发mouse down事件，为实现选中状态的设计增加
    ''' </summary>
    Private Const WS_EX_TRANSPARENT As Integer = &H20
    ''' <summary>
    ''' Returns the base parameters unchanged, so the window is created with the default styles.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Return MyBase.CreateParams()
        End Get
    End Property

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The base call comes first, so MouseDown handlers still see isMouseDown as False.
        MyBase.OnMouseDown(e)
        Me.isMouseDown = True
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Likewise, MouseUp handlers still see isMouseDown as True.
        MyBase.OnMouseUp(e)
        Me.isMouseDown = False
    End Sub
    ''' <summary>
    ''' Left empty, so neither the base background nor BackColor is drawn; the paint code must cover
    ''' the whole client area or stale pixels remain.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)

    End Sub


    Private Sub ndTabSelector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        ' Goes through the Checked property, so the event fires only if the tab was unchecked;
        ' clicking never unchecks, so that has to be done in code.
        Me.Checked = True
    End Sub
End Class
