Partial Public Class SubForm3

End Class
