<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ndLayoutContainer
    Inherits System.Windows.Forms.UserControl

    'UserControl 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 設計工具所需的
    Private components As System.ComponentModel.IContainer

    '注意:  以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    Friend WithEvents ndPanel1 As PriviZo.Windows.Controls.ndLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ndPanel3 As PriviZo.Windows.Controls.ndLayoutPanel
    Friend WithEvents pnlTools As System.Windows.Forms.Panel
    Friend WithEvents ndButton3 As PriviZo.Windows.Controls.ndButton
    Friend WithEvents ndButton1 As PriviZo.Windows.Controls.ndButton
    Friend WithEvents Spliter As System.Windows.Forms.PictureBox
    Friend WithEvents ndButton4 As PriviZo.Windows.Controls.ndButton
    Friend WithEvents ndButton2 As PriviZo.Windows.Controls.ndButton
    Friend WithEvents lbl_Status_Left As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlStatus As PriviZo.Windows.Controls.ndLayoutPanel
    Friend WithEvents lbl_Status_Right As ndLabel
    Friend WithEvents ndPanel2 As PriviZo.Windows.Controls.ndLayoutPanel

End Class
