' WebtelDownload: the maker's download library, missing from the tree and used only by the live update
' (frm_LiveUpdate). Written from its callers over the framework's HTTP client (WebRequest).
Imports System.IO
Imports System.Net
Imports System.Threading

Namespace Global.WebtelDownload

    ''' <summary>The address a file is downloaded from.</summary>
    Public Class ResourceLocation
        Public Property URL As String
    End Class

    ''' <summary>Paused is also where a download ends when it fails.</summary>
    Public Enum DownloaderState
        Working
        Paused
        Finished
    End Enum

    Public Class RemoteFileInfo
        Public Property FileSize As Long
    End Class

    ''' <summary>Hands out the downloads; Add_BackGround starts each on a thread of its own.</summary>
    Public Class DownloadManager
        Public Shared ReadOnly Property Instance As New DownloadManager

        ''' <summary>The file comes as one stream from the first location: mirrors and segments only name
        ''' the parallel sources and parts a download may use.</summary>
        Public Function Add_BackGround(ByVal location As ResourceLocation, ByVal mirrors As ResourceLocation(), ByVal localFile As String, ByVal segments As Integer, ByVal autoStart As Boolean) As Downloader
            Dim dl As New Downloader(location, localFile)
            If autoStart Then dl.Start()
            Return dl
        End Function
    End Class

    ''' <summary>One download into a local file. RemoteFileInfo stays Nothing until the server answers.</summary>
    Public Class Downloader
        Private ReadOnly location As ResourceLocation
        Private ReadOnly localFile As String
        Private _state As Integer = DownloaderState.Paused
        Private _remoteFileInfo As RemoteFileInfo
        Private _transfered As Long

        Friend Sub New(ByVal location As ResourceLocation, ByVal localFile As String)
            Me.location = location
            Me.localFile = localFile
        End Sub

        Public ReadOnly Property State As DownloaderState
            Get
                Return CType(Volatile.Read(_state), DownloaderState)
            End Get
        End Property

        Public ReadOnly Property RemoteFileInfo As RemoteFileInfo
            Get
                Return Volatile.Read(_remoteFileInfo)
            End Get
        End Property

        Public ReadOnly Property Transfered As Long
            Get
                Return Interlocked.Read(_transfered)
            End Get
        End Property

        Friend Sub Start()
            Volatile.Write(_state, DownloaderState.Working)
            Dim worker As New Thread(AddressOf Run)
            worker.IsBackground = True
            worker.Start()
        End Sub

        Private Sub Run()
            Dim ended As DownloaderState = DownloaderState.Paused
            Try
                ' The proxy is the one ProxyLAN set last (WebRequest.DefaultWebProxy).
                Using response As WebResponse = WebRequest.Create(location.URL).GetResponse(),
                      input As Stream = response.GetResponseStream(),
                      output As FileStream = File.Create(localFile)
                    Volatile.Write(_remoteFileInfo, New RemoteFileInfo With {.FileSize = response.ContentLength})
                    Dim buffer(8191) As Byte
                    Dim count As Integer = input.Read(buffer, 0, buffer.Length)
                    While count > 0
                        output.Write(buffer, 0, count)
                        Interlocked.Add(_transfered, count)
                        count = input.Read(buffer, 0, buffer.Length)
                    End While
                End Using
                ended = DownloaderState.Finished
            Catch ex As Exception
            End Try
            Volatile.Write(_state, ended)
        End Sub
    End Class
End Namespace
