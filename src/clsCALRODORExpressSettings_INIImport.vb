Imports RENNOFEN.modGlobals
Imports RENNOFEN.clsINIFile
Imports RENNOFEN.modDACglobals
Imports RENNOFEN.modCALRODORUtilities
Imports Chilkat
Imports System.IO
Imports System.IO.File

Partial Public Class clsCALRODORExpressSettings

    ''' <summary>
    ''' Downloads a settings INI from the FTP host, loads it into the registry and this object's
    ''' fields, and stamps and uploads a shared DAT file. InitializeINI runs two steps in order.
    ''' First, ImportCustomerINIFile tries the customer-specific INI twice, then the default INI,
    ''' and returns the local path it used through ByRef arguments. Second, ReadHostINIFile parses
    ''' that file through InternalLoadFromFile, which dispatches each line by section to a
    ''' Process*INI handler. The Write*MessageToDAT methods append a timestamped stamp to the local
    ''' DAT file and push it with ReplaceRemoteDATFile. The public functions clear mstrMessage,
    ''' catch their own exceptions, and report failure as False with the reason in mstrError.
    ''' </summary>
    Public Function InitializeINI(Optional pblnDebug As Boolean = False) As Boolean

        ' These begin as the configured INI path and name. ImportCustomerINIFile overwrites them
        ' through ByRef with whichever file it actually downloaded, so ReadHostINIFile parses that
        ' file.
        Dim lstrPathFile As String = strRCVINIPathFile
        Dim lstrFile As String = strRCVINIFilename

        Try
            mstrMessage = ""
            ' The download must come first: ReadHostINIFile returns False when the file is absent.
            ' The failing step's mstrError is left for the caller.
            If Not ImportCustomerINIFile(lstrPathFile, lstrFile, pblnDebug) Then Return False
            If Not ReadHostINIFile(lstrPathFile, lstrFile) Then Return False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Makes up to three FTP attempts: the customer-specific INI twice, then the default INI. The
    ''' first success writes the local destination path and file name into pstrPath and pstrFile and
    ''' returns True. If all three fail, the internal throw turns into False, and mstrError holds
    ''' the distributor message in place of DownloadViaFTP's own error. pblnDebug is passed inverted
    ''' as DownloadViaFTP's last argument.
    ''' </summary>
    Public Function ImportCustomerINIFile(ByRef pstrPath As String, ByRef pstrFile As String, Optional ByVal pblnDebug As Boolean = False) As Boolean

        Try
            Dim lstrFromDir As String
            Dim lstrToDir As String
            Dim lstrPathFile As String
            Dim lstrFile As String

            ' The local folder must exist before a download writes into it. The "Creating
            ' Directory" note is wiped when mstrMessage is cleared below.
            If Not Directory.Exists(mstrCALRODORPath) Then
                mstrMessage += "Creating Directory: " & mstrCALRODORPath
                Directory.CreateDirectory(mstrCALRODORPath)
            End If

            lstrPathFile = mstrCALRODORPath & "\" & strRCVINIFilename
            lstrFile = strHostCALRODORFolderDevices & "/" & strRCVINIFilename

            If mstrHostCALRODORFolder.Trim.Length = 0 Then  'Added check for blank CALRODOR Folder Link
                lstrPathFile = strRCVINIFilename
            End If

            mstrMessage = ""
            mstrError = ""

            'First attempt customer specific setup: downloads dacexpress.rcv.ini and makes dacexpress.ini file
            lstrFromDir = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolder & "/"
            If objSettings.mstrHostFTPPort.Trim().Length > 0 Then
                Select Case objSettings.mstrHostFTPPort
                    Case "0", "21"
                    Case Else
                        lstrFromDir = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolder & "/"
                End Select
            End If

            ' All three attempts use this same remote folder; only the destination and file-name
            ' arguments change between them.
            lstrFromDir &= "Devices/"
            lstrToDir = objSettings.strRCVINIPathFile
            lstrFile = objSettings.strRCVINIFilename

            If DownloadViaFTP(lstrFromDir, lstrToDir, lstrFile, mstrError, Not pblnDebug) Then
                mstrMessage = "Downloaded customer specific settings. "
                pstrPath = lstrToDir
                pstrFile = lstrFile
                Return True
            Else
                ' This repeats the first call unchanged, so a transient FTP failure gets one retry
                ' before the fallback.
                If DownloadViaFTP(lstrFromDir, lstrToDir, lstrFile, mstrError, Not pblnDebug) Then
                    mstrMessage = "Downloaded customer specific settings (2nd try). "
                    pstrPath = lstrToDir
                    pstrFile = lstrFile
                    Return True
                Else
                    'Second attempt general setup: downloads the default settings file
                    lstrToDir = objSettings.strRCVDefaultINIPathFile
                    lstrFile = objSettings.strRCVDefaultINIFilename

                    If DownloadViaFTP(lstrFromDir, lstrToDir, lstrFile, mstrError, Not pblnDebug) Then
                        mstrMessage = "Downloaded general settings. "
                        pstrPath = lstrToDir
                        pstrFile = lstrFile
                        Return True
                    Else
                        'If second attempt fails return false
                        Throw New Exception("Could not download settings, check with distributor. ")
                    End If
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Appends a two-line stamp to the local DAT file: the text with the current date and time,
    ''' then a ".....by" line carrying the local application data path. It then uploads the file via
    ''' ReplaceRemoteDATFile. An upload failure is only logged as warning 343, and the method still
    ''' returns True. False comes only from an exception, such as AppendAllText failing because the
    ''' export folder is missing.
    ''' </summary>
    Public Function WriteINIMessageToDAT() As Boolean

        Dim lstrMessage As String = "Settings updated from INI file on "

        Try
            mstrMessage = ""
            ' Now() is turned into text with the current culture's date format, so the stamp
            ' layout depends on the machine's regional settings.
            lstrMessage += " " & Now() & vbCrLf
            lstrMessage += ".....by " & Application.LocalUserAppDataPath & vbCrLf
            File.AppendAllText(strLocalExportPath & "\" & strRCVDataFilename, lstrMessage)

            If Not ReplaceRemoteDATFile() Then
                objEvents.WriteToLog(343, "Settings not loaded from INI. " & mstrError, EventLogEntryType.Warning)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs ImportCustomerDeviceFile, then appends and uploads a test stamp, then deletes the local
    ''' DAT file. If the import returns False, nothing is written. The stamp's result is ignored, so
    ''' a failed append or upload still ends in True unless the delete throws. File.Delete does not
    ''' throw when the file is already gone.
    ''' </summary>
    Public Function TestDeviceCnn() As Boolean

        Try
            mstrMessage = ""
            If Not ImportCustomerDeviceFile(False) Then Return False

            WriteTestMessageToDAT()

            ' With the local copy removed, the next AppendAllText on this path creates a new file
            ' instead of extending the one just uploaded.
            File.Delete(strLocalExportPath & "\" & strRCVDataFilename)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Public Function WriteTestMessageToDAT() As Boolean

        Dim lstrMessage As String = "Test file sent "

        Try
            mstrMessage = ""
            lstrMessage += "on " & Now() & vbCrLf
            lstrMessage += ".....by " & Application.LocalUserAppDataPath & vbCrLf
            File.AppendAllText(strLocalExportPath & "\" & strRCVDataFilename, lstrMessage)

            If Not ReplaceRemoteDATFile() Then
                objEvents.WriteToLog(343, "Test file could not be sent. " & mstrError, EventLogEntryType.Warning)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same sequence as TestDeviceCnn, but the stamp is the "Orders sent" line from
    ''' WriteSendMessageToDAT.
    ''' </summary>
    Public Function TestDeviceCnnForSend() As Boolean

        Try
            mstrMessage = ""
            If Not ImportCustomerDeviceFile(False) Then Return False

            WriteSendMessageToDAT()

            File.Delete(strLocalExportPath & "\" & strRCVDataFilename)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Differs from the other stamp writers only in its text and log message. All three log event
    ''' 343, so entries are told apart only by their message.
    ''' </summary>
    Public Function WriteSendMessageToDAT() As Boolean

        Dim lstrMessage As String = "Orders sent "

        Try
            mstrMessage = ""
            lstrMessage += "on " & Now() & vbCrLf
            lstrMessage += ".....by " & Application.LocalUserAppDataPath & vbCrLf
            File.AppendAllText(strLocalExportPath & "\" & strRCVDataFilename, lstrMessage)

            If Not ReplaceRemoteDATFile() Then
                objEvents.WriteToLog(343, "Orders could not be sent. " & mstrError, EventLogEntryType.Warning)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

#Region " Property Sets and Gets "

    ''' <summary>
    ''' These library properties, together with strSheets, strVersions and strReasons, only wrap
    ''' their backing fields. The fields are filled during import by ProcessLibraryINI and by the
    ''' list handlers, which join entries with commas.
    ''' </summary>
    Public Property strLibDoc1() As String
        Get
            strLibDoc1 = mstrLibDoc1
        End Get
        Set(ByVal Value As String)
            mstrLibDoc1 = Value
        End Set
    End Property

    Public Property strLibFile1() As String
        Get
            strLibFile1 = mstrLibFile1
        End Get
        Set(ByVal Value As String)
            mstrLibFile1 = Value
        End Set
    End Property

    Public Property strLibDoc2() As String
        Get
            strLibDoc2 = mstrLibDoc2
        End Get
        Set(ByVal Value As String)
            mstrLibDoc2 = Value
        End Set
    End Property

    Public Property strLibFile2() As String
        Get
            strLibFile2 = mstrLibFile2
        End Get
        Set(ByVal Value As String)
            mstrLibFile2 = Value
        End Set
    End Property

    Public Property strLibDoc3() As String
        Get
            strLibDoc3 = mstrLibDoc3
        End Get
        Set(ByVal Value As String)
            mstrLibDoc3 = Value
        End Set
    End Property

    Public Property strLibFile3() As String
        Get
            strLibFile3 = mstrLibFile3
        End Get
        Set(ByVal Value As String)
            mstrLibFile3 = Value
        End Set
    End Property

    Public Property strSheets() As String
        Get
            strSheets = mstrSheets
        End Get
        Set(ByVal Value As String)
            mstrSheets = Value
        End Set
    End Property

    Public Property strVersions() As String
        Get
            strVersions = mstrVersions
        End Get
        Set(ByVal Value As String)
            mstrVersions = Value
        End Set
    End Property

    Public Property strReasons() As String
        Get
            strReasons = mstrReasons
        End Get
        Set(ByVal Value As String)
            mstrReasons = Value
        End Set
    End Property


#End Region

    ''' <summary>
    ''' Parses the given INI and deletes it only after InternalLoadFromFile succeeds. A successfully
    ''' imported file is therefore consumed, while one that failed to load stays on disk. A missing
    ''' file returns False without setting mstrError.
    ''' </summary>
    Public Function ReadHostINIFile(ByVal pstrPathFile As String, ByVal pstrFile As String) As Boolean

        Try
            mstrMessage = ""
            If Not Directory.Exists(mstrCALRODORPath) Then
                mstrMessage += "Creating Directory. "
                Directory.CreateDirectory(strCALRODORPath)
            End If

            If File.Exists(pstrPathFile) Then
                If InternalLoadFromFile(pstrPathFile) Then
                    File.Delete(pstrPathFile)
                    Return True
                End If
                Return False
            End If

            Return False
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the file line by line, keeping the current section in lintSection. A line is a header
    ''' when its first two characters match a known prefix; for example, "[Host Settings]" starts
    ''' with "[H". Every other line goes to the current section's handler. Handler return values are
    ''' not checked, so a registry failure on one line does not stop the load. An exception while
    ''' handling a line ends reading early, yet the method still returns True.
    ''' </summary>
    Private Function InternalLoadFromFile(ByVal pstrPathFile As String) As Boolean

        Try
            Dim lobjReader As StreamReader
            Dim lstrLine As String = ""
            Dim lstrSection As String = ""

            lobjReader = File.OpenText(pstrPathFile)
            ' Data lines that appear before the first recognised header are skipped while this
            ' stays invalid.
            Dim lintSection As Integer = genuINIGroup.inteINIInvalid
            ' The sheet and version handlers append to these fields, so they are emptied before
            ' each load. Reasons are cleared instead when a "[R" header is met.
            mstrSheets = ""
            mstrVersions = ""

            While lobjReader.Peek() <> -1
                lstrLine = lobjReader.ReadLine()
                Try
                    ' Skips lines shorter than two characters after trimming, including the
                    ' single-space spacer lines that CreateLocalINIFile writes.
                    If lstrLine.Trim().Length < 2 Then Continue While

                    ' The prefix is taken from the untrimmed line and compared case-sensitively.
                    ' An indented " [H" is therefore not a header and reaches the current handler
                    ' as data.
                    lstrSection = lstrLine.Substring(0, 2)
                    Select Case lstrSection
                        Case "[H"
                            lintSection = genuINIGroup.inteINIHost
                        Case "[C"
                            lintSection = genuINIGroup.inteINIDevice
                        Case "[M"
                            lintSection = genuINIGroup.inteINIMode
                        Case "[L"
                            lintSection = genuINIGroup.inteINILibrary
                        Case "[S"
                            lintSection = genuINIGroup.inteINISheet
                        Case "[V"
                            lintSection = genuINIGroup.inteINIVersion
                        Case "[R"
                            lintSection = genuINIGroup.inteINIReasons
                            ' Clearing at the header means a later "[R" section replaces the
                            ' reason list instead of extending it.
                            mstrReasons = ""
                        Case Else
                            If lintSection = genuINIGroup.inteINIInvalid Then Continue While

                            Select Case lintSection
                                Case genuINIGroup.inteINIHost
                                    ProcessHostINI(lstrLine)
                                Case genuINIGroup.inteINIDevice
                                    ProcessDeviceINI(lstrLine)
                                Case genuINIGroup.inteINIMode
                                    ProcessModeINI(lstrLine)
                                Case genuINIGroup.inteINILibrary
                                    ProcessLibraryINI(lstrLine)
                                Case genuINIGroup.inteINISheet
                                    ProcessSheetINI(lstrLine)
                                Case genuINIGroup.inteINIVersion
                                    ProcessVersionINI(lstrLine)
                                Case genuINIGroup.inteINIReasons
                                    ProcessReasonsINI(lstrLine)
                            End Select
                    End Select
                Catch ex As Exception
                    Exit While
                End Try
            End While

            lobjReader.Close()
            Return True
        Catch ex As Exception
            mstrError = "InternalLoadFromFile-" & ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Handles one "key^value" host line. The value is the second piece of a split on "^":
    ''' "FTP^host^x" stores "host", and "Key^" stores an empty string. Each known key is saved to
    ''' the registry first, under a name that can differ from the INI key (EventLog goes to
    ''' WriteToLog). Only then is it copied to the member. A registry failure throws before the
    ''' member changes and returns False. Unknown keys are noted in mstrMessage and still return
    ''' True.
    ''' </summary>
    Private Function ProcessHostINI(ByVal pstrCmdLine As String) As Boolean

        Try
            If pstrCmdLine.IndexOf("^") < 0 Then Return True

            Dim lstrCommand As String = pstrCmdLine.Split("^"c)(0)
            Dim lstrValue As String = pstrCmdLine.Split("^"c)(1)

            Select Case lstrCommand
                Case "NewVersion"
                    If Not SetRegistryValueWithEncryption("NewVersion", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mblnNewVersion = ConvertBoolean(lstrValue)
                Case "EventLog"
                    If Not SetRegistryValueWithEncryption("WriteToLog", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mblnWriteToLog = ConvertBoolean(lstrValue)
                Case "AutoCnn"
                    If Not SetRegistryValueWithEncryption("TestCnnOnStart", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mblnTestCnnOnStart = ConvertBoolean(lstrValue)
                Case "FTP"
                    If Not SetRegistryValueWithEncryption("HostFTPSite", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrHostFTPSite = lstrValue
                Case "FTPPort"
                    If Not SetRegistryValueWithEncryption("HostFTPPort", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrHostFTPPort = lstrValue
                Case "HostCnnTimeout"
                    If Not SetRegistryValueWithEncryption("HostCnnTimeout", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrHostCnnTimeout = lstrValue
                Case "CALRODORFolder"
                    If Not SetRegistryValueWithEncryption("HostCALRODORFolder", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrHostCALRODORFolder = lstrValue
                Case "Username"
                    If Not SetRegistryValueWithEncryption("HostUsername", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrHostUsername = lstrValue
                Case "Password"
                    If Not SetRegistryValueWithEncryption("HostPassword", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrHostPassword = lstrValue
                ' Passive, DownloadMethod and UploadMethod are recognised but change nothing, so
                ' the values CreateINIHostRecord writes for them are not restored on import.
                Case "Passive"
                Case "Binary"
                    If Not SetRegistryValueWithEncryption("HostUseBinary", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mblnHostUseBinary = ConvertBoolean(lstrValue)
                Case "KeepAlive"
                    If Not SetRegistryValueWithEncryption("HostKeepAlive", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mblnHostKeepAlive = ConvertBoolean(lstrValue)
                Case "EnableSSL"
                    If Not SetRegistryValueWithEncryption("HostEnableSSL", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mblnHostEnableSSL = ConvertBoolean(lstrValue)
                Case "DownloadMethod"
                Case "UploadMethod"
                Case "LocalExportPath"
                    If Not SetRegistryValueWithEncryption("LocalExportPath", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrLocalExportPath = lstrValue
                Case "AppName"
                    If Not SetRegistryValueWithEncryption("AppName", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrAppName = lstrValue
                    ' AppName and DistributorName are also copied into module-level globals, so
                    ' code outside this object sees the new value.
                    gstrAppName = mstrAppName
                Case "LocalImportPath"
                    If Not SetRegistryValueWithEncryption("LocalImportPath", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrLocalImportPath = lstrValue
                Case "LocalSavePath"
                    If Not SetRegistryValueWithEncryption("LocalSavePath", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrLocalSavePath = lstrValue
                Case "CustFile"
                    If Not SetRegistryValueWithEncryption("ImportCustFile", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrImportCustFile = lstrValue
                Case "CustFileExt"
                    If Not SetRegistryValueWithEncryption("ImportCustFileExt", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrImportCustFileExt = lstrValue
                Case "ItemFile"
                    If Not SetRegistryValueWithEncryption("ImportItemFile", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrImportItemFile = lstrValue
                Case "ItemFileExt"
                    If Not SetRegistryValueWithEncryption("ImportItemFileExt", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrImportItemFileExt = lstrValue
                Case "UPCFile"
                    If Not SetRegistryValueWithEncryption("ImportUPCFile", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrImportUPCFile = lstrValue
                Case "UPCFileExt"
                    If Not SetRegistryValueWithEncryption("ImportUPCFileExt", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrImportUPCFileExt = lstrValue
                Case "DistributorName"
                    If Not SetRegistryValueWithEncryption("DistributorName", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrDistributorName = lstrValue
                    gstrDistributorName = mstrDistributorName
                Case Else
                    mstrMessage += "Command not valid : " & pstrCmdLine & vbCrLf
            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Uses the same key^value handling as ProcessHostINI. The parameter is typed Object, so
    ''' IndexOf and Split are bound at run time; a String argument behaves as in the other handlers.
    ''' </summary>
    Private Function ProcessDeviceINI(ByVal pstrCmdLine As Object) As Boolean

        Try
            If CInt(pstrCmdLine.IndexOf("^")) < 0 Then Return True

            Dim lstrCommand As String = pstrCmdLine.Split("^")(0)
            Dim lstrValue As String = pstrCmdLine.Split("^")(1)

            Select Case lstrCommand
                Case "Port"
                    If Not SetRegistryValueWithEncryption("ColDevPort", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    mstrColDevPort = lstrValue
                Case "ScanType"
                    If Not SetRegistryValueWithEncryption("ScanType", lstrValue, mstrError) Then Throw New Exception(mstrError)
                    ' The string is converted implicitly to the field's type only after the
                    ' registry write. If that conversion fails, the registry keeps the new value,
                    ' the field keeps the old one, and the method returns False.
                    mintScanType = lstrValue
                Case Else
                    mstrMessage += "Command not valid : " & pstrCmdLine & vbCrLf
            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

End Class
