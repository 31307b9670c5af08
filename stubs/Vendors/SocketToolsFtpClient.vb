' Stands in for the SocketTools FtpClient component as Edi5010Generator and Edi5010GeneratorInst
' call it: connect and log in, upload one file, disconnect. The FTP work is handed on to FluentFTP.
Imports FluentFTP

Namespace SocketTools

    Public Class FtpClient

        Public Enum FtpFileType
            fileTypeAscii
            ftpBinary
        End Enum

        Private _ftp As FluentFTP.FtpClient

        Public Property HostName As String
        Public Property RemotePort As Integer = 21
        Public Property UserName As String
        Public Property Password As String
        Public Property Passive As Boolean = True
        ''' <summary>Explicit FTPS (AUTH TLS); the server's certificate is accepted as it is.</summary>
        Public Property Secure As Boolean
        Public Property FileType As FtpFileType = FtpFileType.ftpBinary
        ''' <summary>Seconds to wait for the server.</summary>
        Public Property Timeout As Integer = 20
        Private _lastError As String = ""

        ''' <summary>The message of the last failure, "" after a success.</summary>
        Public ReadOnly Property LastErrorString As String
            Get
                Return _lastError
            End Get
        End Property

        ''' <summary>Takes the licence key; no key is needed or checked.</summary>
        Public Function Initialize(ByVal licenseKey As String) As Boolean
            _lastError = ""
            Return True
        End Function

        ''' <summary>Connects to HostName:RemotePort and logs in. False (and LastErrorString) on failure.</summary>
        Public Function Connect() As Boolean
            Disconnect()
            Try
                _ftp = New FluentFTP.FtpClient(HostName, UserName, Password, RemotePort)
                Dim ms As Integer = Timeout * 1000
                _ftp.Config.ConnectTimeout = ms
                _ftp.Config.ReadTimeout = ms
                _ftp.Config.DataConnectionConnectTimeout = ms
                _ftp.Config.DataConnectionReadTimeout = ms
                _ftp.Config.DataConnectionType = If(Passive, FtpDataConnectionType.AutoPassive, FtpDataConnectionType.AutoActive)
                If Secure Then
                    _ftp.Config.EncryptionMode = FtpEncryptionMode.Explicit
                    _ftp.Config.SslProtocols = Security.Authentication.SslProtocols.Tls12
                    _ftp.Config.ValidateAnyCertificate = True
                    ' The data channel stays clear (PROT C): Mono's TLS sends no close_notify, and a server
                    ' on OpenSSL 3 (vsftpd) then refuses an encrypted upload with 426.
                    _ftp.Config.DataConnectionEncryption = False
                End If
                _ftp.Connect()
                _lastError = ""
                Return True
            Catch ex As Exception
                _lastError = "Connection to " & HostName & ":" & RemotePort & " failed: " & ex.GetBaseException().Message
                Disconnect()
                Return False
            End Try
        End Function

        ''' <summary>Uploads a local file to the remote path, replacing it. False (and LastErrorString) on failure.</summary>
        Public Function PutFile(ByVal localFile As String, ByVal remoteFile As String) As Boolean
            If _ftp Is Nothing OrElse Not _ftp.IsConnected Then
                _lastError = "Not connected to an FTP server"
                Return False
            End If
            Try
                _ftp.Config.UploadDataType = If(FileType = FtpFileType.fileTypeAscii, FtpDataType.ASCII, FtpDataType.Binary)
                If _ftp.UploadFile(localFile, remoteFile, FtpRemoteExists.Overwrite) <> FtpStatus.Success Then
                    _lastError = "The file " & localFile & " was not uploaded to " & remoteFile
                    Return False
                End If
                _lastError = ""
                Return True
            Catch ex As Exception
                _lastError = "Upload of " & localFile & " to " & remoteFile & " failed: " & ex.GetBaseException().Message
                Return False
            End Try
        End Function

        Public Sub Disconnect()
            If _ftp Is Nothing Then Exit Sub
            Try
                If _ftp.IsConnected Then _ftp.Disconnect()
            Catch ex As Exception
                ' The connection is dropped below all the same.
            End Try
            _ftp.Dispose()
            _ftp = Nothing
        End Sub

    End Class

End Namespace
