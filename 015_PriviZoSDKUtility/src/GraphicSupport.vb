Imports System.Drawing.Imaging

''' <summary>
''' Declares no members, so an instance carries no state or behaviour.
''' </summary>
Public Class GraphicSupport
End Class
