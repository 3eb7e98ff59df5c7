' Wraps WinINet FTP calls in two classes that share no state. clsFTP2.DownloadNow is
' self-contained: it opens a session and connects with credentials read from objSettings. It then
' shows the name of the first remote directory entry in a message box and closes the handles it
' opened. cFtp keeps a session handle and a connection handle in fields. Open must succeed before
' any transfer, directory or listing call, each of which returns False while the connection handle
' is zero, and Close releases both handles. Remote dates pass through FILETIME values, which
' GetTime and SetTime convert to and from Date.
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' Runs one listing probe per call; the only state kept between calls is the message of the last
''' caught exception.
''' </summary>
Public Class clsFTP2

    ''' <summary>
    ''' Holds the message of the last exception caught by DownloadNow; a call that ends on one of
    ''' its message-box failure paths does not change it.
    ''' </summary>
    Private mstrError As String = ""

    Private Structure FILETIME
        Dim dwLowDateTime As Int32
        Dim dwHighDateTime As Int32
    End Structure

    ''' <summary>
    ''' Mirrors the native find record; with the ANSI entry points each name field is marshalled
    ''' inline as a fixed block of single-byte characters, 260 and 14 of them.
    ''' </summary>
    Private Structure WIN32_FIND_DATA
        Dim dwFileAttributes As Int32
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        Dim nFileSizeHigh As Int32
        Dim nFileSizeLow As Int32
        Dim dwReserved0 As Int32
        Dim dwReserved1 As Int32
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Dim cFileName As String ' MAX_PATH
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=14)> Dim cAlternate As String
    End Structure

    ' Transfer types
    Const FTP_TRANSFER_TYPE_UNKNOWN As Integer = 0
    Const FTP_TRANSFER_TYPE_ASCII As Integer = 1
    Const FTP_TRANSFER_TYPE_BINARY As Integer = 2
    '
    Const INTERNET_DEFAULT_FTP_PORT As Integer = 21 ' default for FTP servers
    Const INTERNET_SERVICE_FTP As Integer = 1
    Const INTERNET_FLAG_PASSIVE As Integer = &H8000000
    '
    Const INTERNET_OPEN_TYPE_PRECONFIG As Integer = 0
    Const INTERNET_OPEN_TYPE_DIRECT As Integer = 1
    Const INTERNET_OPEN_TYPE_PROXY As Integer = 3
    Const INTERNET_OPEN_TYPE_PRECONFIG_WITH_NO_AUTOPROXY As Integer = 4
    '
    Const MAX_PATH As Integer = 260
    '
    Const PassiveConnection = True
    '
    Private Declare Function InternetCloseHandle Lib "wininet" (ByVal hInet As Integer) As Integer
    '
    Private Declare Function InternetConnect Lib "wininet.dll" Alias "InternetConnectA" (ByVal hInternetSession As Integer, ByVal sServerName As String, ByVal nServerPort As Integer, ByVal sUserName As String, ByVal sPassword As String, ByVal lService As Integer, ByVal lFlags As Integer, ByVal lContext As Integer) As Integer
    Private Declare Function InternetOpen Lib "wininet.dll" Alias "InternetOpenA" (ByVal sAgent As String, ByVal lAccessType As Integer, ByVal sProxyName As String, ByVal sProxyBypass As String, ByVal lFlags As Integer) As Integer
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Declare Function FtpSetCurrentDirectory Lib "wininet.dll" Alias "FtpSetCurrentDirectoryA" (ByVal hFtpSession As Long, ByVal lpszDirectory As String) As Boolean
    Private Declare Function FtpGetCurrentDirectory Lib "wininet.dll" Alias "FtpGetCurrentDirectoryA" (ByVal hFtpSession As Long, ByVal lpszCurrentDirectory As String, ByVal lpdwCurrentDirectory As Long) As Long
    Private Declare Function FtpCreateDirectory Lib "wininet.dll" Alias "FtpCreateDirectoryA" (ByVal hFtpSession As Long, ByVal lpszDirectory As String) As Boolean
    Private Declare Function FtpRemoveDirectory Lib "wininet.dll" Alias "FtpRemoveDirectoryA" (ByVal hFtpSession As Long, ByVal lpszDirectory As String) As Boolean
    Private Declare Function FtpDeleteFile Lib "wininet.dll" Alias "FtpDeleteFileA" (ByVal hFtpSession As Long, ByVal lpszFileName As String) As Boolean
    Private Declare Function FtpRenameFile Lib "wininet.dll" Alias "FtpRenameFileA" (ByVal hFtpSession As Long, ByVal lpszExisting As String, ByVal lpszNew As String) As Boolean
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Declare Function FtpGetFile Lib "wininet.dll" Alias "FtpGetFileA" (ByVal hConnect As Long, ByVal lpszRemoteFile As String, ByVal lpszNewFile As String, ByVal fFailIfExists As Long, ByVal dwFlagsAndAttributes As Long, ByVal dwFlags As Long, ByRef dwContext As Long) As Boolean
    Private Declare Function FtpPutFile Lib "wininet.dll" Alias "FtpPutFileA" (ByVal hConnect As Long, ByVal lpszLocalFile As String, ByVal lpszNewRemoteFile As String, ByVal dwFlags As Long, ByVal dwContext As Long) As Boolean
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Declare Function InternetGetLastResponseInfo Lib "wininet.dll" Alias "InternetGetLastResponseInfoA" (ByVal lpdwError As Long, ByVal lpszBuffer As String, ByVal lpdwBufferLength As Long) As Boolean
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Declare Function FtpFindFirstFile Lib "wininet.dll" Alias "FtpFindFirstFileA" (ByVal hFtpSession As Integer, ByVal lpszSearchFile As String, ByRef lpFindFileData As WIN32_FIND_DATA, ByVal dwFlags As Integer, ByVal dwContent As Integer) As Integer
    Private Declare Function InternetFindNextFile Lib "wininet.dll" Alias "InternetFindNextFileA" (ByVal hFind As Long, ByVal lpvFindData As WIN32_FIND_DATA) As Long
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Function DownloadNow() As Boolean

        Try

            Dim hInternet As Integer
            Dim hConnection As Integer
            Dim lRemoteFile As WIN32_FIND_DATA
            ''''''''''''''''''''''''
            Dim strSite As String
            Dim strUserName As String
            Dim strPassword As String
            Dim strDirName As String
            Dim strDirSource As String
            ''''''''''''''''''''''''
            '
            Const cAgent As String = "CALRODORExpress"
            Const lAccess As Long = INTERNET_OPEN_TYPE_DIRECT
            '
            ' Establish the Internet connection.
            '
            hInternet = InternetOpen(cAgent, lAccess, vbNullString, vbNullString, 0&)
            '
            ' If we couldn't connect then uh-oh!
            '
            If hInternet = 0 Then
                MsgBox("InternetOpen FAILED.")
                Exit Function
            End If
            '
            ' Connect to the FTP server.
            '
            strSite = objSettings.strHostFTPSite
            strUserName = objSettings.strHostUsername
            strPassword = objSettings.strHostPassword
            strDirName = ""
            strDirSource = ""
            '
            hConnection = InternetConnect(hInternet, strSite, 0&, strUserName, strPassword, INTERNET_SERVICE_FTP, 0&, 0&)
            '
            ' If we couldn't connect then uh-oh!
            '
            If hConnection = 0 Then
                MsgBox("InternetConnect FAILED.")
                InternetCloseHandle(hInternet)
                Exit Function
            End If

            ' The "*" pattern matches every entry in the server's current directory, but only the
            ' first match is read.
            Dim hFind As Integer = FtpFindFirstFile(hConnection, "*", lRemoteFile, 0, 0)
            If hFind = 0 Then
                MsgBox("FtpFindFirstFile FAILED.")
                InternetCloseHandle(hConnection)
                InternetCloseHandle(hInternet)
                Exit Function
            End If

            ' cFileName was filled by the find call above; the handles are then closed in reverse
            ' order of opening: search, connection, session.
            MsgBox(lRemoteFile.cFileName)
            InternetCloseHandle(hFind)
            InternetCloseHandle(hConnection)
            InternetCloseHandle(hInternet)


            DownloadNow = True

        Catch ex As Exception

            ' Any managed exception raised in the block, including a marshalling failure, is
            ' recorded here and turns the result into False.
            mstrError = ex.Message
            DownloadNow = False

        End Try

    End Function
