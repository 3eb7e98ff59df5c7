' Uploads one local file to an FTP server with FtpWebRequest, taking credentials, transfer modes
' and timeout from objSettings. Upload builds the request from the URI plus the file name and
' reads the whole file into memory. It writes the file to the request stream and appends a trace
' of each step to the caller's log string, using the private helpers to format request, array and
' stream details. No exception reaches the caller: the message goes into strError and the result
' is False. TestConnect makes no connection and always returns False with a fixed notice.
Imports System.IO
Imports System.Net

Public Class clsFTPUploadV1
    ''' <summary>
    ''' Set to the last exception message by TestConnect and Upload and never cleared by them, so an
    ''' old message can remain after a later success.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrMessageDetail As String = ""

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property
    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property
    Public Property strMessageDetail() As String
        Get
            Return mstrMessageDetail
        End Get
        Set(ByVal value As String)
            mstrMessageDetail = value
        End Set
    End Property
    ''' <summary>
    ''' All parameters are ignored; the exception is thrown only so the Catch copies the same notice
    ''' into mstrError and returns False.
    ''' </summary>
    Public Function TestConnect(ByRef pstrError As String, ByRef pstrLog As String, _
            Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            mstrError = "Invalid Load Method. This method is no longer in use by CALRODOR Express." & _
                        " The recommended upload method is ZENRARO's FTP Control."
            Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Public Function Upload(ByVal pstrURI As String, ByVal pstrPathFile As String, _
            ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, _
            Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            pstrLog &= "pURI=" & pstrURI & vbCrLf
            ' TEST.DAT in any letter case is replaced by a new name in the local export path built
            ' from the current millisecond (0 to 999), e.g. test417.dat, and the caller's path is
            ' discarded.
            If pstrFile.ToUpper = "TEST.DAT" Then
                pstrFile = "test" & Now.Millisecond & ".dat"
                pstrPathFile = objSettings.strLocalExportPath & "\" & pstrFile
                ' Only the test file is created with one timestamp line, so there is something to send.
                If Not File.Exists(pstrPathFile) Then File.WriteAllText(pstrPathFile, "test on " & Now)
            End If
            pstrLog &= "pPathFile=" & pstrPathFile & vbCrLf

            pstrLog &= "pFile=" & pstrFile & vbCrLf

            ' Any scheme other than ftp yields another request type, so the cast throws and the
            ' outer Catch returns False.
            Dim ftp As FtpWebRequest = CType(FtpWebRequest.Create(pstrURI & pstrFile), FtpWebRequest)

            ftp.Credentials = New NetworkCredential(objSettings.strHostUsername, objSettings.strHostPassword)

            ftp.Proxy = Nothing
            ftp.Method = WebRequestMethods.Ftp.UploadFile
            ftp.UsePassive = objSettings.blnHostUsePassive
            ftp.UseBinary = objSettings.blnHostUseBinary
            ftp.KeepAlive = objSettings.blnHostKeepAlive
            ftp.EnableSsl = objSettings.blnHostEnableSSL

            ' Both timeouts use the same setting, read as milliseconds, e.g. "30000" allows 30
            ' seconds; a non-numeric value makes CInt throw before anything is sent.
            ftp.Timeout = CInt(objSettings.strHostCnnTimeout)
            ftp.ReadWriteTimeout = CInt(objSettings.strHostCnnTimeout)


            pstrLog &= WriteFTPWebRequestToLogFile(ftp)

            pstrLog &= "Read File (" & pstrFile & ")" & vbCrLf
            Dim bytes() As Byte = File.ReadAllBytes(pstrPathFile)
            pstrLog &= WriteByteToLogFile(bytes)

            pstrLog &= "Upload File (" & pstrFile & ")" & vbCrLf
            ' Opening the request stream connects to the server, so login or remote path errors
            ' surface here as exceptions.
            Dim s As Stream = ftp.GetRequestStream()
            Try
                s.Write(bytes, 0, bytes.Length)
            Catch
                ' The stream is released before the write error is rethrown to the outer Catch,
                ' which records it and returns False.
                s.Dispose()
                Throw
            End Try

            pstrLog &= WriteStreamToLogFile(s)

            Try
                ftp = Nothing
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            s.Close()
            s.Dispose()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The function name doubles as the result variable, so the Catch can return the lines built so
    ''' far with the exception text appended.
    ''' </summary>
    Private Function WriteFTPWebRequestToLogFile(ByVal pftp As FtpWebRequest) As String
        WriteFTPWebRequestToLogFile = "FTP Method=System.Net.FTPWebRequest" & vbCrLf
        Try
            WriteFTPWebRequestToLogFile &= "...Use Passive=" & pftp.UsePassive & vbCrLf
            WriteFTPWebRequestToLogFile &= "...Use Binary=" & pftp.UseBinary & vbCrLf
            WriteFTPWebRequestToLogFile &= "...Keep Alive=" & pftp.KeepAlive & vbCrLf
            WriteFTPWebRequestToLogFile &= "...Enable SSL=" & pftp.EnableSsl & vbCrLf

            Return WriteFTPWebRequestToLogFile
        Catch ex As Exception
            WriteFTPWebRequestToLogFile &= ex.Message
            Return WriteFTPWebRequestToLogFile
        End Try
    End Function
    ''' <summary>
    ''' Rank is always 1 for a Byte() argument; a Nothing array leaves only the leading line break
    ''' followed by the exception text.
    ''' </summary>
    Private Function WriteByteToLogFile(ByVal pByte() As Byte) As String
        WriteByteToLogFile = vbCrLf
        Try
            WriteByteToLogFile &= "...Rank=" & pByte.Rank & vbCrLf
            WriteByteToLogFile &= "...Length=" & pByte.Length & vbCrLf
            Return WriteByteToLogFile
        Catch ex As Exception
            WriteByteToLogFile &= ex.Message
            Return WriteByteToLogFile
        End Try
    End Function
    Private Function WriteStreamToLogFile(ByVal pstream As Stream) As String
        WriteStreamToLogFile = "Type:System.IO.Stream" & vbCrLf
        Try
            WriteStreamToLogFile &= "...CanRead=" & pstream.CanRead & vbCrLf
            WriteStreamToLogFile &= "...CanWrite=" & pstream.CanWrite & vbCrLf
            Return WriteStreamToLogFile
        Catch ex As Exception
            WriteStreamToLogFile &= ex.Message
            Return WriteStreamToLogFile
        End Try
    End Function
    ''' <summary>
    ''' Reading Length on a missing file throws, so such a file yields the name and timestamp lines
    ''' followed by the exception message.
    ''' </summary>
    Private Function WriteFileInfoToLogFile(ByVal pfi As FileInfo) As String
        WriteFileInfoToLogFile = ""
        Try
            WriteFileInfoToLogFile &= "Download File: " & vbTab & pfi.Name & vbCrLf
            WriteFileInfoToLogFile &= "      Created: " & vbTab & pfi.CreationTime & vbCrLf
            WriteFileInfoToLogFile &= "  Last Access: " & vbTab & pfi.LastAccessTime & vbCrLf
            WriteFileInfoToLogFile &= "   Last Write: " & vbTab & pfi.LastWriteTime & vbCrLf
            WriteFileInfoToLogFile &= "         Size: " & vbTab & pfi.Length & vbCrLf
            Return WriteFileInfoToLogFile
        Catch ex As Exception
            WriteFileInfoToLogFile &= ex.Message
            Return WriteFileInfoToLogFile
        End Try
    End Function
End Class
