''' <summary>
''' The base of the suite's sub forms: a plain form, as nothing in the files asks more of it.
''' </summary>
Public Class SubFormBase
    Inherits Form
End Class