End Class


''' <summary>
''' Keeps one WinINet session and one FTP connection open across calls. hInternet and hFtp are zero
''' whenever no connection is held, and every transfer, directory and listing method checks hFtp
''' before touching the network.
''' </summary>
Public Class cFtp
    Private Structure FILETIME
        ''' <summary>
        ''' Unsigned halves, so BitConverter in GetTime sees the raw 32-bit patterns.
        ''' </summary>
        Dim dwLowDateTime As UInt32
        Dim dwHighDateTime As UInt32
    End Structure
    ''' <summary>
    ''' Holds only the fixed-size part of a find record, 40 bytes of 32-bit fields; EnumEntries
    ''' reads the file name from the raw buffer directly after these bytes rather than marshalling
    ''' it as a field.
    ''' </summary>
    Private Structure lpFindFileData
        Dim dwFileAttributes As Int32
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        Dim nFileSizeHigh As Int32
        Dim nFileSizeLow As Int32
        Dim dwOID As Int32
    End Structure
    '
    ' Internet Access types
    '
    Const INTERNET_OPEN_TYPE_PRECONFIG As Int32 = 0
    Const INTERNET_OPEN_TYPE_DIRECT As Int32 = 1
    Const INTERNET_OPEN_TYPE_PROXY As Int32 = 2
    Const INTERNET_OPEN_TYPE_PRECONFIG_WITH_NO_AUTOPROXY As Int32 = 4

    '
    ' Internet Ports
    '
    Const INTERNET_DEFAULT_FTP_PORT As Int32 = 21
    '
    ' CreateFile flags
    '
    Const GENERIC_WRITE As Int32 = &H40000000
    Const FILE_SHARE_WRITE As Int32 = 2
    Const OPEN_EXISTING As Int32 = 3
    Const FILE_ATTRIBUTE_DIRECTORY As Int32 = &H10
    Const FILE_ATTRIBUTE_NORMAL As Int32 = &H80


    ' internet key
    Const INTERNET_SERVICE_FTP As Int32 = 1

    Const INTERNET_FLAG_PASSIVE As Int32 = &H8000000
    '[CALRODOREx-400] Changed BINARY to 2 (INTERNAL binary)
    Const INTERNET_FLAG_TRANSFER_BINARY As Int32 = 2
    ''' <summary>
    ''' Passed to FtpFindFirstFile so the library does not cache the listing it returns.
    ''' </summary>
    Const INTERNET_FLAG_DONT_CACHE As Int32 = &H4000000
    Const MAX_PATH As Int32 = 260
    '
    Private hInternet, hFtp As Int32
    ''' <summary>
    ''' Context value passed to every connect, transfer and find call; New sets it to 1.
    ''' </summary>
    Private nID As Int32
    '
    ' * Open an Internet session.
    ' *
    ' * @param   lpszAgent        - pointer to string with name of calling app
    ' * @param   dwAccessType     - type of access required
    ' * @param   lpszProxy        - pointer to string with name of proxy
    ' * @param   lpszProxyBypass  - pointer to string with list of names not to proxy
    ' * @param   dwFlags          - flags controlling InternetOpen behaviour
    ' *
    ' * @return  HINTERNET - valid handle on success, NULL on failure. Extended error information is available
    ' *          using GetLastError()
    ' *
    Private Declare Function InternetOpen Lib "wininet.dll" Alias "InternetOpenA" (ByVal lpszAgent As String, ByVal dwAccessType As Integer, ByVal lpszProxy As String, ByVal lpszProxyBypass As String, ByVal dwFlags As Integer) As Integer


    ' * Opens an FTP session
    ' *
    ' * @param   hInternet    - result from InternetOpen()
    ' * @param   lpszServerName - name of server
    ' * @param   nServerPort  - TCP/IP port on server
    ' * @param   lpszUsername - name of user to login
    ' * @param   lpszPassword - password to use for login
    ' * @param   dwService    - service type to connect to
    ' *             INTERNET_SERVICE_FTP
    ' *             INTERNET_SERVICE_GOPHER
    ' *             INTERNET_SERVICE_HTTP
    ' * @param   dwFlags      - flags controlling connection
    ' * @param   dwContext    - app-defined context value
    ' *
    ' * @return  HINTERNET - valid handle on success, NULL on failure
    Private Declare Function InternetConnect Lib "wininet.dll" Alias "InternetConnect" (ByVal hInternet As Integer, ByVal lpszServerName As String, ByVal nServerPort As Integer, ByVal lpszUserName As String, ByVal lpszPassword As String, ByVal dwService As Integer, ByVal dwFlags As Integer, ByVal dwContext As Integer) As Integer
    '
    ' * Closes a single Internet handle. Use InternetCloseHandle() to close handles opened with Http-
    ' * Open, FtpOpen, InternetConnect(), FtpFindFirstFile(), InternetOpenUrl(), FtpOpenFile(),
    ' * InternetReadFile()) This does not mean that the remote handle is closed, this is implicit
    ' * using FtpCloseFile() and related APIs
    ' *
    ' * @param   hInternet - handle to close
    ' * *
    ' * @return  TRUE on success, FALSE on failure
    ' *
    Private Declare Function InternetCloseHandle Lib "wininet.dll" (ByVal hInternet As Integer) As Boolean


    ' * Gets a file from the FTP server
    ' *
    ' * @param   hFtpSession - handle returned by FtpConnect()
    ' * @param   lpszRemoteFile - file name on remote system
    ' * @param   lpszNewFile - saves file name on local disk
    ' * @param   fFailIfExists - TRUE also means save the file arribute
    ' * @param   dwFlagsAndAttributes - the attribute associated with the file
    ' * @param   dwFlags - flags controlling the transfer behavior
    ' * @param   dwContext - app-supplied context value
    ' * *
    ' * @return  TRUE on success, FALSE on failure
    Private Declare Function FtpGetFile Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszRemoteFile As String, ByVal lpszNewFile As String, ByVal fFailIfExists As Boolean, ByVal dwFlagsAndAttributes As Integer, ByVal dwFlags As Integer, ByVal dwContext As Integer) As Boolean


    ' * Puts a file on the FTP server
    ' *
    ' * @param   hFtpSession - handle returned by FtpConnect()
    ' * @param   lpszLocalFile - file name on local disk
    ' * @param   lpszNewRemoteFile - file name on remote system
    ' * @param   dwFlags - flags controlling the transfer behaviour
    ' * @param   dwContext - app-supplied context value
    ' * *
    ' * @return  TRUE on success, FALSE on failure
    ' *
    Private Declare Function FtpPutFile Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszLocalFile As String, ByVal lpszNewRemoteFile As String, ByVal dwFlags As Integer, ByVal dwContext As Integer) As Boolean

    Private Declare Function FtpDeleteFile Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszFileName As String) As Boolean
    Private Declare Function FtpRenameFile Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszExisting As String, ByVal lpszNew As String) As Boolean
    Private Declare Function FtpFindFirstFile Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszSearchFile As String, ByVal lpFindFileData As IntPtr, ByVal dwFlags As Integer, ByVal dwContext As Integer) As Integer
    Private Declare Function InternetFindNextFile Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpvFindData As IntPtr) As Boolean
    Private Declare Function FtpCreateDirectory Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszDirectory As String) As Boolean
    Private Declare Function FtpRemoveDirectory Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszDirectory As String) As Boolean
    Private Declare Function FtpSetCurrentDirectory Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszDirectory As String) As Boolean
    Private Declare Function FtpGetCurrentDirectory Lib "wininet.dll" (ByVal hConnect As Integer, ByVal lpszCurrentDirectory As System.Text.StringBuilder, ByRef p2 As Integer) As Boolean
    '
    Private Declare Function SetFileTime Lib "Coredll" ( _
                                 ByVal hFile As Int32, _
                                 ByVal lpCreationTime As Int32, _
                                 ByVal lpLastAccessTime As Int32, _
                                 ByVal lpLastWriteTime As IntPtr _
                             ) As Boolean
    '
    Private Declare Function CreateFile Lib "Coredll" ( _
                                         ByVal lpFileName As String, _
                                         ByVal dwDesiredAccess As Int32, _
                                         ByVal dwShareMode As Int32, _
                                         ByVal lpSecurityAttributes As Int32, _
                                         ByVal dwCreationDispostion As Int32, _
                                         ByVal dwFlagsAndAttributes As Int32, _
                                         ByVal hTemplateFile As Int32 _
                                    ) As Int32
    Private Declare Function CloseHandle Lib "Coredll" ( _
                                         ByVal hObject As Int32 _
                            ) As Boolean
    '

    Public Function Open(ByVal stUrl As String, ByVal stUser As String, ByVal stPass As String) As Boolean
        ' Call Close before a second Open, because this code overwrites both handle fields without
        ' checking them.
        hInternet = InternetOpen("CALRODORExpress", INTERNET_OPEN_TYPE_DIRECT, Nothing, Nothing, 0)
        If hInternet = 0 Then Return False

        ' Connects on port 21 in passive mode, where the client opens the data connections to the
        ' server.
        hFtp = InternetConnect(hInternet, stUrl, INTERNET_DEFAULT_FTP_PORT, stUser, stPass, INTERNET_SERVICE_FTP, INTERNET_FLAG_PASSIVE, nID)
        ' On failure the session handle is closed and zeroed, so the object returns to its
        ' never-opened state.
        If hFtp = 0 Then
            InternetCloseHandle(hInternet)
            hInternet = 0
            Return False
        End If


        Return True
    End Function


    Public Sub Close()
        ' The connection handle is closed before the session handle it was created from. Zeroing
        ' both lets Close run again, or follow a failed Open, without closing anything twice.
        If hFtp > 0 Then InternetCloseHandle(hFtp)
        hFtp = 0
        If hInternet > 0 Then InternetCloseHandle(hInternet)
        hInternet = 0
    End Sub


    ''' <summary>
    ''' Downloads stSrc to stDst, replacing any local file of that name, then stamps the local
    ''' file's last-write time with oDate.
    ''' </summary>
    Public Function GetFile(ByVal stSrc As String, ByVal stDst As String, ByVal oDate As Date) As Boolean
        Dim lpCreationTime As FILETIME
        Dim hFileDest As Int32
        Dim nSize As Int32

        ' Size of the FILETIME that is later copied to unmanaged memory: 8 bytes for the two
        ' 32-bit halves.
        nSize = System.Runtime.InteropServices.Marshal.SizeOf(lpCreationTime)
        If hFtp = 0 Then Return False

        ' fFailIfExists False lets an existing local file be replaced; FILE_ATTRIBUTE_NORMAL is
        ' the attribute given to the new file.
        If FtpGetFile(hFtp, stSrc, stDst, False, FILE_ATTRIBUTE_NORMAL, INTERNET_FLAG_TRANSFER_BINARY, nID) = False Then
            Return (False)
        End If

        ' Reopens the downloaded file only to change its time; OPEN_EXISTING means no file is
        ' created here.
        hFileDest = CreateFile(stDst, GENERIC_WRITE, FILE_SHARE_WRITE, Nothing, OPEN_EXISTING, FILE_ATTRIBUTE_NORMAL, Nothing)
        ' -1 is the invalid-handle result. The download itself already succeeded, so the method
        ' still reports True and the file keeps the time the download gave it.
        If hFileDest = -1 Then
            Return True
        End If
        ' Converts oDate to a FILETIME; the value is named lpCreationTime but is passed as the
        ' last-write argument of SetFileTime.
        lpCreationTime = SetTime(oDate)
        Dim pTime As IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(nSize)
        System.Runtime.InteropServices.Marshal.StructureToPtr(lpCreationTime, pTime, False)
        ' Zero for the creation and last-access pointers leaves those two times unchanged, so only
        ' the last-write time is set; the result is not checked.
        SetFileTime(hFileDest, 0, 0, pTime)
        ' The unmanaged copy is freed right after use, and the file handle is closed, on every
        ' path that reached a valid CreateFile handle.
        System.Runtime.InteropServices.Marshal.FreeHGlobal(pTime)
        CloseHandle(hFileDest)
        Return True
    End Function

    ''' <summary>
    ''' Uploads in binary mode and returns the library's success flag unchanged.
    ''' </summary>
    Public Function PutFile(ByVal stSrc As String, ByVal stDst As String) As Boolean
        If hFtp = 0 Then Return False

        Return FtpPutFile(hFtp, stSrc, stDst, INTERNET_FLAG_TRANSFER_BINARY, nID)

    End Function

    ''' <summary>
    ''' stDir is assigned only on success, so callers keep their previous value when False is
    ''' returned.
    ''' </summary>
    Public Function GetCurrentDirectory(ByRef stDir As String) As Boolean
        Dim lpsbDir As New System.Text.StringBuilder
        If hFtp = 0 Then Return False
        ' nMaxPath tells the native call the buffer size in characters; it is passed ByRef, so the
        ' call can update it.
        lpsbDir.Capacity = MAX_PATH
        Dim nMaxPath As Integer = MAX_PATH
        If FtpGetCurrentDirectory(hFtp, lpsbDir, nMaxPath) Then
            stDir = lpsbDir.ToString
            Return True
        End If
        Return False
    End Function

    Public Function SetCurrentDirectory(ByVal stDir As String) As Boolean
        If hFtp = 0 Then Return False
        Return FtpSetCurrentDirectory(hFtp, stDir)
    End Function

    Public Function CreateDirectory(ByVal stDir As String) As Boolean
        If hFtp = 0 Then Return False
        Return FtpCreateDirectory(hFtp, stDir)
    End Function


    ''' <summary>
    ''' Lists entries in the remote current directory that match sFilter, keeping files when bDir is
    ''' False and directories when bDir is True. On success oDirEntriesP receives a new array,
    ''' possibly empty, in the order the server returned the entries.
    ''' </summary>
    Public Function EnumEntries(ByRef oDirEntriesP() As cDirEntry, ByVal sFilter As String, ByVal bDir As Boolean) As Boolean
        Dim lpFindFileData As lpFindFileData
        Dim lpFindFileData2 As IntPtr
        Dim hFind As Int32
        ' Holds 261 bytes because the VB bound is MAX_PATH. Only the first MAX_PATH bytes are
        ' overwritten per entry, so index 260 stays zero, and ConvByteToStr, stepping 0, 2, …,
        ' 260, always stops by then.
        Dim sParams((MAX_PATH)) As Byte
        Dim nFileSize As Int32
        Dim oFile As cDirEntry
        Dim oFileList As New ArrayList

        ' The buffer is the fixed part plus room for MAX_PATH characters; with a two-byte default
        ' character size that is 40 + 260 * 2 = 560 bytes.
        nFileSize = System.Runtime.InteropServices.Marshal.SizeOf(lpFindFileData) + MAX_PATH * System.Runtime.InteropServices.Marshal.SystemDefaultCharSize


        If hFtp = 0 Then Return False

        lpFindFileData2 = System.Runtime.InteropServices.Marshal.AllocHGlobal(nFileSize)

        ' One unmanaged buffer is reused for the first entry and every following one.
        hFind = FtpFindFirstFile(hFtp, sFilter, lpFindFileData2, INTERNET_FLAG_DONT_CACHE, nID)
        ' A zero handle means nothing could be listed: the buffer is freed, the caller's array is
        ' left untouched and the result is False.
        If hFind = 0 Then
            System.Runtime.InteropServices.Marshal.FreeHGlobal(lpFindFileData2)
            Return False
        End If

        ' Copies only the fixed 40-byte part into managed memory; the name is read separately
        ' below.
        lpFindFileData = CType(System.Runtime.InteropServices.Marshal.PtrToStructure(lpFindFileData2, GetType(lpFindFileData)), lpFindFileData)

        ' And binds tighter than Or, so an entry is kept when it is a file and bDir is False, or a
        ' directory and bDir is True. For example, attributes &H10 are kept with bDir True and
        ' skipped with bDir False.
        If ((lpFindFileData.dwFileAttributes And FILE_ATTRIBUTE_DIRECTORY) = 0 And bDir = False Or (lpFindFileData.dwFileAttributes And FILE_ATTRIBUTE_DIRECTORY) > 0 And bDir = True) Then

            ' The name starts right after the fixed part, at offset SizeOf(lpFindFileData), which
            ' is 40; MAX_PATH bytes are copied from there into sParams.
            System.Runtime.InteropServices.Marshal.Copy(New System.IntPtr(lpFindFileData2.ToInt32 + System.Runtime.InteropServices.Marshal.SizeOf(lpFindFileData)), sParams, 0, MAX_PATH)
            oFile = New cDirEntry
            oFile.stName = ConvByteToStr(sParams)
            oFile.dDate = GetTime(lpFindFileData.ftLastWriteTime)
            oFileList.Add(oFile)

        End If

        ' Each successful call overwrites the same buffer with the next entry; the loop ends when
        ' the native call returns False.
        While InternetFindNextFile(hFind, lpFindFileData2)
            lpFindFileData = CType(System.Runtime.InteropServices.Marshal.PtrToStructure(lpFindFileData2, GetType(lpFindFileData)), lpFindFileData)

            If ((lpFindFileData.dwFileAttributes And FILE_ATTRIBUTE_DIRECTORY) = 0 And bDir = False Or (lpFindFileData.dwFileAttributes And FILE_ATTRIBUTE_DIRECTORY) > 0 And bDir = True) Then
                System.Runtime.InteropServices.Marshal.Copy(New System.IntPtr(lpFindFileData2.ToInt32 + System.Runtime.InteropServices.Marshal.SizeOf(lpFindFileData)), sParams, 0, MAX_PATH)
                oFile = New cDirEntry
                oFile.stName = ConvByteToStr(sParams)
                oFile.dDate = GetTime(lpFindFileData.ftLastWriteTime)
                oFileList.Add(oFile)
            End If


        End While

        ' The search handle is closed before the buffer it wrote into is freed.
        InternetCloseHandle(hFind)
        System.Runtime.InteropServices.Marshal.FreeHGlobal(lpFindFileData2)

        ' Passing the element type makes ToArray return a cDirEntry array rather than an Object
        ' array.
        oDirEntriesP = oFileList.ToArray(GetType(cDirEntry))
        Return True
    End Function

    ''' <summary>
    ''' FILETIME counts 100-nanosecond intervals from the start of year 1601, while Date ticks count
    ''' the same intervals from year 1. The ticks are reassembled and 1600 years are added, so a
    ''' zero FILETIME becomes New Date(0), in year 1, and then the start of 1601.
    ''' </summary>
    Private Function GetTime(ByVal lpTime As FILETIME) As Date
        Dim b0(7) As Byte
        Dim b1(3) As Byte
        Dim b2(3) As Byte
        Dim nT64 As Int64
        b1 = BitConverter.GetBytes(lpTime.dwLowDateTime)
        b2 = BitConverter.GetBytes(lpTime.dwHighDateTime)
        ' The low half goes into bytes 0-3 and the high half into bytes 4-7, which on a
        ' little-endian machine forms the 64-bit count.
        b1.CopyTo(b0, 0)
        b2.CopyTo(b0, 4)
        GetTime = New Date(BitConverter.ToInt64(b0, 0))
        GetTime = GetTime.AddYears(1600)
    End Function
    ''' <summary>
    ''' Subtracts the ticks of the 1601 starting point, so a Date becomes the interval count that
    ''' GetTime expects back.
    ''' </summary>
    Private Function SetTime(ByVal oTime As Date) As FILETIME
        Dim ft As FILETIME
        Dim b0() As Byte = BitConverter.GetBytes(oTime.Ticks - New Date(1601, 1, 1).Ticks)
        ' The reverse of GetTime: bytes 0-3 are the low half and bytes 4-7 the high half.
        ft.dwLowDateTime = BitConverter.ToInt32(b0, 0)
        ft.dwHighDateTime = BitConverter.ToInt32(b0, 4)
        Return ft
    End Function

    ''' <summary>
    ''' Takes the byte at every even index and stops at the first zero byte found there. A name
    ''' stored as two-byte characters, such as hex 41 00 42 00 00 00, gives "AB"; only the low byte
    ''' of each character is kept.
    ''' </summary>
    Private Function ConvByteToStr(ByVal naByte() As Byte) As String
        Dim nInd As Integer = 0
        ConvByteToStr = ""
        While naByte(nInd) > 0
            ConvByteToStr = ConvByteToStr & CStr(Chr(naByte(nInd)))
            nInd = nInd + 2
        End While
    End Function

    ''' <summary>
    ''' Reports only that a connection handle is held; it does not contact the server.
    ''' </summary>
    Public Function IsFTPConnected() As Boolean
        Return hFtp > 0
    End Function


    ''' <summary>
    ''' Both handles start at zero, so every handle-checked operation returns False until Open
    ''' succeeds.
    ''' </summary>
    Public Sub New()
        hInternet = 0
        hFtp = 0
        nID = 1
    End Sub

End Class
