''' <summary>
''' Holds the settings for one item to be packaged: its source, parent, install location, owner,
''' purview, and overwrite and permanent flags. Callers fill it through write-only setters, and only
''' Name and Source can be read back.
''' </summary>
Class SourceInfo
    ''' <summary>
    ''' Numbered values tell a single file apart from a whole folder.
    ''' </summary>
    Enum enmSourceType
        File = 0
        Folder = 1
    End Enum

    Private mName As String
    Private mSource As String
    Private mParent As String
    Private mInstallTo As String
    Private mOwner As String
    Private mPurview As String
    Private mOverwrite As Boolean
    Private mPermanent As Boolean

    Public ReadOnly Property Name() As String
        Get
            Return mName
        End Get
    End Property
    ''' <summary>
    ''' Auto-implemented, so it reads and writes its own implicit backing field, not mSource.
    ''' </summary>
    Public Property Source() As String
    ''' <summary>
    ''' This setter and those below store the value as given, with no check for null or empty input.
    ''' </summary>
    Public WriteOnly Property Parent() As String
        Set(ByVal value As String)
            mParent = value
        End Set
    End Property
    Public WriteOnly Property InstallTo() As String
        Set(ByVal value As String)
            mInstallTo = value
        End Set
    End Property
    Public WriteOnly Property Owner() As String
        Set(ByVal value As String)
            mOwner = value
        End Set
    End Property
    Public WriteOnly Property Purview() As String
        Set(ByVal value As String)
            mPurview = value
        End Set
    End Property
    Public WriteOnly Property Overwrite() As Boolean
        Set(ByVal value As Boolean)
            mOverwrite = value
        End Set
    End Property
    Public WriteOnly Property Permanent() As Boolean
        Set(ByVal value As Boolean)
            mPermanent = value
        End Set
    End Property

End Class
