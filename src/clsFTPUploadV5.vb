' Wraps one Chilkat.Ftp2 session to test the FTP host described by objSettings and to upload,
' download, delete and list files there. TestConnect, the other Test methods and GetLabelBatches
' each clear the three message fields, unlock the component, connect, run at most one action and
' disconnect. Any failed step becomes an exception whose text ends up in strError. ConnectToHost
' reads host, credentials, port, passive mode and SSL from objSettings. The file methods move into
' the CALRODOR folder and then into a subfolder picked from the file name, and all of them share
' mftp and the message fields.
Imports System.Data.SqlClient
Imports RENNOFEN.modDACglobals
Imports Chilkat

Public Class clsFTPUploadV5
    Private mstrFTPMethod As String = "SELTAVO's FTP2 Control"
    ''' <summary>
    ''' Passed unchanged to the Chilkat unlock call in UnlockComponent, which must succeed before
    ''' ConnectToHost is attempted.
    ''' </summary>
    Private mstrFTPLicense As String = "YOUR-FTP2-UNLOCK-CODE"
    ''' <summary>
    ''' The one session object every method uses. The workflow methods recreate it only when it is
    ''' Nothing, so its settings and remote current directory persist across calls on the same
    ''' instance.
    ''' </summary>
    Private mftp As New Chilkat.Ftp2
    Private mobjUsers As New clsDOUsers
    ''' <summary>
    ''' Receives the text of the exception caught by an outer method. Because the workflow methods
    ''' throw New Exception(mstrMessage), after a failed step it holds the whole accumulated log,
    ''' not just the last line.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Running log: each workflow method assigns its first line, and every later step, including
    ''' ConnectToHost and the file methods, appends to it with &amp;= and vbCrLf.
    ''' </summary>
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Carries mftp.LastErrorText. Some steps replace it and others append to it, so its content
    ''' after a call depends on which step ran last.
    ''' </summary>
    Private mstrMessageDetail As String = ""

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

    'FLOW - To establisha connection before an upload or import can happen... 
    '     - Set strFTPLicense key, strFTPMethod and properties with OBJECT.
    '     - After successful connected, you can Upload/Download/Import/Export.
    '     - Then disconnect.
    '******************************************************************************
    Public Function TestConnect() As Boolean
        ' Runs unlock, connect and disconnect in that order; a failing step stops the sequence by
        ' throwing, so a failed connect never attempts a disconnect. Returns True only when all
        ' three steps succeed.
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            'Initial the control.
            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            'Unlock Control
            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                ' Throwing with the accumulated message makes the Catch copy the log into
                ' mstrError, replacing any exception text UnlockComponent stored there itself.
                Throw New Exception(mstrMessage)
            End If

            'Connect to Host
            If ConnectToHost() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            'Disconnect
            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same sequence as TestConnect with UploadFile between connect and disconnect. pstrPathFile is
    ''' the local file and pstrFile the remote name. The outcome is reported through the return
    ''' value and the three message properties.
    ''' </summary>
    Public Function TestUpload(ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            'Initial the control.
            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            'Unlock Control
            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            'Connect to Host
            If ConnectToHost() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            'Upload
            If UploadFile(pstrPathFile, pstrFile) Then
                mstrMessage &= "File Uploaded." & vbCrLf
                ' UploadFile has already appended LastErrorText to the detail on success, so this
                ' appends the library text a second time after it.
                mstrMessageDetail &= mftp.LastErrorText
            Else
                mstrMessage &= "Failed to upload file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                ' A failed action closes the session before throwing, unlike the connect failure
                ' path. The disconnect result is ignored so that the upload error stays the one
                ' reported.
                DisconnectFromHost()
                Throw New Exception(mstrMessage)
            End If

            'Disconnect
            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Mirrors TestUpload but calls DownloadFile. The remote subfolder is chosen from pstrFile
    ''' inside DownloadFile, and pstrPathFile is the local destination.
    ''' </summary>
    Public Function TestDownload(ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            'Initial the control.
            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            'Unlock Control
            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            'Connect to Host
            If ConnectToHost() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            'Download
            If DownloadFile(pstrPathFile, pstrFile) Then
                mstrMessage &= "File Downloaded." & vbCrLf
                mstrMessageDetail &= mftp.LastErrorText
            Else
                mstrMessage &= "Failed to download file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New Exception(mstrMessage)
            End If

            'Disconnect
            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Mirrors TestUpload but removes pstrFile from the OUT subfolder through DeleteFile.
    ''' </summary>
    Public Function TestDelete(ByVal pstrPathFile As String, ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            'Initial the control.
            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            'Unlock Control
            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            'Connect to Host
            If ConnectToHost() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            'Delete
            If DeleteFile(pstrFile) Then
                mstrMessage &= "File deleted." & vbCrLf
                mstrMessageDetail &= mftp.LastErrorText
            Else
                mstrMessage &= "Failed to delete file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New Exception(mstrMessage)
            End If

            'Disconnect
            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Function UnlockComponent() As Boolean
        Try
            ' An exception from the unlock call is turned into False with its message in
            ' mstrError.
            Return mftp.UnlockComponent(mstrFTPLicense)

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies host settings from objSettings onto mftp, logs each chosen value to mstrMessage, then
    ''' returns the result of mftp.Connect. Any exception during setup is caught and returned as
    ''' False; for example, a port string that Val reads as nonzero but CInt cannot convert ends up
    ''' here.
    ''' </summary>
    Private Function ConnectToHost() As Boolean
        Try
            'Set CALRODOR properties...
            mftp.Hostname = objSettings.strHostFTPSite

            ' The length is tested on the trimmed name, but the prefix is added to the untrimmed
            ' setting. A 9-character "123456789" becomes "7123456789", a 7-character "1234567"
            ' becomes "81234567", and any other length is sent unchanged.
            If objSettings.strHostUsername.Trim.Length = 9 Then
                mftp.Username = "7" & objSettings.strHostUsername
            ElseIf objSettings.strHostUsername.Trim.Length = 7 Then
                mftp.Username = "8" & objSettings.strHostUsername
            Else
                mftp.Username = objSettings.strHostUsername
            End If

            mftp.Password = objSettings.strHostPassword
            mstrMessage &= "...attempting to connect to: " & mftp.Hostname & " as " & mftp.Username & vbCrLf
            If objSettings.blnHostUsePassive Then
                mstrMessage &= "...passive mode is on " & vbCrLf
                mftp.Passive = True
                ' With PassiveUseHostAddr, passive data connections go to the address of the host
                ' already connected to instead of the address given in the server's passive reply.
                mftp.PassiveUseHostAddr = True
            Else
                mstrMessage &= "...passive mode is off " & vbCrLf
                mftp.Passive = False
                mftp.PassiveUseHostAddr = False
            End If

            mftp.KeepSessionLog = True
            ' Val returns 0 for an empty or non-numeric port setting. A blank port therefore falls
            ' back to 990 when SSL is on and 21 when it is off, while a setting such as "2121" is
            ' used as given.
            If Val(objSettings.strHostFTPPort) = 0 Then
                If objSettings.blnHostEnableSSL Then
                    mftp.Port = 990
                Else
                    mftp.Port = 21
                End If
            Else
                mftp.Port = CInt(objSettings.strHostFTPPort)
            End If

            mstrMessage &= "...on port: " & mftp.Port & vbCrLf

            Try
                ' The timeout setting is divided by 1000 before assignment, so "30000" gives 30. A
                ' blank setting gives 0.
                mftp.ConnectTimeout = CInt(Val(objSettings.strHostCnnTimeout) / 1000)

            Catch ex As Exception
                'this is set to 60 seconds as default. Leave it.
            End Try

            'These settings are not required...
            If objSettings.blnHostEnableSSL Then
                ' With SSL enabled the session uses implicit SSL (Ssl True) rather than AUTH TLS,
                ' which matches the default port of 990 chosen above.
                mftp.AuthTls = False
                mstrMessage &= "...Auth TLS is " & mftp.AuthTls & vbCrLf
                mftp.Ssl = True
                mstrMessage &= "...Implicit SSL is " & mftp.Ssl & vbCrLf
            Else
                mftp.AuthTls = False
                mftp.Ssl = False
                mstrMessage &= "...Auth TLS is off " & vbCrLf
                mstrMessage &= "...Implicit SSL is off" & vbCrLf
                mstrMessage &= "...using Standard FTP " & vbCrLf
            End If

            ' With KeepSessionLog on as well, LastErrorText carries a detailed trace, which
            ' callers copy into strMessageDetail even on success.
            mftp.VerboseLogging = True

            Return mftp.Connect

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Expects mftp to be connected already. It does not clear the message fields, so its lines
    ''' append to the caller's log. A failed move into the CALRODOR folder is only logged, and the
    ''' upload still goes to whatever directory is current.
    ''' </summary>
    Public Function UploadFile(ByVal pstrPathFile As String, ByVal pstrFile As String) As Boolean
        Dim blnSuccess As Boolean = False
        Try
            Dim strCurDir As String = mftp.GetCurrentRemoteDir
            mstrMessage &= "...current directory: " & strCurDir & vbCrLf
            mstrMessage &= "...upload file to: " & pstrPathFile & ": " & pstrFile & vbCrLf

            'Selects a specific directory
            If strCurDir.ToUpper <> objSettings.strHostCALRODORFolder.ToUpper Then
                blnSuccess = mftp.ChangeRemoteDir(objSettings.strHostCALRODORFolder.ToUpper)
                If Not blnSuccess Then
                    mstrMessage &= "Couldn't Change to Remote Directory: " & objSettings.strHostCALRODORFolder.ToUpper & vbCrLf
                    mstrMessageDetail = mftp.LastErrorText

                Else
                    mstrMessage &= "Changed to remote directory: " & objSettings.strHostCALRODORFolder.ToUpper & vbCrLf
                End If
            End If

            ' The local path goes first and the remote name second. The method returns this result
            ' alone, whatever happened with the folder change.
            blnSuccess = mftp.PutFile(pstrPathFile, pstrFile)
            If blnSuccess = False Then
                mstrMessage &= "failed to put file, review message detail for error. "
                mstrMessageDetail &= "failed to upload file: " & mftp.LastErrorText & ". " & vbCrLf
            Else
                mstrMessage &= "put file success. "
                mstrMessageDetail &= "put file success: " & mftp.LastErrorText & ". " & vbCrLf
            End If

            Return blnSuccess

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Moves to the CALRODOR folder, then into a subfolder chosen by file name, then fetches remote
    ''' pstrFile into local pstrPathFile. Folder failures are logged but never stop the GetFile
    ''' attempt, so only the transfer result is returned.
    ''' </summary>
    Public Function DownloadFile(ByVal pstrPathFile As String, ByVal pstrFile As String) As Boolean
        Dim blnSuccess As Boolean = False
        Try
            Dim strCurDir As String = mftp.GetCurrentRemoteDir
            mstrMessage &= "...current directory: " & strCurDir & vbCrLf
            mstrMessage &= "...download file to: " & pstrPathFile & ": " & pstrFile & vbCrLf

            'Changes to remote directory
            If strCurDir.ToUpper <> objSettings.strHostCALRODORFolder.ToUpper Then
                blnSuccess = mftp.ChangeRemoteDir(objSettings.strHostCALRODORFolder.ToUpper)
                If Not blnSuccess Then
                    mstrMessage &= "Couldn't Change to Remote Directory: " & objSettings.strHostCALRODORFolder.ToUpper & vbCrLf
                    mstrMessageDetail = mftp.LastErrorText

                Else
                    mstrMessage &= "Changed to remote directory: " & objSettings.strHostCALRODORFolder.ToUpper & vbCrLf
                End If
            End If

            ' Case expressions are tried top to bottom on upper-case strings, and the first match
            ' wins. CUSTOMER.INI and SALESREP.INI go to DEVICES. The configured item, customer and
            ' UPC import names (file plus extension) go to OUT. The receive data file goes to
            ' DEVICES.
            Select Case pstrFile.ToUpper
                Case "CUSTOMER.INI"
                    ' These folder names are relative to the current folder. If the change to the
                    ' CALRODOR folder failed, they are resolved from wherever the login left the
                    ' session.
                    blnSuccess = mftp.ChangeRemoteDir("DEVICES")
                Case "SALESREP.INI"
                    blnSuccess = mftp.ChangeRemoteDir("DEVICES")
                Case objSettings.strImportItemFile.ToUpper & objSettings.strImportItemFileExt.ToUpper
                    blnSuccess = mftp.ChangeRemoteDir("OUT")
                Case objSettings.strImportCustFile.ToUpper & objSettings.strImportCustFileExt.ToUpper
                    blnSuccess = mftp.ChangeRemoteDir("OUT")
                Case objSettings.strImportUPCFile.ToUpper & objSettings.strImportUPCFileExt.ToUpper
                    blnSuccess = mftp.ChangeRemoteDir("OUT")
                Case objSettings.strRCVDataFilename.ToUpper
                    blnSuccess = mftp.ChangeRemoteDir("DEVICES")
                ' Derives a companion name: a setting "RCV.DAT" also matches "RCV.INI". If the
                ' upper-cased setting has no ".DAT", this case equals the one above and never
                ' matches anything new.
                Case objSettings.strRCVDataFilename.ToUpper.Replace(".DAT", ".INI")
                    blnSuccess = mftp.ChangeRemoteDir("DEVICES")
                Case Else
                    ' IndexOf > 0 means ".XML" or ".LBL" found after the first character selects
                    ' OUT, as with "ORDER1.XML". A name beginning with the extension, or any other
                    ' name such as "DATA.TXT", goes to IN.
                    If pstrFile.ToUpper.IndexOf(".XML") > 0 Then
                        blnSuccess = mftp.ChangeRemoteDir("OUT")
                    ElseIf pstrFile.ToUpper.IndexOf(".LBL") > 0 Then
                        blnSuccess = mftp.ChangeRemoteDir("OUT")
                    Else
                        blnSuccess = mftp.ChangeRemoteDir("IN")
                    End If
            End Select

            If Not blnSuccess Then
                mstrMessage &= "Invalid Remote Directory: DEVICES" & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Changed to remote directory: " & mftp.GetCurrentRemoteDir & vbCrLf
            End If

            ' The remote name goes first and the local path second. The detail is replaced here,
            ' so folder errors recorded earlier in this call are lost.
            blnSuccess = mftp.GetFile(pstrFile, pstrPathFile)
            If blnSuccess = False Then
                mstrMessage &= "failed to get file, review message detail for error. "
                mstrMessageDetail = "failed to download file: " & mftp.LastErrorText & ". " & vbCrLf
            Else
                mstrMessage &= "get file success. "
                mstrMessageDetail = "get file success: " & mftp.LastErrorText & ". " & vbCrLf
            End If

            Return blnSuccess

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Moves to the CALRODOR folder if needed, then into OUT, and deletes pstrFile there. The OUT
    ''' change result is overwritten by the delete result, so a failed folder change only shows as a
    ''' delete attempted in the current directory.
    ''' </summary>
    Public Function DeleteFile(ByVal pstrFile As String) As Boolean
        Dim blnSuccess As Boolean = False
        Try
            Dim strCurDir As String = mftp.GetCurrentRemoteDir
            mstrMessage &= "...current directory: " & strCurDir & vbCrLf

            If strCurDir.ToUpper <> objSettings.strHostCALRODORFolder.ToUpper Then
                blnSuccess = mftp.ChangeRemoteDir(objSettings.strHostCALRODORFolder.ToUpper)
                If Not blnSuccess Then
                    mstrMessage &= "Couldn't Change to Remote Directory: " & objSettings.strHostCALRODORFolder.ToUpper & vbCrLf
                    mstrMessageDetail = mftp.LastErrorText

                Else
                    mstrMessage &= "Changed to remote directory: " & objSettings.strHostCALRODORFolder.ToUpper & vbCrLf
                End If
            End If

            blnSuccess = mftp.ChangeRemoteDir("OUT")
            blnSuccess = mftp.DeleteRemoteFile(pstrFile)
            If blnSuccess = False Then
                mstrMessage &= "failed to delete file, review message detail for error. "
                mstrMessageDetail = "failed to delete file: " & mftp.LastErrorText & ". " & vbCrLf
            Else
                mstrMessage &= "delete file success. "
                mstrMessageDetail = "delete file success: " & mftp.LastErrorText & ". " & vbCrLf
            End If

            Return blnSuccess

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Private Function DisconnectFromHost() As Boolean
        Try
            ' Exceptions become False with mstrError set; each caller decides whether a failed
            ' disconnect is fatal.
            Return mftp.Disconnect

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function UsageReport(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            ' Does no work and reports success.
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Private Function PrintUsageFile() As Boolean
        Try
            ' The function has no Return, so it yields the Boolean default False; any exception
            ' from the message box is swallowed.
            MsgBox("Printing is not available in this version. Upgrade to the 2.20 version.")
        Catch ex As Exception
        End Try
    End Function

    Public Function DeviceReport(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            ' Does no work and reports success, like UsageReport.
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Private Function PrintDeviceFile() As Boolean
        Try
            ' Like PrintUsageFile, shows a message box and yields False.
            MsgBox("Printing is not available in this version. Upgrade to the 2.20 version.")
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Uses the same unlock, connect and disconnect sequence, filling pdt with one row per matching
    ''' .LBL file for the customer number. The table passed in is filled in place, and rows already
    ''' in it are kept, so reusing a table appends to it.
    ''' </summary>
    Public Function GetLabelBatches(ByVal pstrCustNum As String, ByRef pdt As DataTable) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            'Initial the control.
            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            'Unlock Control
            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            'Connect to Host
            If ConnectToHost() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            'Load the list of batches
            If LoadLabelBatchesTable(pstrCustNum, pdt) Then
                mstrMessage &= "batches loaded." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to load orders." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                DisconnectFromHost()
                Throw New Exception(mstrMessage)
            End If

            'Disconnect
            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Requires a connected session. It creates the Filename and Created columns only when pdt has
    ''' no columns at all. A table that already has other columns fails at the first row assignment,
    ''' and the method returns False.
    ''' </summary>
    Private Function LoadLabelBatchesTable(ByVal pstrCustNum As String, ByRef pdt As DataTable) As Boolean
        Try
            Dim drowNew As DataRow
            Dim blnResult = True
            Dim i, x As Long
            Try
                If pdt.Columns.Count = 0 Then
                    pdt.Columns.Add("Filename")
                    pdt.Columns.Add("Created")
                End If

            Catch ex As Exception
                mstrError = "Error: InternalLoad - problem with columns. " & ex.Message
                Return False
            End Try

            blnResult = True
            ' OUT is resolved from the login folder. This path never changes to the CALRODOR folder
            ' first, unlike upload, download and delete.
            blnResult = mftp.ChangeRemoteDir("OUT")
            ' If OUT cannot be entered, LastErrorText goes into mstrMessage and False is returned
            ' before any listing.
            If Not blnResult Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnResult
            End If
            mstrMessage &= "Downloading order files..." & vbCrLf

            'Set the list pattern and get the # if items to download
            mftp.ListPattern = pstrCustNum & "*.LBL"
            mstrMessageDetail &= mftp.ListPattern & vbCrLf
            x = mftp.NumFilesAndDirs
            ' A negative count signals a listing failure, and Exit Function then returns the
            ' Boolean default False. Zero matches skip the loop and return True with no rows
            ' added.
            If x < 0 Then
                mstrMessageDetail &= mftp.LastErrorText & vbCrLf
                Exit Function
            ElseIf x > 0 Then
                'Start the download process.
                Dim lngCount As Long
                lngCount = 0
                For i = 0 To x - 1 Step 1
                    ' Entries are indexed 0 to x-1. Matching subdirectories are skipped, so
                    ' lngCount counts files only and can be less than x.
                    If Not mftp.GetIsDirectory(CInt(i)) Then
                        lngCount += 1

                        drowNew = pdt.NewRow
                        drowNew("Filename") = mftp.GetFilename(CInt(i))
                        ' Columns added by name alone are String columns, so the create time is
                        ' stored as its string form.
                        drowNew("Created") = mftp.GetCreateTime(CInt(i))
                        pdt.Rows.Add(drowNew)
                    End If
                Next
                mstrMessageDetail &= "Total number of batches = " & lngCount & vbCrLf
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

End Class
