' Stand-in for the FTP component that ftp.vb and FtpSamples/LoginInfo.vb use (namespaces Atp.Net
' and Atp.IO), written from those callers. No registry serves it. The protocol itself is left to
' the framework's System.Net.FtpWebRequest; this class keeps the session's address and login and
' raises Progress while a file moves.

Namespace Atp.Net
    Public Enum SecurityMode
        None
        Ssl
        Tls
    End Enum

    ''' <summary>LoginInfo only stores this as a number; 0 is its default.</summary>
    Public Enum FtpProxyType
        None
    End Enum

    ''' <summary>LoginInfo only stores this as a number; 0 is its default.</summary>
    Public Enum FtpProxyHttpConnectAuthMethod
        None
    End Enum

    Public Class Ftp
        Private _server As String
        Private _port As Integer
        Private _security As SecurityMode
        Private _credentials As NetworkCredential
        Private _connected As Boolean

        Public Event Progress As EventHandler(Of Atp.IO.FileSystemProgressEventArgs)

        Public ReadOnly Property IsConnected() As Boolean
            Get
                Return _connected
            End Get
        End Property

        ''' <summary>Reaches the server's port; a closed port or an unknown host fails here.</summary>
        Public Sub Connect(ByVal server As String, ByVal port As Integer, ByVal security As SecurityMode)
            Using probe As New TcpClient()
                probe.Connect(server, port)
            End Using
            _server = server
            _port = port
            _security = security
            _credentials = Nothing
            _connected = True
        End Sub

        ''' <summary>Logs in; a wrong user or password fails here.</summary>
        Public Sub Authenticate(ByVal user As String, ByVal password As String)
            _credentials = New NetworkCredential(user, password)
            Call Request("", WebRequestMethods.Ftp.PrintWorkingDirectory).Close()
        End Sub

        Public Sub Disconnect()
            _connected = False
            _credentials = Nothing
        End Sub

        Public Function FileExists(ByVal path As String) As Boolean
            Try
                Call Request(path, WebRequestMethods.Ftp.GetDateTimestamp).Close()
                Return True
            Catch ex As WebException When TypeOf ex.Response Is FtpWebResponse AndAlso _
                DirectCast(ex.Response, FtpWebResponse).StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable
                Return False
            End Try
        End Function

        Public Sub DownloadFile(ByVal remotePath As String, ByVal localPath As String)
            ' Mono asks SIZE in ASCII mode, which servers may refuse, so the size is read from the
            ' listing of the file: the fifth field of a Unix-style line.
            Dim size As Long
            Using response As FtpWebResponse = Request(remotePath, WebRequestMethods.Ftp.ListDirectoryDetails), _
                  listing As New StreamReader(response.GetResponseStream())
                Dim fields() As String = listing.ReadLine().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                If fields.Length > 4 Then Long.TryParse(fields(4), size)
            End Using
            Using response As FtpWebResponse = Request(remotePath, WebRequestMethods.Ftp.DownloadFile), _
                  local As New FileStream(localPath, FileMode.Create)
                Copy(response.GetResponseStream(), local, size, Atp.IO.TransferState.Reading)
            End Using
        End Sub

        ''' <summary>Returns the number of bytes sent.</summary>
        Public Function UploadFile(ByVal localPath As String, ByVal remotePath As String) As Long
            Dim request As FtpWebRequest = Create(remotePath, WebRequestMethods.Ftp.UploadFile)
            Dim sent As Long
            Using local As New FileStream(localPath, FileMode.Open, FileAccess.Read)
                request.ContentLength = local.Length
                Using remote As Stream = request.GetRequestStream()
                    sent = Copy(local, remote, local.Length, Atp.IO.TransferState.Writing)
                End Using
            End Using
            request.GetResponse().Close()
            Return sent
        End Function

        Public Sub Rename(ByVal fromPath As String, ByVal toPath As String)
            Dim request As FtpWebRequest = Create(fromPath, WebRequestMethods.Ftp.Rename)
            request.RenameTo = Absolute(toPath)
            request.GetResponse().Close()
        End Sub

        Public Sub DeleteFile(ByVal path As String)
            Call Request(path, WebRequestMethods.Ftp.DeleteFile).Close()
        End Sub

        Private Function Copy(ByVal source As Stream, ByVal target As Stream, ByVal size As Long, _
                              ByVal state As Atp.IO.TransferState) As Long
            Dim buffer(8191) As Byte
            Dim done As Long = 0
            Dim n As Integer = source.Read(buffer, 0, buffer.Length)
            While n > 0
                target.Write(buffer, 0, n)
                done += n
                RaiseEvent Progress(Me, New Atp.IO.FileSystemProgressEventArgs(state, If(size > 0, Math.Min(100.0, done * 100.0 / size), 100.0)))
                n = source.Read(buffer, 0, buffer.Length)
            End While
            Return done
        End Function

        Private Function Request(ByVal path As String, ByVal method As String) As FtpWebResponse
            Return DirectCast(Create(path, method).GetResponse(), FtpWebResponse)
        End Function

        ''' <summary>Paths are taken from the server's root, as '/' paths.</summary>
        Private Function Create(ByVal path As String, ByVal method As String) As FtpWebRequest
            If Not _connected Then
                Throw New InvalidOperationException("Not connected")
            End If
            Dim request As FtpWebRequest = DirectCast(WebRequest.Create( _
                New UriBuilder("ftp", _server, _port, Absolute(path)).Uri), FtpWebRequest)
            request.Method = method
            request.Credentials = _credentials
            request.EnableSsl = _security <> SecurityMode.None
            request.KeepAlive = False
            Return request
        End Function

        Private Shared Function Absolute(ByVal path As String) As String
            Return "/" & path.TrimStart("/"c)
        End Function
    End Class
End Namespace

Namespace Atp.IO
    Public Enum TransferState
        Reading
        Writing
    End Enum

    Public Class FileSystemProgressEventArgs
        Inherits EventArgs

        Private ReadOnly _state As TransferState
        Private ReadOnly _percentage As Double

        Public Sub New(ByVal state As TransferState, ByVal percentage As Double)
            _state = state
            _percentage = percentage
        End Sub

        Public ReadOnly Property State() As TransferState
            Get
                Return _state
            End Get
        End Property

        ''' <summary>From 0 to 100.</summary>
        Public ReadOnly Property Percentage() As Double
            Get
                Return _percentage
            End Get
        End Property
    End Class

    ''' <summary>Paths on the server, with '/' between folders.</summary>
    Public NotInheritable Class FileSystemPath
        Public Shared Function GetRemoteFileName(ByVal path As String) As String
            Return path.Substring(path.LastIndexOf("/"c) + 1)
        End Function

        Public Shared Function Combine(ByVal folder As String, ByVal name As String) As String
            If folder = "" Then
                Return name
            End If
            Return folder.TrimEnd("/"c) & "/" & name
        End Function
    End Class
End Namespace
