''' <summary>
''' Draws itself instead of using the stock Label painting. UserPaint, AllPaintingInWmPaint and
''' Opaque skip the background erase, and the control is double-buffered to avoid flicker. Each
''' resize invalidates the whole surface. OnAutoSizeChanged resets the inherited AutoSize to False
''' and does not call the base method, so AutoSizeChanged is never raised. Resetting it to False
''' raises the notification once more, but because nothing changes, it stops there. Sizing is
''' carried instead by ndAutoSize, whose field m_AutoSize defaults to True, together with an icon
''' image, its alignment (default MiddleLeft), a hide-icon flag, a text-shadow flag and a free-form
''' ndTag.
''' </summary>
Public Class ndLabel
    Inherits Label

    Public Sub New()
        Me.DoubleBuffered = True
        Me.SetStyle(System.Windows.Forms.ControlStyles.UserPaint Or _
                           System.Windows.Forms.ControlStyles.AllPaintingInWmPaint Or _
                           System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer Or _
                           System.Windows.Forms.ControlStyles.Opaque, True)
    End Sub

    Public ndTag As Object = Nothing

    Private m_imgIcon As Image = Nothing

#Region "属性"

    <System.ComponentModel.Description("是否根据图片大小自动调整按钮大小"), _
 System.ComponentModel.Browsable(True), _
     System.ComponentModel.Category("PriviZo 属性")> _
    Public Property ndAutoSize() As Boolean

    <System.ComponentModel.Description("按钮上小图标的图片"), _
 System.ComponentModel.Category("PriviZo 属性")> _
    Public Property ndIconImage() As Image


    Private m_IconImageAlign As ContentAlignment = ContentAlignment.MiddleLeft
    <System.ComponentModel.Description("按钮上小图标的对齐方式"), _
 System.ComponentModel.Category("PriviZo 属性")> _
    Public Property ndIconImageAlign() As ContentAlignment


    Private m_AutoSize As Boolean = True

    Private m_HideImage As Boolean = False
    <System.ComponentModel.Description("是否隐藏小图标"), _
 System.ComponentModel.Category("PriviZo 属性")> _
    Public Property ndHideImage() As Boolean


    Private m_Shadow As Boolean = False
    <System.ComponentModel.Browsable(True), _
 System.ComponentModel.Description("是否显示文字阴影"), _
    System.ComponentModel.Category("PriviZo 属性")> _
    Public Property ndShadow() As Boolean
#End Region

#Region "事件"
    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Invalidate()
    End Sub
#End Region


    Protected Overrides Sub OnAutoSizeChanged(ByVal e As System.EventArgs)
        Me.AutoSize = False
        Exit Sub
    End Sub
End Class
