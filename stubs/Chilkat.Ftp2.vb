' Chilkat.Ftp2.vb - a stand-in replacement for the commercial Chilkat FTP library (Chilkat.Ftp2).
' It has only the members the program calls, and hands the FTP work to FluentFTP (FtpClient).
' UnlockComponent accepts no code at all, so the program's licence check stays in force.

Option Compare Text ' ListPattern matching with Like ignores case

Imports System.Text
Imports FluentFTP

Namespace Chilkat

    Public Class Ftp2

        Private mClient As FtpClient
        Private mListing As FtpListItem()
        Private mListPattern As String = "*"
        Private ReadOnly mLog As New StringBuilder

        Public Property Hostname As String = ""
        Public Property Username As String = ""
        Public Property Password As String = ""
        Public Property Port As Integer = 21
        Public Property Passive As Boolean
        ''' <summary>In passive mode, open data connections to the host's own address rather than the one the server names.</summary>
        Public Property PassiveUseHostAddr As Boolean
        ''' <summary>Implicit SSL.</summary>
        Public Property Ssl As Boolean
        ''' <summary>Explicit TLS (AUTH TLS).</summary>
        Public Property AuthTls As Boolean
        ''' <summary>Seconds; 0 or less leaves the system default.</summary>
        Public Property ConnectTimeout As Integer
        Public Property KeepSessionLog As Boolean
        ''' <summary>When True, LastErrorText also carries the protocol exchange of the last call.</summary>
        Public Property VerboseLogging As Boolean

        ''' <summary>Wildcard (* and ?, case ignored) for the names NumFilesAndDirs counts.</summary>
        Public Property ListPattern As String
            Get
                Return mListPattern
            End Get
            Set(value As String)
                mListPattern = value
                mListing = Nothing
            End Set
        End Property

        ''' <summary>What happened in the last call: its error, and with VerboseLogging the protocol exchange.</summary>
        Public ReadOnly Property LastErrorText As String
            Get
                Return mLog.ToString()
            End Get
        End Property

        ''' <summary>No unlock code is accepted.</summary>
        Public Function UnlockComponent(unlockCode As String) As Boolean
            mLog.Clear()
            mLog.AppendLine("UnlockComponent: the unlock code is not valid.")
            Return False
        End Function

        Public Function Connect() As Boolean
            mLog.Clear()
            mListing = Nothing
            Try
                If mClient IsNot Nothing Then mClient.Dispose()
                mClient = New FtpClient(Hostname, Username, Password, Port)
                If Not Passive Then
                    mClient.Config.DataConnectionType = FtpDataConnectionType.PORT
                ElseIf PassiveUseHostAddr Then
                    mClient.Config.DataConnectionType = FtpDataConnectionType.PASVEX
                Else
                    mClient.Config.DataConnectionType = FtpDataConnectionType.PASV
                End If
                If Ssl Then
                    mClient.Config.EncryptionMode = FtpEncryptionMode.Implicit
                ElseIf AuthTls Then
                    mClient.Config.EncryptionMode = FtpEncryptionMode.Explicit
                End If
                If ConnectTimeout > 0 Then mClient.Config.ConnectTimeout = ConnectTimeout * 1000
                mClient.LegacyLogger = AddressOf Trace
                mClient.Connect()
                Return True
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        Public Function Disconnect() As Boolean
            mLog.Clear()
            mListing = Nothing
            Try
                If mClient IsNot Nothing Then
                    mClient.Disconnect()
                    mClient.Dispose()
                    mClient = Nothing
                End If
                Return True
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        ''' <summary>The server's current folder, or Nothing on failure.</summary>
        Public Function GetCurrentRemoteDir() As String
            mLog.Clear()
            Try
                Return Client().GetWorkingDirectory()
            Catch ex As Exception
                Fail(ex)
                Return Nothing
            End Try
        End Function

        Public Function ChangeRemoteDir(remoteDir As String) As Boolean
            mLog.Clear()
            mListing = Nothing
            Try
                Client().SetWorkingDirectory(remoteDir)
                Return True
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        Public Function PutFile(localPath As String, remoteFile As String) As Boolean
            mLog.Clear()
            Try
                If Client().UploadFile(localPath, remoteFile, FtpRemoteExists.NoCheck) = FtpStatus.Success Then Return True
                mLog.AppendLine("PutFile: upload of " & localPath & " to " & remoteFile & " failed.")
                Return False
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        Public Function GetFile(remoteFile As String, localPath As String) As Boolean
            mLog.Clear()
            Try
                If Client().DownloadFile(localPath, remoteFile, FtpLocalExists.Overwrite) = FtpStatus.Success Then Return True
                mLog.AppendLine("GetFile: download of " & remoteFile & " to " & localPath & " failed.")
                Return False
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        Public Function DeleteRemoteFile(remoteFile As String) As Boolean
            mLog.Clear()
            Try
                Client().DeleteFile(remoteFile)
                Return True
            Catch ex As Exception
                Return Fail(ex)
            End Try
        End Function

        ''' <summary>Lists the current folder anew; the count of entries matching ListPattern, or -1 on failure.</summary>
        Public ReadOnly Property NumFilesAndDirs As Integer
            Get
                mLog.Clear()
                mListing = Nothing
                Try
                    Return Listing().Length
                Catch ex As Exception
                    Fail(ex)
                    Return -1
                End Try
            End Get
        End Property

        Public Function GetFilename(index As Integer) As String
            Return Listing()(index).Name
        End Function

        Public Function GetIsDirectory(index As Integer) As Boolean
            Return Listing()(index).Type = FtpObjectType.Directory
        End Function

        ''' <summary>The creation time where the server gives one, else the last-modified time.</summary>
        Public Function GetCreateTime(index As Integer) As Date
            Dim item As FtpListItem = Listing()(index)
            If item.Created <> Date.MinValue Then Return item.Created
            Return item.Modified
        End Function

        Public Function GetLastModifiedTime(index As Integer) As Date
            Return Listing()(index).Modified
        End Function

        ' The entries of the current folder that match ListPattern, listed once until the folder
        ' or the pattern changes.
        Private Function Listing() As FtpListItem()
            If mListing Is Nothing Then
                mListing = Array.FindAll(Client().GetListing(), Function(item) item.Name Like mListPattern)
            End If
            Return mListing
        End Function

        Private Function Client() As FtpClient
            If mClient Is Nothing OrElse Not mClient.IsConnected Then Throw New InvalidOperationException("Not connected to an FTP server.")
            Return mClient
        End Function

        Private Sub Trace(level As FtpTraceLevel, message As String)
            If VerboseLogging Then mLog.AppendLine(message)
        End Sub

        Private Function Fail(ex As Exception) As Boolean
            mLog.AppendLine(ex.Message)
            Return False
        End Function

    End Class

End Namespace
