Partial Public Class SubForm4

End Class
