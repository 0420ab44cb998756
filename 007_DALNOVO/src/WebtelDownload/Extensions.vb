' WebtelDownload: the protocol extensions and proxy of the maker's download library, missing from the tree
' (see Downloader.vb). WebRequest serves HTTP and FTP itself, so the extension only marks that support.
Imports System.Net

Namespace Global.WebtelDownload.Core.Extensions
    Public Interface IExtension
    End Interface
End Namespace

Namespace Global.WebtelDownload.Extension.Protocols
    Public Class HttpFtpProtocolExtension
        Implements Global.WebtelDownload.Core.Extensions.IExtension
    End Class
End Namespace

Namespace Global.WebtelDownload.Ext.Protocols
    ''' <summary>The proxy the following downloads go through.</summary>
    Public Class ProxyLAN
        Public Sub setProxy(ByVal host As String, ByVal port As Integer, ByVal userName As String, ByVal password As String)
            Dim proxy As New WebProxy(host, port)
            If userName.Length > 0 Then proxy.Credentials = New NetworkCredential(userName, password)
            WebRequest.DefaultWebProxy = proxy
        End Sub

        ''' <summary>Downloads go direct, with no proxy.</summary>
        Public Sub ResetProxy()
            WebRequest.DefaultWebProxy = Nothing
        End Sub
    End Class
End Namespace
