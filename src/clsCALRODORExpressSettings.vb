Option Explicit On

Imports System.IO

Partial Public Class clsCALRODORExpressSettings
	''' <summary>
	''' Field initializers run in declaration order when the object is built, so every path below
	''' that starts from mstrCALRODORPath takes this default. Assigning strCALRODORPath later does not move
	''' LabelSheets, Library, Temp, FilesToImport and the rest; each has its own setter. The root is
	''' "C:\CALRODOR" unless the environment variable CALRODOR_PATH names another folder.
	''' </summary>
	Dim mstrCALRODORPath As String = If(Environment.GetEnvironmentVariable("CALRODOR_PATH"), "C:\CALRODOR")
	''' <summary>
	''' gstrInstallPath is copied once, when the object is constructed. A later change to the global
	''' does not reach this instance or the icon and dot paths built from it.
	''' </summary>
	Dim mstrInstallPath As String = gstrInstallPath
    ''' <summary>
    ''' This reads the strCALRODORPath property while fields are still being initialized. It only gets
    ''' the root because mstrCALRODORPath is declared above it; moving this line higher would give
    ''' Nothing.
    ''' </summary>
    Dim mstrINIPath As String = strCALRODORPath 'Actual directory containing INI.XML
    Dim mstrLabelSheetPath As String = mstrCALRODORPath & "\LabelSheets"
    Dim mstrLabelVersionsPath As String = mstrCALRODORPath & "\LabelVersions"
    Dim mstrLabelAutoBatchesPath As String = mstrCALRODORPath & "\LabelAutoBatches"
    Dim mstrLabelAutoBatchesSavePath As String = mstrCALRODORPath & "\LabelSaveBatches"
    Dim mstrLibraryPath As String = mstrCALRODORPath & "\Library"
    Dim mstrSettingsPath As String = mstrCALRODORPath & "\Settings"
    Dim mstrTempPath As String = mstrCALRODORPath & "\Temp"
    Dim mstrOrderSheetPath As String = mstrCALRODORPath & "\OrderSheets"
    Dim mstrAudioPath As String = mstrCALRODORPath & "\Audio"

    'INI values
    Dim mstrPathFileLoadText = mstrCALRODORPath & "\DEItems.txt"
    Dim mstrPathFileLoadCSV = mstrCALRODORPath & "\DEItems.csv"
    Dim mstrPathFileLoadOPL9728CSV = mstrCALRODORPath & "\DATA.TXT"
    Dim mstrPathFileLoadCS3070 = "I:\Scanned Barcodes\Barcodes.txt"

    Dim mblnLogoIconChanged As Boolean = False
    ''' <summary>
    ''' No separator is added, so the install path must end with a backslash. For example, "C:\App\"
    ''' gives "C:\App\DE.ico", but "C:\App" gives "C:\AppDE.ico".
    ''' </summary>
    Dim mstrLogoIconFile As String = strInstallPath & "DE.ico"   'Icon file path and name (If running Visual Studio, modified at logon in frmLogon)

    ''' <summary>
    ''' Like the icon path, this needs a trailing backslash on the install path.
    ''' </summary>
    Dim mstrRedDot As String = strInstallPath & "RedDot.png"
    Dim mstrGreenDot As String = strInstallPath & "GreenDot.png"

    'Error Handling
    Dim mstrError As String = ""
    Dim mstrMessage As String = ""
    Dim mstrMessageDetail As String = ""
    Dim mblnCancel As Boolean = False

	Dim mblnSuperAdmin As Boolean = False
	Dim mblnAdminMode As Boolean = False

    Dim mblnNewVersion As Boolean = False       'To use new FTP or Web controls.  False to use the original FTP objects in VB 3.5
	Dim mblnWriteToLog As Boolean = False       'To EnableErrorLog.TXT file. If True the mblnTEstCnnOnStart must=false.  Turn on/off in frmLogon load event
	Dim mblnTestCnnOnStart As Boolean = False   'Downloads from VERSION.TXT to determine if Update File is needed. Turn on/off here.

    Dim mstrHostFTPSite As String = "0.0.0.0"
    Dim mstrHostFTPPort As String = "0"                            '21
    Dim mstrHostCnnTimeout As String = "10000"                     'Timeout controls in milliseconds
    Dim mstrHostCALRODORFolder As String = "/QDLS/CALRODORExp"               'Customers are subfolders
    Dim mstrHostCALRODORFolderIn As String = "/IN"          'To load from host.
    Dim mstrHostCALRODORFolderOut As String = "/OUT"        'To send from host.
    Dim mstrHostCALRODORFolderDevices As String = "/Devices"              'Files from devices.
    Dim mstrHostUsername As String = "dacexp"                       'Username and Password
    Dim mstrHostPassword As String = "FTP_PASSWORD"
    Dim mblnHostUsePassive As Boolean = True                  'UsePassive
    Dim mblnHostUseBinary As Boolean = True                   'UseBinary
    Dim mblnHostKeepAlive As Boolean = False                  'KeepAlive
    Dim mblnHostEnableSSL As Boolean = False

	''' <summary>
	''' Copied once from the global when the object is built. Later changes go through strAppName.
	''' </summary>
	Dim mstrAppName As String = gstrAppName     'Name of the software.  Changes bye what word is placed in AppName.dat file, in exe folder.
	Dim mstrLocalImportPath As String = mstrCALRODORPath & "\FilesToImport"
	Dim mstrLocalExportPath As String = mstrCALRODORPath & "\OrdersToExport"
	Dim mstrLocalSavePath As String = mstrCALRODORPath & "\SavedOrders"
	Dim mstrLocalTempPath As String = mstrCALRODORPath & "\Temp"

    'File names without extension (without extensiom changes if a File is UNZIPPED, zipped, etc.).
	Dim mstrImportItemFile As String = "ITEMS"
    Dim mstrImportItemFileExt As String = ".DAT"
    Dim mstrImportCustFile As String = "CUSTS"
    Dim mstrImportCustFileExt As String = ".DAT"
    Dim mstrImportUPCFile As String = "SCANS"
    Dim mstrImportUPCFileExt As String = ".DAT"
    Dim mstrTestFile As String = "Test.DAT"
    ''' <summary>
    ''' Built once from the initial export path ("C:\CALRODOR\OrdersToExport\Test.DAT"). The
    ''' strTestPathFile property does not use this field; it rebuilds the path from the current
    ''' strLocalExportPath.
    ''' </summary>
    Dim mstrTestPathFile As String = mstrLocalExportPath & "\" & mstrTestFile
    Dim mstrDeviceFile As String = "Device.DAT"
    ''' <summary>
    ''' Like mstrTestPathFile, this is fixed at construction and does not follow later changes to
    ''' strLocalExportPath.
    ''' </summary>
    Dim mstrDevicePathFile As String = mstrLocalExportPath & "\" & mstrDeviceFile

    Dim mstrDistributorName As String = "Distributor"   'Name of company that owns the host folder

    'Upload scans, devices and prebooks.
    Dim mintUploadMethodIndex As Integer = 3    'Determines the combo method
    ''' <summary>
    ''' Scratch value overwritten by each read of strUploadMethod. It holds only the last text
    ''' returned.
    ''' </summary>
    Dim mstrUploadMethod As String = ""

    'Download Item, Cust and Scan files
    Dim mintDownloadMethodIndex As Integer = 5  'Determines the combo method
    ''' <summary>
    ''' Scratch value overwritten by each read of strDownloadMethod.
    ''' </summary>
    Dim mstrDownloadMethod As String = ""

    'Added 02/17/2018
	Dim mstrColDevPort As String = "0"     '0=Auto Detect. can be "COM1" to "COM255"
    Dim mintScanType As Integer = 0        '0 to 7.  Available scanners and units that can be connected depend on the number on this value

    'Values read from the registry
    Dim mstrRegNmModeIndex As String = "ModeIndex"
    Dim mstrRegNmMode As String = "Mode"
    Dim mstrRegNmSlsmnNo As String = "ModeSlsmnNo"
    Dim mstrRegNmCustNo As String = "ModeCustNo"
    Dim mstrRegNmCorpCustNos As String = "CorpCustNos"
    Dim mstrRegNmAllowCR As String = "ModeAllowCR"
    Dim mstrRegNmDefaultCreditsToUM1 As String = "ModeDefaultCreditsToUM1"
    Dim mstrRegNmAllowLabels As String = "ModeAllowLabels"
    Dim mstrRegNmAllowAutoLabels As String = "ModeAllowAutoLabels"
    Dim mstrRegNmAllowRetailInv As String = "ModeAllowRetailInv"
    Dim mstrRegNmAllowPrebooks As String = "ModeAllowPrebooks"
    Dim mstrRegNmAllowPriceChg As String = "ModeAllowPC"
    Dim mstrRegNmAllowRoutes As String = "ModeAllowRoutes"
    Dim mstrRegNmAllowPOs As String = "ModeAllowPOs"
    Dim mstrRegNmMultipleWarehouse As String = "ModeMultipleWarehouse"
    Dim mstrRegNmWarehouses As String = "ModeWarehouses"
    Dim mstrRegNmClearScanner As String = "ModeClearScanner"
    Dim mstrRegNmAutoUpdateFiles As String = "ModeAutoUpdateFiles"
    Dim mstrRegNmAllowUnit1 As String = "ModeAllowUnit1"
    Dim mstrRegNmAllowUnit2 As String = "ModeAllowUnit2"
    Dim mstrRegNmAllowUnit3 As String = "ModeAllowUnit3"
    Dim mstrRegNmAllowUnit4 As String = "ModeAllowUnit4"
    Dim mstrRegNmDeviceIndex As String = "DeviceNumber"
    Dim mstrRegNmDeviceCode As String = "DeviceCode"
    Dim mstrRegNmRCVCode As String = "RCVCode"
    Dim mstrRegNmDspTicker As String = "DisplayTicker"
    Dim mstrRegNmLabelPrinting As String = "LabelPrinting"
    Dim mstrRegNmLabelExpires As String = "LabelExpires"
    Dim mstrRegNmLabelServer As String = "LabelServer"
    Dim mstrRegNmAuthUser As String = "AuthUser"
    Dim mstrRegNmAuthPass As String = "AuthPass"
    Dim mstrRegNmMultipleOpen As String = "MultipleOpen"
    Dim mstrRegNmLicenseKey As String = "LicenseKey"

    'Settings
    Dim mintModeIndex As String = 1         '0=Salesman, 1=Customer, 2=Corporate
	Dim mstrMode As String = "Customer Mode"

	Dim mstrSlsmnNo As String = "None"

    'Salesman (Unique A to Z), Commission (00=Boss, 01-07), Individual Cust Mode (Customer's UNIQUE 42500 letter)
	Dim mstrCustNo As String = "000000"     'Commission (00=Boss, 01-07), Individual Cust Mode (Customer's UNIQUE 42500 letter)

    'CorpConfig File. Corporate Individual account numbers separated by commas in text file named CorpConfig.dat
	Dim mstrCorpCustNos As String = "000000"    'CorpConfig.dat

    'Added 10/18/13
	Dim mblnAllowCR As Boolean = False              'Can create returns
	Dim mblnDefaultCreditsToUM1 As Boolean = False  'Allows UM1 to be displayed and entered.
	Dim mblnAllowLabels As Boolean = False          'Can Reprint Labels
	Dim mblnAllowAutoLabels As Boolean = False      'Can Reprint Labels
    Dim mblnAllowRetailInv As Boolean = False       'Can Set VueCount > Quantity. Can set On the fly.
    Dim mblnAllowPrebooks As Boolean = False        'Can set On the fly.
    Dim mblnAllowPriceChg As Boolean = False        'Can set On the fly.
    Dim mblnAllowRoutes As Boolean = False          'Can set On the fly.
	Dim mblnAllowPOs As Boolean = False             'Can set On the fly.
	Dim mblnMultipleWarehouse As Boolean = False    'Can Ship Direct or stock inventory at DEWarehouse.s
	Dim mblnClearScanner As Boolean = True          'Automatically erase scanner on login.
    Dim mblnAutoUpdateFiles As Boolean = False      'Automatically update files.

    Dim mblnAllowUnit1 As Boolean = False   'UM1. Each
    Dim mblnAllowUnit2 As Boolean = False   'UM2 Pack, Box, Pair, Set, Roll, Pad
    Dim mblnAllowUnit3 As Boolean = False   'UM3 Carton, Card, Case
    Dim mblnAllowUnit4 As Boolean = False   'UM4 Rack

    'Device Props
    Dim mstrAlphabet As String = "0ABCDEFGHIJKLMNOPQRSTUVWXYZ123456789"
	Dim mintDeviceIndex As Integer = 1
	Dim mstrDeviceCode As String = "A"
	Dim mstrRCVCode As String = "100"
    Dim mblnSalesmanMode As Boolean = False
	Dim mblnCorporateMode As Boolean = False
	Dim mblnDisplayTicker As Boolean = False
	Dim mblnMultipleOpen As Boolean = False
	Dim mblnLabelPrinting As Boolean = False
	Dim mstrLabelExpires As String = "1120701"
	Dim mstrLabelServer As String = ""
	Dim mstrLabelKey As String = ""

	Dim mstrAuthUser As String = ""
	Dim mstrAuthPass As String = ""

	Dim mstrLicenseKey As String = ""

	'Added 05/13/14
	'Print Orders
	Dim mblnEnableOrderPrinting As Boolean = False
	'Send Scans from selected warehouse
	Dim mstrWarehouses As String = ""       '001,004 = send from DEWarehouse1 and DEWarehouse4
	Dim mstrDefaultWarehouse As String = ""

    'Added 07/06/2015
    Dim mstrRegNmLibDoc1 As String = "LibDoc1"
    Dim mstrRegNmLibFile1 As String = "LibFile1"
    Dim mstrRegNmLibDoc2 As String = "LibDoc2"
    Dim mstrRegNmLibFile2 As String = "LibFile2"
    Dim mstrRegNmLibDoc3 As String = "LibDoc3"
    Dim mstrRegNmLibFile3 As String = "LibFile3"
    Dim mstrLibDoc1 As String = ""
    Dim mstrLibFile1 As String = ""
    Dim mstrLibDoc2 As String = ""
    Dim mstrLibFile2 As String = ""
    Dim mstrLibDoc3 As String = ""
    Dim mstrLibFile3 As String = ""

    'Added 12/10/16
    Dim mstrRegNmSheets As String = "RSLSheets"
    Dim mstrSheets As String = ""

    Dim mstrRegNmVersions As String = "RSLVersions"
    Dim mstrVersions As String = ""

    Dim mstrRegNmReasons As String = "CreditReasons"
    Dim mstrReasons As String = ""

    'Load and save files.
    Public mblnItemFileUpdated As Boolean = False
    Public mblnUPCFileUpdated As Boolean = False
    Public mblnCustFileUpdated As Boolean = False
	Dim mobjItems As clsDEItems
	Dim mobjScans As clsCALRODORUpcs
	Dim mobjCusts As clsCALRODORCustomers

	'Send Log File
	Dim mstrSendLog As String = ""

	'Added 03/31/18. To allow reaching scan table from any class in the project.
	Dim mintLastOrderNumber As Integer = -1   'Verify order numbers are not backwards.
	Dim mintCustomerCBOIndex As Integer = -1

	''' <summary>
	''' Every default comes from the field initializers, which run before this body, so nothing
	''' needs to be set here.
	''' </summary>
	Public Sub New()

    End Sub
#Region " New Properties and methods"

#Region " Path and File Names."
    Public Property strCALRODORPath() As String
        Get
            Return mstrCALRODORPath
        End Get
        Set(ByVal Value As String)
            mstrCALRODORPath = Value
        End Set
    End Property
	Public Property strInstallPath() As String
		Get
			Return mstrInstallPath
		End Get
		Set(ByVal Value As String)
			mstrInstallPath = Value
		End Set
    End Property
    Public Property strLabelSheetPath() As String
        Get
            Return mstrLabelSheetPath
        End Get
        Set(ByVal Value As String)
            mstrLabelSheetPath = Value
        End Set
    End Property
    Public Property strLabelVersionsPath() As String
        Get
            Return mstrLabelVersionsPath
        End Get
        Set(ByVal Value As String)
            mstrLabelVersionsPath = Value
        End Set
    End Property
    Public Property strLabelAutoBatchesPath() As String
        Get
            Return mstrLabelAutoBatchesPath
        End Get
        Set(ByVal Value As String)
            mstrLabelAutoBatchesPath = Value
        End Set
    End Property
    Public Property strLabelAutoBatchesSavePath() As String
        Get
            Return mstrLabelAutoBatchesSavePath
        End Get
        Set(ByVal Value As String)
            mstrLabelAutoBatchesSavePath = Value
        End Set
    End Property
    Public Property strLibraryPath() As String
        Get
            Return mstrLibraryPath
        End Get
        Set(ByVal Value As String)
            mstrLibraryPath = Value
        End Set
    End Property
    Public Property strSettingsPath() As String
        Get
            Return mstrSettingsPath
        End Get
        Set(ByVal Value As String)
            mstrSettingsPath = Value
        End Set
    End Property
    Public Property strTempPath() As String
        Get
            Return mstrTempPath
        End Get
        Set(ByVal Value As String)
            mstrTempPath = Value
        End Set
    End Property
    Public Property strOrderSheetPath() As String
        Get
            Return mstrOrderSheetPath
        End Get
        Set(ByVal Value As String)
            mstrOrderSheetPath = Value
        End Set
    End Property
    Public Property strAudioPath() As String
        Get
            Return mstrAudioPath
        End Get
        Set(ByVal Value As String)
            mstrAudioPath = Value
        End Set
    End Property

#End Region

	'Updated 03/08/18
	Public ReadOnly Property strPathFileLoadText() As String
        Get
            Return mstrPathFileLoadText
        End Get
    End Property
    Public ReadOnly Property strPathFileLoadCSV() As String
        Get
            Return mstrPathFileLoadCSV
        End Get
    End Property
    Public ReadOnly Property strPathFileLoadOPL9728CSV() As String
        Get
            Return mstrPathFileLoadOPL9728CSV
        End Get
    End Property
    Public Property strPathFileLoadCS3070() As String
        Get
            Return mstrPathFileLoadCS3070
        End Get
        Set(ByVal Value As String)
            mstrPathFileLoadCS3070 = Value
        End Set
    End Property
	Public Property strLogoIconFile() As String
		Get
			Return mstrLogoIconFile
		End Get
		Set(ByVal Value As String)
			' Marks the icon for reload so the next read of ico picks up the new file instead of
			' the cached one.
			mblnLogoIconChanged = True
			mstrLogoIconFile = Value
		End Set
	End Property
	''' <summary>
	''' Cached Icon shared across reads of ico. It is replaced, not disposed, when a reload happens.
	''' </summary>
	Dim gico As System.Drawing.Icon
	Public ReadOnly Property ico() As System.Drawing.Icon
		Get
			'When blnLogoIconChanged = True the new icon is obtained.
			If File.Exists(mstrLogoIconFile) = False Then
				mstrLogoIconFile = System.AppDomain.CurrentDomain.BaseDirectory
                mstrLogoIconFile += "DE.ico"
			End If

			If File.Exists(mstrLogoIconFile) Then
				' After strLogoIconFile is set, the next read builds a new Icon from disk and
				' clears this flag, so later reads reuse that Icon.
				If mblnLogoIconChanged Then
					gico = Nothing
					gico = New System.Drawing.Icon(mstrLogoIconFile)
					mblnLogoIconChanged = False
				Else
					If gico Is Nothing Then gico = New System.Drawing.Icon(mstrLogoIconFile)
				End If
			Else
				' When neither the configured file nor the fallback exists, ico returns Nothing.
				' Callers must handle that.
				gico = Nothing
			End If
			Return gico
		End Get
	End Property
	Public Property strRedDot() As String
		Get
			Return mstrRedDot
		End Get
		Set(ByVal Value As String)
			mstrRedDot = Value
		End Set
	End Property
	Public Property strGreenDot() As String
		Get
			Return mstrGreenDot
		End Get
		Set(ByVal Value As String)
			mstrGreenDot = Value
		End Set
    End Property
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
    Public Property blnCancel() As Boolean
        Get
            Return mblnCancel
        End Get
        Set(ByVal Value As Boolean)
            mblnCancel = Value
        End Set
    End Property
	Public Property blnSuperAdmin() As Boolean
		Get
			Return mblnSuperAdmin
		End Get
		Set(ByVal Value As Boolean)
			mblnSuperAdmin = Value
		End Set
	End Property
	Public Property blnAdminMode() As Boolean
		Get
			Return mblnAdminMode
		End Get
		Set(ByVal Value As Boolean)
			mblnAdminMode = Value
		End Set
	End Property

