Partial Public Class clsCALRODORExpressSettings
#Region "INI File Methods"
    ''' <summary>
    ''' Applies parsed INI lines for the mode, library, sheet, version and reason sections to the
    ''' registry and to member fields. It also rebuilds a local INI from current members, exposes
    ''' cached item, UPC and customer collections, and refreshes the local DAT file over FTP.
    ''' InternalLoadFromFile calls the handlers. It empties mstrSheets and mstrVersions before a
    ''' load and mstrReasons at each "[R" header, which the appending list handlers rely on. Each
    ''' handler writes the registry before the member and reports failure as False with mstrError
    ''' set. CreateLocalINIFile emits only the host, device and mode sections, whose headers begin
    ''' with the "[H", "[C" and "[M" prefixes the loader recognises.
    ''' </summary>
    Private Function ProcessModeINI(ByVal pstrCmdLine As String) As Boolean
        Try
            ' Split's result replaces this two-slot array, so its declared size does not limit the
            ' pieces. Only index 1 is read, so text after a second "^" is dropped.
            Dim arrValues(1) As String
            Dim strParam As String
            If pstrCmdLine.IndexOf("^") < 0 Then Return True

            arrValues = pstrCmdLine.Split("^")
            strParam = arrValues(0)

            Select Case strParam
                Case "Mode"
                    If Not SetRegistryValueWithEncryption(mstrRegNmMode, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mstrMode = arrValues(1)
                Case "ModeIndex"
                    If Not SetRegistryValueWithEncryption(mstrRegNmModeIndex, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    ' The string is converted implicitly after the registry write. If the
                    ' conversion fails, the method returns False with the registry already holding
                    ' the new value.
                    mintModeIndex = arrValues(1)
                Case "CustNo"
                    If Not SetRegistryValueWithEncryption(mstrRegNmCustNo, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mstrCustNo = arrValues(1)
                Case "SlsmnNo"
                    If Not SetRegistryValueWithEncryption(mstrRegNmSlsmnNo, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mstrSlsmnNo = arrValues(1)
                Case "CorpCustNos"
                    If Not SetRegistryValueWithEncryption(mstrRegNmCorpCustNos, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mstrCorpCustNos = arrValues(1)
                Case "Credits"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowCR, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnAllowCR = ConvertBoolean(arrValues(1))
                Case "DefaultCreditsToUM1"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDefaultCreditsToUM1, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnDefaultCreditsToUM1 = ConvertBoolean(arrValues(1))
                Case "Labels"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowLabels, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnAllowLabels = ConvertBoolean(arrValues(1))
                Case "AutoLabels"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowAutoLabels, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnAllowAutoLabels = ConvertBoolean(arrValues(1))
                Case "RetailInv"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowRetailInv, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnAllowRetailInv = ConvertBoolean(arrValues(1))
                Case "Prebooks"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowPrebooks, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnAllowPrebooks = ConvertBoolean(arrValues(1))
                Case "Price"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowPriceChg, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnAllowPriceChg = ConvertBoolean(arrValues(1))
                Case "Routes"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowRoutes, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnAllowRoutes = ConvertBoolean(arrValues(1))
                Case "POs"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowPOs, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnAllowPOs = ConvertBoolean(arrValues(1))
                Case "MultipleWarehouse"
                    If Not SetRegistryValueWithEncryption(mstrRegNmMultipleWarehouse, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnMultipleWarehouse = ConvertBoolean(arrValues(1))
                Case "Warehouses"
                    If Not SetRegistryValueWithEncryption(mstrRegNmWarehouses, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mstrWarehouses = arrValues(1)
                Case "ClearScanner"
                    If Not SetRegistryValueWithEncryption(mstrRegNmClearScanner, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnClearScanner = ConvertBoolean(arrValues(1))
                Case "AutoUpdateFiles"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAutoUpdateFiles, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnAutoUpdateFiles = ConvertBoolean(arrValues(1))
                Case "Unit1"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit1, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnAllowUnit1 = ConvertBoolean(arrValues(1))
                Case "Unit2"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit2, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnAllowUnit2 = ConvertBoolean(arrValues(1))
                Case "Unit3"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit3, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnAllowUnit3 = ConvertBoolean(arrValues(1))
                Case "Unit4"
                    If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit4, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnAllowUnit4 = ConvertBoolean(arrValues(1))
                Case "DeviceCode"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDeviceCode, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mstrDeviceCode = arrValues(1)
                ' DeviceIndex is accepted and ignored. SeqNo is stored under the RCV code registry
                ' name and in mstrRCVCode.
                Case "DeviceIndex"
                Case "SeqNo"
                    If Not SetRegistryValueWithEncryption(mstrRegNmRCVCode, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mstrRCVCode = arrValues(1)
                Case "DisplayTicker"
                    If Not SetRegistryValueWithEncryption(mstrRegNmDspTicker, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnDisplayTicker = ConvertBoolean(arrValues(1))
                Case "LabelPrinting"
                    If Not SetRegistryValueWithEncryption(mstrRegNmLabelPrinting, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnLabelPrinting = ConvertBoolean(arrValues(1))
                Case "LabelExpires"
                    If Not SetRegistryValueWithEncryption(mstrRegNmLabelExpires, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mstrLabelExpires = arrValues(1)
                Case "AllowMultOpen"
                    If Not SetRegistryValueWithEncryption(mstrRegNmMultipleOpen, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                    mblnMultipleOpen = ConvertBoolean(arrValues(1))
                Case Else
                    ' Unknown keys are listed in mstrMessage, and the method still returns True.
                    mstrMessage &= "Command not valid : " & pstrCmdLine & vbNewLine
            End Select

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Expects three pieces, "DocN^title^file". For example, "Doc1^Manual^manual.pdf" stores
    ''' "Manual" in strLibDoc1 and "manual.pdf" in strLibFile1. With only two pieces, the title is
    ''' saved to the registry and the field, then reading arrValues(2) throws, so the method returns
    ''' False with the file entry unchanged. Keys other than Doc1 to Doc3 are ignored without a note
    ''' in mstrMessage.
    ''' </summary>
    Private Function ProcessLibraryINI(ByVal pstrCmdLine As String) As Boolean
        Try
            Dim arrValues(2) As String
            Dim strParam As String
            If pstrCmdLine.IndexOf("^") < 0 Then Return True

            arrValues = pstrCmdLine.Split("^")
            strParam = arrValues(0)

            Select Case strParam
                Case "Doc1"
                If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc1, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                mstrLibDoc1 = arrValues(1)
                If Not SetRegistryValueWithEncryption(mstrRegNmLibFile1, arrValues(2), mstrError) Then Throw New Exception(mstrError)
                mstrLibFile1 = arrValues(2)
                Case "Doc2"
                If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc2, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                mstrLibDoc2 = arrValues(1)
                If Not SetRegistryValueWithEncryption(mstrRegNmLibFile2, arrValues(2), mstrError) Then Throw New Exception(mstrError)
                mstrLibFile2 = arrValues(2)
                Case "Doc3"
                If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc3, arrValues(1), mstrError) Then Throw New Exception(mstrError)
                mstrLibDoc3 = arrValues(1)
                If Not SetRegistryValueWithEncryption(mstrRegNmLibFile3, arrValues(2), mstrError) Then Throw New Exception(mstrError)
                mstrLibFile3 = arrValues(2)
            End Select

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sheet lines have no key: the whole line is appended to mstrSheets after a comma, so lines
    ''' "A" then "B" give "A,B". The full running list is rewritten to the registry after every
    ''' line. Once joined, a line that itself contains a comma cannot be told apart from two
    ''' entries.
    ''' </summary>
    Private Function ProcessSheetINI(ByVal pstrCmdLine) As Boolean
        Try
            Dim strLine As String = pstrCmdLine
            ' A list that is empty or only whitespace counts as empty, so the first sheet is
            ' stored without a leading comma.
            If mstrSheets.Trim.Length = 0 Then
                mstrSheets = strLine
            Else
                mstrSheets &= "," & strLine
            End If

            If Not SetRegistryValueWithEncryption(mstrRegNmSheets, mstrSheets, mstrError) Then Throw New Exception(mstrError)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Accumulates version lines exactly as ProcessSheetINI does, into mstrVersions and its own
    ''' registry name.
    ''' </summary>
    Private Function ProcessVersionINI(ByVal pstrCmdLine) As Boolean
        Try
            Dim strLine As String = pstrCmdLine
            If mstrVersions.Trim.Length = 0 Then
                mstrVersions = strLine
            Else
                mstrVersions &= "," & strLine
            End If

            If Not SetRegistryValueWithEncryption(mstrRegNmVersions, mstrVersions, mstrError) Then Throw New Exception(mstrError)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Accumulates reason lines in the same way. This list is emptied at each "[R" header rather
    ''' than at the start of a load, so only the last reasons section in a file survives.
    ''' </summary>
    Private Function ProcessReasonsINI(ByVal pstrCmdLine) As Boolean
        Try
            Dim strLine As String = pstrCmdLine
            If mstrReasons.Trim.Length = 0 Then
                mstrReasons = strLine
            Else
                mstrReasons &= "," & strLine
            End If

            If Not SetRegistryValueWithEncryption(mstrRegNmReasons, mstrReasons, mstrError) Then Throw New Exception(mstrError)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the INI at strRCVINIPathFile from current members. It ensures the folder exists,
    ''' removes any old file, then writes the host, device and mode records in that order. Library,
    ''' sheet, version and reason values are not written. Each record builder returns an empty
    ''' string on error, so a section can be missing while this still returns True, with the
    ''' builder's message left in mstrError.
    ''' </summary>
    Public Function CreateLocalINIFile() As Boolean
        Dim strData As String = ""
        Try
            mstrMessage = ""
            If Not IO.Directory.Exists(mstrCALRODORPath) Then
                mstrMessage &= "Creating Directory. "
                IO.Directory.CreateDirectory(mstrCALRODORPath)
            End If

            If IO.File.Exists(strRCVINIPathFile) Then IO.File.Delete(strRCVINIPathFile)

            strData = CreateINIHostRecord()
            strData &= CreateINIDeviceRecord()
            strData &= CreateINIModeRecord()

            IO.File.WriteAllText(strRCVINIPathFile, strData)

            mstrMessage &= "File Created. "
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes one "Key^value" line per host setting under a header starting with "[H", which
    ''' InternalLoadFromFile routes back to ProcessHostINI. Booleans concatenate as "True" or
    ''' "False". DistributorName is not emitted. The closing single-space line is skipped by the
    ''' loader.
    ''' </summary>
    Private Function CreateINIHostRecord() As String
        Try
            Dim strData As String
            strData = "[Host Settings]" & vbNewLine
            strData &= "NewVersion^" & mblnNewVersion & vbNewLine
            strData &= "EventLog^" & mblnWriteToLog & vbNewLine
            strData &= "AutoCnn^" & mblnTestCnnOnStart & vbNewLine
            strData &= "FTP^" & mstrHostFTPSite & vbNewLine
            strData &= "FTPPort^" & mstrHostFTPPort & vbNewLine
            strData &= "HostCnnTimeout^" & mstrHostCnnTimeout & vbNewLine
            strData &= "CALRODORFolder^" & mstrHostCALRODORFolder & vbNewLine
            strData &= "Username^" & mstrHostUsername & vbNewLine
            strData &= "Password^" & mstrHostPassword & vbNewLine
            strData &= "Passive^" & mblnHostUsePassive & vbNewLine
            strData &= "Binary^" & mblnHostUseBinary & vbNewLine
            strData &= "KeepAlive^" & mblnHostKeepAlive & vbNewLine
            strData &= "EnableSSL^" & mblnHostEnableSSL & vbNewLine
            strData &= "DownloadMethod^" & mintDownloadMethodIndex & vbNewLine
            strData &= "UploadMethod^" & mintUploadMethodIndex & vbNewLine
            strData &= "AppName^" & mstrAppName & vbNewLine
            strData &= "LocalExportPath^" & mstrLocalExportPath & vbNewLine
            strData &= "LocalImportPath^" & mstrLocalImportPath & vbNewLine
            strData &= "LocalSavePath^" & mstrLocalSavePath & vbNewLine
            strData &= "CustFile^" & mstrImportCustFile & vbNewLine
            strData &= "CustFileExt^" & mstrImportCustFileExt & vbNewLine
            strData &= "ItemFile^" & mstrImportItemFile & vbNewLine
            strData &= "ItemFileExt^" & mstrImportItemFileExt & vbNewLine
            strData &= "UPCFile^" & mstrImportUPCFile & vbNewLine
            strData &= "UPCFileExt^" & mstrImportUPCFileExt & vbNewLine
            strData &= " " & vbNewLine

            Return strData
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' The loader maps the "[C" prefix to the device section, so Port and ScanType return through
    ''' ProcessDeviceINI.
    ''' </summary>
    Private Function CreateINIDeviceRecord() As String
        Try
            Dim strData As String
            strData = "[Collection Device Settings]" & vbNewLine
            strData &= "Port^" & mstrColDevPort & vbNewLine
            strData &= "ScanType^" & mintScanType & vbNewLine
            strData &= " " & vbNewLine

            Return strData
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Writes a subset of the keys ProcessModeINI accepts. CorpCustNos, MultipleWarehouse,
    ''' Warehouses, ClearScanner, AutoUpdateFiles, Unit1 to Unit4 and AllowMultOpen are left out.
    ''' DeviceIndex is written but ignored on import.
    ''' </summary>
    Private Function CreateINIModeRecord() As String
        Try
            Dim strData As String
            strData = "[Mode Settings]" & vbNewLine
            strData &= "Mode^" & mstrMode & vbNewLine
            strData &= "ModeIndex^" & mintModeIndex & vbNewLine
            strData &= "CustNo^" & mstrCustNo & vbNewLine
            strData &= "SlsmnNo^" & mstrSlsmnNo & vbNewLine
            strData &= "Credits^" & mblnAllowCR & vbNewLine
            strData &= "DefaultCreditsToUM1^" & mblnDefaultCreditsToUM1 & vbNewLine
            strData &= "Labels^" & mblnAllowLabels & vbNewLine
            strData &= "AutoLabels^" & mblnAllowAutoLabels & vbNewLine
            strData &= "Prebooks^" & mblnAllowPrebooks & vbNewLine
            strData &= "Price^" & mblnAllowPriceChg & vbNewLine
            strData &= "Routes^" & mblnAllowRoutes & vbNewLine
            strData &= "POs^" & mblnAllowPOs & vbNewLine
            strData &= "RetailInv^" & mblnAllowRetailInv & vbNewLine
            strData &= "DeviceCode^" & mstrDeviceCode & vbNewLine
            strData &= "DeviceIndex^" & mintDeviceIndex & vbNewLine
            strData &= "SeqNo^" & mstrRCVCode & vbNewLine
            strData &= "DisplayTicker^" & mblnDisplayTicker & vbNewLine
            strData &= "LabelPrinting^" & mblnLabelPrinting & vbNewLine
            strData &= "LabelExpires^" & mstrLabelExpires & vbNewLine
            strData &= " " & vbNewLine

            Return strData
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function
#End Region
#Region "CALRODOR Classes"
    ''' <summary>
    ''' Caches the items collection with a reload flag. When mblnItemFileUpdated is False, the
    ''' cached object is dropped and rebuilt. After LoadItems runs on an empty collection the flag
    ''' becomes True, so later reads reuse the object. As long as LoadItems yields no items, every
    ''' read calls it again. The flag's sense is the reverse of the UPC and customer properties
    ''' below.
    ''' </summary>
    Public Property objItems() As clsDEItems
        Get
            If mblnItemFileUpdated = False Then mobjItems = Nothing
            If mobjItems Is Nothing Then mobjItems = New clsDEItems
            If mobjItems.intCount = 0 Then
                mobjItems.LoadItems()
                mblnItemFileUpdated = True
            End If
            Return mobjItems
        End Get
        Set(ByVal value As clsDEItems)
            mobjItems = value
        End Set
    End Property

    ''' <summary>
    ''' Drops the cache whenever mblnUPCFileUpdated is True and loads from
    ''' objSettings.strUPCPathFile when the collection is empty. Nothing here resets the flag, so
    ''' while it stays True each read builds and loads a fresh collection.
    ''' </summary>
    Public Property objScans() As clsCALRODORUpcs
        Get
            If mblnUPCFileUpdated = True Then mobjScans = Nothing
            If mobjScans Is Nothing Then mobjScans = New clsCALRODORUpcs
            If mobjScans.Count = 0 Then
                mobjScans.getObjects(objSettings.strUPCPathFile)
            End If
            Return mobjScans
        End Get
        Set(ByVal value As clsCALRODORUpcs)
            mobjScans = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the objScans pattern, keyed on mblnCustFileUpdated and loading from
    ''' objSettings.strCustomerPathFile.
    ''' </summary>
    Public Property objCusts() As clsCALRODORCustomers
        Get
            If mblnCustFileUpdated = True Then mobjCusts = Nothing
            If mobjCusts Is Nothing Then mobjCusts = New clsCALRODORCustomers
            If mobjCusts.Count = 0 Then
                mobjCusts.getObjects(objSettings.strCustomerPathFile)
            End If
            Return mobjCusts
        End Get
        Set(ByVal value As clsCALRODORCustomers)
            mobjCusts = value
        End Set
    End Property

    ''' <summary>
    ''' Refreshes the local DAT file over FTP, keeping a backup. An existing local file is first
    ''' copied aside. If the download fails, the copy is restored and the method returns False.
    ''' mstrError then holds "Could not download DAT file." followed by DownloadViaFTP's error.
    ''' </summary>
    Public Function ImportDATFile(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Try
            If Not IO.Directory.Exists(mstrLocalExportPath) Then
                mstrMessage &= "Creating Directory: " & mstrLocalExportPath
                IO.Directory.CreateDirectory(mstrLocalExportPath)
            End If

            Dim strDownloadFile As String = mstrLocalExportPath & "\" & strRCVDataFilename
            Dim strCopyFile As String
            ' Every ".D" in the full path becomes ".C" to form the backup name; for example,
            ' "C:\Exp\ORDERS.DAT" becomes "C:\Exp\ORDERS.CAT".
            strCopyFile = strDownloadFile.Replace(".D", ".C")
            Dim strSourceFile As String = strHostCALRODORFolderDevices & "/" & strRCVDataFilename
            ' With no host folder set, the source is just the file name, so the URL below points
            ' at the FTP root.
            If mstrHostCALRODORFolder.Trim.Length = 0 Then strSourceFile = strRCVDataFilename

            If IO.File.Exists(strDownloadFile) Then IO.File.Copy(strDownloadFile, strCopyFile, True)

            ' This also discards the directory-creation note added above.
            mstrMessage = ""
            mstrError = ""
            ' Cutting the file name's length off the end leaves the folder part with its trailing
            ' "/", or an empty string when no folder is set. The file name is passed to
            ' DownloadViaFTP separately.
            Dim strSourceURL As String = "ftp://" & objSettings.strHostFTPSite & "/" & strSourceFile.Substring(0, strSourceFile.Length - strRCVDataFilename.Length)
            ' Only a blank or "0" port is omitted here. Unlike ImportCustomerINIFile, "21" is
            ' written into the URL as ":21".
            If modDACglobals.objSettings.mstrHostFTPPort.Trim.Length > 0 AndAlso objSettings.mstrHostFTPPort.Trim <> "0" Then
                strSourceURL = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & strSourceFile.Substring(0, strSourceFile.Length - strRCVDataFilename.Length)
            End If
            Dim strDestPath As String = strDownloadFile
            Dim strDestFile As String = strRCVDataFilename

            If DownloadViaFTP(strSourceURL, strDestPath, strDestFile, mstrError, Not pblnDebug) Then
                mstrMessage = "Downloaded DAT file. "
            Else
                If IO.File.Exists(strCopyFile) Then IO.File.Copy(strCopyFile, strDownloadFile, True)
                Throw New Exception("Could not download DAT file. " & mstrError)
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
#End Region
End Class
