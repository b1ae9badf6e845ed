''' <summary>
''' Extends Panel with a background image, a write-only size mode (Normal, StretchImage or
''' CenterImage) and an ndSplit string. The designer description of ndSplit gives its format as
''' Width1,Height1,Width2,Height2. Every resize invalidates the panel, so it repaints at the new
''' size.
''' </summary>
Public Class ndPanel
    Inherits Panel

    Public Enum ndSizeMode
        Normal = 0
        StretchImage = 1
        CenterImage = 2
    End Enum

    <System.ComponentModel.Category("PriviZo 属性"), _
 System.ComponentModel.Description("背景图片的切割位置（Width1,Height1,Width2,Height2）")> _
    Public Property ndSplit() As String

    Private m_SizeMode As ndSizeMode
    Public WriteOnly Property SizeMode() As ndSizeMode
        Set(ByVal value As ndSizeMode)
            m_SizeMode = value
        End Set
    End Property


    Private m_imgBackImage As Image
    <System.ComponentModel.Category("PriviZo 属性"), _
 System.ComponentModel.Description("需要显示的背景图片")> _
    Public Property ndBackgroundImage() As Image

    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Invalidate()
    End Sub
End Class
