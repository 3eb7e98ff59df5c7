' Moves files to and from an FTP host by writing a command script for the Windows ftp client and
' running it through cmd. The prepared mtShellAndWait settings are passed to ShellAndWait. Upload,
' Download and TestConnect each derive script and log paths and pick a remote subdirectory by
' searching a URI or the host setting for /OUT/, /IN/ or /DEVICES/. Each then calls one
' Create...BatchFile method to write the script, runs it, and afterwards removes the script or the
' local file as that method requires. The three public operations catch every exception, store its
' message in strError and report failure only as False.
Imports System.Net
Imports System.IO

Public Class clsFTPUploadV3
    Private mProcess As New Process
    ''' <summary>
    ''' Reused across calls; each public method overwrites its command, arguments and log file
    ''' before running, while TestConnect leaves sDesc as the previous call set it.
    ''' </summary>
    Private mtShellAndWait As modShellAndWait.udtShellAndWait
    ''' <summary>
    ''' Caught exceptions overwrite this message, while the non-fatal delete failures in the script
    ''' builders append to it instead.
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
    ''' Runs a login-only script against objSettings.strHostFTPSite, with the ftp log written as
    ''' DEftp.log in the import folder. It returns True once the script has been run, whatever
    ''' ShellAndWait reports; only an exception yields False.
    ''' </summary>
    Public Function TestConnect(ByRef pstrError As String, ByRef pstrLog As String, _
                Optional ByVal pblnDebug As Boolean = False) As Boolean

        Try
            Dim strTestPathFile As String = objSettings.strLocalImportPath
            Dim strScriptPathFile As String = objSettings.strLocalImportPath & "\DEscript.txt"
            Dim strFtpLog As String = objSettings.strLocalImportPath & "\DEftp.log"

            'Create batch file to start FTP and pass in scripting file
            Dim strCmd As String = "Cmd.exe"
            ' /c closes the console when ftp exits, while debug mode uses /k to keep it open so
            ' the session can be read; -s: makes ftp take its commands, beginning with the two
            ' login lines, from the script file.
            Dim strArgs As String = "/c " & "ftp -s:""" & strScriptPathFile & """ " & objSettings.strHostFTPSite
            If pblnDebug Then strArgs = "/k " & "ftp -s:""" & strScriptPathFile & """ " & objSettings.strHostFTPSite

            With mtShellAndWait
                .bNoTerminate = False
                .bLogFile = True
                .sLogFile = strFtpLog
                .sCommand = strCmd
                .sArguments = strArgs
            End With

            Dim strSubDir As String = ""
            ' OUT is tested first, so a site containing both /OUT/ and /IN/ selects OUT; IndexOf >
            ' 0 also ignores a match at position 0. Example: "host/dacexp/IN/" gives IN, and a
            ' site with none of the three gives an empty name.
            If objSettings.strHostFTPSite.ToUpper.IndexOf("/OUT/") > 0 Then
                strSubDir = "OUT"
            ElseIf objSettings.strHostFTPSite.ToUpper.IndexOf("/IN/") > 0 Then
                strSubDir = "IN"
            ElseIf objSettings.strHostFTPSite.ToUpper.IndexOf("/DEVICES/") > 0 Then
                strSubDir = "DEVICES"
            Else
                strSubDir = ""
            End If

            'Create the batch file for the connect
            CreateFTPBatchFileConnect(strScriptPathFile, strSubDir)

            ShellAndWait(mtShellAndWait)

            If Not pblnDebug AndAlso IO.File.Exists(strTestPathFile) Then DeleteFile(strTestPathFile)
            ' The script carries the login lines, so it is removed once the run is over.
            DeleteFile(strScriptPathFile)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' pstrPathFile is the full local path and pstrFile its name part, and the script and ftp log
    ''' are written beside the file. A missing local file or a failed script write makes the builder
    ''' throw, so the Catch returns False before anything runs.
    ''' </summary>
    Public Function Upload(ByVal pstrURI As String, ByVal pstrPathFile As String, _
            ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, _
            Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            Dim strTestPathFile As String = pstrPathFile
            ' Replace swaps every occurrence of pstrFile, e.g. "C:\exp\a.dat" with "a.dat" gives
            ' "C:\exp\DEscript.txt"; the name is expected to occur only as the last path segment.
            Dim strScriptPathFile As String = pstrPathFile.Replace(pstrFile, "DEscript.txt")
            Dim strFtpLog As String = pstrPathFile.Replace(pstrFile, "DEftp.log")

            'Create batch file to start FTP and pass in scripting file
            Dim strCmd As String = "Cmd.exe"
            Dim strArgs As String = "/c " & "ftp -s:""" & strScriptPathFile & """ " & objSettings.strHostFTPSite
            If pblnDebug Then strArgs = "/k " & "ftp -s:""" & strScriptPathFile & """ " & objSettings.strHostFTPSite

            With mtShellAndWait
                .bNoTerminate = False
                .bLogFile = True
                .sLogFile = strFtpLog
                ' Labels this run for ShellAndWait, e.g. "PUT a.dat".
                .sDesc = "PUT " & pstrFile
                .sCommand = strCmd
                .sArguments = strArgs
            End With

            Dim strSubDir As String = ""
            ' Same directory choice as TestConnect, but read from pstrURI.
            If pstrURI.ToUpper.IndexOf("/OUT/") > 0 Then
                strSubDir = "OUT"
            ElseIf pstrURI.ToUpper.IndexOf("/IN/") > 0 Then
                strSubDir = "IN"
            ElseIf pstrURI.ToUpper.IndexOf("/DEVICES/") > 0 Then
                strSubDir = "DEVICES"
            Else
                strSubDir = ""
            End If
            'Create PUT file for DEVICE or OUT directory
            If strSubDir = "IN" Then
                ' Files bound for IN are first put into OUT and then renamed on the server. For
                ' example, a URI containing /IN/ and the file a.dat give a put into OUT followed
                ' by RNFR a.dat and RNTO /QDLS/DACEXP/IN/a.dat.
                strSubDir = "OUT"
                CreateFTPBatchFilePutAndCopy(strTestPathFile, pstrFile, strScriptPathFile, strSubDir)
            Else
                CreateFTPBatchFilePut(strTestPathFile, strScriptPathFile, strSubDir)
            End If

            ' The Boolean from ShellAndWait is not used here, so the result depends only on
            ' whether the steps above threw.
            ShellAndWait(mtShellAndWait)

            ' The local file is removed after the run unless pblnDebug is set; DeleteFile failures
            ' only set strError and leave the True result unchanged.
            If Not pblnDebug Then DeleteFile(strTestPathFile)
            DeleteFile(strScriptPathFile)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes a script that logs in, moves through dacexp, qdls and the chosen subdirectory,
    ''' switches to binary and quits, so the run exercises only login and directory changes. A write
    ''' failure is recorded but not rethrown, so TestConnect still goes on to ShellAndWait.
    ''' </summary>
    Private Sub CreateFTPBatchFileConnect(ByVal pstrScriptPathFile As String, _
                    ByVal pstrSubDir As String)
        Try

            Dim strScript As String = ""

            strScript = "<FTP_USERNAME>" & vbCrLf 'User Name
            strScript &= "<FTP_PASSWORD>" & vbCrLf 'Password
            strScript &= "pwd" & vbCrLf
            strScript &= "cd dacexp" & vbCrLf
            strScript &= "cd qdls" & vbCrLf
            strScript &= "cd " & pstrSubDir & vbCrLf
            strScript &= "binary" & vbCrLf
            strScript &= "bye" & vbCrLf

            System.IO.File.WriteAllText(pstrScriptPathFile, strScript)

        Catch ex As Exception
            mstrError = ex.Message
        End Try

    End Sub
    ''' <summary>
    ''' Makes sure the local file exists, removes any earlier script and writes a new one. The
    ''' script logs in, changes to the target directory, switches to binary and puts the file by its
    ''' full local path. Every failure except the two delete attempts is recorded and rethrown.
    ''' </summary>
    Private Sub CreateFTPBatchFilePut(ByVal pstrPathFile As String, _
                ByVal pstrScriptPathFile As String, ByVal pstrSubDir As String)
        Try

            'Test file needs to be created for process
            If IO.Path.GetFileName(pstrPathFile).ToUpper = "TEST.DAT" Then

                ' An old test file is deleted and rewritten with a new timestamp line, so each
                ' test upload sends fresh content; if the delete fails, WriteAllText still tries
                ' to overwrite it.
                If IO.File.Exists(pstrPathFile) Then
                    Try
                        System.IO.File.Delete(pstrPathFile)
                    Catch ex As Exception
                        mstrError &= "Could not delete test file. " & pstrPathFile
                    End Try
                End If

                Dim strTextScript As String = ""

                strTextScript = "Test file created on " & Now.ToString & vbCrLf

                System.IO.File.WriteAllText(pstrPathFile, strTextScript)

            ElseIf Not IO.File.Exists(pstrPathFile) Then
                ' Rethrown below, so no script is written and Upload returns False.
                Throw New Exception("The file doesn't exist, file not sent: " & pstrPathFile)
            End If

            'Remove previous script file
            If IO.File.Exists(pstrScriptPathFile) Then
                Try
                    ' A failed delete is only noted, because WriteAllText below replaces any old
                    ' content anyway.
                    System.IO.File.Delete(pstrScriptPathFile)
                Catch ex As Exception
                    mstrError &= "Could not delete script file. " & pstrScriptPathFile
                End Try
            End If
            'Create the script file
            Dim strScript As String = ""

            strScript = "<FTP_USERNAME>" & vbCrLf 'User Name
            strScript &= "<FTP_PASSWORD>" & vbCrLf 'Password
            strScript &= "pwd" & vbCrLf
            strScript &= "cd dacexp" & vbCrLf
            strScript &= "cd qdls" & vbCrLf
            strScript &= "cd " & pstrSubDir & vbCrLf
            strScript &= "binary" & vbCrLf
            strScript &= "put " & pstrPathFile & vbCrLf
            strScript &= "bye" & vbCrLf

            System.IO.File.WriteAllText(pstrScriptPathFile, strScript)

        Catch ex As Exception
            mstrError = ex.Message
            ' Overwrites any appended delete notes with this message; rethrowing makes Upload skip
            ' ShellAndWait and return False.
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Performs the same checks and writes the same script as CreateFTPBatchFilePut, then adds two
    ''' raw FTP commands after the put that move the uploaded file into /QDLS/DACEXP/IN/ on the
    ''' server.
    ''' </summary>
    Private Sub CreateFTPBatchFilePutAndCopy(ByVal pstrPathFile As String, ByVal pstrFile As String, _
             ByVal pstrScriptPathFile As String, ByVal pstrSubDir As String)
        Try

            'Test file needs to be created for process
            If IO.Path.GetFileName(pstrPathFile).ToUpper = "TEST.DAT" Then

                If IO.File.Exists(pstrPathFile) Then
                    Try
                        System.IO.File.Delete(pstrPathFile)
                    Catch ex As Exception
                        mstrError &= "Could not delete test file. " & pstrPathFile
                    End Try
                End If

                Dim strTextScript As String = ""

                strTextScript = "Test file created on " & Now.ToString & vbCrLf

                System.IO.File.WriteAllText(pstrPathFile, strTextScript)

            ElseIf Not IO.File.Exists(pstrPathFile) Then
                Throw New Exception("The file doesn't exist, file not sent: " & pstrPathFile)
            End If

            'Remove previous script file
            If IO.File.Exists(pstrScriptPathFile) Then
                Try
                    System.IO.File.Delete(pstrScriptPathFile)
                Catch ex As Exception
                    mstrError &= "Could not delete script file. " & pstrScriptPathFile
                End Try
            End If
            'Create the script file
            Dim strScript As String = ""

            strScript = "<FTP_USERNAME>" & vbCrLf 'User Name
            strScript &= "<FTP_PASSWORD>" & vbCrLf 'Password
            strScript &= "pwd" & vbCrLf
            strScript &= "cd dacexp" & vbCrLf
            strScript &= "cd qdls" & vbCrLf
            strScript &= "cd " & pstrSubDir & vbCrLf
            strScript &= "binary" & vbCrLf
            ' Backslashes are stripped so the rename uses a bare name, e.g. "\a.dat" becomes
            ' "a.dat".
            pstrFile = pstrFile.Replace("\", "")
            strScript &= "put " & pstrPathFile & vbCrLf
            ' QUOTE sends RNFR and RNTO to the server verbatim; RNFR names the file in the current
            ' remote directory and RNTO gives its new absolute path, so the pair must stay in this
            ' order.
            strScript &= "QUOTE RNFR " & pstrFile & vbCrLf
            strScript &= "QUOTE RNTO /QDLS/DACEXP/IN/" & pstrFile & vbCrLf
            strScript &= "bye" & vbCrLf

            System.IO.File.WriteAllText(pstrScriptPathFile, strScript)

        Catch ex As Exception
            mstrError = ex.Message
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when an existing file was deleted. A missing file or a failed delete sets
    ''' strError to a message naming the path and returns False; the method never throws to its
    ''' caller.
    ''' </summary>
    Private Function DeleteFile(ByVal pstrPathFile As String) As Boolean
        Try
            If System.IO.File.Exists(pstrPathFile) Then
                Try
                    ' Delete the file.
                    System.IO.File.Delete(pstrPathFile)
                Catch ex As Exception
                    Throw New Exception("Could not delete file: " & pstrPathFile)
                End Try

            Else
                Throw New Exception("File doesn't exist: " & pstrPathFile)
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Fetches pstrFile from the chosen remote directory into the folder of pstrPathFile, with the
    ''' script and log beside it. The result is True only if the local file exists after the run.
    ''' </summary>
    Public Function Download(ByVal pstrURI As String, ByVal pstrPathFile As String, _
            ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, _
            Optional ByVal pblnDebug As Boolean = False) As Boolean

        Try
            Dim strTestPathFile As String = pstrPathFile
            Dim strScriptPathFile As String = pstrPathFile.Replace(pstrFile, "DEscript.txt")
            Dim strFtpLog As String = pstrPathFile.Replace(pstrFile, "DEftp.log")

            'Create batch file to start FTP and pass in scripting file
            Dim strCmd As String = "Cmd.exe"
            Dim strArgs As String = "/c " & "ftp -s:""" & strScriptPathFile & """ " & objSettings.strHostFTPSite
            If pblnDebug Then strArgs = "/k " & "ftp -s:""" & strScriptPathFile & """ " & objSettings.strHostFTPSite

            With mtShellAndWait
                .bNoTerminate = False
                .bLogFile = True
                .sLogFile = strFtpLog
                .sDesc = "GET " & pstrFile
                .sCommand = strCmd
                .sArguments = strArgs
            End With

            'Create the batch file for the FTP get file to IMPORT directory
            Dim strSubDir As String = ""
            If pstrURI.ToUpper.IndexOf("/OUT/") > 0 Then
                strSubDir = "OUT"
            ElseIf pstrURI.ToUpper.IndexOf("/IN/") > 0 Then
                'Nothing is retrieved from this directory, redirected to empty string
            ElseIf pstrURI.ToUpper.IndexOf("/DEVICES/") > 0 Then
                strSubDir = "DEVICES"
            Else
                strSubDir = ""
            End If


            'Create the batch file for the DOWNLOAD
            CreateFTPBatchFileGet(strTestPathFile, strScriptPathFile, pstrFile, strSubDir)

            'NOTE if this fails the file may not exist
            If ShellAndWait(mtShellAndWait) Then
                ' On success only the script is removed; otherwise the script is kept and the
                ' local file is deleted, so the existence test below returns False.
                DeleteFile(strScriptPathFile)
            Else
                DeleteFile(strTestPathFile)
            End If

            If IO.File.Exists(strTestPathFile) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Copies any existing local file of the same name aside, then writes a script that logs in,
    ''' changes to the remote directory, makes the local folder current with lcd and gets the file
    ''' there. Any failure is recorded and rethrown, so Download returns False.
    ''' </summary>
    Private Sub CreateFTPBatchFileGet(ByVal pstrPathFile As String, _
                ByVal pstrScriptPathFile As String, ByVal pstrFile As String, _
                ByVal pstrSubDir As String)

        Try

            'File needs to be created for process
            Dim strDebugPathFile As String = IO.Path.Combine(IO.Path.GetDirectoryName(pstrPathFile), IO.Path.GetFileName(pstrPathFile).Replace(".", ".C"))
            ' The backup name replaces every dot with ".C", e.g. "a.dat" becomes "a.Cdat". The old
            ' backup is deleted first because File.Copy here does not overwrite, and File.Delete
            ' does nothing when no backup exists.
            If IO.File.Exists(pstrPathFile) Then
                IO.File.Delete(strDebugPathFile)
                System.IO.File.Copy(pstrPathFile, strDebugPathFile)
            End If

            Dim strScript As String = ""
            ' Removing "\" plus the file name leaves the local folder, e.g. "C:\imp\a.dat" gives
            ' "C:\imp", which becomes the lcd target.
            Dim strPath As String = pstrPathFile.Replace("\" & pstrFile, "")

            strScript = "<FTP_USERNAME>" & vbCrLf 'User Name
            strScript &= "<FTP_PASSWORD>" & vbCrLf 'Password
            strScript &= "pwd" & vbCrLf
            strScript &= "cd dacexp" & vbCrLf
            strScript &= "cd qdls" & vbCrLf
            strScript &= "cd " & pstrSubDir & vbCrLf
            strScript &= "binary" & vbCrLf
            strScript &= "lcd " & strPath & vbCrLf
            strScript &= "get " & pstrFile & vbCrLf
            strScript &= "bye" & vbCrLf

            System.IO.File.WriteAllText(pstrScriptPathFile, strScript)

        Catch ex As Exception
            mstrError = ex.Message
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Lists the passive, binary, keep-alive and SSL flags; an exception while reading them is
    ''' appended after the lines already built.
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
    ''' A Byte() argument always has rank 1; a Nothing array leaves only the leading line break and
    ''' the exception text.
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
    ''' <summary>
    ''' The header line is returned even when reading a property throws, followed by the exception
    ''' message.
    ''' </summary>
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
    ''' Produces tab-aligned name, timestamp and size lines; on a missing file, Length throws and
    ''' the Catch appends the message after the lines already built.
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
