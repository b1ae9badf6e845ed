' Declares an empty public class with no members or behavior.
Namespace Utility
Public Class LyDate

End Class
End Namespace
