''' <summary>
''' The suite's web service.
''' </summary>
Public Class CallWebService

    ''' <summary>
    ''' The update address: the environment variable UPDATE_URL points it elsewhere, such as at this
    ''' machine; the portal is the default.
    ''' </summary>
    Public Shared ReadOnly Property GetUpdateUrl() As String
        Get
            Return If(Environment.GetEnvironmentVariable("UPDATE_URL"), "http://portal.example/")
        End Get
    End Property

End Class
