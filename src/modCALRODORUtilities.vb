' Routes FTP connection tests, uploads, downloads, batch listing and batch deletion to one of
' several transfer implementations, chosen by the upload or download method index in the shared
' objSettings object, and records outcomes through objEvents. Each public dispatcher starts its
' own log text, passes it ByRef to the chosen worker, and writes it under event id 300 in its
' Finally block. Workers built on a transfer object keep a separate local log written under id
' 200, with Information or Error type. They turn a False result into an exception carrying the
' object's error text, which their own Catch converts into pstrError and a False return, so
' callers get a Boolean rather than an exception. Host credentials, timeout and protocol flags are
' read from objSettings at call time.
Imports System.Data
Imports System.IO
Imports System.Net
Imports System.Exception

Module modCALRODORUtilities
    ''' <summary>
    ''' Receives the error text from the usage and device report paths, which have no ByRef error
    ''' parameter of their own. It is shared by all calls in the module and is overwritten on each
    ''' failure.
    ''' </summary>
    Private mstrError As String = ""

    ''' <summary>
    ''' Dispatches a connection test by objSettings.intUploadMethodIndex: 0 to 4 select v1 to v5,
    ''' and any other value falls back to v4. For indexes 0 to 4, the worker's final pstrError and
    ''' log are also copied into objSettings.strMessage and strMessageDetail; the fallback branch
    ''' leaves those settings untouched. pblnQuiet is forwarded as the worker's debug flag. Example:
    ''' index 7 runs TestCNNViaFTPv4 and returns its result without updating objSettings.
    ''' </summary>
    Public Function TestCnnViaFTP(ByRef pstrError As String, Optional ByVal pblnQuiet As Boolean = False) As Boolean
        ' Seeded here and passed ByRef, so a worker may append to it or replace it entirely;
        ' whatever it holds at the end is what the Finally block logs.
        Dim mstrLog As String = "Test Connection To CALRODOR " & vbCrLf

        Try
            '------------------------------------------------------------------------
            ' Set upload method based on object property.
            '------------------------------------------------------------------------
            Dim blnTest As Boolean = False

            Select Case objSettings.intUploadMethodIndex
                Case 0 : blnTest = TestCNNViaFTPv1(pstrError, mstrLog, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = mstrLog
                Case 1 : blnTest = TestCNNViaFTPv2(pstrError, mstrLog, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = mstrLog
                Case 2 : blnTest = TestCNNViaFTPv3(pstrError, mstrLog, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = mstrLog
                Case 3 : blnTest = TestCNNViaFTPv4(pstrError, mstrLog, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = mstrLog
                Case 4 : blnTest = TestCNNViaFTPv5(pstrError, mstrLog, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = mstrLog
                Case Else : blnTest = TestCNNViaFTPv4(pstrError, mstrLog, pblnQuiet)
            End Select

            Return blnTest
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= "ERROR: " & pstrError
            Return False
        Finally
            ' Runs on success, on failure and after Return, so each test attempt produces one
            ' event 300 entry with the accumulated log.
            objEvents.WriteToLog(300, mstrLog, EventLogEntryType.Information)
        End Try
    End Function

    ''' <summary>
    ''' Tests the connection with clsFTPUploadV1, passing the caller's debug flag through unchanged,
    ''' unlike v3 to v5, which replace it with the setting. On either outcome, the object's
    ''' strMessage and strMessageDetail replace pstrError and pstrLog, so the dispatcher's header
    ''' text is discarded. A failure is raised with oUpload.strError, so after the Catch, pstrError
    ''' holds that text rather than strMessage.
    ''' </summary>
    Public Function TestCNNViaFTPv1(ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "TestCNN File To CALRODOR (1-FTPWebRequest)" & vbCrLf

        Try
            Dim oUpload As New clsFTPUploadV1

            If oUpload.TestConnect(pstrError, pstrLog, pblnDebug) Then
                mstrLog &= "TestCNN success on " & Now() & vbCrLf
                pstrError = oUpload.strMessage
                pstrLog = oUpload.strMessageDetail
            Else
                mstrLog &= "TestCNN failed on " & Now() & vbCrLf
                pstrError = oUpload.strMessage
                pstrLog = oUpload.strMessageDetail
                ' Throwing routes the failure into the Catch below, which logs the local text as
                ' an Error entry and returns False, giving one exit path for every kind of
                ' failure.
                Throw New Exception(oUpload.strError)
            End If

            ' The local log goes out under event id 200, separate from the dispatcher's id 300
            ' entry.
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fails on every call: the thrown exception lands in its own Catch, so pstrError becomes the
    ''' fixed message, an Error entry is logged, and False is returned without touching pstrLog.
    ''' </summary>
    Public Function TestCNNViaFTPv2(ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "TestCNN File To CALRODOR (2-WebClient)" & vbCrLf

        Try
            Throw New Exception("Method not available at this time.")
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Has the same shape as v1 but uses clsFTPUploadV3 and ignores the passed debug flag. On
    ''' failure, pstrError and pstrLog are not copied from the object. pstrError ends as
    ''' oUpload.strError via the Catch, and pstrLog keeps whatever TestConnect left in it through
    ''' the ByRef argument.
    ''' </summary>
    Public Function TestCNNViaFTPv3(ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "TestCNN File To CALRODOR (3-DOS)" & vbCrLf
        Try
            Dim oUpload As New clsFTPUploadV3

            ' Overwrites the ByVal parameter, so the value from the caller, which is the
            ' dispatcher's quiet flag, has no effect here.
            pblnDebug = objSettings.blnWriteToLog

            If oUpload.TestConnect(pstrError, pstrLog, pblnDebug) Then
                mstrLog &= "TestCNN success on " & Now() & vbCrLf
                pstrError = oUpload.strMessage
                pstrLog = oUpload.strMessageDetail
            Else
                mstrLog &= "TestCNN failed on " & Now() & vbCrLf
                Throw New Exception(oUpload.strError)
            End If

            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Identical to v3 except that it uses clsFTPUploadV4. It is also the fallback for unknown
    ''' upload indexes in both upload-side dispatchers.
    ''' </summary>
    Public Function TestCNNViaFTPv4(ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "TestCNN File To CALRODOR (4-FTP Control)" & vbCrLf

        Try
            Dim oUpload As New clsFTPUploadV4

            pblnDebug = objSettings.blnWriteToLog

            If oUpload.TestConnect(pstrError, pstrLog, pblnDebug) Then
                mstrLog &= "TestCNN success on " & Now() & vbCrLf
                pstrError = oUpload.strMessage
                pstrLog = oUpload.strMessageDetail
            Else
                mstrLog &= "TestCNN failed on " & Now() & vbCrLf
                Throw New Exception(oUpload.strError)
            End If

            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' TestConnect on clsFTPUploadV5 takes no arguments and reports only through its properties, so
    ''' strMessage and strMessageDetail are copied out on both outcomes. Unlike v1, v3 and v4, the
    ''' failure carries strMessage, so pstrError after the Catch is the same text the object
    ''' reported. The debug flag is set here but not passed to the object.
    ''' </summary>
    Public Function TestCNNViaFTPv5(ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "TestCNN File To CALRODOR (5-FTPs Control)" & vbCrLf

        Try
            Dim oUpload As New clsFTPUploadV5
            pblnDebug = objSettings.blnWriteToLog

            If oUpload.TestConnect() Then
                mstrLog &= "TestCNN success on " & Now() & vbCrLf
                pstrError = oUpload.strMessage
                pstrLog = oUpload.strMessageDetail
            Else
                mstrLog &= "TestCNN failed on " & Now() & vbCrLf
                pstrError = oUpload.strMessage
                pstrLog = oUpload.strMessageDetail
                Throw New Exception(pstrError)
            End If

            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Dispatches an upload by objSettings.intUploadMethodIndex: 0, 1, 3 and 4 run v1, v2, v4 and
    ''' v5; index 2 runs v3 only after a credential check; any other value runs v4. Only index 4
    ''' copies pstrError and the log into objSettings.strMessage and strMessageDetail. Example: with
    ''' index 2 and a username and password that both differ from the fixed value, a message box is
    ''' shown and False is returned without attempting a transfer.
    ''' </summary>
    Public Function UploadViaFTP(ByVal pstrURI As String, ByVal pstrPathFile As String, _
                            ByVal pstrFile As String, ByRef pstrError As String, Optional ByVal pblnQuiet As Boolean = False) As Boolean
        Dim mstrLog As String = "Upload File To CALRODOR " & vbCrLf

        Try
            '------------------------------------------------------------------------
            ' Set upload method based on object property.
            '------------------------------------------------------------------------
            Dim blnUpload As Boolean = False

            Select Case objSettings.intUploadMethodIndex
                Case 0 : blnUpload = UploadViaFTPv1(pstrURI, pstrPathFile, pstrFile, pstrError, mstrLog, pblnQuiet)
                Case 1 : blnUpload = UploadViaFTPv2(pstrURI, pstrPathFile, pstrFile, pstrError, mstrLog, pblnQuiet)
                Case 2
                    ' The upload proceeds when either the upper-cased username or the upper-cased
                    ' password equals the fixed value; only when both differ is the box shown.
                    ' Both settings are upper-cased first, so a Nothing username or password
                    ' raises an exception that the Catch turns into False.
                    If Not objSettings.strHostUsername.ToUpper = "DACEXP" And Not objSettings.strHostPassword.ToUpper = "DACEXP" Then
                        MsgBox("Invalid Upload method, the method can only be used with a CALRODOR server and CALRODOR FTP stie.")
                    Else
                        blnUpload = UploadViaFTPv3(pstrURI, pstrPathFile, pstrFile, pstrError, mstrLog, pblnQuiet)
                    End If
                Case 3 : blnUpload = UploadViaFTPv4(pstrURI, pstrPathFile, pstrFile, pstrError, mstrLog, pblnQuiet)
                Case 4 : blnUpload = UploadViaFTPv5(pstrURI, pstrPathFile, pstrFile, pstrError, mstrLog, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = mstrLog
                Case Else : blnUpload = UploadViaFTPv4(pstrURI, pstrPathFile, pstrFile, pstrError, mstrLog, pblnQuiet)
            End Select

            ' blnUpload stays False when the index-2 check rejects the settings, so that case
            ' reports failure with pstrError left as the caller passed it.
            Return blnUpload
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= "ERROR: " & pstrError
            Return False
        Finally
            ' As in the test dispatcher, this writes one event 300 entry per call, whatever the
            ' outcome.
            objEvents.WriteToLog(300, mstrLog, EventLogEntryType.Information)
        End Try
    End Function

    ''' <summary>
    ''' Delegates to clsFTPUploadV1.Upload with the URI, local path and file name, passing the debug
    ''' flag unchanged. pstrError and pstrLog are filled only through Upload's ByRef arguments; on
    ''' failure, pstrError is finally replaced by oUpload.strError.
    ''' </summary>
    Public Function UploadViaFTPv1(ByVal pstrURI As String, ByVal pstrPathFile As String, _
                            ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "Upload File To CALRODOR (1-FTPWebRequest)" & vbCrLf

        Try
            Dim oUpload As New clsFTPUploadV1

            If oUpload.Upload(pstrURI, pstrPathFile, pstrFile, pstrError, pstrLog, pblnDebug) Then
                mstrLog &= "Upload success on " & Now() & vbCrLf
            Else
                mstrLog &= "Upload failed on " & Now() & vbCrLf
                Throw New Exception(oUpload.strError)
            End If

            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Like TestCNNViaFTPv2, this fails on every call with the fixed message and leaves pstrLog as
    ''' given.
    ''' </summary>
    Public Function UploadViaFTPv2(ByVal pstrURI As String, ByVal pstrPathFile As String, _
                            ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "Upload File To CALRODOR (2-WebClient)" & vbCrLf

        Try
            Throw New Exception("Method not available at this time.")
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Calls clsFTPUploadV3.Upload with the same arguments as v1, but takes the debug flag from
    ''' objSettings.blnWriteToLog. The dispatcher reaches this only after its credential check
    ''' passes.
    ''' </summary>
    Public Function UploadViaFTPv3(ByVal pstrURI As String, ByVal pstrPathFile As String, _
                            ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "Upload File To CALRODOR (3-DOS)" & vbCrLf

        Try
            Dim oUpload As New clsFTPUploadV3

            pblnDebug = objSettings.blnWriteToLog

            If oUpload.Upload(pstrURI, pstrPathFile, pstrFile, pstrError, pstrLog, pblnDebug) Then
                mstrLog &= "Upload success on " & Now() & vbCrLf
            Else
                mstrLog &= "Upload failed on " & Now() & vbCrLf
                Throw New Exception(oUpload.strError)
            End If

            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' clsFTPUploadV4.Upload receives the local path and file name, but pstrURI is not forwarded to
    ''' it. The debug flag is taken from objSettings rather than from the caller.
    ''' </summary>
    Public Function UploadViaFTPv4(ByVal pstrURI As String, ByVal pstrPathFile As String, _
                                ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "Upload File To CALRODOR (4-FTP Control)" & vbCrLf

        Try
            Dim oUpload As New clsFTPUploadV4

            pblnDebug = objSettings.blnWriteToLog

            If oUpload.Upload(pstrPathFile, pstrFile, pstrError, pstrLog, pblnDebug) Then
                mstrLog &= "Upload success on " & Now() & vbCrLf
            Else
                mstrLog &= "Upload failed on " & Now() & vbCrLf
                Throw New Exception(oUpload.strError)
            End If

            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Connects first and calls TestUpload on the same clsFTPUploadV5 instance only when
    ''' TestConnect succeeds; pstrURI is not forwarded. Each outcome copies the object's strMessage
    ''' and strMessageDetail into pstrError and pstrLog. A failed upload then raises strError, while
    ''' a failed connection raises strMessage, so the two cases can leave different text in
    ''' pstrError.
    ''' </summary>
    Public Function UploadViaFTPv5(ByVal pstrURI As String, ByVal pstrPathFile As String, _
            ByVal pstrFile As String, ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "Upload File To CALRODOR (5-FTPs Control)" & vbCrLf

        Try
            Dim oUpload As New clsFTPUploadV5
            pblnDebug = objSettings.blnWriteToLog

            If oUpload.TestConnect() Then
                If oUpload.TestUpload(pstrPathFile, pstrFile, pstrError, pstrLog, pblnDebug) Then
                    mstrLog &= "Upload success on " & Now() & vbCrLf
                    pstrError = oUpload.strMessage
                    pstrLog = oUpload.strMessageDetail
                Else
                    mstrLog &= "Upload failed on " & Now() & vbCrLf
                    pstrError = oUpload.strMessage
                    pstrLog = oUpload.strMessageDetail
                    Throw New Exception(oUpload.strError)
                End If
            Else
                ' A connect failure takes this branch and skips the upload entirely.
                mstrLog &= "Couldn't connect on " & Now() & vbCrLf
                pstrError = oUpload.strMessage
                pstrLog = oUpload.strMessageDetail
                Throw New Exception(pstrError)
            End If

            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Dispatches a download by objSettings.intDownloadMethodIndex, whose numbering differs from
    ''' the upload index: 0 and 3 run v2, 1 and 2 run v1, 4 runs v3, 5 runs v4, 6 runs v5, and any
    ''' other value runs v2. Only 5 and 6 copy the results into objSettings.strMessage and
    ''' strMessageDetail. Example: download index 2 uses My.Computer.Network.DownloadFile, not
    ''' clsFTPUploadV3 as upload index 2 would.
    ''' </summary>
    Public Function DownloadViaFTP(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, _
                ByRef pstrError As String, Optional ByVal pblnQuiet As Boolean = False) As Boolean
        Dim mstrLog As String = "Download File From CALRODOR " & vbCrLf

        Try
            Dim blnDownload As Boolean = False

            Select Case objSettings.intDownloadMethodIndex
                Case 0 : blnDownload = DownloadViaFTPv2(pstrURI, pstrPathFile, pstrFile, pstrError, mstrLog, pblnQuiet)
                Case 1 : blnDownload = DownloadViaFTPv1(pstrURI, pstrPathFile, pstrFile, pstrError, mstrLog, pblnQuiet)
                Case 2 : blnDownload = DownloadViaFTPv1(pstrURI, pstrPathFile, pstrFile, pstrError, mstrLog, pblnQuiet)
                Case 3 : blnDownload = DownloadViaFTPv2(pstrURI, pstrPathFile, pstrFile, pstrError, mstrLog, pblnQuiet)
                Case 4 : blnDownload = DownloadViaFTPv3(pstrURI, pstrPathFile, pstrFile, pstrError, mstrLog, pblnQuiet)
                Case 5 : blnDownload = DownloadViaFTPv4(pstrURI, pstrPathFile, pstrFile, pstrError, mstrLog, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = mstrLog
                Case 6 : blnDownload = DownloadViaFTPv5(pstrURI, pstrPathFile, pstrFile, pstrError, mstrLog, pblnQuiet)
                    objSettings.strMessage = pstrError
                    objSettings.strMessageDetail = mstrLog
                Case Else : blnDownload = DownloadViaFTPv2(pstrURI, pstrPathFile, pstrFile, pstrError, mstrLog, pblnQuiet)
            End Select

            Return blnDownload
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= "ERROR: " & pstrError
            Return False
        Finally
            objEvents.WriteToLog(300, mstrLog, EventLogEntryType.Information)
        End Try
    End Function

    ''' <summary>
    ''' Downloads pstrURI &amp; pstrFile to the local pstrPathFile with
    ''' My.Computer.Network.DownloadFile, using host credentials from objSettings. The URI is plain
    ''' concatenation, so pstrURI needs its trailing separator: a base ending in dir/ plus a.txt
    ''' gives dir/a.txt. The progress UI and result box are shown only when pblnQuiet is False.
    ''' Failures, including a non-numeric timeout setting, end in the Catch with pstrError set and a
    ''' retry hint appended to the log.
    ''' </summary>
    Private Function DownloadViaFTPv1(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, _
                ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnQuiet As Boolean = False) As Boolean
        Try
            Dim strURI As String = pstrURI & pstrFile
            Dim strUser As String = objSettings.strHostUsername
            Dim strPass As String = objSettings.strHostPassword
            Dim blnDialog As Boolean = Not (pblnQuiet)

            pstrLog &= "Download Method (1):My.Computer.Network.DownloadFile" & vbCrLf
            pstrLog &= "...URI=" & strURI & vbCrLf
            pstrLog &= "...PathFile=" & pstrPathFile & vbCrLf
            pstrLog &= "...File=" & pstrFile & vbCrLf

            ' The arguments are address, destination, user, password, showUI, connection timeout
            ' in milliseconds (CInt of the string setting) and overwrite. Passing True for
            ' overwrite replaces an existing local file instead of failing.
            My.Computer.Network.DownloadFile(strURI, pstrPathFile, strUser, strPass, blnDialog, CInt(objSettings.strHostCnnTimeout), True)

            ' If no file is found after a call that did not throw, the details are skipped, but
            ' the method still reports success.
            If System.IO.File.Exists(pstrPathFile) Then
                Dim fi As FileInfo
                fi = New System.IO.FileInfo(pstrPathFile)
                Dim strFileDetails As String = ""

                ' Built separately for the message box; WriteFileInfoToLogFile below produces the
                ' same five lines for the log.
                strFileDetails = "Download File: " & vbTab & fi.Name & vbCrLf
                strFileDetails &= "      Created: " & vbTab & fi.CreationTime & vbCrLf
                strFileDetails &= "  Last Access: " & vbTab & fi.LastAccessTime & vbCrLf
                strFileDetails &= "   Last Write: " & vbTab & fi.LastWriteTime & vbCrLf
                strFileDetails &= "         Size: " & vbTab & fi.Length & vbCrLf

                If blnDialog Then
                    MsgBox(strFileDetails, vbOKOnly, "Download Success")
                End If

                ' The file details are appended to the caller's log, after the URI and path lines
                ' written above.
                Dim mstrEnviron As String = WriteFileInfoToLogFile(fi)

                pstrLog &= mstrEnviron
            End If

            pstrLog &= "Download success" & vbCrLf
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            pstrLog &= "Download Failed...try again to use a different download method." & vbCrLf
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Downloads with an FtpWebRequest configured entirely from objSettings, then streams the
    ''' response body to pstrPathFile. The request settings are written to pstrLog before the
    ''' request goes out, so a failed attempt still records how it was configured. Credentials,
    ''' proxy, mode flags and both timeouts must be set before GetResponse, because the request is
    ''' sent there.
    ''' </summary>
    Private Function DownloadViaFTPv2(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, _
                ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnQuiet As Boolean = False) As Boolean
        Try
            Dim blnDialog As Boolean = Not (pblnQuiet)

            pstrLog &= "Download Method (2):System.Net.FtpWebRequest" & vbCrLf
            pstrLog &= "...URI=" & pstrURI & vbCrLf
            pstrLog &= "...PathFile=" & pstrPathFile & vbCrLf
            pstrLog &= "...File=" & pstrFile & vbCrLf

            ' WebRequest.Create picks the FTP implementation from the ftp scheme. A URI with
            ' another scheme makes the DirectCast throw, and the Catch reports that as a failed
            ' download.
            Dim request As FtpWebRequest = DirectCast(WebRequest.Create(pstrURI & pstrFile), FtpWebRequest)
            Dim response As FtpWebResponse

            request.Credentials = New NetworkCredential(objSettings.strHostUsername, objSettings.strHostPassword)
            ' Setting Proxy to Nothing makes the request connect directly instead of going through
            ' the system proxy.
            request.Proxy = Nothing
            request.Method = WebRequestMethods.Ftp.DownloadFile
            request.UsePassive = objSettings.blnHostUsePassive
            request.UseBinary = objSettings.blnHostUseBinary
            request.KeepAlive = objSettings.blnHostKeepAlive
            request.EnableSsl = objSettings.blnHostEnableSSL
            ' Both timeouts come from the same string setting, in milliseconds. A non-numeric
            ' value throws InvalidCastException here, before any connection is made.
            request.ReadWriteTimeout = CInt(objSettings.strHostCnnTimeout)
            request.Timeout = CInt(objSettings.strHostCnnTimeout)

            pstrLog &= WriteFTPWebRequestToLogFile(request)

            ' Sends the request. FTP failure replies surface as WebException and are caught below.
            response = DirectCast(request.GetResponse(), FtpWebResponse)

            ' Disposing the response closes the FTP connection, so the status description is read
            ' inside this block, after the local file has been closed.
            Using response
                Using responseStream As Stream = response.GetResponseStream()
                    ' The body is copied byte for byte, overwriting any existing local file.
                    Using writer As New FileStream(pstrPathFile, FileMode.Create, FileAccess.Write)
                        responseStream.CopyTo(writer)
                    End Using
                End Using

                If blnDialog Then
                    MsgBox("Download Complete, status " & response.StatusDescription)
                End If
            End Using

            pstrLog &= "Download success" & vbCrLf
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            pstrLog &= "Download Failed...try again to use a different download method." & vbCrLf
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Delegates to clsFTPUploadV3.Download with the URI, local path and file name, using
    ''' objSettings.blnWriteToLog as the debug flag. Its local log is separate from pstrLog, which
    ''' receives only what Download writes through the ByRef argument.
    ''' </summary>
    Private Function DownloadViaFTPv3(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, _
                ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "Download Method (3):Use DOS FTP" & vbCrLf

        Try
            Dim oUpload As New clsFTPUploadV3

            pblnDebug = objSettings.blnWriteToLog

            If oUpload.Download(pstrURI, pstrPathFile, pstrFile, pstrError, pstrLog, pblnDebug) Then
                mstrLog &= "Download success on " & Now() & vbCrLf
            Else
                mstrLog &= "Download failed on " & Now() & vbCrLf
                Throw New Exception(oUpload.strError)
            End If

            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as v3 but goes through clsFTPUploadV4.Download, which here does receive pstrURI.
    ''' </summary>
    Private Function DownloadViaFTPv4(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, _
                ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "Download Method (4):Use FTP Control" & vbCrLf

        Try
            Dim oUpload As New clsFTPUploadV4

            pblnDebug = objSettings.blnWriteToLog

            If oUpload.Download(pstrURI, pstrPathFile, pstrFile, pstrError, pstrLog, pblnDebug) Then
                mstrLog &= "Download success on " & Now() & vbCrLf
            Else
                mstrLog &= "Download failed on " & Now() & vbCrLf
                Throw New Exception(oUpload.strError)
            End If


            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Connects with clsFTPUploadV5 and calls TestDownload on the same instance only when that
    ''' succeeds; pstrURI is not forwarded. Both outcomes copy strMessage and strMessageDetail to
    ''' the caller, replacing any log the dispatcher had built before this call.
    ''' </summary>
    Private Function DownloadViaFTPv5(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, _
                    ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "Download Method (5):Use FTPs Control" & vbCrLf

        Try
            Dim oUpload As New clsFTPUploadV5
            pblnDebug = objSettings.blnWriteToLog

            If oUpload.TestConnect() Then
                If oUpload.TestDownload(pstrPathFile, pstrFile, pstrError, pstrLog, pblnDebug) Then
                    mstrLog &= "Download success on " & Now() & vbCrLf
                    pstrError = oUpload.strMessage
                    pstrLog = oUpload.strMessageDetail
                Else
                    mstrLog &= "Download failed on " & Now() & vbCrLf
                    pstrError = oUpload.strMessage
                    pstrLog = oUpload.strMessageDetail
                    Throw New Exception(oUpload.strError)
                End If
            Else
                mstrLog &= "Couldn't connect on " & Now() & vbCrLf
                pstrError = oUpload.strMessage
                pstrLog = oUpload.strMessageDetail
                Throw New Exception(pstrError)
            End If


            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes through the v5 path on every call, regardless of any method index. This Catch runs
    ''' only if the worker throws past its own handler, since the worker already returns False on
    ''' its own failures.
    ''' </summary>
    Public Function DeleteBatch(ByVal pstrFilename As String, ByRef pstrLog As String, ByRef pstrError As String, _
            Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "Delete Batch" & vbCrLf

        Try
            Return DeleteBatchViaFTPv5(pstrFilename, pstrLog, pstrError, pblnDebug)
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Connects, then calls TestDelete on the same instance, passing the file name as both the
    ''' first and the second argument. On a connect failure, pstrError carries strMessage; on a
    ''' delete failure, it carries strError after the Catch.
    ''' </summary>
    Private Function DeleteBatchViaFTPv5(ByVal pstrFilename As String, ByRef pstrLog As String, ByRef pstrError As String, _
            Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "Download Method (5):Use FTPs Control" & vbCrLf

        Try
            Dim oUpload As New clsFTPUploadV5
            pblnDebug = objSettings.blnWriteToLog

            If oUpload.TestConnect() Then
                If oUpload.TestDelete(pstrFilename, pstrFilename, pstrError, pstrLog, pblnDebug) Then
                    mstrLog &= "delete success on " & Now() & vbCrLf
                    pstrError = oUpload.strMessage
                    pstrLog = oUpload.strMessageDetail
                Else
                    mstrLog &= "delete failed on " & Now() & vbCrLf
                    pstrError = oUpload.strMessage
                    pstrLog = oUpload.strMessageDetail
                    Throw New Exception(oUpload.strError)
                End If
            Else
                mstrLog &= "Couldn't connect on " & Now() & vbCrLf
                pstrError = oUpload.strMessage
                pstrLog = oUpload.strMessageDetail
                Throw New Exception(pstrError)
            End If


            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Retrieves batch data for the given customer number into the caller's DataTable through the
    ''' v5 path; no method index is involved.
    ''' </summary>
    Public Function DownloadBatches(ByVal pstrCustNum As String, ByRef pdt As DataTable, ByRef pstrLog As String, ByRef pstrError As String, _
        Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "Download Batches" & vbCrLf

        Try
            Return DownloadBatchesViaFTPv5(pstrCustNum, pdt, pstrLog, pstrError, pblnDebug)
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' After a successful connect, GetLabelBatches receives pstrCustNum and the ByRef table. It
    ''' gets no log or error reference, so pstrLog and pstrError come only from the object's
    ''' strMessage and strMessageDetail. The debug flag is set but not passed on.
    ''' </summary>
    Private Function DownloadBatchesViaFTPv5(ByVal pstrCustNum As String, ByRef pdt As DataTable, ByRef pstrLog As String, ByRef pstrError As String, _
                        Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "Download Method (5):Use FTPs Control" & vbCrLf

        Try
            Dim oUpload As New clsFTPUploadV5
            pblnDebug = objSettings.blnWriteToLog

            If oUpload.TestConnect() Then
                If oUpload.GetLabelBatches(pstrCustNum, pdt) Then
                    mstrLog &= "Download success on " & Now() & vbCrLf
                    pstrError = oUpload.strMessage
                    pstrLog = oUpload.strMessageDetail
                Else
                    mstrLog &= "Download failed on " & Now() & vbCrLf
                    pstrError = oUpload.strMessage
                    pstrLog = oUpload.strMessageDetail
                    Throw New Exception(oUpload.strError)
                End If
            Else
                mstrLog &= "Couldn't connect on " & Now() & vbCrLf
                pstrError = oUpload.strMessage
                pstrLog = oUpload.strMessageDetail
                Throw New Exception(pstrError)
            End If


            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            pstrError = ex.Message
            mstrLog &= pstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs a usage report download only for download index 5. Indexes 0 to 4 have no statements
    ''' and, like any other value, leave blnDownload False, so the method returns False without
    ''' contacting the server. There is no error parameter, so failure text goes into mstrError.
    ''' </summary>
    Public Function DownloadUsageViaFTP(Optional ByVal pblnQuiet As Boolean = False) As Boolean
        Dim mstrLog As String = "Download Usage File From CALRODOR " & vbCrLf

        Try
            Dim blnDownload As Boolean = False

            Select Case objSettings.intDownloadMethodIndex
                Case 5 : blnDownload = DownloadUsageViaFTPv4(pblnQuiet)
                Case 0
                Case 1
                Case 2
                Case 3
                Case 4
            End Select

            Return blnDownload
        Catch ex As Exception
            mstrError = ex.Message
            mstrLog &= "ERROR: " & mstrError
            Return False
        Finally
            objEvents.WriteToLog(300, mstrLog, EventLogEntryType.Information)
        End Try
    End Function

    Private Function DownloadUsageViaFTPv1(Optional ByVal pblnQuiet As Boolean = False) As Boolean
    End Function

    Private Function DownloadUsageViaFTPv2(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, _
                ByRef pstrError As String, ByRef pstrLog As String, Optional ByVal pblnQuiet As Boolean = False) As Boolean
    End Function

    Private Function DownloadUsageViaFTPv3(ByVal pstrURI As String, ByVal pstrPathFile As String, ByVal pstrFile As String, _
                ByRef pstrLog As String, ByRef pstrError As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
    End Function

    ''' <summary>
    ''' Calls clsFTPUploadV4.UsageReport with the setting-derived debug flag. On failure, its
    ''' strError ends up in the module-level mstrError rather than in any caller variable.
    ''' </summary>
    Private Function DownloadUsageViaFTPv4(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "Download Method (4):Use FTP Control" & vbCrLf

        Try
            Dim oUpload As New clsFTPUploadV4

            pblnDebug = objSettings.blnWriteToLog

            If oUpload.UsageReport(pblnDebug) Then
                mstrLog &= "Download success on " & Now() & vbCrLf
            Else
                mstrLog &= "Download failed on " & Now() & vbCrLf
                Throw New Exception(oUpload.strError)
            End If

            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            mstrLog &= mstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the same routing as DownloadUsageViaFTP but for the device report: only index 5 does
    ''' any work, and every other value returns False.
    ''' </summary>
    Public Function DownloadDeviceViaFTP(Optional ByVal pblnQuiet As Boolean = False) As Boolean
        Dim mstrLog As String = "Download Device File From CALRODOR " & vbCrLf

        Try
            Dim blnDownload As Boolean = False

            Select Case objSettings.intDownloadMethodIndex
                Case 5 : blnDownload = DownloadDeviceViaFTPv4(pblnQuiet)
                Case 0
                Case 1
                Case 2
                Case 3
                Case 4
            End Select

            Return blnDownload
        Catch ex As Exception
            mstrError = ex.Message
            mstrLog &= "ERROR: " & mstrError
            Return False
        Finally
            objEvents.WriteToLog(300, mstrLog, EventLogEntryType.Information)
        End Try
    End Function

    ''' <summary>
    ''' Mirrors DownloadUsageViaFTPv4 but calls DeviceReport instead of UsageReport.
    ''' </summary>
    Private Function DownloadDeviceViaFTPv4(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim mstrLog As String = "Download Method (4):Use FTP Control" & vbCrLf

        Try
            Dim oUpload As New clsFTPUploadV4

            pblnDebug = objSettings.blnWriteToLog

            If oUpload.DeviceReport(pblnDebug) Then
                mstrLog &= "Download success on " & Now() & vbCrLf
            Else
                mstrLog &= "Download failed on " & Now() & vbCrLf
                Throw New Exception(oUpload.strError)
            End If

            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Information)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            mstrLog &= mstrError & vbCrLf
            objEvents.WriteToLog(200, mstrLog, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Formats the four connection flags of a request as indented lines for the download log, with
    ''' each Boolean concatenated as True or False text. A Nothing request raises on the first
    ''' property read, and the Catch returns the header plus the exception message instead of
    ''' throwing.
    ''' </summary>
    Private Function WriteFTPWebRequestToLogFile(ByVal pftp As FtpWebRequest) As String
        Dim mstrEnviron As String = "FTP Method=System.Net.FTPWebRequest" & vbCrLf

        Try
            mstrEnviron &= "...Use Passive=" & pftp.UsePassive & vbCrLf
            mstrEnviron &= "...Use Binary=" & pftp.UseBinary & vbCrLf
            mstrEnviron &= "...Keep Alive=" & pftp.KeepAlive & vbCrLf
            mstrEnviron &= "...Enable SSL=" & pftp.EnableSsl & vbCrLf

            Return mstrEnviron

        Catch ex As Exception
            mstrEnviron &= ex.Message
            Return mstrEnviron
        End Try
    End Function

    ''' <summary>
    ''' Returns one line for the array's Rank, which is 1 for any Byte(), and one for its Length. A
    ''' Nothing array ends in the Catch, with the message appended to the leading line break.
    ''' </summary>
    Private Function WriteByteToLogFile(ByVal pByte() As Byte) As String
        Dim mstrEnviron As String = vbCrLf

        Try
            mstrEnviron &= "...Rank=" & pByte.Rank & vbCrLf
            mstrEnviron &= "...Length=" & pByte.Length & vbCrLf

            Return mstrEnviron

        Catch ex As Exception
            mstrEnviron &= ex.Message
            Return mstrEnviron
        End Try
    End Function

    ''' <summary>
    ''' Reports whether the stream can be read and written. A Nothing stream returns the header plus
    ''' the exception message rather than throwing.
    ''' </summary>
    Private Function WriteStreamToLogFile(ByVal pstream As Stream) As String
        Dim mstrEnviron As String = "Type:System.IO.Stream" & vbCrLf

        Try
            mstrEnviron &= "...CanRead=" & pstream.CanRead & vbCrLf
            mstrEnviron &= "...CanWrite=" & pstream.CanWrite & vbCrLf

            Return mstrEnviron

        Catch ex As Exception
            mstrEnviron &= ex.Message
            Return mstrEnviron
        End Try
    End Function

    ''' <summary>
    ''' Produces the same five lines the download message box shows. For a file that does not exist,
    ''' the time properties return a default value while Length throws, so the Catch appends the
    ''' message after the lines already built.
    ''' </summary>
    Private Function WriteFileInfoToLogFile(ByVal pfi As FileInfo) As String
        Dim mstrEnviron As String = ""

        Try
            mstrEnviron &= "Download File: " & vbTab & pfi.Name & vbCrLf
            mstrEnviron &= "      Created: " & vbTab & pfi.CreationTime & vbCrLf
            mstrEnviron &= "  Last Access: " & vbTab & pfi.LastAccessTime & vbCrLf
            mstrEnviron &= "   Last Write: " & vbTab & pfi.LastWriteTime & vbCrLf
            mstrEnviron &= "         Size: " & vbTab & pfi.Length & vbCrLf

            Return mstrEnviron

        Catch ex As Exception
            mstrEnviron &= ex.Message
            Return mstrEnviron
        End Try
    End Function

End Module
