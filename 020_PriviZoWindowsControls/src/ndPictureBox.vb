''' <summary>
''' Extends PictureBox with its own auto-size flag, a background image and an ndSplit string. The
''' designer description gives that string's format as Width1,Height1,Width2,Height2. Each resize
''' invalidates the control so the full surface is redrawn at the new size.
''' </summary>
Public Class ndPictureBox
    Inherits PictureBox

    Private m_blnAutoSize As Boolean

#Region "属性"
    Public Property ndAutoSize() As Boolean


    <System.ComponentModel.Description("背景图片的切割位置（Width1,Height1,Width2,Height2）"), _
    System.ComponentModel.Category("PriviZo 属性")> _
    Public Property ndSplit() As String

    Private m_imgBackImage As Image
    <System.ComponentModel.Description("需要显示的背景图片"), _
System.ComponentModel.Category("PriviZo 属性")> _
    Public Property ndBackgroundImage() As Image
#End Region
#Region "事件"
    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Invalidate()
    End Sub
#End Region
End Class
