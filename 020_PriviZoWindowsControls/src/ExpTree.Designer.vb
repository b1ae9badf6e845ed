Partial Public Class ExpTree

    Private components As System.ComponentModel.IContainer

    Friend WithEvents tv1 As System.Windows.Forms.TreeView

End Class
