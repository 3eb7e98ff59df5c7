' Declares the WinINet and kernel32 entry points, constants and structures that FTP transfers
' need, and turns WinINet error numbers into readable text. The expected order of calls starts
' with InternetOpen, which gives a session handle. InternetConnect then takes that handle and
' INTERNET_SERVICE_FTP and gives an FTP session handle, which the Ftp* functions take as
' hFtpSession. InternetCloseHandle releases each handle when work is done. TranslateErrorCode maps
' known WinINet codes to fixed messages and passes any other code to DisplayError, which asks
' FormatMessage for the system's text.
Imports System.Runtime.InteropServices

Module modFTPUploadV4
    'define variables, constants, structs ans declare funtions in the API library


    Public hOpen As Long
    Public Const scUserAgent As String = "vb wininet"


    ''' <summary>
    ''' Passing 0 as InternetConnect's nServerPort makes WinINet use the default port of the chosen
    ''' service, which is 21 for FTP.
    ''' </summary>
    Public Const INTERNET_INVALID_PORT_NUMBER As Integer = 0
    ''' <summary>
    ''' As InternetConnect's lService, this selects FTP, so the returned handle is the kind of
    ''' session handle the Ftp* functions expect.
    ''' </summary>
    Public Const INTERNET_SERVICE_FTP As Integer = 1
    ''' <summary>
    ''' &amp;H80000000 is an Integer with only the top bit set, so its value is -2147483648.
    ''' </summary>
    Public Const INTERNET_FLAG_RELOAD As Integer = &H80000000
    ''' <summary>
    ''' Each flag value is a single bit, so flags combine with Or into one dwFlags argument.
    ''' </summary>
    Public Const INTERNET_FLAG_RESYNCHRONIZE As Integer = &H800
    ''' <summary>
    ''' With access type 1, InternetOpen connects without a proxy, so sProxyName and sProxyBypass
    ''' are not used.
    ''' </summary>
    Public Const INTERNET_OPEN_TYPE_DIRECT As Integer = 1
    ''' <summary>
    ''' Fixes the length of WIN32_FIND_DATA.cFileName to the Windows path limit of 260 characters,
    ''' including the terminating null.
    ''' </summary>
    Public Const MAX_PATH As Integer = 260

    ''' <summary>
    ''' Holds one 64-bit Windows time value, a count of 100-nanosecond intervals, split into two
    ''' 32-bit halves. The full value is dwHighDateTime * 2^32 plus dwLowDateTime, with the low half
    ''' read as unsigned.
    ''' </summary>
    Public Structure FILETIME          'This structure is used with the WIN32_FIND_DATA to store info on files and retrieve data from sites

        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure

    ''' <summary>
    ''' Field order and sizes follow the native WIN32_FIND_DATA layout, which FtpFindFirstFile fills
    ''' in through its ByRef argument. Reordering or resizing a field would shift every later field
    ''' when the structure is marshaled.
    ''' </summary>
    Public Structure WIN32_FIND_DATA    'Stores and retrieves info on an FTP file and store the info on the local hard disk

        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        ''' <summary>
        ''' The file size is nFileSizeHigh * 2^32 + nFileSizeLow; for example, high 1 and low 0 give
        ''' 4,294,967,296 bytes. Both halves are signed Integer here, so a half of 2^31 or more
        ''' reads as negative and must be taken as unsigned when the two are combined.
        ''' </summary>
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
        Dim dwReserved0 As Integer
        Dim dwReserved1 As Integer
        ''' <summary>
        ''' ByValTStr with SizeConst places a fixed 260-character buffer inside the structure rather
        ''' than a pointer to one. Because these Declares bind to the ANSI entry points, each
        ''' character takes one byte, and the name ends at the first null.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> Dim cFileName As String
        ''' <summary>
        ''' Holds the short 8.3 form of the name in 14 characters, including the null.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=14)> Dim cAlternate As String
    End Structure

    'Common functions
    Public Declare Function FtpFindFirstFile Lib "wininet.dll" Alias "FtpFindFirstFileA" (ByVal hFtpSession As Integer, ByVal lpszSearchFile As String, ByRef lpFindFileData As WIN32_FIND_DATA, ByVal dwFlags As Integer, ByVal dwContent As Integer) As Integer
    ''' <summary>
    ''' Each Declare here binds to the ANSI (A-suffixed) export, so .NET converts String arguments
    ''' to single-byte strings. InternetOpen returns 0 on failure; otherwise its handle is what
    ''' InternetConnect takes as hInternetSession.
    ''' </summary>
    Public Declare Function InternetOpen Lib "wininet.dll" Alias "InternetOpenA" (ByVal sAgent As String, ByVal lAccessType As Integer, ByVal sProxyName As String, ByVal sProxyBypass As String, ByVal lFlags As Integer) As Integer
    ''' <summary>
    ''' Closes a handle from InternetOpen, InternetConnect or FtpFindFirstFile; closing a parent
    ''' handle also closes the handles derived from it.
    ''' </summary>
    Public Declare Function InternetCloseHandle Lib "wininet.dll" (ByVal hInet As Integer) As Integer
    ''' <summary>
    ''' Returns an FTP session handle, or 0 on failure. For FTP, connecting and logging in both
    ''' happen inside this call, so bad credentials show up here as errors such as those
    ''' TranslateErrorCode lists from 12013 to 12015.
    ''' </summary>
    Public Declare Function InternetConnect Lib "wininet.dll" Alias "InternetConnectA" (ByVal hInternetSession As Integer, ByVal sServerName As String, ByVal nServerPort As Integer, ByVal sUserName As String, ByVal sPassWord As String, ByVal lService As Integer, ByVal lFlags As Integer, ByVal lContext As Integer) As Integer
    ''' <summary>
    ''' The Boolean Ftp functions return False on failure. Since VB Declare sets SetLastError, the
    ''' error number can then be read with Marshal.GetLastWin32Error and passed to
    ''' TranslateErrorCode.
    ''' </summary>
    Public Declare Function FtpRenameFile Lib "wininet.dll" Alias "FtpRenameFileA" (ByVal hFtpSession As Integer, ByVal sExisitingName As String, ByVal sNewName As String) As Boolean
    ''' <summary>
    ''' With fFailIfExists True, the download fails when the local file already exists; with False,
    ''' the local file is overwritten.
    ''' </summary>
    Public Declare Function FtpGetFile Lib "wininet.dll" Alias "FtpGetFileA" (ByVal hFtpSession As Integer, ByVal lpszRemoteFile As String, _
        ByVal lpszNewFile As String, ByVal fFailIfExists As Boolean, _
        ByVal dwFlagsAndAttributes As Integer, ByVal dwFlags As Integer, _
        ByVal dwContext As Integer) As Boolean
    ''' <summary>
    ''' Uploads lpszLocalFile to lpszRemoteFile, and a relative remote name resolves against the
    ''' session's current directory. The dwFlags value chooses between ASCII and binary transfer.
    ''' </summary>
    Public Declare Function FtpPutFile Lib "wininet.dll" Alias "FtpPutFileA" (ByVal hFtpSession As Integer, ByVal lpszLocalFile As String, _
        ByVal lpszRemoteFile As String, ByVal dwFlags As Integer, _
        ByVal dwContext As Integer) As Boolean
    Public Declare Function FtpCreateDirectory Lib "wininet.dll" Alias "FtpCreateDirectoryA" (ByVal hFtpSession As Integer, _
        ByVal lpszDirectory As String) As Boolean
    Public Declare Function FtpDeleteFile Lib "wininet.dll" Alias "FtpDeleteFileA" (ByVal hFtpSession As Integer, ByVal lpszFileName As String) As Boolean
    ''' <summary>
    ''' Changes the server-side working directory for this session handle; later relative names
    ''' given to FtpPutFile, FtpGetFile and FtpDeleteFile resolve against it.
    ''' </summary>
    Public Declare Function FtpSetCurrentDirectory Lib "wininet.dll" Alias "FtpSetCurrentDirectoryA" (ByVal hFtpSession As Integer, ByVal lpszDirectory As String) As Boolean

    'Resolves error codes from the API library
    Public Declare Function FormatMessage% Lib "kernel32" Alias _
    "FormatMessageA" (ByVal dwFlags As Integer, ByVal lpSource As Integer, _
    ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, _
    ByVal lpBuffer As String, ByVal nSize As Integer, _
    ByVal Arguments As Integer)

    ''' <summary>
    ''' Fixed texts cover codes 12001–12033, 12036–12043, 12110–12111, 12130–12138 and 12150–12156.
    ''' Any other code, including the gaps 12034 and 12035, goes to DisplayError. For example, 12029
    ''' returns the failed-connect text, while 12044 returns whatever FormatMessage reports, or
    ''' "Unknown Error". The result is returned by assigning to the function name, so each branch
    ''' sets it.
    ''' </summary>
    Public Function TranslateErrorCode(ByVal lErrorCode As Long) As String
        ' Function returns the text of an error in TranslateErrorCode
        ' passing the error number


        Select Case lErrorCode
            Case 12001   ' ERROR_INTERNET_OUT_OF_HANDLES
                TranslateErrorCode = "No more handles could be generated at this time"
            Case 12002   ' ERROR_INTERNET_TIMEOUT
                TranslateErrorCode = "The request has timed out."
            Case 12003   ' ERROR_INTERNET_EXTENDED_ERROR
                TranslateErrorCode = "An extended error was returned from the server."
                ' This is
                ' typically a string or buffer containing a verbose error
                ' situation; in some cases, the error is a result code from
                ' one of the sockets functions returned by the server in
                ' response to an operation. The response buffer will return
                ' the text of the error. The InternetGetLastResponseInfo
                ' function can be used to retrieve the error text.
            Case 12004   ' ERROR_INTERNET_INTERNAL_ERROR
                TranslateErrorCode = "An internal error has occurred."
            Case 12005   ' ERROR_INTERNET_INVALID_URL
                TranslateErrorCode = "The URL is invalid."
            Case 12006   ' ERROR_INTERNET_UNRECOGNIZED_SCHEME
                TranslateErrorCode = "The URL scheme could not be recognized, or is not supported."
            Case 12007   ' ERROR_INTERNET_NAME_NOT_RESOLVED
                TranslateErrorCode = "The server name could not be resolved."
            Case 12008   ' ERROR_INTERNET_PROTOCOL_NOT_FOUND
                TranslateErrorCode = "The requested protocol could not be located."
            Case 12009   ' ERROR_INTERNET_INVALID_OPTION
                TranslateErrorCode = "A request to InternetQueryOption or " & _
                "InternetSetOption specified an invalid option value."
            Case 12010   ' ERROR_INTERNET_BAD_OPTION_LENGTH
                TranslateErrorCode = "The length of an option supplied to " & _
                "InternetQueryOption or InternetSetOption is " & _
                "incorrect for the type of option specified."
            Case 12011   ' ERROR_INTERNET_OPTION_NOT_SETTABLE
                TranslateErrorCode = "The request option can not be set, " & _
                "only queried. "
            Case 12012   ' ERROR_INTERNET_SHUTDOWN
                TranslateErrorCode = "The Win32 Internet support is being " & _
                "shutdown or unloaded."
            Case 12013   ' ERROR_INTERNET_INCORRECT_USER_NAME
                TranslateErrorCode = "The request to connect and login to an FTP " & _
                "server could not be completed because the supplied " & _
                "user name is incorrect."
            Case 12014   ' ERROR_INTERNET_INCORRECT_PASSWORD
                TranslateErrorCode = "The request to connect and login to an " & _
                "FTP server could not be completed because the " & _
                "supplied password is incorrect. "
            Case 12015   ' ERROR_INTERNET_LOGIN_FAILURE
                TranslateErrorCode = "The request to connect to and login to an " & _
                "FTP server failed."
            Case 12016   ' ERROR_INTERNET_INVALID_OPERATION
                TranslateErrorCode = "The requested operation is invalid. "
            Case 12017   ' ERROR_INTERNET_OPERATION_CANCELLED
                TranslateErrorCode = "The operation was canceled, usually because the " & _
                "handle on which the request was operating was closed " & _
                "before the operation completed."
            Case 12018   ' ERROR_INTERNET_INCORRECT_HANDLE_TYPE
                TranslateErrorCode = "The type of handle supplied is incorrect for " & _
                "this operation."
            Case 12019   ' ERROR_INTERNET_INCORRECT_HANDLE_STATE
                TranslateErrorCode = "The requested operation can not be carried " & _
                "out because the handle supplied is not in the correct" & _
                " state."
            Case 12020   ' ERROR_INTERNET_NOT_PROXY_REQUEST
                TranslateErrorCode = "The request can not be made via a proxy."
            Case 12021   ' ERROR_INTERNET_REGISTRY_VALUE_NOT_FOUND
                TranslateErrorCode = "A required registry value could not be located. "
            Case 12022   ' ERROR_INTERNET_BAD_REGISTRY_PARAMETER
                TranslateErrorCode = "A required registry value was located but is " & _
                "an incorrect type or has an invalid value."
            Case 12023   ' ERROR_INTERNET_NO_DIRECT_ACCESS
                TranslateErrorCode = "Direct network access cannot be made at this " & _
                "time. "
            Case 12024   ' ERROR_INTERNET_NO_CONTEXT
                TranslateErrorCode = "An asynchronous request could not be made " & _
                "because a zero context value was supplied."
            Case 12025   ' ERROR_INTERNET_NO_CALLBACK
                TranslateErrorCode = "An asynchronous request could not be made " & _
                "because a callback function has not been set."
            Case 12026   ' ERROR_INTERNET_REQUEST_PENDING
                TranslateErrorCode = "The required operation could not be completed " & _
                "because one or more requests are pending."
            Case 12027   ' ERROR_INTERNET_INCORRECT_FORMAT
                TranslateErrorCode = "The format of the request is invalid."
            Case 12028   ' ERROR_INTERNET_ITEM_NOT_FOUND
                TranslateErrorCode = "The requested item could not be located."
            Case 12029   ' ERROR_INTERNET_CANNOT_CONNECT
                TranslateErrorCode = "The attempt to connect to the server failed."
            Case 12030   ' ERROR_INTERNET_CONNECTION_ABORTED
                TranslateErrorCode = "The connection with the server has been terminated."
            Case 12031   ' ERROR_INTERNET_CONNECTION_RESET
                TranslateErrorCode = "The connection with the server has been reset."
            Case 12032   ' ERROR_INTERNET_FORCE_RETRY
                TranslateErrorCode = "Calls for the Win32 Internet function to redo the " & _
                "request."
            Case 12033   ' ERROR_INTERNET_INVALID_PROXY_REQUEST
                TranslateErrorCode = "The request to the proxy was invalid."
            Case 12036   ' ERROR_INTERNET_HANDLE_EXISTS
                TranslateErrorCode = "The request failed because the handle already exists."
            Case 12037
                TranslateErrorCode = "SSL certificate date that was received from " & _
                "the server is bad. The certificate is expired."
            Case 12038
                TranslateErrorCode = "SSL certificate common name (host name field) is incorrect" & _
                ". For example, if you entered www.server.com and the common " & _
                "name on the certificate says www.different.com."
            Case 12039
                TranslateErrorCode = "The application is moving from a non-SSL to an SSL " & _
                "connection because of a redirect."
            Case 12040
                TranslateErrorCode = "The application is moving from an SSL to an " & _
                "non-SSL connection because of a redirect."
            Case 12041
                TranslateErrorCode = "Indicates that the content is not entirely secure. " & _
                "Some of the content being viewed may have come from " & _
                "unsecured servers."
            Case 12042
                TranslateErrorCode = "The application is posting and attempting to change " & _
                "multiple lines of text on a server that is not secure."
            Case 12043
                TranslateErrorCode = "The application is posting data to a sever that is " & _
                "not secure."
            Case 12110   ' ERROR_FTP_TRANSFER_IN_PROGRESS
                TranslateErrorCode = "The requested operation cannot be made on the FTP " & _
                "session handle because an operation is already in " & _
                "progress."
            Case 12111   ' ERROR_FTP_DROPPED
                TranslateErrorCode = "The FTP operation was not completed because the " & _
                "session was aborted."
            Case 12130   ' ERROR_GOPHER_PROTOCOL_ERROR
                TranslateErrorCode = "An error was detected while parsing data returned " & _
                "from the gopher server."
            Case 12131   ' ERROR_GOPHER_NOT_FILE
                TranslateErrorCode = "The request must be made for a file locator."
            Case 12132   ' ERROR_GOPHER_DATA_ERROR
                TranslateErrorCode = "An error was detected while receiving data from " & _
                "the gopher server."
            Case 12133   ' ERROR_GOPHER_END_OF_DATA
                TranslateErrorCode = "The end of the data has been reached."
            Case 12134   ' ERROR_GOPHER_INVALID_LOCATOR
                TranslateErrorCode = "The supplied locator is not valid."
            Case 12135   ' ERROR_GOPHER_INCORRECT_LOCATOR_TYPE
                TranslateErrorCode = "The type of the locator is not correct for this" & _
                    " operation."
            Case 12136   ' ERROR_GOPHER_NOT_GOPHER_PLUS
                TranslateErrorCode = "The requested operation can only be made against a " & _
                "Gopher+ server or with a locator that specifies a " & _
                "Gopher+ operation."
            Case 12137   ' ERROR_GOPHER_ATTRIBUTE_NOT_FOUND
                TranslateErrorCode = "The requested attribute could not be located."
            Case 12138   ' ERROR_GOPHER_UNKNOWN_LOCATOR
                TranslateErrorCode = "The locator type is unknown."
            Case 12150   ' ERROR_HTTP_HEADER_NOT_FOUND
                TranslateErrorCode = "The requested header could not be located."
            Case 12151   ' ERROR_HTTP_DOWNLEVEL_SERVER
                TranslateErrorCode = "The server did not return any headers."
            Case 12152   ' ERROR_HTTP_INVALID_SERVER_RESPONSE
                TranslateErrorCode = "The server response could not be parsed."
            Case 12153   ' ERROR_HTTP_INVALID_HEADER
                TranslateErrorCode = "The supplied header is invalid."
            Case 12154   ' ERROR_HTTP_INVALID_QUERY_REQUEST
                TranslateErrorCode = "The request made to HttpQueryInfo is invalid."
            Case 12155   ' ERROR_HTTP_HEADER_ALREADY_EXISTS
                TranslateErrorCode = "The header could not be added because it already " & _
                "exists."
            Case 12156   ' ERROR_HTTP_REDIRECT_FAILED
                TranslateErrorCode = "The redirection failed because either the scheme " & _
                "changed"
            ' Codes not listed above, including ordinary Windows error numbers, fall through to
            ' the system message table.
            Case Else
                TranslateErrorCode = DisplayError(lErrorCode)
        End Select
    End Function

    ''' <summary>
    ''' Calls FormatMessage with flag 4096 (FORMAT_MESSAGE_FROM_SYSTEM), which looks the code up in
    ''' the system message table using the default language (0). The text is written into a buffer
    ''' the caller allocates.
    ''' </summary>
    Private Function DisplayError(ByVal lErrorCode As Long) As String

        'resolves error code to message in DisplayError through TranslateErrorCode

        Dim sError As String

        ' The buffer has to be allocated before the call, because FormatMessage writes into the
        ' string's memory and never grows it. Its length of 256 matches the nSize passed below, so
        ' a longer message cannot be written past the end.
        sError = Space(256)

        ' The return value, which is the number of characters written, is discarded; success is
        ' judged from the buffer's contents instead.
        Call FormatMessage(4096, 0&, lErrorCode, 0&, sError, 256&, 0&)

        ' Trim strips the padding spaces left after the text. If nothing but spaces remains,
        ' "Unknown Error" is returned.
        DisplayError = IIf(Trim(sError) <> "", Trim(sError), "Unknown Error")

    End Function

End Module
