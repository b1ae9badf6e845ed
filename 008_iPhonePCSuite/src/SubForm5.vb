Partial Public Class SubForm5

End Class
