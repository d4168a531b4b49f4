' Stand-in for the EnterpriseDT.Net.Ftp library, which can't be had: only the members that
' 2142SigGen and Patcher call. The FTP work is handed to FluentFTP.
Imports FluentFTP

Namespace EnterpriseDT.Net.Ftp

    Public Enum FTPConnectMode
        PASV
        ACTIVE
    End Enum

    Public Enum FTPTransferType
        BINARY
    End Enum

    Public Class BytesTransferredEventArgs
        Inherits EventArgs

        'Bytes transferred so far
        Public ReadOnly ByteCount As Long

        Public Sub New(ByVal byteCount As Long)
            Me.ByteCount = byteCount
        End Sub
    End Class

    Public Class FTPClient

        Private ftp As New FluentFTP.FtpClient
        Private cancelled As Boolean = False

        Public Event BytesTransferred(ByVal sender As Object, ByVal e As BytesTransferredEventArgs)

        Public Sub New()
        End Sub

        'Connects to the host's port at once
        Public Sub New(ByVal remoteHost As String, ByVal controlPort As Integer)
            Me.RemoteHost = remoteHost
            ftp.Port = controlPort
            Connect()
        End Sub

        Public Property RemoteHost As String

        Public Sub Connect()
            ' Only records the host; in this stub the connection opens in Login, unlike
            ' EnterpriseDT's Connect, which connects to the server itself.
            ftp.Host = RemoteHost
        End Sub

        Public Sub Login(ByVal user As String, ByVal password As String)
            ftp.Credentials = New System.Net.NetworkCredential(user, password)
            ftp.Connect()
        End Sub

        Public WriteOnly Property ConnectMode As FTPConnectMode
            Set(ByVal value As FTPConnectMode)
                If value = FTPConnectMode.PASV Then
                    ftp.Config.DataConnectionType = FtpDataConnectionType.PASV
                Else
                    ftp.Config.DataConnectionType = FtpDataConnectionType.PORT
                End If
            End Set
        End Property

        Public WriteOnly Property TransferType As FTPTransferType
            Set(ByVal value As FTPTransferType)
                ftp.Config.UploadDataType = FtpDataType.Binary
                ftp.Config.DownloadDataType = FtpDataType.Binary
            End Set
        End Property

        Public Sub ChDir(ByVal directory As String)
            ftp.SetWorkingDirectory(directory)
        End Sub

        Public Function Size(ByVal remoteFile As String) As Long
            Dim length As Long = ftp.GetFileSize(remoteFile)
            If length < 0 Then Throw New IO.FileNotFoundException("No such remote file", remoteFile)
            Return length
        End Function

        Public Sub Put(ByVal localPath As String, ByVal remoteFile As String)
            CheckStatus(ftp.UploadFile(localPath, remoteFile, FtpRemoteExists.Overwrite), remoteFile)
        End Sub

        Public Sub [Get](ByVal localPath As String, ByVal remoteFile As String)
            cancelled = False
            Dim status As FtpStatus = ftp.DownloadFile(localPath, remoteFile, FtpLocalExists.Overwrite, FtpVerify.None, AddressOf Progress)
            If cancelled Then Throw New OperationCanceledException("Transfer cancelled")
            CheckStatus(status, remoteFile)
        End Sub

        'Stops a running Get from another thread; the Get then throws
        Public Sub CancelTransfer()
            cancelled = True
        End Sub

        Public Sub Quit()
            ftp.Disconnect()
        End Sub

        Private Sub Progress(ByVal p As FtpProgress)
            If cancelled Then Throw New OperationCanceledException("Transfer cancelled")
            RaiseEvent BytesTransferred(Me, New BytesTransferredEventArgs(p.TransferredBytes))
        End Sub

        Private Shared Sub CheckStatus(ByVal status As FtpStatus, ByVal remoteFile As String)
            If status <> FtpStatus.Success Then Throw New IO.IOException("Transfer failed: " & remoteFile)
        End Sub

    End Class

End Namespace
