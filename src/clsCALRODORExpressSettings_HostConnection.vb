Imports System.IO
Partial Public Class clsCALRODORExpressSettings


    ''' <summary>
    ''' Returns True only when every key has been read. The first LoadRegistryValue failure or
    ''' conversion error jumps to the Catch, which leaves every field after that key unchanged and
    ''' puts the error text in mstrError. strValue is shared by all keys, so each check tests
    ''' whatever the call just before it left there.
    ''' </summary>
    Public Function LoadHostConnectSettings() As Boolean
        Dim strValue As String
        Dim strRCVINIPath As String
        Dim strRCVINIFile As String
        '
        Try
            '
            strValue = ""
            strRCVINIPath = Me.strRCVINIPathFile
            strRCVINIFile = Me.strRCVINIFilename
            ' mstrMessage is cleared so that, with the default customer number, it stays empty
            ' until the final "Settings loaded." is set.
            mstrMessage = ""
            '
            '----- Load from RCV.INI unless this is the default customer number
            If modDACglobals.objSettings.strCustNo <> "000000" Then
                ' A failed INI read only changes the message wording and does not stop the load,
                ' so the registry pass always runs for a non-default customer.
                If ReadHostINIFile(strRCVINIPath, strRCVINIFile) Then
                    mstrMessage = "loading settings."
                Else
                    mstrMessage = "using default settings."
                End If
            End If
            '
            '============  Extras
            If Not LoadRegistryValue("NewVersion", strValue, mblnNewVersion, mstrError) Then Throw New Exception(mstrError)
            ' Registry values are read after the INI. A non-empty entry replaces the field, while
            ' an empty strValue leaves the field holding whatever it had before this call. A
            ' Boolean becomes True only through ConvertBoolean's "TRUE" test.
            If strValue <> "" Then mblnNewVersion = ConvertBoolean(strValue)
            '
            If Not LoadRegistryValue("WriteToLog", strValue, mblnWriteToLog, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnWriteToLog = ConvertBoolean(strValue)
            '
            If Not LoadRegistryValue("TestCnnOnStart", strValue, mblnTestCnnOnStart, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnTestCnnOnStart = ConvertBoolean(strValue)
            '
            '============
            '
            If Not LoadRegistryValue("HostFTPSite", strValue, mstrHostFTPSite, mstrError) Then Throw New Exception(mstrError)
            ' String settings are copied as text with no trimming or validation, so a port such as
            ' " 2121 " is stored with its spaces and only trimmed later when a URL is built.
            If strValue <> "" Then mstrHostFTPSite = strValue
            '
            If Not LoadRegistryValue("HostFTPPort", strValue, mstrHostFTPPort, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrHostFTPPort = strValue
            '
            If Not LoadRegistryValue("HostCnnTimeout", strValue, mstrHostCnnTimeout, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrHostCnnTimeout = strValue
            '
            If Not LoadRegistryValue("HostCALRODORFolder", strValue, mstrHostCALRODORFolder, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrHostCALRODORFolder = strValue
            '
            If Not LoadRegistryValue("HostUsername", strValue, mstrHostUsername, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrHostUsername = strValue
            '
            If Not LoadRegistryValue("HostPassword", strValue, mstrHostPassword, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrHostPassword = strValue
            '
            If Not LoadRegistryValue("HostUsePassive", strValue, mblnHostUsePassive, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnHostUsePassive = ConvertBoolean(strValue)
            '
            If Not LoadRegistryValue("HostUseBinary", strValue, mblnHostUseBinary, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnHostUseBinary = ConvertBoolean(strValue)
            '
            If Not LoadRegistryValue("HostKeepAlive", strValue, mblnHostKeepAlive, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnHostKeepAlive = ConvertBoolean(strValue)
            '
            If Not LoadRegistryValue("HostEnableSSL", strValue, mblnHostEnableSSL, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mblnHostEnableSSL = ConvertBoolean(strValue)
            '
            If Not LoadRegistryValue("DownloadMethodIndex", strValue, mintDownloadMethodIndex, mstrError) Then Throw New Exception(mstrError)
            ' CInt turns "3" into 3 and rounds "2.5" to 2, since VB rounds halves to even. Text
            ' such as "abc" throws, which skips every later key, including AppName and the local
            ' paths.
            If strValue <> "" Then mintDownloadMethodIndex = CInt(strValue)
            '
            If Not LoadRegistryValue("UploadMethodIndex", strValue, mintUploadMethodIndex, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mintUploadMethodIndex = CInt(strValue)
            '
            '============
            '
            If Not LoadRegistryValue("AppName", strValue, mstrAppName, mstrError) Then Throw New Exception(mstrError)
            ' An empty AppName falls back to "CALRODOR Express". gstrAppName takes the name either way.
            If strValue <> "" Then
                mstrAppName = strValue
            Else
                mstrAppName = "CALRODOR Express"
            End If
            gstrAppName = mstrAppName
            '
            If Not LoadRegistryValue("LocalImportPath", strValue, mstrLocalImportPath, mstrError) Then Throw New Exception(mstrError)
            ' The local import, export and save paths are used unchanged by the test methods
            ' below. An empty registry value keeps the earlier path rather than clearing it.
            If strValue <> "" Then mstrLocalImportPath = strValue
            '
            If Not LoadRegistryValue("LocalExportPath", strValue, mstrLocalExportPath, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrLocalExportPath = strValue
            '
            If Not LoadRegistryValue("LocalSavePath", strValue, mstrLocalSavePath, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrLocalSavePath = strValue
            '
            If Not LoadRegistryValue("ImportItemFile", strValue, mstrImportItemFile, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrImportItemFile = strValue
            '
            If Not LoadRegistryValue("ImportItemFileExt", strValue, mstrImportItemFileExt, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrImportItemFileExt = strValue
            '
            If Not LoadRegistryValue("ImportCustFile", strValue, mstrImportCustFile, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrImportCustFile = strValue
            '
            If Not LoadRegistryValue("ImportCustFileExt", strValue, mstrImportCustFileExt, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrImportCustFileExt = strValue
            '
            If Not LoadRegistryValue("ImportUPCFile", strValue, mstrImportUPCFile, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrImportUPCFile = strValue
            '
            If Not LoadRegistryValue("ImportUPCFileExt", strValue, mstrImportUPCFileExt, mstrError) Then Throw New Exception(mstrError)
            If strValue <> "" Then mstrImportUPCFileExt = strValue
            '
            If Not LoadRegistryValue("DistributorName", strValue, mstrDistributorName, mstrError) Then Throw New Exception(mstrError)
            ' DistributorName is the last key read. "Settings loaded." is set only after all keys
            ' succeed, so a message that is still empty or left from the INI step points to an
            ' earlier failure.
            If strValue <> "" Then mstrDistributorName = strValue
            '
            mstrMessage = "Settings loaded."
            '
            LoadHostConnectSettings = True
            Exit Function
            '
        Catch ex As Exception
            mstrError = ex.Message
            LoadHostConnectSettings = False
        End Try
        '
    End Function

    ''' <summary>
    ''' Only text that upper-cases to "TRUE" gives True. "True" and "true" pass, while "1", "yes" or
    ''' " true" with a leading space give False. A Nothing argument makes ToUpper throw; the Catch
    ''' records the message in mstrError and returns False.
    ''' </summary>
    Private Function ConvertBoolean(ByVal pstr As String) As Boolean
        Try
            If pstr.ToUpper = "TRUE" Then
                ConvertBoolean = True
            Else
                ConvertBoolean = False
            End If
            '
        Catch ex As Exception
            mstrError = ex.Message
            ConvertBoolean = False
        End Try
    End Function

    ''' <summary>
    ''' Writes the keys in the same order the load reads them and stops at the first failing key, so
    ''' keys before that point are already written when it returns False. Fields are passed as they
    ''' are, with no empty-value check like the one in the load.
    ''' </summary>
    Public Function SaveHostConnectSettings() As Boolean
        Try
            mstrMessage = ""
            '
            '============  Extras
            If Not SetRegistryValueWithEncryption("NewVersion", mblnNewVersion, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("WriteToLog", mblnWriteToLog, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("TestCnnOnStart", mblnTestCnnOnStart, mstrError) Then Throw New Exception(mstrError)
            '============
            '
            If Not SetRegistryValueWithEncryption("HostFTPSite", mstrHostFTPSite, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostFTPPort", mstrHostFTPPort, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostCnnTimeout", mstrHostCnnTimeout, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostCALRODORFolder", mstrHostCALRODORFolder, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostUsername", mstrHostUsername, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostPassword", mstrHostPassword, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostUsePassive", mblnHostUsePassive, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostUseBinary", mblnHostUseBinary, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostKeepAlive", mblnHostKeepAlive, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("HostEnableSSL", mblnHostEnableSSL, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("DownloadMethodIndex", mintDownloadMethodIndex, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("UploadMethodIndex", mintUploadMethodIndex, mstrError) Then Throw New Exception(mstrError)
            '
            '============
            '
            If Not SetRegistryValueWithEncryption("AppName", mstrAppName, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("LocalImportPath", mstrLocalImportPath, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("LocalExportPath", mstrLocalExportPath, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("LocalSavePath", mstrLocalSavePath, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("ImportItemFile", mstrImportItemFile, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("ImportItemFileExt", mstrImportItemFileExt, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("ImportCustFile", mstrImportCustFile, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("ImportCustFileExt", mstrImportCustFileExt, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("ImportUPCFile", mstrImportUPCFile, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("ImportUPCFileExt", mstrImportUPCFileExt, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption("DistributorName", mstrDistributorName, mstrError) Then Throw New Exception(mstrError)
            '
            mstrMessage = "Settings saved."
            '
            SaveHostConnectSettings = True
            Exit Function
            '
        Catch ex As Exception
            mstrError = ex.Message
            SaveHostConnectSettings = False
        End Try
        '
    End Function

    ''' <summary>
    ''' Both message fields are cleared first so that text from an earlier test is not reported.
    ''' TestCnnViaFTP fills mstrError, and on failure that text is wrapped with a prefix and stored
    ''' back in mstrError by the Catch.
    ''' </summary>
    Public Function TestFTPConnection(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            mstrMessage = ""
            mstrError = ""
            '
            ''----- Create a test for the Host
            If Not TestCnnViaFTP(mstrError, pblnDebug) Then Throw New Exception("Could not send test file to remote server: " & mstrError)
            mstrMessage = "Connection Success."
            '
            TestFTPConnection = True
            Exit Function
            '
        Catch ex As Exception
            mstrError = ex.Message
            TestFTPConnection = False
        End Try
    End Function

    ''' <summary>
    ''' The order matters: the local file must exist before SendLocalTestFile uploads it. If
    ''' CreateLocalTestFile fails, its own exception text in mstrError is replaced by the generic
    ''' message thrown here. mstrMessageDetail is cleared only in this test.
    ''' </summary>
    Public Function TestFTPUpload(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            mstrMessage = ""
            mstrMessageDetail = ""
            mstrError = ""
            '
            '----- Create a test file on the local machine
            If Not Me.CreateLocalTestFile() Then Throw New Exception("Could not create local test file.")
            '
            '----- Create a test file on the Host
            If Not Me.SendLocalTestFile(pblnDebug) Then Throw New Exception("Could not send test file to remote server: " & mstrError)
            ' Reached only after the upload succeeds, on either of the two attempts that
            ' SendLocalTestFile makes.
            mstrMessage = "Test file was sent."
            '
            TestFTPUpload = True
            Exit Function
            '
        Catch ex As Exception
            mstrError = ex.Message
            TestFTPUpload = False
        End Try
    End Function

    ''' <summary>
    ''' Downloads CUSTOMER.INI from the host into the local import folder, creating that folder
    ''' first when needed. The URL is built from the objSettings copy of the host fields rather than
    ''' from this instance's own fields.
    ''' </summary>
    Public Function TestFTPDownload(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strFTP As String
        Dim strLocal As String
        Dim strLocalPath As String
        Dim strRemote As String
        Dim strRemotePath As String
        '
        '------------------------------------------------------------------------------
        ' Download test file
        ' To download to the right place you'll need to know the name of the file
        ' on the host.  Typically, <CUSTOMER.INI>.
        '------------------------------------------------------------------------------

        Try
            '
            If Not System.IO.Directory.Exists(mstrLocalImportPath) Then
                mstrMessage &= "Creating Directory: " & mstrLocalImportPath
                ' CreateDirectory also creates any missing parent folders. A bad or empty path
                ' throws here and ends up as the failure text in mstrError.
                System.IO.Directory.CreateDirectory(mstrLocalImportPath)
            End If
            ' The host file is always CUSTOMER.INI, downloaded from the Devices folder of the configured
            ' CALRODOR folder and saved under the same name in the import path.
            strLocalPath = mstrLocalImportPath & "\CUSTOMER.INI"
            strRemotePath = strHostCALRODORFolderDevices & "/CUSTOMER.INI"
            '
            If mstrHostCALRODORFolder.Trim.Length = 0 Then
            End If
            '
            mstrMessage = ""
            mstrError = ""
            '
            strFTP = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolderDevices & "/"
            If Val(objSettings.mstrHostFTPPort.Trim) <> 0 Then
                strFTP = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolderDevices & "/"
            End If
            strLocal = strLocalPath
            strRemote = "CUSTOMER.INI"
            ' The folder URL and the remote file name go in separately, together with the full
            ' local path. The fifth argument is the inverse of pblnDebug, while the upload calls
            ' pass pblnDebug as it is. On failure, DownloadViaFTP's mstrError text is kept at the
            ' end of the thrown message.
            If DownloadViaFTP(strFTP, strLocal, strRemote, mstrError, Not pblnDebug) Then
                mstrMessage = "Downloaded DAT file. "
            Else
                Throw New Exception("Could not download DAT file. " & mstrError)
            End If
            '
            TestFTPDownload = True
            Exit Function
            '
        Catch ex As Exception
            mstrError = ex.Message
            TestFTPDownload = False
        End Try
        '
    End Function

    ''' <summary>
    ''' Makes sure mstrLocalExportPath exists and then writes "test" to strTestPathFile only when
    ''' that file is absent. An existing file is left as it is, whatever it contains. Messages are
    ''' appended, so a fresh machine ends with "Creating Directory. Creating File. ".
    ''' </summary>
    Public Function CreateLocalTestFile() As Boolean
        Dim strTest As String = ""
        '
        Try
            mstrMessage = ""
            '
            ' Create directory if it does not exist
            '
            If Not Directory.Exists(mstrLocalExportPath) Then
                mstrMessage &= "Creating Directory. "
                Directory.CreateDirectory(mstrLocalExportPath)
            End If
            '
            ' Create local test file
            '
            If System.IO.File.Exists(strTestPathFile) Then
                mstrMessage &= "File already exists so do nothing. "
            Else
                strTest = "test"        'Just put short text in the file
                System.IO.File.WriteAllText(strTestPathFile, strTest)
                mstrMessage &= "Creating File. "
            End If
            '
            CreateLocalTestFile = True
            Exit Function
            '
        Catch ex As Exception
            mstrError = ex.Message
            CreateLocalTestFile = False
        End Try
        '

    End Function

    ''' <summary>
    ''' Builds the same URL and makes the same two upload attempts as SendLocalTestFile. The only
    ''' difference is that a final failure reports UploadViaFTP's error text without the "Error:
    ''' Upload Failed. " prefix.
    ''' </summary>
    Public Function SendLocalTestFileNew(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strFTP, strPathFile, strFile As String
        Dim dblPort As Double
        '
        Try
            mstrMessage = ""
            mstrError = ""

            strFTP = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolder & "/"
            If mstrHostFTPPort.Trim.Length > 0 Then
                ' Val gives the leading number of the port text; this value only decides whether
                ' the port goes into the URL.
                dblPort = Val(mstrHostFTPPort)
                If dblPort <> "0" AndAlso dblPort <> "21" Then
                    strFTP = "ftp://" & strHostFTPSite & ":" & mstrHostFTPPort.Trim & "/" & strHostCALRODORFolder & "/"
                End If
            End If
            strPathFile = strTestPathFile
            strFile = strTestFile

            If Not UploadViaFTP(strFTP, strPathFile, strFile, mstrError, pblnDebug) Then
                ' A failed first upload is retried once with the same arguments. Only the error
                ' from the second attempt is thrown.
                If Not UploadViaFTP(strFTP, strPathFile, strFile, mstrError, pblnDebug) Then
                    Throw New Exception(mstrError)
                End If
            End If
            '
            SendLocalTestFileNew = True
            Exit Function
            '
        Catch ex As Exception
            mstrError = ex.Message
            SendLocalTestFileNew = False
        End Try
    End Function

    Public Function SendLocalTestFile(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strFTP, strPathFile, strFile As String
        Dim dblPort As Double
        '
        Try
            mstrMessage = ""
            mstrError = ""
            '
            strFTP = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolder & "/"
            If mstrHostFTPPort.Trim.Length > 0 Then
                dblPort = Val(mstrHostFTPPort)
                If dblPort <> CDbl("0") AndAlso dblPort <> CDbl("21") Then
                    strFTP = "ftp://" & strHostFTPSite & ":" & mstrHostFTPPort.Trim & "/" & strHostCALRODORFolder & "/"
                End If
            End If

            ' This is the same strTestPathFile that CreateLocalTestFile writes, so within
            ' TestFTPUpload the file exists before the first upload attempt.
            strPathFile = strTestPathFile
            strFile = strTestFile
            '

            If Not UploadViaFTP(strFTP, strPathFile, strFile, mstrError, pblnDebug) Then
                ' A failed first attempt is retried once. mstrError from the second attempt
                ' replaces the first attempt's error and goes after the "Error: Upload Failed. "
                ' prefix.
                If Not UploadViaFTP(strFTP, strPathFile, strFile, mstrError, pblnDebug) Then
                    Throw New Exception("Error: Upload Failed. " & mstrError)
                End If
            End If
            '
            SendLocalTestFile = True
            Exit Function
            '
        Catch ex As Exception
            mstrError = ex.Message
            SendLocalTestFile = False
        End Try
    End Function

End Class