#Region "Load and Save INI File"
	''' <summary>
	''' Loads each section in a fixed order and stops at the first loader that returns False.
	''' Sections loaded before the failure keep their new values and later ones keep their old
	''' values. The failing loader's mstrError is passed through the exception and ends up back in
	''' mstrError. mstrMessage stays empty on failure.
	''' </summary>
	Public Function LoadSettings() As Boolean
		Try
			mstrMessage = ""

			If Not LoadHostConnectSettings() Then Throw New Exception(mstrError)
			If Not LoadCollectionDeviceSettings() Then Throw New Exception(mstrError)
			If Not LoadModeSettings() Then Throw New Exception(mstrError)
            If Not LoadLibrarySettings() Then Throw New Exception(mstrError)
            If Not LoadSheetSettings() Then Throw New Exception(mstrError)
            If Not LoadVersionSettings() Then Throw New Exception(mstrError)
            If Not LoadDACordSettings() Then Throw New Exception(mstrError)

			mstrMessage = "Settings loaded."
			Return True

		Catch ex As Exception
			mstrError = ex.Message
			Return False
		End Try
	End Function
	''' <summary>
	''' Saves in the same order as LoadSettings and stops at the first failure. Sections already
	''' written are not rolled back. Sheets, Versions and Reasons are never written here, so they
	''' must be saved where they are edited.
	''' </summary>
	Public Function SaveSettings() As Boolean
		Try
			mstrMessage = ""

			If Not SaveHostConnectSettings() Then Throw New Exception(mstrError)
            If Not SaveCollectionDeviceSettings() Then Throw New Exception(mstrError)
            If Not SaveModeSettings() Then Throw New Exception(mstrError)
            If Not SaveLibrarySettings() Then Throw New Exception(mstrError)
            ' Sheets, Versions and Reasons are updated with their forms
            If Not SaveDACordSettings() Then Throw New Exception(mstrError)

			mstrMessage = "Settings saved."
			Return True

		Catch ex As Exception
			mstrError = ex.Message
			Return False
		End Try
	End Function
#End Region

    'Added 02/17/2018
	Public ReadOnly Property strItemPathFile() As String
        Get
			' Built on every read from the current properties, so it follows changes to the import
			' folder, name or extension. With the defaults it gives
			' "C:\CALRODOR\FilesToImport\ITEMS.DAT". The extension must include its leading dot.
			Return strLocalImportPath & "\" & strImportItemFile & strImportItemFileExt
        End Get
    End Property
    Public ReadOnly Property strCustomerPathFile() As String
		Get
            Return strLocalImportPath & "\" & strImportCustFile & strImportCustFileExt
        End Get
    End Property
    Public ReadOnly Property strUPCPathFile() As String
        Get
            Return strLocalImportPath & "\" & strImportUPCFile & strImportUPCFileExt
        End Get
    End Property
    Public ReadOnly Property strTestPathFile() As String
        Get
            Return strLocalExportPath & "\" & mstrTestFile
        End Get
    End Property
    Public ReadOnly Property strTestFile() As String
        Get
            Return mstrTestFile
        End Get
	End Property

    'Version 1 flag values
    Public Property blnNewVersion() As Boolean
        Get
            Return mblnNewVersion
        End Get
        Set(ByVal Value As Boolean)
            mblnNewVersion = Value
        End Set
    End Property
    Public Property blnWriteToLog() As Boolean
        Get
            Return mblnWriteToLog
        End Get
        Set(ByVal Value As Boolean)
            mblnWriteToLog = Value
        End Set
    End Property
	Public Property blnTestCnnOnStart() As Boolean
		Get
			Return mblnTestCnnOnStart
		End Get
		Set(ByVal Value As Boolean)
			mblnTestCnnOnStart = Value
		End Set
    End Property

    'FTP
    Public Property strHostFTPSite() As String
        Get
            Return mstrHostFTPSite
        End Get
        Set(ByVal Value As String)
            mstrHostFTPSite = Value
        End Set
    End Property
    Public Property strHostFTPPort() As String
        Get
            Return mstrHostFTPPort
        End Get
        Set(ByVal Value As String)
            mstrHostFTPPort = Value
        End Set
    End Property
    Public Property strHostCnnTimeout() As String
        Get
            'Must be a value
            If mstrHostCnnTimeout.Trim.Length = 0 Then mstrHostCnnTimeout = "10000"
            Return mstrHostCnnTimeout
        End Get
        Set(ByVal Value As String)
            mstrHostCnnTimeout = Value
        End Set
    End Property
    Public Property strHostCALRODORFolder() As String
        Get
            Return mstrHostCALRODORFolder
        End Get
        Set(ByVal Value As String)
            mstrHostCALRODORFolder = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only. Only the base folder can be changed; the "/IN", "/OUT" and "/Devices" parts are
    ''' fixed.
    ''' </summary>
    Public ReadOnly Property strHostCALRODORFolderIn() As String
        Get
            ' The sub folder is appended to whatever base is set at the time of reading. With the
            ' defaults this gives "/QDLS/CALRODORExp/IN". A base ending in "/" would produce a doubled
            ' slash.
            Return mstrHostCALRODORFolder & mstrHostCALRODORFolderIn
        End Get
    End Property
    Public ReadOnly Property strHostCALRODORFolderOut() As String
        Get
            Return mstrHostCALRODORFolder & mstrHostCALRODORFolderOut
        End Get
    End Property
    Public ReadOnly Property strHostCALRODORFolderDevices() As String
        Get
            Return mstrHostCALRODORFolder & mstrHostCALRODORFolderDevices
        End Get
    End Property
    Public Property blnHostUsePassive() As Boolean
        Get
            Return mblnHostUsePassive
        End Get
        Set(ByVal Value As Boolean)
            mblnHostUsePassive = Value
        End Set
    End Property
    Public Property blnHostUseBinary() As Boolean
        Get
            Return mblnHostUseBinary
        End Get
        Set(ByVal Value As Boolean)
            mblnHostUseBinary = Value
        End Set
    End Property
    Public Property blnHostKeepAlive() As Boolean
        Get
            Return mblnHostKeepAlive
        End Get
        Set(ByVal Value As Boolean)
            mblnHostKeepAlive = Value
        End Set
    End Property
    Public Property blnHostEnableSSL() As Boolean
        Get
            Return mblnHostEnableSSL
        End Get
        Set(ByVal Value As Boolean)
            mblnHostEnableSSL = Value
        End Set
    End Property
    Public Property strHostUsername() As String
        Get
            Return mstrHostUsername
        End Get
        Set(ByVal Value As String)
            mstrHostUsername = Value
        End Set
    End Property
    Public Property strHostPassword() As String
        Get
            Return mstrHostPassword
        End Get
        Set(ByVal Value As String)
            mstrHostPassword = Value
        End Set
    End Property
    'Added 12/10/15
    Public Property strAppName() As String
        Get
            Return mstrAppName
        End Get
        Set(ByVal Value As String)
            mstrAppName = Value
        End Set
    End Property
    Public Property strLocalExportPath() As String
        Get
            Return mstrLocalExportPath
        End Get
        Set(ByVal Value As String)
            mstrLocalExportPath = Value
        End Set
    End Property
    Public Property strLocalImportPath() As String
        Get
            Return mstrLocalImportPath
        End Get
        Set(ByVal Value As String)
            mstrLocalImportPath = Value
        End Set
    End Property
    Public Property strLocalSavePath() As String
        Get
            Return mstrLocalSavePath
        End Get
        Set(ByVal Value As String)
            mstrLocalSavePath = Value
        End Set
    End Property
    Public Property strLocalTempPath() As String
        Get
            Return mstrLocalTempPath
        End Get
        Set(ByVal Value As String)
            mstrLocalTempPath = Value
        End Set
    End Property
    Public Property strImportItemFile() As String
        Get
            Return mstrImportItemFile
        End Get
        Set(ByVal Value As String)
            mstrImportItemFile = Value
        End Set
    End Property
    Public Property strImportItemFileExt() As String
        Get
            Return mstrImportItemFileExt
        End Get
        Set(ByVal Value As String)
            mstrImportItemFileExt = Value
        End Set
    End Property
    Public Property strImportCustFile() As String
        Get
            Return mstrImportCustFile
        End Get
        Set(ByVal Value As String)
            mstrImportCustFile = Value
        End Set
    End Property
    Public Property strImportCustFileExt() As String
        Get
            Return mstrImportCustFileExt
        End Get
        Set(ByVal Value As String)
            mstrImportCustFileExt = Value
        End Set
    End Property
    Public Property strImportUPCFile() As String
        Get
            Return mstrImportUPCFile
        End Get
        Set(ByVal Value As String)
            mstrImportUPCFile = Value
        End Set
    End Property
    Public Property strImportUPCFileExt() As String
        Get
            Return mstrImportUPCFileExt
        End Get
        Set(ByVal Value As String)
            mstrImportUPCFileExt = Value
        End Set
    End Property
    Public ReadOnly Property strDistributorName() As String
        Get
            Return mstrDistributorName
        End Get
    End Property

    'Coomunication Method INI and CBO. UPLOAD ONLY
    'Added 01/06/16
    Public Property intUploadMethodIndex() As Integer
        Get
            Return mintUploadMethodIndex
        End Get
        Set(ByVal Value As Integer)
            mintUploadMethodIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' This is the class default property, so obj(2) returns "Use Method 3-DOS". The text number is
    ''' always one more than the index. An index outside 0 to 4 gives "Method Undefined".
    ''' </summary>
    Default Public ReadOnly Property strUploadMethod(ByVal pint As Integer) As String
        Get
            Select Case pint
                Case 0
                    mstrUploadMethod = "Use Method 1- FTPWebRequest"
                Case 1
                    mstrUploadMethod = "Use Method 2- WebClient"
                Case 2
                    mstrUploadMethod = "Use Method 3-DOS"
                Case 3
                    mstrUploadMethod = "Use Method 4-FTP Control"
                Case 4
                    mstrUploadMethod = "Use Method 5-FTP2 Control"
                Case Else
                    mstrUploadMethod = "Method Undefined"
            End Select

            Return mstrUploadMethod
        End Get
    End Property
    Public Function LoadUploadMethodCBO(ByRef pcbo As ComboBox) As Boolean
        Dim lint As Integer
        Try
            mstrMessage = ""

            ' Clearing first lets the combo be reloaded without duplicating entries. If pcbo is
            ' Nothing, the exception is caught and the function returns False with mstrError set.
            pcbo.Items.Clear()
            ' The loop bounds must match the cases in strUploadMethod, so combo position equals
            ' mintUploadMethodIndex. The default index 3 selects "Use Method 4-FTP Control". A new
            ' method needs both a new case and a higher upper bound.
            For lint = 0 To 4
                pcbo.Items.Add(strUploadMethod(lint))
            Next

            mstrMessage = "CBO loaded."
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Property intDownloadMethodIndex() As Integer
        Get
            Return mintDownloadMethodIndex
        End Get
        Set(ByVal Value As Integer)
            mintDownloadMethodIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Index 0 maps to "Method 1", and anything outside 0 to 6 gives "Use Method Undefined". The
    ''' download labels do not use the same numbering as the upload labels.
    ''' </summary>
    Public ReadOnly Property strDownloadMethod(ByVal pint As Integer) As String
        Get
            Select Case pint
                Case 0
                    mstrDownloadMethod = "Use Method 1-Net Combo"
                Case 1
                    mstrDownloadMethod = "Use Method 2-MyC Combo"
                Case 2
                    mstrDownloadMethod = "Use Method 3-MyC"
                Case 3
                    mstrDownloadMethod = "Use Method 4-Net"
                Case 4
                    mstrDownloadMethod = "Use Method 5-Dos"
                Case 5
                    mstrDownloadMethod = "Use Method 6-FTP Control"
                Case 6
                    mstrDownloadMethod = "Use Method 7-FTP2 Control"
                Case Else
                    mstrDownloadMethod = "Use Method Undefined"
            End Select

            Return mstrDownloadMethod
        End Get
    End Property
    Public Function LoadDownloadMethodCBO(ByRef pcbo As ComboBox) As Boolean
        Dim lint As Integer
        Try
            mstrMessage = ""

            pcbo.Items.Clear()
            ' The bounds must match the cases in strDownloadMethod, so combo position equals
            ' mintDownloadMethodIndex. The default index 5 selects "Use Method 6-FTP Control".
            For lint = 0 To 6
                pcbo.Items.Add(strDownloadMethod(lint))
            Next

            mstrMessage = "CBO loaded."
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


#End Region

	'Send Log File
    Dim mstrOrderRoute As String = ""
	Dim mstrOrderMessage As String = ""
	Dim gstrHKEY = "HKEY_CURRENT_USER\SOFTWARE\SELTAVO\CALRODORExpress\"

End Class
