Imports Microsoft.VisualBasic
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class DownLoadEventArgs

#Region "Vars"

    ''' <summary>
    ''' Callers can read the first four fields. ReceiveLength, Speed and Cancel can only be set.
    ''' </summary>
    Private m_RequestUrl As String = ""
    Private m_FullFilePath As String = ""
    Private m_FileName As String = ""
    Private m_Length As Long = 0
    Private m_ReceiveLength As Long = 0
    Private m_Speed As Long = 0
    Private m_Cancel As Boolean = False

#End Region


#Region "Prop"
    ReadOnly Property RequestUrl() As String
        Get
            Return m_RequestUrl
        End Get
    End Property

    ReadOnly Property FullFilePath() As String
        Get
            Return m_FullFilePath
        End Get
    End Property

    ReadOnly Property FileName() As String
        Get
            Return m_FileName
        End Get
    End Property

    ReadOnly Property Length() As Long
        Get
            Return m_Length
        End Get
    End Property

    WriteOnly Property ReceiveLength() As Long
        Set(ByVal Value As Long)
            m_ReceiveLength = Value
        End Set
    End Property

    WriteOnly Property Speed() As Long
        Set(ByVal Value As Long)
            m_Speed = Value
        End Set
    End Property

    WriteOnly Property Cancel() As Boolean
        Set(ByVal Value As Boolean)
            m_Cancel = Value
        End Set
    End Property
#End Region

    Public Sub New(ByVal requestUrl As String, ByVal fullFilePath As String, ByVal fileName As String, ByVal length As Long, ByVal receiveLength As Long)
        ' Chains to the full constructor with a speed of 0.
        Me.New(requestUrl, fullFilePath, fileName, length, receiveLength, 0)
    End Sub

    Public Sub New(ByVal requestUrl As String, ByVal fullFilePath As String, ByVal fileName As String, ByVal length As Long, ByVal receiveLength As Long, ByVal speed As Long)
        m_RequestUrl = requestUrl
        m_FullFilePath = fullFilePath
        m_FileName = fileName
        m_Length = length
        m_ReceiveLength = receiveLength
        m_Speed = speed
    End Sub
End Class

Public Class Http

    ''' <summary>
    ''' Connectivity here means that a real HTTP GET to the update URL succeeds and returns a
    ''' positive Content-Length. Each read of the property makes a new request and can block for up
    ''' to the timeout.
    ''' </summary>
    Public Shared ReadOnly Property IsConnected() As Boolean
        Get

            Dim m_NetConnected As Boolean = False
            Try
                Dim getStrUrl As String = CallWebService.GetUpdateUrl
                Dim getStrHost As String = getStrUrl.Replace("http://", "").Replace("https://", "")
                ' In that example pos is 3, so the host is "a.b". With no slash, pos is -1 and the
                ' whole string is kept.
                Dim pos As Integer = getStrHost.IndexOf("/"c)
                If pos > 0 Then
                    getStrHost = getStrHost.Substring(0, pos)
                End If

                Dim req As HttpWebRequest = CType(WebRequest.CreateDefault(New Uri(getStrUrl)), HttpWebRequest)
                ' The Host header is set explicitly to the extracted host name.
                req.Host = getStrHost
                ' The timeout is in milliseconds, so this is 20 seconds.
                req.Timeout = 20000
                Dim resp As HttpWebResponse = CType(req.GetResponse, HttpWebResponse)
                ' The header text is converted implicitly to Long. A non-numeric value throws and
                ' ends up in the Catch, which returns False.
                Dim remoteFileSize As Long = resp.Headers.Get("Content-Length")
                resp.Close()
                ' A successful response with a Content-Length of 0 still counts as not connected.
                If remoteFileSize > 0 Then
                    PriviZo.SDK.Utility.Logger.Log(DateTime.Now.ToLongTimeString & "-___远程文件大小:" & remoteFileSize, True)
                    m_NetConnected = True
                End If

            Catch err As Exception
                ' Any failure returns False rather than throwing: a bad URL, a timeout, DNS, or an
                ' error status raised by GetResponse.
                m_NetConnected = False
                Logger.Log("调用ws失败:" + err.Message, True)
            End Try
            Return m_NetConnected
        End Get
    End Property

#Region "VARS"


    Public Event ProgressChanged(ByVal sender As Object, ByVal e As DownLoadEventArgs)

#End Region


#Region "Constructor"

    Public Sub New()
        ' The parameterless form enables the referer, the same as the field's default.
        Me.New(True)
    End Sub

    Public Sub New(ByVal use91Referer As Boolean)
        ' Only the flag is configurable. mReferer stays at its fixed initial value.
        mUserReferer = use91Referer

    End Sub

#End Region

#Region "vars"
    Private mReferer As String = "http://portal.example"
    Private mUserReferer As Boolean = True
#End Region



End Class
