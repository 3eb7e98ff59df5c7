' Adds collection-device and mode settings to the settings class: a test upload that sends one
' local file to four FTP folders, deletion of the local test file, registry load and save of the
' port, scan type and CS3070 path, and property wrappers over the class's m-prefixed fields. The
' mode index drives several derived values: the salesman and corporate flags, a mode label, and
' the receive file names. Those names start with S plus the salesman number in mode 0 and C plus
' the customer number otherwise. Some filename getters first copy the mode index from the shared
' objSettings object, so the INI names, which read whatever index is stored, depend on which
' getters ran before. Most Boolean functions clear mstrMessage on entry, put a caught exception's
' text in mstrError and return False.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports RENNOFEN.modDACglobals
Imports RENNOFEN.modCALRODORUtilities
Imports RENNOFEN.modUtilities
Imports Microsoft.Win32
Imports System.IO

Partial Public Class clsCALRODORExpressSettings

    ''' <summary>
    ''' Uploads the same test file to four folders in a fixed order: CALRODOR, Devices, In, Out. The
    ''' first failure stops the rest, and the uploads already done stay on the server.
    ''' </summary>
    Public Function SendLocalTestFileAll() As Boolean
        ' Both fields are cleared so that an error from an earlier call is not reported after this
        ' run. The other functions here clear only mstrMessage, so mstrError can still hold an old
        ' error after they succeed.
        mstrMessage = ""
        mstrError = ""
        Dim strHostURI As String = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolder & "/"
        ' A non-blank port other than "0" is inserted as site, colon, port before the folder. This line runs
        ' outside the Try, so mstrHostFTPPort must not be Nothing.
        If mstrHostFTPPort.Trim.Length > 0 AndAlso mstrHostFTPPort.Trim <> "0" Then strHostURI = "ftp://" & strHostFTPSite & ":" & mstrHostFTPPort.Trim & "/" & strHostCALRODORFolder & "/"
        Dim strPathFile As String = strTestPathFile
        Dim strFileName As String = strTestFile
        Dim blnReturn As Boolean
        Try

            If Not UploadViaFTP(strHostURI, strPathFile, strFileName, mstrError, False) Then
                Throw New Exception(mstrError)
            Else
                ' Need to notate which files were uploaded
                mstrMessage = "Test File was sent to the DACEXP folder."
            End If
            ' also send a copy to DACEXP Devices folder for update routine
            strHostURI = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolderDevices & "/"
            If mstrHostFTPPort.Trim.Length > 0 AndAlso mstrHostFTPPort.Trim <> "0" Then strHostURI = "ftp://" & strHostFTPSite & ":" & mstrHostFTPPort.Trim & "/" & strHostCALRODORFolderDevices & "/"
            If Not UploadViaFTP(strHostURI, strPathFile, strFileName, mstrError, False) Then
                Throw New Exception(mstrError)
            Else
                ' Need to notate which files were uploaded
                mstrMessage = "Test File was sent to the DACEXP Devices folder."
            End If
            ' also send a copy to In folder as test
            strHostURI = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolderIn & "/"
            If mstrHostFTPPort.Trim.Length > 0 AndAlso mstrHostFTPPort.Trim <> "0" Then strHostURI = "ftp://" & strHostFTPSite & ":" & mstrHostFTPPort.Trim & "/" & strHostCALRODORFolderIn & "/"
            If Not UploadViaFTP(strHostURI, strPathFile, strFileName, mstrError, False) Then
                Throw New Exception(mstrError)
            Else
                ' Need to notate which files were uploaded
                mstrMessage = "Test File was sent to the DACEXP IN folder."
            End If
            ' also send a copy to OUT folder as test
            strHostURI = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolderOut & "/"
            If mstrHostFTPPort.Trim.Length > 0 AndAlso mstrHostFTPPort.Trim <> "0" Then strHostURI = "ftp://" & strHostFTPSite & ":" & mstrHostFTPPort.Trim & "/" & strHostCALRODORFolderOut & "/"
            If Not UploadViaFTP(strHostURI, strPathFile, strFileName, mstrError, False) Then
                Throw New Exception(mstrError)
            Else
                ' Need to notate which files were uploaded
                mstrMessage = "Test File was sent to the DACEXP OUT folder."
            End If

            blnReturn = True

        Catch ex As Exception
            ' mstrError already holds the same text from UploadViaFTP. strHostURI still holds the
            ' folder that failed, so the message box names the upload that stopped the run.
            mstrError = ex.Message
            MsgBox("Uploaded Failed: " & strHostURI & ". Message=" & ex.Message & ".")
            blnReturn = False
        End Try
        Return blnReturn
    End Function

    Public Function DeleteRemoteTestFile() As Boolean
        Try
            mstrMessage = ""

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


    Public Function DeleteLocalTestFile() As Boolean
        Try
            mstrMessage = ""

            ' A missing file is not an error: the method still returns True, and only the message
            ' differs.
            If File.Exists(mstrTestPathFile) Then
                File.Delete(mstrTestPathFile)
                mstrMessage = "Local test file deleted."
            Else
                mstrMessage = "Local test file doesn't exist."
            End If

            Return True
        Catch ex As Exception
            ' A failing File.Delete, such as a locked file or a denied access, lands here.
            ' mstrMessage stays empty because it was cleared on entry.
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Property strColDevPort() As String
        Get
            Return mstrColDevPort
        End Get
        Set(ByVal value As String)
            mstrColDevPort = value
        End Set
    End Property

    Public Property intScanType() As Integer
        Get
            Return mintScanType
        End Get
        Set(ByVal value As Integer)
            mintScanType = value
        End Set
    End Property

    Public Function LoadCollectionDeviceSettings() As Boolean
        Try
            Dim strValue As String = ""
            mstrMessage = ""

            ' The current field value is passed along with the key name. A non-empty strValue read
            ' back replaces the field, and an empty one leaves the field as it was.
            If Not LoadRegistryValue("ColDevPort", strValue, mstrColDevPort, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If strValue <> "" Then mstrColDevPort = strValue

            ' The same strValue variable is reused for each key, so each read must set it before
            ' the non-empty test after it.
            If Not LoadRegistryValue("ScanType", strValue, mintScanType, mstrError) Then
                Throw New Exception(mstrError)
            End If
            ' Assigning the string to an Integer converts it implicitly. A non-numeric stored
            ' value throws here, so the method returns False and the CS3070 path is never loaded.
            ' The port loaded before it keeps its new value.
            If strValue <> "" Then mintScanType = strValue

            If Not LoadRegistryValue("CS3070PathFile", strValue, mstrPathFileLoadCS3070, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If strValue <> "" Then mstrPathFileLoadCS3070 = strValue

            mstrMessage = "Settings loaded."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Function SaveCollectionDeviceSettings() As Boolean
        Try
            mstrMessage = ""

            ' The three values are written in a fixed order. The first failure stops the rest, and
            ' values already written stay in the registry.
            If Not SetRegistryValueWithEncryption("ColDevPort", mstrColDevPort, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption("ScanType", mintScanType, mstrError) Then
                Throw New Exception(mstrError)
            End If
            If Not SetRegistryValueWithEncryption("CS3070PathFile", mstrPathFileLoadCS3070, mstrError) Then
                Throw New Exception(mstrError)
            End If

            mstrMessage = "Settings saved."
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Public Property blnEnableOrderPrinting() As Boolean
        Get
            Return mblnEnableOrderPrinting
        End Get
        Set(ByVal value As Boolean)
            mblnEnableOrderPrinting = value
        End Set
    End Property

    Friend Property strWarehouses() As String
        Get
            Return mstrWarehouses
        End Get
        Set(ByVal value As String)
            mstrWarehouses = value
        End Set
    End Property

    ''' <summary>
    ''' The index selects one entry from the comma-separated strWarehouses. For example, "A,B" with
    ''' index 1 gives "B", while index 2, a negative index or a Nothing list all return "". Entries
    ''' are not trimmed, so "A, B" gives " B".
    ''' </summary>
    Public ReadOnly Property strWarehouse(ByVal pintIndex As Integer) As String
        Get
            Dim strList() As String

            Try
                strList = (strWarehouses.Split(","))
                Return (strList(pintIndex))
            Catch ex As Exception
                Return ("")
            End Try
        End Get
    End Property

    Public Property strDefaultWarehouse() As String
        Get
            Return mstrDefaultWarehouse
        End Get
        Set(ByVal value As String)
            mstrDefaultWarehouse = value
        End Set
    End Property

    Public Property intModeIndex() As Integer
        Get
            Return CInt(mintModeIndex)
        End Get
        Set(ByVal value As Integer)
            mintModeIndex = value
        End Set
    End Property
    ''' <summary>
    ''' The field is recomputed from mintModeIndex on every read. Only mode 0 gives True, so mode 1
    ''' or any other value is neither salesman nor corporate.
    ''' </summary>
    Public ReadOnly Property blnSalesmanMode() As Boolean
        Get
            If mintModeIndex = 0 Then
                mblnSalesmanMode = True
            Else
                mblnSalesmanMode = False
            End If
            Return mblnSalesmanMode
        End Get
    End Property

    Public ReadOnly Property blnCorporateMode() As Boolean
        Get
            If mintModeIndex = 2 Then
                mblnCorporateMode = True
            Else
                mblnCorporateMode = False
            End If
            Return mblnCorporateMode
        End Get
    End Property


    Public ReadOnly Property strMode() As String
        Get
            ' Any index other than 0 or 2, including 1 and out-of-range values, is labelled
            ' Customer Mode.
            Select Case intModeIndex
                Case 0
                    mstrMode = "Salesman Mode"
                Case 2
                    mstrMode = "Corporate Mode"
                Case Else
                    mstrMode = "Customer Mode"
            End Select
            Return mstrMode

        End Get

    End Property

    Public Property strCustNo() As String
        Get
            Return mstrCustNo
        End Get
        Set(ByVal value As String)
            mstrCustNo = value

        End Set
    End Property

    Public Property strSlsmnNo() As String
        Get
            Return mstrSlsmnNo
        End Get
        Set(ByVal value As String)
            mstrSlsmnNo = value
        End Set
    End Property

    Public Property strCorpCustNos() As String
        Get
            Return mstrCorpCustNos
        End Get
        Set(ByVal value As String)
            mstrCorpCustNos = value
        End Set
    End Property

    Public Property blnAllowCR() As Boolean
        Get
            Return mblnAllowCR
        End Get
        Set(ByVal value As Boolean)
            mblnAllowCR = value
        End Set
    End Property

    Public Property blnDefaultCreditsToUM1() As Boolean
        Get
            Return mblnDefaultCreditsToUM1
        End Get
        Set(ByVal value As Boolean)
            mblnDefaultCreditsToUM1 = value
        End Set
    End Property

    Public Property blnAllowLabels() As Boolean
        Get
            Return mblnAllowLabels
        End Get
        Set(ByVal value As Boolean)
            mblnAllowLabels = value
        End Set
    End Property

    Public Property blnAllowAutoLabels() As Boolean
        Get
            Return mblnAllowAutoLabels
        End Get
        Set(ByVal value As Boolean)
            mblnAllowAutoLabels = value
        End Set
    End Property

    Public Property blnAllowRetailInv() As Boolean
        Get
            Return mblnAllowRetailInv
        End Get
        Set(ByVal value As Boolean)
            mblnAllowRetailInv = value
        End Set
    End Property

    Public Property blnAllowPrebooks() As Boolean
        Get
            Return mblnAllowPrebooks
        End Get
        Set(ByVal value As Boolean)
            mblnAllowPrebooks = value
        End Set
    End Property

    Public Property blnAllowPriceChg() As Boolean
        Get
            Return mblnAllowPriceChg
        End Get
        Set(ByVal value As Boolean)
            mblnAllowPriceChg = value
        End Set
    End Property

    Public Property blnAllowRoutes() As Boolean
        Get
            Return mblnAllowRoutes
        End Get
        Set(ByVal value As Boolean)
            mblnAllowRoutes = value
        End Set
    End Property

    Public Property blnAllowPOs() As Boolean
        Get
            Return mblnAllowPOs
        End Get
        Set(ByVal value As Boolean)
            mblnAllowPOs = value
        End Set
    End Property

    Public Property blnMultipleWarehouse() As Boolean
        Get
            Return mblnMultipleWarehouse
        End Get
        Set(ByVal value As Boolean)
            mblnMultipleWarehouse = value
        End Set
    End Property

    Public Property blnClearScanner() As Boolean
        Get
            Return mblnClearScanner
        End Get
        Set(ByVal value As Boolean)
            mblnClearScanner = value
        End Set
    End Property

    Public Property blnAutoUpdateFiles() As Boolean
        Get
            Return mblnAutoUpdateFiles
        End Get
        Set(ByVal value As Boolean)
            mblnAutoUpdateFiles = value
        End Set
    End Property

    Public Property blnAllowUnit1() As Boolean
        Get
            Return mblnAllowUnit1
        End Get
        Set(ByVal value As Boolean)
            mblnAllowUnit1 = value
        End Set
    End Property

    Public Property blnAllowUnit2() As Boolean
        Get
            Return mblnAllowUnit2
        End Get
        Set(ByVal value As Boolean)
            mblnAllowUnit2 = value
        End Set
    End Property

    Public Property blnAllowUnit3() As Boolean
        Get
            Return mblnAllowUnit3
        End Get
        Set(ByVal value As Boolean)
            mblnAllowUnit3 = value
        End Set
    End Property

    Public Property blnAllowUnit4() As Boolean
        Get
            Return mblnAllowUnit4
        End Get
        Set(ByVal value As Boolean)
            mblnAllowUnit4 = value
        End Set
    End Property

    Public Property intDeviceIndex() As Integer
        Get
            Return mintDeviceIndex
        End Get
        Set(ByVal value As Integer)
            ' Both out-of-range cases fall back to 0, not to the nearest bound. For example, an
            ' index equal to mstrAlphabet.Length becomes 0. mstrAlphabet must hold at least one
            ' character for the Substring call.
            If value < 0 Then value = 0
            If value >= mstrAlphabet.Length Then value = 0

            mintDeviceIndex = value
            ' The device code is kept in step with the index here. Setting strDeviceCode directly
            ' does not update mintDeviceIndex.
            mstrDeviceCode = mstrAlphabet.Substring(mintDeviceIndex, 1)
        End Set
    End Property
    Public Property strDeviceCode() As String
        Get
            Return mstrDeviceCode
        End Get
        Set(ByVal value As String)
            mstrDeviceCode = value

        End Set
    End Property
    Public Property strRCVCode() As String
        Get
            Return mstrRCVCode
        End Get
        Set(ByVal value As String)
            ' Val reads the leading number of the string, so "1000" becomes "100", while "998" or
            ' non-numeric text such as "abc", which Val reads as 0, is stored unchanged.
            If Val(value) >= 999 Then value = 100 'MOD 4/5/2010 DEW v1.1.12 7.1
            mstrRCVCode = value
        End Set
    End Property

    ' This uses the current setting values.
    Public ReadOnly Property strExampleRCVFilename() As String
        Get
            Dim strFilename As String = ""

            ' For example, mode 0, salesman number 12, device code B and receive code 100 give
            ' S12B.100. Any other mode with customer number 7 gives C7B.100.
            Select Case intModeIndex
                Case 0
                    strFilename = "S" & strSlsmnNo
                Case Else
                    strFilename = "C" & strCustNo
            End Select

            strFilename &= strDeviceCode

            strFilename &= "." & strRCVCode

            Return strFilename
        End Get
    End Property

    ' This uses the modCALRODORGlobals objSettings values.
    Public ReadOnly Property strRCVFilename() As String
        Get
            Dim strFilename As String = ""

            ' Unlike the example name, this getter first overwrites this object's mode index with
            ' objSettings.intModeIndex. The change persists and affects later reads of strMode,
            ' the flags and the INI names.
            intModeIndex = objSettings.intModeIndex

            Select Case intModeIndex
                Case 0
                    strFilename = "S" & strSlsmnNo
                Case Else
                    strFilename = "C" & strCustNo
            End Select

            strFilename &= strDeviceCode

            strFilename &= "." & strRCVCode

            Return strFilename
        End Get
    End Property

    Public ReadOnly Property strRCVDataFilename() As String
        Get
            Dim strFilename As String = ""

            intModeIndex = objSettings.intModeIndex
            ' With no salesman number, the name falls back to the customer form. blnCorporateMode
            ' reads the index just copied from objSettings, so mode 2 stays 2 and every other mode
            ' becomes 1. Both produce a C prefix, and the changed index stays stored.
            If strSlsmnNo = "None" Or strSlsmnNo = "" Then
                If Me.blnCorporateMode Then
                    intModeIndex = 2
                Else
                    intModeIndex = 1
                End If
            End If


            Select Case intModeIndex
                Case 0
                    strFilename = "S" & strSlsmnNo
                Case Else
                    strFilename = "C" & strCustNo
            End Select

            strFilename &= strDeviceCode
            strFilename &= ".DAT"

            Return strFilename
        End Get
    End Property

    Public ReadOnly Property strRCVDataPathFile() As String
        Get
            ' The folder and the name are joined with a backslash, so mstrLocalExportPath is
            ' expected not to end with one.
            Return mstrLocalExportPath & "\" & strRCVDataFilename
        End Get
    End Property

    Public ReadOnly Property strRCVINIFilename() As String
        Get
            Dim strFilename As String = ""

            ' This reads the stored index without refreshing it from objSettings. The result
            ' therefore depends on whether strRCVFilename or strRCVDataFilename ran first.
            Select Case intModeIndex
                Case 0
                    strFilename = "S" & strSlsmnNo
                Case Else
                    strFilename = "C" & strCustNo
            End Select

            strFilename &= strDeviceCode
            strFilename &= ".INI"

            Return strFilename
        End Get
    End Property

    Public ReadOnly Property strRCVINIPathFile() As String
        Get
            Return mstrCALRODORPath & "\" & strRCVINIFilename
        End Get
    End Property

    Public ReadOnly Property strRCVDefaultINIFilename() As String
        Get
            Dim strFilename As String = ""

            ' Mode 0 maps to Salesrep.INI, and every other mode, corporate included, maps to
            ' Customer.INI.
            Select Case intModeIndex
                Case 0
                    strFilename = "Salesrep"
                Case Else
                    strFilename = "Customer"
            End Select

            strFilename &= ".INI"

            Return strFilename
        End Get
    End Property

    Public ReadOnly Property strRCVDefaultINIPathFile() As String
        Get
            Return mstrCALRODORPath & "\" & strRCVDefaultINIFilename
        End Get
    End Property

    Public Property blnDisplayTicker() As Boolean
        Get
            Return mblnDisplayTicker
        End Get
        Set(ByVal value As Boolean)
            mblnDisplayTicker = value
        End Set
    End Property

    Public Property blnLabelPrinting() As Boolean
        Get
            Return mblnLabelPrinting
        End Get
        Set(ByVal value As Boolean)
            mblnLabelPrinting = value
        End Set
    End Property
    Public Property strLabelExpires() As String
        Get
            Return mstrLabelExpires
        End Get
        Set(ByVal value As String)
            mstrLabelExpires = value
        End Set
    End Property
    Public Property strLicenseKey() As String
        Get
            Return mstrLicenseKey
        End Get
        Set(ByVal value As String)
            mstrLicenseKey = value
        End Set
    End Property

    Public Property strLabelServer() As String
        Get
            Return mstrLabelServer
        End Get
        Set(ByVal value As String)
            mstrLabelServer = value
        End Set
    End Property

    Public Property strAuthUser() As String
        Get
            Return mstrAuthUser
        End Get
        Set(ByVal value As String)
            mstrAuthUser = value
        End Set
    End Property

    Public Property strAuthPass() As String
        Get
            Return mstrAuthPass
        End Get
        Set(ByVal value As String)
            mstrAuthPass = value
        End Set
    End Property

    Public Function checkLabelPrintingValidity() As Boolean
        Try
            ' The stored value must equal one of these four literals exactly. Any other value,
            ' including an empty string or Nothing, gives False.
            If strLabelExpires = "1131231" Then Return True
            If strLabelExpires = "1131221" Then Return True
            If strLabelExpires = "1141231" Then Return True
            If strLabelExpires = "1151231" Then Return True
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function LoadModeCBO(ByRef pcbo As ComboBox) As Boolean
        Try
            mstrMessage = ""
            pcbo.Items.Clear()
            ' Each pass sets the mode index so that strMode yields its label. The items are added
            ' in index order, so the combo position matches the mode index. The loop leaves
            ' intModeIndex at 2, so callers must set the real mode again afterwards.
            For intIndex As Integer = 0 To 2
                intModeIndex = intIndex
                pcbo.Items.Add(strMode)
            Next
            mstrMessage = "CBO loaded."
            Return True
        Catch ex As Exception
            ' If adding an item fails, the items already added stay in the combo box.
            mstrError = ex.Message
            Return False
        End Try
    End Function


End Class
