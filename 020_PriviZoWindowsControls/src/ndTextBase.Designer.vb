<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ndTextBase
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
    Friend WithEvents m_ButtonMore As System.Windows.Forms.Button
    Friend WithEvents m_Button3 As System.Windows.Forms.Button
    Friend WithEvents m_Button2 As System.Windows.Forms.Button
    Friend WithEvents m_Button1 As System.Windows.Forms.Button
    Friend WithEvents m_TextBox As System.Windows.Forms.TextBox
End Class
