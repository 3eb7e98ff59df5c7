' Runs FTP jobs over one shared connection object, ftps: checking that the server accepts the
' settings, uploading a local export file, downloading one file, and listing a remote folder into
' records. Every public method follows the same path. It closes any session already open, copies
' host, credentials, working folder, passive or active mode, binary or ASCII type and port from
' objSettings onto ftps, then connects, does one job and closes. Transfer methods add their
' progress to the caller's ByRef log string. On any exception every public method stores the
' message in strError, closes through CloseAfterError and returns False, so no call order is
' required between them.
#Region "Imports"
Imports System.IO
#End Region

Public Class clsFTPUploadV4
    ''' <summary>
    ''' Written at the top of the log string by TestConnect, Upload and Download.
    ''' </summary>
    Private mstrFTPMethod As String = "CDR's FTP Control"
    ''' <summary>
    ''' Filled with one clsDOUser per listed remote file by UsageReport and DeviceReport; nothing in
    ''' this class clears it, so each report adds to the entries of earlier reports.
    ''' </summary>
    Dim mobjUsers As New clsDOUsers
    ''' <summary>
    ''' Holds the failure text: every public method overwrites it with the exception message on
    ''' failure, and the report methods also append a note when they find a session already open.
    ''' </summary>
    Dim mstrError As String = ""
    Dim mstrMessage As String = ""
    Dim mstrMessageDetail As String = ""
    ''' <summary>
    ''' Callers read failures here.
    ''' </summary>
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property
    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property
    Public Property strMessageDetail() As String
        Get
            Return mstrMessageDetail
        End Get
        Set(ByVal Value As String)
            mstrMessageDetail = Value
        End Set
    End Property
    ''' <summary>
    ''' Opens and immediately closes a session in the CALRODOR folder. True means the server accepted the
    ''' connection with the configured settings.
    ''' </summary>
    Public Function TestConnect(ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            pstrLog = pstrLog & "FTP Method: " & mstrFTPMethod & vbCrLf
            ' ftps is shared by all methods, so a session left open by an earlier call is closed
            ' before its settings are replaced.
            If ftps.IsConnected Then
                pstrLog = pstrLog & "Attempting to close connection to " & ftps.ServerAddress & ". "
                ftps.Close()
                pstrLog = pstrLog & "Connection opened and closed successfully. "
            End If
            ftps.ServerAddress = objSettings.strHostFTPSite
            ftps.UserName = objSettings.strHostUsername
            ftps.Password = objSettings.strHostPassword
            ftps.ServerDirectory = objSettings.strHostCALRODORFolder
            If objSettings.blnWriteToLog Then
                ' LogLevel and LogFile are set on the FTPConnection type, not on ftps, so they
                ' apply to every connection; each method points them at its own file under
                ' c:\CALRODOR.
                EnterpriseDT.Net.Ftp.FTPConnection.LogLevel = EnterpriseDT.Util.Debug.LogLevel.Information
                EnterpriseDT.Net.Ftp.FTPConnection.LogFile = "c:\CALRODOR\4FTPConnectLog.txt"
            End If
            If objSettings.blnHostUsePassive Then
                ftps.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.PASV
            Else
                ftps.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.ACTIVE
            End If
            If objSettings.blnHostUseBinary Then
                ftps.TransferType = EnterpriseDT.Net.Ftp.FTPTransferType.BINARY
            Else
                ftps.TransferType = EnterpriseDT.Net.Ftp.FTPTransferType.ASCII
            End If
            ' Val returns 0 for an empty or non-numeric port such as "" or "abc", which falls back
            ' to 21; "2121" gives port 2121.
            If Val(objSettings.strHostFTPPort) = 0 Then
                ftps.ServerPort = 21
            Else
                ftps.ServerPort = CInt(objSettings.strHostFTPPort)
            End If
            pstrLog = pstrLog & "Attempting to connect to " & ftps.ServerAddress & ". "
            ' Connect uses every property assigned above, so all of them must be set before this
            ' call.
            ftps.Connect()
            pstrLog = pstrLog & "Connection established (" & ftps.ServerAddress & "). "
            pstrLog = pstrLog & "Attempting to close connection to " & ftps.ServerAddress & ". "
            ftps.Close()
            pstrLog = pstrLog & "Connection opened and closed successfully. "
            Return True
        Catch ex As Exception
            ' The text goes to both strError and the caller's log before the session is closed.
            mstrError = ex.Message
            pstrLog = pstrLog & mstrError
            CloseAfterError()
            Return False
        End Try
    End Function
    Public Function Upload(ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            pstrLog = pstrLog & "FTP Method: " & mstrFTPMethod & vbCrLf

            Dim blnIsConnected As Boolean = ftps.IsConnected
            Dim strFolder As String = ""
            ' Taken before pstrFile is renamed below, because the new name no longer equals
            ' TEST.DAT.
            Dim blnTestFile As Boolean = (pstrFile.ToUpper = "TEST.DAT")

            'CHANGE THE REMOTE PATH FOR THE FILE IF NOT A DAT FILE
            If pstrFile.ToUpper = "TEST.DAT" Then ''''' FOR TESTING ONLY
                ' Now.Millisecond is 0 to 999, so at millisecond 42 the name becomes test42.dat.
                ' It is read from the local export folder and sent to the CALRODOR folder itself,
                ' not a subfolder.
                pstrFile = "test" & Now.Millisecond & ".dat"
                pstrPathFile = objSettings.strLocalExportPath & "\" & pstrFile
                strFolder = objSettings.strHostCALRODORFolder
            Else
                ' Any name containing .DAT anywhere, in any case, counts: "a.DAT" and "a.dat.bak"
                ' both go to DEVICES, while "menu.lp" goes to IN. In every branch the passed-in
                ' path is replaced with the export folder plus the name.
                If pstrFile.ToUpper.IndexOf(".DAT") >= 0 Then
                    'WE ARE UPLOADING A DAT FILE, PUT IT IN THE DEVICES FOLDER
                    pstrPathFile = objSettings.strLocalExportPath & "\" & pstrFile
                    strFolder = objSettings.strHostCALRODORFolder & "/DEVICES"
                Else
                    'WE ARE UPLOADING AN LP FILE, PUT IT IN THE IN FOLDER ( for lunch room  )
                    pstrPathFile = objSettings.strLocalExportPath & "\" & pstrFile
                    strFolder = objSettings.strHostCALRODORFolder & "/IN"
                End If
            End If

            pstrLog = pstrLog & "Upload to to Server: " & pstrPathFile & vbCrLf

            ' Only a missing test file is created with a timestamp line so the upload has
            ' something to send.
            If blnTestFile AndAlso Not File.Exists(pstrPathFile) Then
                File.WriteAllText(pstrPathFile, "test on " & Now)
            End If


            If blnIsConnected Then
                pstrLog = pstrLog & "Attempting to close connection to " & ftps.ServerAddress & ". "
                ftps.Close()
                pstrLog = pstrLog & "Connection opened and closed successfully. "
            End If
            ftps.ServerAddress = objSettings.strHostFTPSite
            ftps.UserName = objSettings.strHostUsername
            ftps.Password = objSettings.strHostPassword
            ' The folder chosen above becomes the working directory, so UploadFile below can pass
            ' the bare file name as the remote name.
            ftps.ServerDirectory = strFolder
            If objSettings.blnWriteToLog Then
                EnterpriseDT.Net.Ftp.FTPConnection.LogLevel = EnterpriseDT.Util.Debug.LogLevel.Information
                EnterpriseDT.Net.Ftp.FTPConnection.LogFile = "c:\CALRODOR\4FTPUploadLog.txt"
            End If

            If objSettings.blnHostUsePassive Then
                ftps.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.PASV
            Else
                ftps.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.ACTIVE
            End If
            If objSettings.blnHostUseBinary Then
                ftps.TransferType = EnterpriseDT.Net.Ftp.FTPTransferType.BINARY
            Else
                ftps.TransferType = EnterpriseDT.Net.Ftp.FTPTransferType.ASCII
            End If
            If Val(objSettings.strHostFTPPort) = 0 Then
                ftps.ServerPort = 21
            Else
                ftps.ServerPort = CInt(objSettings.strHostFTPPort)
            End If

            pstrLog = pstrLog & "Attempting to connect to " & ftps.ServerAddress & ". "

            ftps.Connect()
            pstrLog = pstrLog & "Connection established (" & ftps.ServerAddress & "). "
            pstrLog = pstrLog & "Uploading file..."
            Try
                ' A failed first upload is retried once on the same session. Its message is kept
                ' in mstrError. If the retry also throws, the outer Catch replaces that message
                ' and returns False.
                ftps.UploadFile(pstrPathFile, pstrFile)
            Catch ex As Exception
                mstrError = ex.Message
                ftps.UploadFile(pstrPathFile, pstrFile)
            End Try

            pstrLog = pstrLog & "Attempting to close connection to " & ftps.ServerAddress & ". "
            ' Reached only after an upload attempt succeeded.
            ftps.Close()
            pstrLog = pstrLog & "Connection opened and closed successfully. "
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            pstrLog = pstrLog & mstrError
            CloseAfterError()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fetches one file into the local path pstrPathFile; pstrURI is only searched for /DEVICES/ to
    ''' choose the remote folder.
    ''' </summary>
    Public Function Download(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try

            pstrLog = pstrLog & "FTP Method: " & mstrFTPMethod & vbCrLf
            pstrLog = pstrLog & "Download to to Server: " & pstrPathFile & vbCrLf
            Dim blnIsConnected As Boolean = ftps.IsConnected
            Dim strFolder As String = "/OUT/"
            ' OUT is the default. LastIndexOf(...) > 0 ignores a match at position 0.
            ' "x/DEVICES/a" or the name "config.ini" (.INI found at 6) switch to DEVICES. A URI
            ' starting with "/DEVICES/" or a name that is exactly ".ini" stays in OUT.
            If pstrURI.ToUpper.LastIndexOf("/DEVICES/") > 0 Then
                strFolder = "/DEVICES/"
            End If
            If pstrFile.ToUpper.LastIndexOf(".INI") > 0 Then
                strFolder = "/DEVICES/"
            End If

            ' Same reset of the shared session as in the other methods, since properties below
            ' replace whatever the last call left.
            If blnIsConnected Then
                pstrLog = pstrLog & "Attempting to close connection to " & ftps.ServerAddress & ". "
                ftps.Close()
                pstrLog = pstrLog & "Connection opened and closed successfully. "
            End If
            ftps.ServerAddress = objSettings.strHostFTPSite
            ftps.UserName = objSettings.strHostUsername
            ftps.Password = objSettings.strHostPassword
            ' With a blank CALRODOR folder, ServerDirectory is cleared so no earlier folder is
            ' carried over.
            If objSettings.strHostCALRODORFolder.Trim.Length > 0 Then ftps.ServerDirectory = objSettings.strHostCALRODORFolder Else ftps.ServerDirectory = ""
            If objSettings.blnWriteToLog Then
                EnterpriseDT.Net.Ftp.FTPConnection.LogLevel = EnterpriseDT.Util.Debug.LogLevel.Information
                EnterpriseDT.Net.Ftp.FTPConnection.LogFile = "c:\CALRODOR\4FTPDownloadLog.txt"
            End If

            If objSettings.blnHostUsePassive Then
                ftps.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.PASV
            Else
                ftps.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.ACTIVE
            End If
            If objSettings.blnHostUseBinary Then
                ftps.TransferType = EnterpriseDT.Net.Ftp.FTPTransferType.BINARY
            Else
                ftps.TransferType = EnterpriseDT.Net.Ftp.FTPTransferType.ASCII
            End If

            If Val(objSettings.strHostFTPPort) = 0 Then
                ftps.ServerPort = 21
            Else
                ftps.ServerPort = CInt(objSettings.strHostFTPPort)
            End If
            pstrLog = pstrLog & "Attempting to connect to " & ftps.ServerAddress & ". "
            ' Unlike Upload, the folder is not the working directory here; it is joined into the
            ' remote path passed to DownloadFile below.
            ftps.Connect()
            pstrLog = pstrLog & "Connection established (" & ftps.ServerAddress & "). "
            pstrLog = pstrLog & "Downloading file..."
            ' The remote path is ServerDirectory & strFolder & pstrFile. For example, "/CALRODOR" &
            ' "/OUT/" & "a.txt" gives "/CALRODOR/OUT/a.txt". Without a directory it is "/OUT/a.txt".
            If ftps.ServerDirectory.Trim.Length > 0 Then
                ftps.DownloadFile(pstrPathFile, ftps.ServerDirectory & strFolder & pstrFile)
            Else
                ftps.DownloadFile(pstrPathFile, strFolder & pstrFile)
            End If


            pstrLog = pstrLog & "Attempting to close connection to " & ftps.ServerAddress & ". "
            ftps.Close()
            pstrLog = pstrLog & "Connection opened and closed successfully. "
            Return True
        Catch ex As Exception
            ' Failure here leaves pstrPathFile in whatever state DownloadFile reached; only the
            ' message and the False result report it.
            mstrError = ex.Message
            pstrLog = pstrLog & mstrError
            CloseAfterError()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists the COPY folder under the CALRODOR folder and records one clsDOUser per file.
    ''' </summary>
    Public Function UsageReport(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            Dim blnIsConnected As Boolean = ftps.IsConnected
            Dim strFolder As String = "/COPY/"
            If blnIsConnected Then
                ' The reports note an open session in mstrError rather than in a log, using &= so
                ' the note adds to text already there.
                mstrError &= "Currently connected to " & ftps.ServerAddress & ". "
                ftps.Close()
            End If
            ftps.ServerAddress = objSettings.strHostFTPSite
            ftps.UserName = objSettings.strHostUsername
            ftps.Password = objSettings.strHostPassword
            ' The listing folder is the CALRODOR folder plus /COPY/, so "/CALRODOR" gives
            ' "/CALRODOR/COPY/".
            ftps.ServerDirectory = objSettings.strHostCALRODORFolder & strFolder
            If objSettings.blnWriteToLog Then
                EnterpriseDT.Net.Ftp.FTPConnection.LogLevel = EnterpriseDT.Util.Debug.LogLevel.Information
                EnterpriseDT.Net.Ftp.FTPConnection.LogFile = "c:\CALRODOR\4FTPUsageLog.txt"
            End If
            If objSettings.blnHostUsePassive Then
                ftps.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.PASV
            Else
                ftps.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.ACTIVE
            End If
            If objSettings.blnHostUseBinary Then
                ftps.TransferType = EnterpriseDT.Net.Ftp.FTPTransferType.BINARY
            Else
                ftps.TransferType = EnterpriseDT.Net.Ftp.FTPTransferType.ASCII
            End If
            If Val(objSettings.strHostFTPPort) = 0 Then
                ftps.ServerPort = 21
            Else
                ftps.ServerPort = CInt(objSettings.strHostFTPPort)
            End If

            ftps.Connect()
            ' GetFiles and GetFileInfos are two separate listings, and the loop pairs them by
            ' position. It relies on both returning the same files in the same order. A shorter
            ' info array throws, and the Catch turns that into False.
            Dim strFiles() As String = ftps.GetFiles
            Dim strFileInfo() As EnterpriseDT.Net.Ftp.FTPFile = ftps.GetFileInfos
            If mobjUsers Is Nothing Then mobjUsers = New clsDOUsers
            ' An empty folder gives zero passes, so nothing is added and the method still returns
            ' True.
            For intIndex As Integer = 0 To strFiles.Count - 1
                Dim objU As New clsDOUser
                objU.mstrRCVFile = strFiles(intIndex)
                objU.mstrRaw = strFileInfo(intIndex).Raw
                objU.mstrLastMod = strFileInfo(intIndex).LastModified
                mobjUsers.Add(objU)
            Next
            ' The session is closed before PrintUsageFile, whose result is not checked; True
            ' follows once the listing has been recorded.
            ftps.Close()
            PrintUsageFile()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            CloseAfterError()
            Return False
        End Try
    End Function
    Private Function PrintUsageFile() As Boolean
        Try
            MsgBox("Printing is not available in this version. Upgrade to the 2.20 version.")
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Same flow as UsageReport but lists the DEVICES folder and logs to 4FTPlog.txt. Its entries
    ''' go into the same mobjUsers collection, after any usage entries already there.
    ''' </summary>
    Public Function DeviceReport(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            Dim blnIsConnected As Boolean = ftps.IsConnected
            Dim strFolder As String = "/DEVICES/"
            If blnIsConnected Then
                mstrError &= "Currently connected to " & ftps.ServerAddress & ". "
                ftps.Close()
            End If
            ftps.ServerAddress = objSettings.strHostFTPSite
            ftps.UserName = objSettings.strHostUsername
            ftps.Password = objSettings.strHostPassword
            ' The listing folder is the CALRODOR folder plus /DEVICES/, the same folder Upload
            ' sends .DAT files to.
            ftps.ServerDirectory = objSettings.strHostCALRODORFolder & strFolder
            If objSettings.blnWriteToLog Then
                EnterpriseDT.Net.Ftp.FTPConnection.LogLevel = EnterpriseDT.Util.Debug.LogLevel.Information
                EnterpriseDT.Net.Ftp.FTPConnection.LogFile = "c:\CALRODOR\4FTPlog.txt"
            End If
            If objSettings.blnHostUsePassive Then
                ftps.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.PASV
            Else
                ftps.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.ACTIVE
            End If
            If objSettings.blnHostUseBinary Then
                ftps.TransferType = EnterpriseDT.Net.Ftp.FTPTransferType.BINARY
            Else
                ftps.TransferType = EnterpriseDT.Net.Ftp.FTPTransferType.ASCII
            End If
            If Val(objSettings.strHostFTPPort) = 0 Then
                ftps.ServerPort = 21
            Else
                ftps.ServerPort = CInt(objSettings.strHostFTPPort)
            End If

            ftps.Connect()
            Dim strFiles() As String = ftps.GetFiles
            Dim strFileInfo() As EnterpriseDT.Net.Ftp.FTPFile = ftps.GetFileInfos
            If mobjUsers Is Nothing Then mobjUsers = New clsDOUsers
            ' Each record keeps the file name, the raw listing line and the last-modified value;
            ' records are added in listing order.
            For intIndex As Integer = 0 To strFiles.Count - 1
                Dim objU As New clsDOUser
                objU.mstrRCVFile = strFiles(intIndex)
                objU.mstrRaw = strFileInfo(intIndex).Raw
                objU.mstrLastMod = strFileInfo(intIndex).LastModified
                mobjUsers.Add(objU)
            Next
            ' Closed before PrintDeviceFile; True is returned whatever that function does.
            ftps.Close()
            PrintDeviceFile()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            CloseAfterError()
            Return False
        End Try
    End Function
    Private Function PrintDeviceFile() As Boolean
        Try
            MsgBox("Printing is not available in this version. Upgrade to the 2.20 version.")
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Closes the shared session left open by a failed call; an error while closing is ignored so
    ''' the caller's own error stands.
    ''' </summary>
    Private Sub CloseAfterError()
        Try
            ' IsConnected is checked first, so a call that failed before connecting skips Close.
            If ftps.IsConnected Then ftps.Close()
        Catch
        End Try
    End Sub

End Class
