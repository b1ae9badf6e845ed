Partial Public Class SubForm2

End Class
