''' <summary>
''' Wraps WinINet FTP calls in functions that return a success flag or handle instead of raising
''' errors. Connect opens an internet session into hOpen and returns a connection handle. The caller
''' passes that handle to every file and directory method, then hands it back to DisConnect, which
''' closes both the connection and hOpen. A failed API call stores Err.LastDllError and its
''' TranslateErrorCode text, while a runtime error stores Err.Number and Err.Description; callers
''' read them through LastErrCode and LastErrDesc. Success never clears these fields, so they
''' describe the most recent failure only.
''' </summary>
Public Class clsFTPUploadV6

    Private iErrorCode As Long
    Private sErrorDesc As String

    Public Function Connect(ByVal sServerName As String, ByVal sUserName As String, ByVal sPassWord As String) As Long
        On Error GoTo MySub_Error

        Dim HConnectHandel As Long

        Dim sInternetAgent As String = "vb wininet"

        ' hOpen keeps the session handle between Connect and DisConnect; if it comes back zero,
        ' Connect skips the connect step, falls through to MyExit and returns 0.
        hOpen = InternetOpen(sInternetAgent, 1, vbNullString, vbNullString, 0)

        If hOpen = 0 Then
            iErrorCode = Err.LastDllError
            sErrorDesc = TranslateErrorCode(Err.LastDllError)
        End If

        If hOpen <> 0 Then
            HConnectHandel = InternetConnect(hOpen, sServerName, 0, sUserName, sPassWord, 1, 0, 0)

            ' On a failed connect the session is closed and hOpen reset here, so a zero return
            ' leaves no handle open.
            If HConnectHandel = 0 Then
                iErrorCode = Err.LastDllError
                sErrorDesc = TranslateErrorCode(Err.LastDllError)
                InternetCloseHandle(hOpen)
                hOpen = 0
            End If

            Return HConnectHandel

        End If

MyExit:
        Exit Function

' Reached only on a runtime error; the function then returns its default 0, the same value that
' signals an API failure.
MySub_Error:
        iErrorCode = Err.Number
        sErrorDesc = Err.Description

    End Function

    ''' <summary>
    ''' Closes the connection before the session in hOpen and returns True whenever both calls
    ''' finish without a runtime error, whatever InternetCloseHandle reports.
    ''' </summary>
    Public Function DisConnect(ByVal hConnectHandel As Long) As Boolean
        On Error GoTo MyErr

        InternetCloseHandle(hConnectHandel)
        InternetCloseHandle(hOpen)
        DisConnect = True

MyExit:
        Exit Function

MyErr:
        iErrorCode = Err.Number
        sErrorDesc = Err.Description

    End Function

    Public Function PutFile(ByVal hConnectHandel As Long, ByVal sSourcepath As String, ByVal sSourceFileName As String, Optional ByVal sDestPath As String = "\", Optional ByVal lTransferType As TransferType = TransferType.FTP_TRANSFER_TYPE_BINARY) As Boolean
        On Error GoTo MyErr

        ' Both paths are joined with a backslash: folder C:\out and file a.txt upload
        ' C:\out\a.txt, and with the default sDestPath of \ the remote name becomes \\a.txt.
        If FtpPutFile(hConnectHandel, sSourcepath & "\" & sSourceFileName, sDestPath & "\" & sSourceFileName, lTransferType, 0) = True Then
            PutFile = True
        Else
            iErrorCode = Err.LastDllError
            sErrorDesc = TranslateErrorCode(Err.LastDllError)
        End If
MyExit:
        Exit Function

MyErr:
        iErrorCode = Err.Number
        sErrorDesc = Err.Description
    End Function

    Public Function GetFile(ByVal hConnectHandel As Long, ByVal sSourcepath As String, ByVal sSourceFileName As String, Optional ByVal sDestPath As String = "\", Optional ByVal sExtension As String = "", Optional ByVal lTransferType As TransferType = TransferType.FTP_TRANSFER_TYPE_BINARY) As Boolean
        On Error GoTo MyErr

        ' The remote path adds no separator, so sSourcepath must end with one. With sExtension
        ' csv, Mid keeps the name up to its first dot: data.txt is saved as data.csv, a.b.txt as
        ' a.csv, and a name with no dot becomes just csv. False as fail-if-exists lets an existing
        ' local file be overwritten.
        If FtpGetFile(hConnectHandel, sSourcepath & sSourceFileName, sDestPath & "\" & IIf(sExtension = "", sSourceFileName, Mid(sSourceFileName, 1, InStr(sSourceFileName, ".")) & sExtension), False, &H800, lTransferType, 0) = True Then
            GetFile = True
        Else
            iErrorCode = Err.LastDllError
            sErrorDesc = TranslateErrorCode(Err.LastDllError)
        End If

MyExit:
        Exit Function

MyErr:
        iErrorCode = Err.Number
        sErrorDesc = Err.Description
    End Function

    Public Function DeleteFile(ByVal hConnectHandel As Long, ByVal sFileName As String, Optional ByVal sDestPath As String = "\") As Boolean
        On Error GoTo MyErr

        ' Plain concatenation: the default \ yields \ plus the file name, and any other sDestPath
        ' needs its own trailing separator.
        If FtpDeleteFile(hConnectHandel, sDestPath & sFileName) = True Then
            DeleteFile = True
        Else
            iErrorCode = Err.LastDllError
            sErrorDesc = TranslateErrorCode(Err.LastDllError)
        End If
MyExit:
        Exit Function

MyErr:
        iErrorCode = Err.Number
        sErrorDesc = Err.Description
    End Function


    Public Function RenameFile(ByVal hConnectHandel As Long, ByVal sPath As String, ByVal sOldFileName As String, ByVal sNewFileName As String) As Boolean
        On Error GoTo MyErr


        If FtpRenameFile(hConnectHandel, sPath & "\" & sOldFileName, sPath & "\" & sNewFileName) = True Then
            RenameFile = True
        Else
            iErrorCode = Err.LastDllError
            sErrorDesc = TranslateErrorCode(Err.LastDllError)
        End If
MyExit:
        Exit Function

MyErr:
        iErrorCode = Err.Number
        sErrorDesc = Err.Description
    End Function

    Public Function CreateDir(ByVal hConnectHandel As Long, ByVal sPath As String, ByVal sDirName As String) As Boolean
        On Error GoTo MyErr

        If FtpCreateDirectory(hConnectHandel, sPath & "\" & sDirName) = True Then
            CreateDir = True
        Else
            iErrorCode = Err.LastDllError
            sErrorDesc = TranslateErrorCode(Err.LastDllError)
        End If
MyExit:
        Exit Function

MyErr:
        iErrorCode = Err.Number
        sErrorDesc = Err.Description
    End Function

    Public Function SetCurrDir(ByVal hConnectHandel As Long, ByVal sAbsPath As String) As Boolean
        On Error GoTo MyErr

        If FtpSetCurrentDirectory(hConnectHandel, sAbsPath) = True Then
            SetCurrDir = True
        Else
            iErrorCode = Err.LastDllError
            sErrorDesc = TranslateErrorCode(Err.LastDllError)
        End If


MyExit:
        Exit Function

MyErr:
        iErrorCode = Err.Number
        sErrorDesc = Err.Description
    End Function

    ''' <summary>
    ''' Only the first entry FtpFindFirstFile matches for sPath &amp; sFileName is read; sPath needs
    ''' its own trailing separator.
    ''' </summary>
    Public Function FindFile(ByVal hConnectHandel As Long, ByVal sPath As String, ByVal sFileName As String, ByRef sRetFileName As String) As Boolean
        On Error GoTo MyErr
        Dim pathname As String
        Dim FindData As WIN32_FIND_DATA = New WIN32_FIND_DATA
        Dim hfind As Long

        FindFile = False
        pathname = sPath & sFileName
        sRetFileName = ""

        hfind = FtpFindFirstFile(hConnectHandel, pathname, FindData, &H80000000, 0)
        If hfind Then
            ' cFileName is a fixed-length buffer padded with nulls, so the name is cut at the
            ' first vbNullChar.
            sRetFileName = Mid(FindData.cFileName, 1, InStr(1, FindData.cFileName, vbNullChar, vbBinaryCompare) - 1)
            FindFile = True
        Else
            iErrorCode = Err.LastDllError
            sErrorDesc = TranslateErrorCode(Err.LastDllError)
        End If
        ' The search handle is closed on both branches before any later search on this connection.
        InternetCloseHandle(hfind)

MyExit:
        Exit Function

MyErr:
        iErrorCode = Err.Number
        sErrorDesc = Err.Description
    End Function

    Public ReadOnly Property LastErrCode() As Long
        Get
            LastErrCode = iErrorCode
        End Get
    End Property

    Public ReadOnly Property LastErrDesc() As String
        Get
            LastErrDesc = sErrorDesc
        End Get
    End Property

    ''' <summary>
    ''' Passed unchanged as the transfer-type flag of FtpPutFile and FtpGetFile; binary is the
    ''' default for both.
    ''' </summary>
    Public Enum TransferType As Integer
        FTP_TRANSFER_TYPE_BINARY = &H2
        FTP_TRANSFER_TYPE_ASCII = &H1
    End Enum

End Class
