' EnterpriseDT.Ftp.vb - a stand-in replacement for the commercial EnterpriseDT FTP library
' (EnterpriseDT.Net.Ftp.FTPConnection and the types it uses). It has only the members the program
' calls, and hands the FTP work to FluentFTP (FtpClient). LicenseOwner and LicenseKey are only stored.

Imports System.IO
Imports FluentFTP

Namespace EnterpriseDT.Util.Debug

    Public Enum LogLevel
        Off = 0
        Information = 1
    End Enum

End Namespace

Namespace EnterpriseDT.Net.Ftp

    Public Enum FTPConnectMode
        PASV = 0
        ACTIVE = 1
    End Enum

    Public Enum FTPTransferType
        BINARY = 0
        ASCII = 1
    End Enum

    ''' <summary>One entry of a directory listing.</summary>
    Public Class FTPFile
        Public Property Name As String
        ''' <summary>The listing line the server sent for this entry.</summary>
        Public Property Raw As String
        Public Property LastModified As Date
    End Class

    Public Class FTPConnection

        Private mClient As FtpClient

        ' Shared, as in the callers: they apply to every connection in the process.
        Public Shared Property LogLevel As Global.EnterpriseDT.Util.Debug.LogLevel = Global.EnterpriseDT.Util.Debug.LogLevel.Off
        Public Shared Property LogFile As String = ""

        Public Property LicenseOwner As String
        Public Property LicenseKey As String

        Public Property ServerAddress As String = ""
        Public Property ServerPort As Integer = 21
        Public Property UserName As String = ""
        Public Property Password As String = ""
        Public Property ConnectMode As FTPConnectMode = FTPConnectMode.PASV
        Public Property TransferType As FTPTransferType = FTPTransferType.BINARY

        Private mServerDirectory As String = ""

        ''' <summary>
        ''' Set before Connect: the folder to change to once logged in. Set while connected: changes
        ''' folder at once. Read while connected: the server's current folder.
        ''' </summary>
        Public Property ServerDirectory As String
            Get
                If IsConnected Then Return mClient.GetWorkingDirectory()
                Return mServerDirectory
            End Get
            Set(value As String)
                mServerDirectory = value
                If IsConnected AndAlso value <> "" Then mClient.SetWorkingDirectory(value)
            End Set
        End Property

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return mClient IsNot Nothing AndAlso mClient.IsConnected
            End Get
        End Property

        ''' <summary>Connects and logs in; throws on failure.</summary>
        Public Sub Connect()
            If mClient IsNot Nothing Then mClient.Dispose()
            mClient = New FtpClient(ServerAddress, UserName, Password, ServerPort)
            If ConnectMode = FTPConnectMode.PASV Then
                mClient.Config.DataConnectionType = FtpDataConnectionType.PASV
            Else
                mClient.Config.DataConnectionType = FtpDataConnectionType.PORT
            End If
            Dim dataType As FtpDataType = If(TransferType = FTPTransferType.ASCII, FtpDataType.ASCII, FtpDataType.Binary)
            mClient.Config.UploadDataType = dataType
            mClient.Config.DownloadDataType = dataType
            If LogLevel <> Global.EnterpriseDT.Util.Debug.LogLevel.Off AndAlso LogFile <> "" Then
                mClient.LegacyLogger = AddressOf WriteLog
            End If
            mClient.Connect()
            If mServerDirectory <> "" Then mClient.SetWorkingDirectory(mServerDirectory)
        End Sub

        Public Sub Close()
            If mClient Is Nothing Then Return
            mClient.Disconnect()
            mClient.Dispose()
            mClient = Nothing
        End Sub

        ''' <summary>Sends a local file; the remote name is taken from the current folder.</summary>
        Public Sub UploadFile(localPath As String, remoteFile As String)
            If mClient.UploadFile(localPath, remoteFile, FtpRemoteExists.NoCheck) <> FtpStatus.Success Then
                Throw New IOException("Upload of " & localPath & " to " & remoteFile & " failed.")
            End If
        End Sub

        Public Sub DownloadFile(localPath As String, remoteFile As String)
            If mClient.DownloadFile(localPath, remoteFile, FtpLocalExists.Overwrite) <> FtpStatus.Success Then
                Throw New IOException("Download of " & remoteFile & " to " & localPath & " failed.")
            End If
        End Sub

        ''' <summary>Names of the entries in the current folder, in listing order.</summary>
        Public Function GetFiles() As String()
            Return Array.ConvertAll(GetFileInfos(), Function(f) f.Name)
        End Function

        ''' <summary>The entries of the current folder, in listing order, from a LIST so that Raw holds the server's line.</summary>
        Public Function GetFileInfos() As FTPFile()
            Return Array.ConvertAll(mClient.GetListing("", FtpListOption.ForceList), Function(item) New FTPFile With {.Name = item.Name, .Raw = item.Input, .LastModified = item.Modified})
        End Function

        Private Shared Sub WriteLog(level As FtpTraceLevel, message As String)
            ' A log file whose folder does not exist is skipped.
            Try
                Dim folder As String = Path.GetDirectoryName(LogFile)
                If folder <> "" AndAlso Directory.Exists(folder) Then
                    File.AppendAllText(LogFile, Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & message & Environment.NewLine)
                End If
            Catch
            End Try
        End Sub

    End Class

End Namespace
