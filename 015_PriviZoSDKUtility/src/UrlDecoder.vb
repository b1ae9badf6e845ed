Imports System
Imports Microsoft.VisualBasic

Partial Public Class UrlDecoder
#Region "vars"

    Private Const IDENTIFICATION_MARK As String = "91mobile:"
    Private colKeys As Collection
    Private m_strUrl As String = ""
    ''' <summary>
    ''' Shared, so every UrlDecoder instance sees the same key array.
    ''' </summary>
    Private Shared m_strKey As String()

#End Region


#Region "Prop"

    ReadOnly Property Url() As String
        Get
            Return m_strUrl
        End Get
    End Property

#End Region

#Region "Constructor"
    Public Sub New(ByVal url As String)
        ' Decoding happens during construction, so Url reflects whatever DecodeUrl stores.
        DecodeUrl(url)
    End Sub
#End Region

End Class
