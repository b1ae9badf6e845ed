Namespace Utility
''' <summary>
''' 数字控制项
''' </summary>
Public Class LyNumeric

End Class
End Namespace
