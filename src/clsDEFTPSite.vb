''' <summary>
''' Wraps one Chilkat Ftp2 client to verify a reseller account and then manage files on that
''' reseller's own FTP host. IsAuthHost or IsAuthHostNoFTP must run first: each validates the
''' seven-character user and the password, then fills the company, license and expiration fields,
''' including mstrCALRODORHost. IsAuthHost gets those values by downloading and parsing DEVICES.DAT
''' from the authorization site, while IsAuthHostNoFTP takes them from built-in per-account values.
''' Every later public method (listing, deleting or uploading user, order and INI files) follows one
''' sequence: clear the status strings, unlock the component, connect to mstrCALRODORHost with the
''' fixed site login, run one private worker in a remote folder, then disconnect. The first failing
''' step throws, the catch stores its text in strError and the method returns False, while
''' strMessage keeps the accumulated progress log and strMessageDetail the client's latest
''' LastErrorText.
''' </summary>
Public Class clsDEFTPSite

    ''' <summary>
    ''' Group codes written into the Group column of the table built by InternalLoadCustomINIFile; a
    ''' section header's first two characters select one, and zero means no header has been seen
    ''' yet, so data lines are skipped.
    ''' </summary>
    Enum genuINIGroup
        inteINIInvalid = 0
        inteINIHost = 1
        inteINIDevice = 2
        inteINIMode = 3
        inteINILibrary = 4
        inteINISheets = 5
        inteINIVersions = 6
    End Enum

#Region "Class Variables"

    Private mstrFTPMethod As String = "SELTAVO's FTP2 Control"
    ''' <summary>
    ''' Unlock code passed to Chilkat's UnlockComponent at the start of every authorization and site
    ''' operation; if it is refused, the operation stops before any connection is made.
    ''' </summary>
    Private mstrFTPLicense As String = "<CHILKAT_UNLOCK_CODE>"
    ''' <summary>
    ''' Single FTP client shared by every method; ConnectToAuthSite or ConnectToHostSite rewrites
    ''' its host, login, port and security settings before each Connect, and its LastErrorText feeds
    ''' strMessageDetail.
    ''' </summary>
    Private mftp As New Chilkat.Ftp2

    ''' <summary>
    ''' Local folder where LoadCustomINIFile saves a downloaded INI file before parsing it; exposed
    ''' read-only through strPath.
    ''' </summary>
    Private mstrPath As String = "C:\CALRODOR"
    Private mstrOutput As String = ""
    ''' <summary>
    ''' These three status strings are reset at the start of each public method: mstrError receives
    ''' the failing step's message, mstrMessage the step-by-step log, and mstrMessageDetail usually
    ''' the most recent Chilkat LastErrorText.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrMessageDetail As String = ""

    '==FTP Authorization settings
    Private mstrAuthSite As String = "ftp://dacexpress.example"
    ''' <summary>
    ''' Assigned by IsAuthHost and IsAuthHostNoFTP only after ValidateAuthUser and ValidateAuthPass
    ''' accept the input; ConnectToAuthSite logs in with these fields rather than with the method
    ''' parameters.
    ''' </summary>
    Private mstrAuthUser As String = ""
    Private mstrAuthPass As String = ""
    ''' <summary>
    ''' Read by ConnectToHostSite only; the authorization connection takes its passive flag from
    ''' objSettings instead.
    ''' </summary>
    Private mblnPassive As Boolean = False
    ''' <summary>
    ''' Kept as text; Val("0") is zero, which both connect methods treat as automatic port selection
    ''' (990 with SSL, 21 without), while any other number is used as the port directly.
    ''' </summary>
    Private mstrPort As String = "0"
    Private mblnEnableSSL As Boolean = False
    ''' <summary>
    ''' Milliseconds as text; the connect methods divide by 1000, so "10000" becomes a
    ''' ConnectTimeout of 10 seconds.
    ''' </summary>
    Private mstrCnnTimeout As String = "10000"

    '==FTP Host settings
    Private mstrCompany As String = ""
    Private mintCompany As Integer = 0
    ''' <summary>
    ''' Coded strings as read from the settings; the numeric forms derived from the distribution,
    ''' process, statement and expiration codes build the host address, and the install and upgrade
    ''' codes build mdteExpiredConfirm.
    ''' </summary>
    Private mstrAuthorization As String = ""
    Private mstrLicenseKey As String = ""
    Private mstrDistributionCode As String = ""
    Private mstrProcessCode As String = ""
    Private mstrStatementCode As String = ""
    Private mstrExpirationCode As String = ""
    Private mstrInstallCode As String = ""
    Private mstrUpgradeCode As String = ""
    Private mstrExpirationDate As String = ""
    ''' <summary>
    ''' All three dates start at dteNull and are replaced only when an authorization gets far enough
    ''' to load settings.
    ''' </summary>
    Private mdteExpired As Date = dteNull
    Private mdteExpiredConfirm As Date = dteNull
    Private mstrLPExpirationDate As String = ""
    Private mdteLPExpired As Date = dteNull
    Private mstrLicApp As String = ""       '==Apple Devices
    Private mstrLicWin As String = ""       '==Windows Devices

    '==FTP Site settings
    Private mstrCALRODORHost As String = "0.0.0.0"
    ''' <summary>
    ''' Fixed login for the reseller host, shared by every site operation regardless of which
    ''' account was authorized.
    ''' </summary>
    Private mstrCALRODORUser As String = "DACEXP"
    Private mstrCALRODORPass As String = "<FTP_PASSWORD>"

#End Region

#Region "Properties"
    ''' <summary>
    ''' Folder used as the local download target for custom INI files.
    ''' </summary>
    Public ReadOnly Property strPath() As String
        Get
            strPath = mstrPath
        End Get
    End Property

    ''' <summary>
    ''' Message of the failed step from the last public call; empty after a successful call because
    ''' each call clears it first.
    ''' </summary>
    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    ''' <summary>
    ''' Progress log built up line by line during one public call, each line ending in vbCrLf.
    ''' </summary>
    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' Usually the LastErrorText copied after the most recent step, so it is replaced rather than
    ''' accumulated by the public methods.
    ''' </summary>
    Public Property strMessageDetail() As String
        Get
            strMessageDetail = mstrMessageDetail
        End Get
        Set(ByVal Value As String)
            mstrMessageDetail = Value
        End Set
    End Property

    Public ReadOnly Property strCompany() As String
        Get
            strCompany = mstrCompany
        End Get
    End Property

    ''' <summary>
    ''' Numeric form of the company code produced by ConvertToNumber.
    ''' </summary>
    Public ReadOnly Property intCompany() As Integer
        Get
            intCompany = mintCompany
        End Get
    End Property

    Public ReadOnly Property strAuthorization() As String
        Get
            strAuthorization = mstrAuthorization
        End Get
    End Property

    Public ReadOnly Property strLicenseKey() As String
        Get
            strLicenseKey = mstrLicenseKey
        End Get
    End Property

    Public ReadOnly Property strExpirationDate() As String
        Get
            strExpirationDate = mstrExpirationDate
        End Get
    End Property

    ''' <summary>
    ''' Set from the ExpirationDate value through FormatCALRODORDateToDate; stays dteNull until an
    ''' authorization loads it.
    ''' </summary>
    Public ReadOnly Property dteExpired() As Date
        Get
            dteExpired = mdteExpired
        End Get
    End Property

    ''' <summary>
    ''' Built from the current year and the install and upgrade codes, not read directly from any
    ''' setting.
    ''' </summary>
    Public ReadOnly Property dteExpiredConfirm() As Date
        Get
            dteExpiredConfirm = mdteExpiredConfirm
        End Get
    End Property

    Public ReadOnly Property strLPExpirationDate() As String
        Get
            strLPExpirationDate = mstrLPExpirationDate
        End Get
    End Property

    ''' <summary>
    ''' Only the file-based authorization sets this, from the LabelPrinting entry; IsAuthHostNoFTP
    ''' leaves it at its previous value.
    ''' </summary>
    Public ReadOnly Property dteLPExpired() As Date
        Get
            dteLPExpired = mdteLPExpired
        End Get
    End Property

    ''' <summary>
    ''' Text flag taken from the AppleLicense entry or the built-in account values.
    ''' </summary>
    Public ReadOnly Property strLicApp() As String
        Get
            strLicApp = mstrLicApp
        End Get
    End Property

    ''' <summary>
    ''' Text flag taken from the WindowsLicense entry or the built-in account values.
    ''' </summary>
    Public ReadOnly Property strLicWin() As String
        Get
            strLicWin = mstrLicWin
        End Get
    End Property
#End Region

#Region "FTP Authorization Host Settings"
    ''' <summary>
    ''' Runs the full online authorization: validate input, unlock, connect to the authorization
    ''' site as "8" plus the user, download and parse DEVICES.DAT, then disconnect. Each step
    ''' appends a result line to mstrMessage, and the first failure throws so the catch stores its
    ''' text in mstrError and returns False. On success the settings fields, including the reseller
    ''' host address, are ready for the site operations.
    ''' </summary>
    Public Function IsAuthHost(ByVal pstrUser As String, ByVal pstrPass As String) As Boolean
        Try
            '==Verify an Authorized Reseller
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            Dim strError As String = ""
            ' The validators report a rejection through the ByRef text, which becomes the thrown
            ' message, so strError shows why the input was refused.
            If Not ValidateAuthUser(pstrUser, strError) Then Throw New Exception(strError)
            ' Stored only after validation, because ConnectToAuthSite reads these fields rather
            ' than the parameters.
            mstrAuthUser = pstrUser

            If Not ValidateAuthPass(pstrPass, strError) Then Throw New Exception(strError)
            mstrAuthPass = pstrPass

            ' Recreates the client if it has been released, so the Chilkat calls below always have
            ' an object.
            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            ' Chilkat needs the unlock before Connect; a refused code stops here before any
            ' network traffic.
            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                ' LastErrorText explains why the unlock code was refused.
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            ' The connection progress lines written by ConnectToAuthSite appear in the log before
            ' the result line appended here.
            If ConnectToAuthSite() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText

            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            ' Runs in the login directory of the authorization site, since nothing changes the
            ' remote folder before the download.
            If CheckSettingsFile() Then
                mstrMessage &= "Settings Validated." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to validate." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            ' A disconnect failure still makes the whole call return False, even though the
            ' settings fields were already loaded.
            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            '==Success
            IsAuthHost = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Offline variant of IsAuthHost: after the same input checks, the user and password are
    ''' matched against five built-in accounts and CheckSettingsFileNoFTP fills the settings from
    ''' constants, so no unlock, connect or download takes place.
    ''' </summary>
    Public Function IsAuthHostNoFTP(ByVal pstrUser As String, ByVal pstrPass As String) As Boolean
        Try
            '==Verify an Authorized Reseller
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            Dim strError As String = ""
            If Not ValidateAuthUser(pstrUser, strError) Then Throw New Exception(strError)
            mstrAuthUser = pstrUser

            If Not ValidateAuthPass(pstrPass, strError) Then Throw New Exception(strError)
            mstrAuthPass = pstrPass

            '==Process the Host/Server
            Select Case mstrAuthUser
                ' Each known account must match its own password exactly; a wrong password gives
                ' the longer message, and an unknown user number the shorter one from Case Else.
                Case "8886024"
                    If mstrAuthPass <> "<ACCOUNT_PASSWORD_1>" Then
                        Throw New Exception("Not a valid account, check your authorization information and try again.")
                    End If
                Case "8888033"
                    If mstrAuthPass <> "<ACCOUNT_PASSWORD_2>" Then
                        Throw New Exception("Not a valid account, check your authorization information and try again.")
                    End If
                Case "8884433"
                    If mstrAuthPass <> "<ACCOUNT_PASSWORD_3>" Then
                        Throw New Exception("Not a valid account, check your authorization information and try again.")
                    End If
                Case "8882313"
                    If mstrAuthPass <> "<ACCOUNT_PASSWORD_4>" Then
                        Throw New Exception("Not a valid account, check your authorization information and try again.")
                    End If
                Case "8889011"
                    If mstrAuthPass <> "<ACCOUNT_PASSWORD_5>" Then
                        Throw New Exception("Not a valid account, check your authorization information and try again.")
                    End If
                Case Else
                    Throw New Exception("Not a valid account.")
            End Select

            ' The user was already checked above, so the Case Else in CheckSettingsFileNoFTP is
            ' reached only if the two account lists stop matching.
            If CheckSettingsFileNoFTP() Then
                mstrMessage &= "Settings Validated." & vbCrLf
                ' No FTP call happens on this path, so LastErrorText holds whatever the client
                ' recorded during an earlier call.
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to validate." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            '==Success
            IsAuthHostNoFTP = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Requires a non-blank user of exactly seven characters after trimming; "1234567" passes while
    ''' "123456" fails with "Invalid user length." The caller stores the untrimmed argument. A
    ''' Nothing argument makes Trim throw, which the catch reports through pstrError like any other
    ''' rejection.
    ''' </summary>
    Private Function ValidateAuthUser(ByVal pstr As String, ByRef pstrError As String) As Boolean
        'Exceptions captured by calling procedure.
        Try
            pstrError = ""
            If pstr.Trim.Length = 0 Then Throw New Exception("User cannot be blank.")
            If pstr.Trim.Length <> 7 Then Throw New Exception("Invalid user length.")

            '==Success
            ValidateAuthUser = True
        Catch ex As Exception
            pstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rejects only blank or whitespace-only passwords; any other text is accepted here and checked
    ''' later by the server or the built-in account list.
    ''' </summary>
    Private Function ValidateAuthPass(ByVal pstr As String, ByRef pstrError As String) As Boolean
        'Exceptions captured by calling procedure.
        Try
            pstrError = ""
            If pstr.Trim.Length = 0 Then Throw New Exception("Password cannot be blank.")

            '==Success
            ValidateAuthPass = True
        Catch ex As Exception
            pstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns Chilkat's unlock result; an exception becomes False with its message in mstrError.
    ''' </summary>
    Private Function UnlockComponent() As Boolean
        Try
            UnlockComponent = mftp.UnlockComponent(mstrFTPLicense)
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Configures the shared client for the authorization site and connects. The login name is "8"
    ''' followed by the seven-character user, so "1234567" logs in as "81234567". Passive mode comes
    ''' from the shared objSettings object, while port, SSL and timeout come from this class's
    ''' fields, and each choice is appended to mstrMessage so the log shows the settings used.
    ''' </summary>
    Private Function ConnectToAuthSite() As Boolean

        Try

            mftp.Hostname = mstrAuthSite
            mftp.Username = "8" & mstrAuthUser
            mftp.Password = mstrAuthPass

            '==Set the port.  Default for FTP = 21, For SSL = 990
            '==Change the Device port number to a number
            '==only set the Automatic Port settings if settings equal zero, if a value is detected use it
            mstrMessage &= "...attempting to connect to: " & mftp.Hostname & " as " & mftp.Username & vbCrLf

            ' Passive settings here come from objSettings.blnHostUsePassive, unlike
            ' ConnectToHostSite, which uses mblnPassive.
            If objSettings.blnHostUsePassive = True Then
                mstrMessage &= "...passive mode is on " & vbCrLf
                mftp.Passive = True
                mftp.PassiveUseHostAddr = True
            Else
                mstrMessage &= "...passive mode is off " & vbCrLf
                mftp.Passive = False
                mftp.PassiveUseHostAddr = False
            End If

            '==Maintain a very reliable and robust session log
            mftp.KeepSessionLog = True

            '==Set Default port Values, if enabled
            If CDbl(Val(mstrPort)) = 0 Then     '==zero=Automatic
                '==Set the turn on/off by ports
                If mblnEnableSSL Then
                    '==SSL Explicit(990), SSL Implicit(990), FTP(21), SFTP(22)
                    mftp.Port = 990
                Else
                    '==FTP is same as SSL Explicit, but without encryption (both are backward compatible)
                    mftp.Port = 21
                End If
            Else
                '==make sure to set port value- from manual settings
                mftp.Port = CInt(mstrPort)
            End If
            ' By this point the port is 990 or 21 when mstrPort is zero, depending on SSL, or CInt
            ' of the text otherwise; with the defaults "0" and SSL off the log shows 21.
            mstrMessage &= "...on port: " & mftp.Port & vbCrLf

            '==Set the connection timeout
            Try
                ' Val("10000") / 1000 gives 10, so the timeout is set in seconds; non-numeric text
                ' gives 0, and a conversion error is ignored, leaving the client's previous
                ' timeout.
                mftp.ConnectTimeout = CInt(Val(mstrCnnTimeout) / 1000)
            Catch ex As Exception
                'do nothing
            End Try

            ' With SSL on, explicit AUTH TLS is turned off and implicit SSL on, matching the 990
            ' port chosen above; with SSL off neither Ssl nor AuthTls is assigned here, so the
            ' client keeps their current values.
            If mblnEnableSSL Then
                mftp.AuthTls = False
                mstrMessage &= "...Auth TLS is " & mftp.AuthTls & vbCrLf

                mftp.Ssl = True
                mstrMessage &= "...Implicit SSL is " & mftp.Ssl & vbCrLf
            Else
                mstrMessage &= "...Auth TLS is off " & vbCrLf
                mstrMessage &= "...Implicit SSL is off" & vbCrLf
                mstrMessage &= "...using Standard FTP " & vbCrLf
            End If

            ' A False from Connect leaves the reason in LastErrorText, which IsAuthHost copies
            ' into strMessageDetail.
            If mftp.Connect() Then
                ConnectToAuthSite = True
            Else
                ConnectToAuthSite = False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Downloads DEVICES.DAT from the authorization site's current directory to C:\DEVICES.DAT,
    ''' parses it with LoadSettingsFromFile and deletes the local copy whether parsing succeeded or
    ''' not. A failed download returns False with the Chilkat error appended to mstrMessage; a
    ''' failed delete is only logged and does not fail the check.
    ''' </summary>
    Private Function CheckSettingsFile() As Boolean
        'Exceptions captured by calling procedure
        Try
            Dim blnReturn As Boolean = True
            Dim strFilename As String = "DEVICES.DAT"
            Dim strPathFile As String = "C:\DEVICES.DAT"

            ' GetFile takes the remote name first and the local path second.
            blnReturn = mftp.GetFile(strFilename, strPathFile)
            If Not blnReturn Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnReturn
            End If

            ' A False here means the file could not be opened or read at all; a malformed line
            ' inside the file does not cause it.
            blnReturn = LoadSettingsFromFile(strPathFile)
            If Not blnReturn Then
                mstrMessage &= "Could not load settings." & vbCrLf
                Try
                    IO.File.Delete(strPathFile)
                Catch ex As Exception
                    mstrMessage &= "Could not delete file." & vbCrLf
                End Try
                Return blnReturn
            End If

            ' The local copy is removed after a successful load so the settings file does not stay
            ' on disk; a locked or missing file is only noted in the log.
            Try
                IO.File.Delete(strPathFile)
            Catch ex As Exception
                mstrMessage &= "Could not delete file." & vbCrLf
            End Try

            '==Success
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the same settings fields as LoadSettingsFromFile from built-in per-account values
    ''' chosen by mstrAuthUser. The host address and license values are assigned directly, while
    ''' mintCompany, the install and upgrade day values and both dates still go through
    ''' ConvertToNumber and FormatCALRODORDateToDate. mstrLPExpirationDate and mdteLPExpired are not
    ''' set on this path.
    ''' </summary>
    Private Function CheckSettingsFileNoFTP() As Boolean
        'Exceptions captured by calling procedure
        Try

            ' Defaults that apply only if a case does not overwrite them; every listed account
            ' assigns both before they are used.
            Dim strInstallDayValue As String = "06"
            Dim strUpgradeDayValue As String = "01"

            ' Each case follows the same order: the install and upgrade values must be computed
            ' before mdteExpiredConfirm is built from them.
            Select Case mstrAuthUser
                Case "8886024"
                    mstrCompany = "Obneto"
                    mintCompany = ConvertToNumber(mstrCompany)
                    mstrAuthorization = "864566321"
                    mstrDistributionCode = "1FD"
                    mstrProcessCode = "2JKR"
                    mstrStatementCode = "3XY"
                    mstrExpirationCode = "1HI"
                    mstrInstallCode = "1AB"
                    strInstallDayValue = ConvertToNumber(mstrInstallCode).ToString
                    mstrUpgradeCode = "2KJ"
                    ' The Integer result is converted implicitly to text so it can be padded when
                    ' the date string is built.
                    strUpgradeDayValue = ConvertToNumber(mstrUpgradeCode)
                    Dim intExpireYear As Integer = Year(Today) - 2000
                    ' The date text is "1", then the year minus 2000, then the install and upgrade
                    ' values each padded to two digits; an install value of 5 and an upgrade value
                    ' of 12 contribute "05" and "12".
                    mdteExpiredConfirm = FormatCALRODORDateToDate("1" & intExpireYear.ToString & strInstallDayValue.PadLeft(2, "0"c) & strUpgradeDayValue.PadLeft(2, "0"c))
                    mstrExpirationDate = "1131221"
                    mdteExpired = FormatCALRODORDateToDate(mstrExpirationDate)

                    mstrCALRODORHost = "203.0.113.10"
                    mstrLicWin = "1"
                    mstrLicApp = "0"
                    mstrLicenseKey = "<LP_LICENSE_KEY_1>"

                Case "8888033"
                    mstrCompany = "JALRANIA"
                    mintCompany = ConvertToNumber(mstrCompany)
                    mstrAuthorization = "955"
                    mstrDistributionCode = "1GE"
                    mstrProcessCode = "2LL"
                    mstrStatementCode = "2JKR"
                    mstrExpirationCode = "3SOU"
                    mstrInstallCode = "1AB"
                    strInstallDayValue = ConvertToNumber(mstrInstallCode).ToString
                    mstrUpgradeCode = "2LJ"
                    strUpgradeDayValue = ConvertToNumber(mstrUpgradeCode)
                    Dim intExpireYear As Integer = Year(Today) - 2000
                    mdteExpiredConfirm = FormatCALRODORDateToDate("1" & intExpireYear.ToString & strInstallDayValue.PadLeft(2, "0"c) & strUpgradeDayValue.PadLeft(2, "0"c))
                    mstrExpirationDate = "1131231"
                    mdteExpired = FormatCALRODORDateToDate(mstrExpirationDate)

                    mstrCALRODORHost = "203.0.113.11"
                    mstrLicWin = "1"
                    mstrLicApp = "0"
                    mstrLicenseKey = "<LP_LICENSE_KEY_2>"

                Case "8882313"
                    mstrCompany = "JALREREN"
                    mintCompany = ConvertToNumber(mstrCompany)
                    mstrAuthorization = "47591"
                    mstrDistributionCode = "1FH"
                    mstrProcessCode = "2JOR"
                    mstrStatementCode = "2KMO"
                    mstrExpirationCode = "1GI"
                    mstrInstallCode = "1AB"
                    strInstallDayValue = ConvertToNumber(mstrInstallCode).ToString
                    mstrUpgradeCode = "2LJ"
                    strUpgradeDayValue = ConvertToNumber(mstrUpgradeCode)
                    Dim intExpireYear As Integer = Year(Today) - 2000
                    mdteExpiredConfirm = FormatCALRODORDateToDate("1" & intExpireYear.ToString & strInstallDayValue.PadLeft(2, "0"c) & strUpgradeDayValue.PadLeft(2, "0"c))
                    mstrExpirationDate = "1131231"
                    mdteExpired = FormatCALRODORDateToDate(mstrExpirationDate)

                    mstrCALRODORHost = "203.0.113.12"
                    mstrLicWin = "1"
                    mstrLicApp = "0"
                    mstrLicenseKey = "<LP_LICENSE_KEY_3>"

                Case "8884433"
                    mstrCompany = "ALMERA"
                    mintCompany = ConvertToNumber(mstrCompany)
                    mstrAuthorization = "41541"
                    mstrDistributionCode = "1FE"
                    mstrProcessCode = "2KJR"
                    mstrStatementCode = "2JPK"
                    mstrExpirationCode = "1HD"
                    mstrInstallCode = "1AB"
                    strInstallDayValue = ConvertToNumber(mstrInstallCode).ToString
                    mstrUpgradeCode = "2LJ"
                    strUpgradeDayValue = ConvertToNumber(mstrUpgradeCode)
                    Dim intExpireYear As Integer = Year(Today) - 2000
                    mdteExpiredConfirm = FormatCALRODORDateToDate("1" & intExpireYear.ToString & strInstallDayValue.PadLeft(2, "0"c) & strUpgradeDayValue.PadLeft(2, "0"c))
                    mstrExpirationDate = "1131231"
                    mdteExpired = FormatCALRODORDateToDate(mstrExpirationDate)

                    mstrCALRODORHost = "203.0.113.13"
                    mstrLicWin = "1"
                    mstrLicApp = "0"
                    mstrLicenseKey = "<LP_LICENSE_KEY_4>"

                Case "8889011"
                    mstrCompany = "CDRTN"
                    mintCompany = ConvertToNumber(mstrCompany)
                    mstrAuthorization = "34925"
                    mstrDistributionCode = "1GD"
                    mstrProcessCode = "2RL"
                    mstrStatementCode = "3SVT"
                    mstrExpirationCode = "1BH"
                    mstrInstallCode = "1AB"
                    strInstallDayValue = ConvertToNumber(mstrInstallCode).ToString
                    mstrUpgradeCode = "2LJ"
                    strUpgradeDayValue = ConvertToNumber(mstrUpgradeCode)
                    Dim intExpireYear As Integer = Year(Today) - 2000
                    mdteExpiredConfirm = FormatCALRODORDateToDate("1" & intExpireYear.ToString & strInstallDayValue.PadLeft(2, "0"c) & strUpgradeDayValue.PadLeft(2, "0"c))
                    mstrExpirationDate = "1131231"
                    mdteExpired = FormatCALRODORDateToDate(mstrExpirationDate)

                    mstrCALRODORHost = "203.0.113.14"
                    mstrLicWin = "1"
                    mstrLicApp = "0"
                    mstrLicenseKey = "<LP_LICENSE_KEY_5>"

                ' Unknown users fail here with "could not connect."; IsAuthHostNoFTP rejects them
                ' earlier, so this is reached only if the two account lists differ.
                Case Else
                    Throw New Exception("could not connect.")
            End Select

            '==Success
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Parses a colon-separated settings file line by line into the class fields. The text before
    ''' the first colon is the key and the text between the first and second colons the value,
    ''' untrimmed, so "Company:X:Y" stores "X". Lines under two characters are skipped, unknown keys
    ''' are ignored, and fields whose keys are absent keep whatever they held before.
    ''' </summary>
    Private Function LoadSettingsFromFile(ByVal pstrPathFile As String) As Boolean
        'exceptions captured by calling procedure
        Try
            Dim srAppFile As IO.StreamReader
            Dim strLine As String = ""
            Dim intDistributionCode As Integer = 0
            Dim intProcessCode As Integer = 0
            Dim intStatementCode As Integer = 0
            Dim intExpirationCode As Integer = 0
            Dim strInstallDayValue As String = "06"
            Dim strUpgradeDayValue As String = "01"

            '==Read values into temp place then convert AS/400 Security Numbers to real numbers
            srAppFile = IO.File.OpenText(pstrPathFile)
            ' Peek returns -1 at end of file, which ends the loop.
            While srAppFile.Peek <> -1
                strLine = srAppFile.ReadLine
                Try
                    ' Blank and one-character lines are skipped; the trimmed length is tested, but
                    ' the untrimmed line is what gets split.
                    If strLine.Trim.Length >= 2 Then
                        Select Case strLine.IndexOf(":")
                            ' The first remaining line without a colon ends parsing at once and
                            ' reports success, so any settings after it are not read.
                            Case Is < 0      ' no colon
                                LoadSettingsFromFile = True
                                Exit Function
                            Case Else
                                Dim strItem As String = ""
                                Dim strValue As String = ""
                                ' Split on a line that contains a colon always yields at least two
                                ' parts, so index 1 is available.
                                strItem = strLine.Split(":"c)(0)
                                strValue = strLine.Split(":"c)(1)
                                '*****Global Settings*****
                                Select Case strItem
                                    Case "Company"
                                        mstrCompany = strValue
                                        mintCompany = ConvertToNumber(strValue)
                                    Case "Authorization"
                                        mstrAuthorization = strValue
                                    Case "DistributionCode"
                                        mstrDistributionCode = strValue
                                        ' The code fields are converted now and kept in locals
                                        ' because the host address is assembled only when
                                        ' ExpirationCode arrives.
                                        intDistributionCode = ConvertToNumber(strValue)
                                    Case "ProcessCode"
                                        mstrProcessCode = strValue
                                        intProcessCode = ConvertToNumber(strValue)
                                    Case "StatementCode"
                                        mstrStatementCode = strValue
                                        intStatementCode = ConvertToNumber(strValue)
                                    Case "ExpirationCode"
                                        mstrExpirationCode = strValue
                                        intExpirationCode = ConvertToNumber(strValue)
                                        mstrCALRODORHost = intDistributionCode.ToString & "." & intProcessCode.ToString & "." & intStatementCode.ToString & "." & intExpirationCode.ToString
                                    Case "InstallCode"
                                        mstrInstallCode = strValue
                                        ' Kept as text so it can be padded when UpgradeCode is
                                        ' processed; if InstallCode comes after UpgradeCode, the
                                        ' default "06" is used in the date instead.
                                        strInstallDayValue = ConvertToNumber(strValue).ToString
                                    Case "UpgradeCode"
                                        mstrUpgradeCode = strValue
                                        strUpgradeDayValue = ConvertToNumber(strValue)
                                        'save earliest date for source files
                                        Dim intExpireYear As Integer = Year(Today) - 2000
                                        ' Same construction as in CheckSettingsFileNoFTP: "1", the
                                        ' year minus 2000, and the install and upgrade values each
                                        ' padded to two digits.
                                        mdteExpiredConfirm = FormatCALRODORDateToDate("1" & intExpireYear.ToString & strInstallDayValue.PadLeft(2, "0"c) & strUpgradeDayValue.PadLeft(2, "0"c))
                                    Case "ExpirationDate"
                                        mstrExpirationDate = strValue
                                        ' ExpirationDate is passed through unchanged to
                                        ' FormatCALRODORDateToDate, unlike the coded fields above,
                                        ' which go through ConvertToNumber.
                                        mdteExpired = FormatCALRODORDateToDate(mstrExpirationDate)
                                    Case "WindowsLicense"
                                        mstrLicWin = strValue
                                    Case "AppleLicense"
                                        mstrLicApp = strValue
                                    Case "LabelPrinting"
                                        mstrLPExpirationDate = strValue
                                        mdteLPExpired = FormatCALRODORDateToDate(mstrLPExpirationDate)
                                    Case "LPAuthCode"
                                        mstrLicenseKey = strValue
                                End Select
                        End Select
                    End If
                Catch ex As Exception
                    ' An exception on any line stops reading, yet the function still closes the
                    ' file and returns True with the fields parsed so far.
                    Exit While
                End Try
            End While
            srAppFile.Close()

            '==Success
            LoadSettingsFromFile = True
        Catch ex As Exception
            ' Only failures outside the line loop, such as being unable to open the file, reach
            ' here and return False.
            mstrError = "InternalLoadFromFile-" & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns a letter code into an Integer by mapping each character to one digit and joining the
    ''' digits. A leading "1", "2" or "3" is not converted but selects which table the remaining
    ''' characters use: table 0 maps A-I and J-R to 1-9 and S-Z to 1-8, table 1 accepts only J-R,
    ''' table 2 only S-Z, and "0" counts as 9 in tables 0 and 2. "*" and unlisted characters give 0.
    ''' Example: "2JK" selects table 1 and yields 12; "AB" has no selector, stays on table 0 and
    ''' also yields 12.
    ''' </summary>
    Private Function ConvertToNumber(ByVal pstrCode As String) As Integer
        Try
            Dim intConvert As Integer = 0
            Dim intLetter As Integer = 0
            Dim intAscii As Integer = 0
            Dim strWork As String = ""
            Dim strNumber As String = ""

            ' An empty code runs no iterations, leaving strNumber empty, and Val of empty text
            ' returns 0.
            For i As Integer = 0 To pstrCode.Length - 1
                ' Upper-casing makes lower-case letters map the same way as capitals.
                intAscii = Asc(pstrCode.ToUpper.Substring(i, 1))

                '==Special process for first character only
                If i = 0 Then
                    ' Any first character whose code is at most that of "3" counts as a selector
                    ' and is skipped; for "*" or "0" the result is negative, so no table matches
                    ' later and every following digit becomes 0, e.g. "*JK" gives 0.
                    intLetter = intAscii - 49   '==should only be 1,2,3 numbers which is what =* is for
                    If intLetter <= 2 Then
                        '==Good to go
                        Continue For
                    Else
                        ' Letters and other characters above "3" leave table 0 in force and are
                        ' converted themselves by falling through to the Select below.
                        intLetter = 0
                    End If
                End If

                Select Case intLetter
                    Case 0
                        Select Case intAscii
                            Case 42     '==*
                                intConvert = 0
                            Case 65     '==A
                                intConvert = 1
                            Case 66     '==B
                                intConvert = 2
                            Case 67     '=C
                                intConvert = 3
                            Case 68     '==D
                                intConvert = 4
                            Case 69     '==E
                                intConvert = 5
                            Case 70     '==F
                                intConvert = 6
                            Case 71     '==G
                                intConvert = 7
                            Case 72     '==H
                                intConvert = 8
                            Case 73     '==I
                                intConvert = 9
                            Case 74     '==J
                                intConvert = 1
                            Case 75     '==K
                                intConvert = 2
                            Case 76     '==L
                                intConvert = 3
                            Case 77     '==M
                                intConvert = 4
                            Case 78     '==N
                                intConvert = 5
                            Case 79     '==O
                                intConvert = 6
                            Case 80     '==P
                                intConvert = 7
                            Case 81     '==Q
                                intConvert = 8
                            Case 82     '==R
                                intConvert = 9
                            Case 83     '==S
                                intConvert = 1
                            Case 84     '==T
                                intConvert = 2
                            Case 85     '==U
                                intConvert = 3
                            Case 86     '==V
                                intConvert = 4
                            Case 87     '==W
                                intConvert = 5
                            Case 88     '==X
                                intConvert = 6
                            Case 89     '==Y
                                intConvert = 7
                            Case 90     '==Z
                                intConvert = 8
                            Case 48     '==0
                                intConvert = 9
                            Case Else
                                intConvert = 0
                        End Select
                    ' Table 1 accepts only J through R; any other letter, including A-I, becomes
                    ' 0.
                    Case 1
                        Select Case intAscii
                            Case 42     '==*
                                intConvert = 0
                            Case 74     '==J
                                intConvert = 1
                            Case 75     '==K
                                intConvert = 2
                            Case 76     '==L
                                intConvert = 3
                            Case 77     '==M
                                intConvert = 4
                            Case 78     '==N
                                intConvert = 5
                            Case 79     '==O
                                intConvert = 6
                            Case 80     '==P
                                intConvert = 7
                            Case 81     '==Q
                                intConvert = 8
                            Case 82     '==R
                                intConvert = 9
                            Case Else
                                intConvert = 0
                        End Select
                    ' Table 2 accepts only S through Z and "0"; everything else becomes 0.
                    Case 2
                        Select Case intAscii
                            Case 42     '==*
                                intConvert = 0
                            Case 83     '==S
                                intConvert = 1
                            Case 84     '==T
                                intConvert = 2
                            Case 85     '==U
                                intConvert = 3
                            Case 86     '==V
                                intConvert = 4
                            Case 87     '==W
                                intConvert = 5
                            Case 88     '==X
                                intConvert = 6
                            Case 89     '==Y
                                intConvert = 7
                            Case 90     '==Z
                                intConvert = 8
                            Case 48     '==0
                                intConvert = 9
                            Case Else
                                intConvert = 0
                        End Select
                    Case Else
                        intConvert = 0
                End Select

                ' Digits are appended as text, so a 0 in the middle keeps its place: "A*B" gives
                ' "102" and 102, while leading zeros vanish in Val, so "[A" gives "01" and 1.
                If strWork.Length = 0 Then
                    strWork = intConvert.ToString
                    strNumber = strWork
                Else
                    strNumber = strWork & intConvert
                    strWork = strNumber.ToString
                End If

            Next

            ' A code long enough to exceed the Integer range makes CInt throw, which the catch
            ' turns into 0 with the message in mstrError.
            Return CInt(Val(strNumber))

        Catch ex As Exception
            mstrError = ex.Message
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns Chilkat's Disconnect result; every FTP-based public method calls it last, and a
    ''' False there fails the whole operation.
    ''' </summary>
    Private Function DisconnectFromHost() As Boolean
        'Exceptions captured by calling procedure
        Try
            DisconnectFromHost = mftp.Disconnect()
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

#End Region

#Region "FTP DACEXP Site Settings"
    ''' <summary>
    ''' Same connection setup as ConnectToAuthSite but aimed at mstrCALRODORHost with the fixed site
    ''' login and this class's own mblnPassive flag. mstrCALRODORHost holds its default until
    ''' IsAuthHost or IsAuthHostNoFTP succeeds, so one of them must run first for the site methods
    ''' to reach the reseller's host.
    ''' </summary>
    Private Function ConnectToHostSite() As Boolean
        Try
            mftp.Hostname = mstrCALRODORHost
            mftp.Username = mstrCALRODORUser
            mftp.Password = mstrCALRODORPass

            '==Set the port.  Default for FTP = 21, For SSL = 990
            '==Change the Device port number to a number
            '==only set the Automatic Port settings if settings equal zero, if a value is detected use it
            mstrMessage &= "...attempting to connect to: " & mftp.Hostname & " as " & mftp.Username & vbCrLf

            ' With PassiveUseHostAddr on, the data connection goes to the control connection's
            ' address rather than the address given in the server's passive reply.
            If mblnPassive = True Then
                mstrMessage &= "...passive mode is on " & vbCrLf
                mftp.Passive = True
                mftp.PassiveUseHostAddr = True
            Else
                mstrMessage &= "...passive mode is off " & vbCrLf
                mftp.Passive = False
                mftp.PassiveUseHostAddr = False
            End If

            '==Maintain a very reliable and robust session log
            mftp.KeepSessionLog = True

            '==Set Default port Values, if enabled
            If CDbl(Val(mstrPort)) = 0 Then     '==zero=Automatic
                '==Set the turn on/off by ports
                If mblnEnableSSL Then
                    '==SSL Explicit(990), SSL Implicit(990), FTP(21), SFTP(22)
                    mftp.Port = 990
                Else
                    '==FTP is same as SSL Explicit, but without encryption (both are backward compatible)
                    mftp.Port = 21
                End If
            Else
                '==make sure to set port value- from manual settings
                mftp.Port = CInt(mstrPort)
            End If
            ' With the default port text "0" and SSL off, this logs port 21; a non-zero mstrPort
            ' is used as given.
            mstrMessage &= "...on port: " & mftp.Port & vbCrLf

            '==Set the connection timeout
            Try
                ' Same seconds conversion as in ConnectToAuthSite: "10000" becomes 10, and a
                ' conversion error leaves the previous timeout.
                mftp.ConnectTimeout = CInt(Val(mstrCnnTimeout) / 1000)
            Catch ex As Exception
                'do nothing
            End Try

            ' SSL on means implicit SSL without AUTH TLS, matching the automatic port 990; SSL off
            ' leaves the client's Ssl and AuthTls values as they are.
            If mblnEnableSSL Then
                mftp.AuthTls = False
                mstrMessage &= "...Auth TLS is " & mftp.AuthTls & vbCrLf

                mftp.Ssl = True
                mstrMessage &= "...Implicit SSL is " & mftp.Ssl & vbCrLf
            Else
                mstrMessage &= "...Auth TLS is off " & vbCrLf
                mstrMessage &= "...Implicit SSL is off" & vbCrLf
                mstrMessage &= "...using Standard FTP " & vbCrLf
            End If

            ' Connect's result becomes this method's result; on False the reason is left in
            ' LastErrorText for the caller to copy.
            ConnectToHostSite = mftp.Connect()

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists the *.DAT files in the reseller host's DEVICES folder into pdt, one row per file,
    ''' using the standard unlock, connect, work, disconnect sequence. pdt must already have Name
    ''' and Date columns, because LoadDeviceTable adds rows without creating them.
    ''' </summary>
    Public Function GetUsers(ByRef pdt As DataTable) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            ' Recreates the client if it has been released; the same guard opens every public site
            ' operation.
            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            ' Relies on a previous successful IsAuthHost or IsAuthHostNoFTP, so that
            ' mstrCALRODORHost points at the reseller's host.
            If ConnectToHostSite() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText

            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            ' Rows are added directly to the caller's table, so calling this twice on the same
            ' table lists each file twice.
            If LoadDeviceTable(pdt) Then
                mstrMessage &= "users loaded." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to load users." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            '==Success
            GetUsers = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Changes to the DEVICES folder and adds a row per matching file with its name and
    ''' last-modified time. A negative count means the listing failed: the function exits with the
    ''' default False and the error appended to mstrMessageDetail. Zero files counts as success with
    ''' no rows added.
    ''' </summary>
    Private Function LoadDeviceTable(ByRef pdt As DataTable) As Boolean

        Try
            Dim dr As DataRow
            Dim blnReturn As Boolean = True

            '==Download the DAT files
            blnReturn = mftp.ChangeRemoteDir("DEVICES")
            If blnReturn = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnReturn
            End If

            mstrMessage &= "Downloading user files..." & vbCrLf
            ' ListPattern must be set before NumFilesAndDirs is read, because the listing that
            ' property reports is filtered by it.
            mftp.ListPattern = "*.DAT"
            mstrMessageDetail &= mftp.ListPattern & vbCrLf
            Dim lngCount As Long = mftp.NumFilesAndDirs
            If lngCount < 0 Then
                mstrMessageDetail &= mftp.LastErrorText & vbCrLf
                Exit Function
            ElseIf lngCount > 0 Then    '==load found users
                Dim lngLoaded As Long = 0
                Dim lngIndex As Long = 0
                For lngIndex = 0 To lngCount - 1
                    ' Directory entries that match the pattern are skipped, so only files become
                    ' rows and lngLoaded can be below lngCount.
                    If mftp.GetIsDirectory(CInt(lngIndex)) = False Then
                        lngLoaded += 1
                        dr = pdt.NewRow
                        dr("Name") = mftp.GetFilename(CInt(lngIndex))
                        dr("Date") = mftp.GetLastModifiedTime(CInt(lngIndex))
                        pdt.Rows.Add(dr)
                    End If
                Next
                ' GetUsers assigns mstrMessageDetail right after this returns, so this appended
                ' total is replaced by LastErrorText there.
                mstrMessageDetail &= "Total number of users = " & lngLoaded & vbCrLf
            End If

            '==Success
            LoadDeviceTable = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
#End Region

#Region "FTP Site Users: DEVICES folder *.dat/ini files"
    ''' <summary>
    ''' Removes one user's files from the DEVICES folder, the named file and its .INI counterpart,
    ''' through the standard unlock, connect, work, disconnect sequence.
    ''' </summary>
    Public Function DeleteUser(ByVal pstrUser As String) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If ConnectToHostSite() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText

            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            ' pstrUser is used as the full remote file name, so the caller passes the name
            ' including its extension.
            If DeleteRemoteUser(pstrUser) Then
                mstrMessage &= "user account deleted." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to delete user account." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            '==Success
            DeleteUser = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes pstrFilename in DEVICES and then the same name with ".DAT" replaced by ".INI", e.g.
    ''' "1234567.DAT" and then "1234567.INI". Failing to delete the first file fails the call; the
    ''' second deletion's result is ignored, so a user without an INI file still counts as deleted.
    ''' </summary>
    Private Function DeleteRemoteUser(ByVal pstrFilename As String) As Boolean
        Try
            Dim blnReturn As Boolean = True
            blnReturn = mftp.ChangeRemoteDir("DEVICES")
            If blnReturn = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnReturn
            End If

            Dim strFilename As String = pstrFilename
            blnReturn = mftp.DeleteRemoteFile(strFilename)
            If blnReturn = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnReturn
            End If

            '==Delete the INI file as well
            Try
                ' Replace is case-sensitive, so a name ending in ".dat" stays unchanged and the
                ' second delete targets the file already removed; its failure is ignored.
                strFilename = pstrFilename.Replace(".DAT", ".INI")
                blnReturn = mftp.DeleteRemoteFile(strFilename)
            Catch ex As Exception
                'do nothing
            End Try

            '==Success
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "FTP Site Orders: COPY folder *.* files"
    ''' <summary>
    ''' Lists every file in the reseller host's COPY folder into pdt; the table needs Order and
    ''' Created columns beforehand, since this overload does not add them.
    ''' </summary>
    Public Function GetOrders(ByRef pdt As DataTable) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If ConnectToHostSite() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText

            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If LoadOrdersTable(pdt) Then
                mstrMessage &= "orders loaded." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to load orders." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            '==Success
            GetOrders = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists only one user's orders: the ".DAT" suffix is removed so a device file name such as
    ''' "1234567.DAT" becomes the pattern "1234567.*" in COPY.
    ''' </summary>
    Public Function GetOrders(ByVal pstrUser As String, ByRef pdt As DataTable) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            '==Trim off the DAT extension so the user names match
            pstrUser = pstrUser.Replace(".DAT", "")

            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If ConnectToHostSite() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText

            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            ' Unlike the parameterless overload, this worker creates the Order and Created columns
            ' when pdt has none.
            If LoadOrdersTable(pstrUser, pdt) Then
                mstrMessage &= "orders loaded." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to load orders." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            '==Success
            GetOrders = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds a row per file, not directory, in COPY with its name and creation time. A failed folder
    ''' change returns False with the error in mstrMessage; a negative listing count exits with the
    ''' default False and the error in mstrMessageDetail.
    ''' </summary>
    Private Function LoadOrdersTable(ByRef pdt As DataTable) As Boolean
        'Exceptions captured by calling procedure
        Try
            Dim dr As DataRow
            Dim blnReturn As Boolean = True

            '==Download the orders from the COPY folder
            blnReturn = mftp.ChangeRemoteDir("COPY")
            If blnReturn = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnReturn
            End If

            mstrMessage &= "Downloading order files..." & vbCrLf
            mftp.ListPattern = "*.*"
            mstrMessageDetail &= mftp.ListPattern & vbCrLf
            Dim lngCount As Long = mftp.NumFilesAndDirs
            If lngCount < 0 Then
                mstrMessageDetail &= mftp.LastErrorText & vbCrLf
                Exit Function
            ElseIf lngCount > 0 Then    '==load found orders
                Dim lngLoaded As Long = 0
                Dim lngIndex As Long = 0
                For lngIndex = 0 To lngCount - 1
                    If mftp.GetIsDirectory(CInt(lngIndex)) = False Then
                        lngLoaded += 1
                        dr = pdt.NewRow
                        dr("Order") = mftp.GetFilename(CInt(lngIndex))
                        dr("Created") = mftp.GetCreateTime(CInt(lngIndex))
                        pdt.Rows.Add(dr)
                    End If
                Next
                mstrMessageDetail &= "Total number of orders = " & lngLoaded & vbCrLf
            End If

            '==Success
            LoadOrdersTable = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same listing as the other overload but filtered to names made of pstrUser, a dot and any
    ''' extension, and it adds Order and Created columns when pdt has none, so an empty table can be
    ''' passed in.
    ''' </summary>
    Private Function LoadOrdersTable(ByVal pstrUser As String, ByRef pdt As DataTable) As Boolean
        'Exceptions captured by calling procedure
        Try
            Dim dr As DataRow

            Try
                ' Columns are added only to a table with no columns at all; a table that has other
                ' columns but no Order column makes the row assignment below throw, which returns
                ' False.
                If pdt.Columns.Count = 0 Then
                    pdt.Columns.Add("Order")
                    pdt.Columns.Add("Created")
                End If
            Catch ex As Exception
                mstrError = "Error: InternalLoad - problem with columns. " & ex.Message
                Return False
            End Try

            Dim blnReturn As Boolean = True
            blnReturn = mftp.ChangeRemoteDir("COPY")
            If blnReturn = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnReturn
            End If

            mstrMessage &= "Downloading order files..." & vbCrLf
            ' A pattern such as "1234567.*", built from the user name GetOrders passes in.
            mftp.ListPattern = pstrUser & ".*"
            mstrMessageDetail &= mftp.ListPattern & vbCrLf
            Dim lngCount As Long = mftp.NumFilesAndDirs
            If lngCount < 0 Then
                mstrMessageDetail &= mftp.LastErrorText & vbCrLf
                Exit Function
            ElseIf lngCount > 0 Then    '==load found orders
                Dim lngLoaded As Long = 0
                Dim lngIndex As Long = 0
                For lngIndex = 0 To lngCount - 1
                    If mftp.GetIsDirectory(CInt(lngIndex)) = False Then
                        lngLoaded += 1
                        dr = pdt.NewRow
                        dr("Order") = mftp.GetFilename(CInt(lngIndex))
                        dr("Created") = mftp.GetCreateTime(CInt(lngIndex))
                        pdt.Rows.Add(dr)
                    End If
                Next
                mstrMessageDetail &= "Total number of orders = " & lngLoaded & vbCrLf
            End If

            '==Success
            LoadOrdersTable = True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "FTP Site Custom INI Files: DEVICES folder *.dat/ini files"
    ''' <summary>
    ''' Lists the *.INI files in DEVICES into pdt, which must already have Name and Date columns.
    ''' </summary>
    Public Function GetINIFiles(ByRef pdt As DataTable) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If ConnectToHostSite() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText

            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            ' Row and count handling match GetUsers; only the file pattern differs.
            If LoadINITable(pdt) Then
                mstrMessage &= "INI files loaded." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to load INI files." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            '==Success
            GetINIFiles = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same steps as LoadDeviceTable with the pattern *.INI: skip directories, add name and
    ''' last-modified time, and exit with the default False on a negative count.
    ''' </summary>
    Private Function LoadINITable(ByRef pdt As DataTable) As Boolean

        Try
            Dim dr As DataRow
            Dim blnReturn As Boolean = True

            '==Download the INI files
            blnReturn = mftp.ChangeRemoteDir("DEVICES")
            If blnReturn = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnReturn
            End If

            mstrMessage &= "Downloading INI files..." & vbCrLf
            mftp.ListPattern = "*.INI"
            mstrMessageDetail &= mftp.ListPattern & vbCrLf
            Dim lngCount As Long = mftp.NumFilesAndDirs
            If lngCount < 0 Then
                mstrMessageDetail &= mftp.LastErrorText & vbCrLf
                Exit Function
            ElseIf lngCount > 0 Then    '==load found users
                Dim lngLoaded As Long = 0
                Dim lngIndex As Long = 0
                For lngIndex = 0 To lngCount - 1
                    If mftp.GetIsDirectory(CInt(lngIndex)) = False Then
                        lngLoaded += 1
                        dr = pdt.NewRow
                        dr("Name") = mftp.GetFilename(CInt(lngIndex))
                        dr("Date") = mftp.GetLastModifiedTime(CInt(lngIndex))
                        pdt.Rows.Add(dr)
                    End If
                Next
                mstrMessageDetail &= "Total number of users = " & lngLoaded & vbCrLf
            End If

            '==Success
            LoadINITable = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Downloads one INI file and parses its lines into pdtDetail, then adds the file name to pdt
    ''' so the caller's list shows it. A ".DAT" name is turned into the ".INI" name first, so a user
    ''' file name can be passed in directly. pdt gets a Name column if it has none, and pdtDetail
    ''' gets its columns inside LoadCustomINIFile.
    ''' </summary>
    Public Function GetCustomINIFile(ByVal pstrFile As String, ByRef pdt As DataTable, ByRef pdtDetail As DataTable) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            '==Turn the .DAT into the .INI name
            pstrFile = pstrFile.Replace(".DAT", ".INI")

            Dim dr As DataRow

            Try
                If pdt.Columns.Count = 0 Then
                    pdt.Columns.Add("Name")
                End If
            Catch ex As Exception
                mstrError = "Error: InternalLoad - problem with columns. " & ex.Message
                Return False
            End Try

            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If ConnectToHostSite() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText

            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            ' The name row is added only after the file has been downloaded and parsed, so a
            ' missing file leaves pdt unchanged and fails the call.
            If LoadCustomINIFile(pstrFile, pdtDetail) Then
                '==Since file exists, add name to grid
                dr = pdt.NewRow
                dr("Name") = pstrFile
                pdt.Rows.Add(dr)
            Else
                mstrMessage &= "Failed to load custom INI file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            '==Success
            GetCustomINIFile = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Ensures the Group, Setting, Value and Value2 columns, downloads the file from DEVICES into
    ''' mstrPath under the same name, parses it, and deletes the local copy only after a successful
    ''' parse.
    ''' </summary>
    Private Function LoadCustomINIFile(ByVal pstrFilename As String, ByRef pdt As DataTable) As Boolean

        Try
            Dim blnReturn As Boolean = True
            Dim strPathFile As String
            Dim strFileName As String

            '==Create the table columns
            Try
                If pdt.Columns.Count = 0 Then
                    pdt.Columns.Add("Group")
                    pdt.Columns.Add("Setting")
                    pdt.Columns.Add("Value")
                    pdt.Columns.Add("Value2")
                End If
            Catch ex As Exception
                mstrError = "Error: InternalLoad - problem with columns. " & ex.Message
                Return False
            End Try

            '==Download the INI file
            blnReturn = mftp.ChangeRemoteDir("DEVICES")
            If blnReturn = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnReturn
            End If

            ' With the default path, "1234567.INI" is saved as C:\CALRODOR\1234567.INI.
            strPathFile = mstrPath & "\" & pstrFilename
            strFileName = pstrFilename

            ' A failed download returns False without appending LastErrorText to mstrMessage;
            ' GetCustomINIFile copies it into mstrMessageDetail instead.
            blnReturn = mftp.GetFile(strFileName, strPathFile)
            If blnReturn = False Then
                Return blnReturn
            End If

            ' Parsing runs only when the local file is present; otherwise the call fails.
            If IO.File.Exists(strPathFile) Then
                blnReturn = InternalLoadCustomINIFile(strPathFile, pdt)
                If blnReturn Then
                    ' A failed parse returns False and leaves the local file in place.
                    IO.File.Delete(strPathFile)
                Else
                    Return False
                End If
            Else
                Return False
            End If

            '==Success
            LoadCustomINIFile = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds rows from a caret-separated INI file. A line starting with "[H", "[M", "[C", "[L",
    ''' "[S" or "[V" switches the current group to host, mode, device, library, sheets or versions,
    ''' and each other line becomes a row tagged with that group's number. Lines before the first
    ''' such header are skipped because the group is still zero.
    ''' </summary>
    Private Function InternalLoadCustomINIFile(ByVal pstrPathFile As String, ByRef pdt As DataTable) As Boolean

        Try
            Dim srAppFile As IO.StreamReader
            Dim strLine As String = ""
            Dim strGroup As String = ""
            Dim intGroup As Integer = 0

            '==Read the INI file lines into the settings table
            srAppFile = IO.File.OpenText(pstrPathFile)
            While srAppFile.Peek <> -1
                strLine = srAppFile.ReadLine
                Try
                    ' A trimmed length of at least two also guarantees that the Substring below
                    ' has two characters to read; a header indented with spaces is not recognized,
                    ' because the untrimmed start is tested.
                    If strLine.Trim.Length >= 2 Then
                        strGroup = strLine.Substring(0, 2)
                        Select Case strGroup
                            Case "[H"
                                intGroup = genuINIGroup.inteINIHost
                            Case "[M"
                                intGroup = genuINIGroup.inteINIMode
                            ' "[C" selects the device group, value 2.
                            Case "[C"
                                intGroup = genuINIGroup.inteINIDevice
                            Case "[L"
                                intGroup = genuINIGroup.inteINILibrary
                            Case "[S"
                                intGroup = genuINIGroup.inteINISheets
                            Case "[V"
                                intGroup = genuINIGroup.inteINIVersions
                            ' Any other line, including a bracketed one such as "[X", is not a
                            ' header and becomes a data row in the current group.
                            Case Else
                                If intGroup = genuINIGroup.inteINIInvalid Then
                                    'do nothing
                                Else
                                    Dim intIndex As Integer = strLine.IndexOf("^")
                                    Dim strItem As String = ""
                                    Try
                                        ' Split always returns at least one element, so this part
                                        ' cannot fail; the next two use their catch to default a
                                        ' missing part to empty text.
                                        strItem = strLine.Split("^"c)(0)
                                    Catch ex As Exception
                                        strItem = strLine
                                    End Try
                                    Dim strValue As String = ""
                                    Try
                                        ' "Key^A^B^C" gives Setting Key, Value A and Value2 B, and
                                        ' the fourth part is dropped; "Key" alone gives an empty
                                        ' Value and Value2.
                                        strValue = strLine.Split("^"c)(1)
                                    Catch ex As Exception
                                        strValue = ""
                                    End Try
                                    Dim strValue2 As String = ""
                                    Try
                                        strValue2 = strLine.Split("^"c)(2)
                                    Catch ex As Exception
                                        strValue2 = ""
                                    End Try
                                    Dim drNew As DataRow
                                    drNew = pdt.NewRow
                                    ' The group is stored as its enum number, e.g. 2 for lines
                                    ' under "[C".
                                    drNew("Group") = intGroup
                                    drNew("Setting") = strItem
                                    drNew("Value") = strValue
                                    drNew("Value2") = strValue2
                                    pdt.Rows.Add(drNew)
                                End If
                        End Select
                    End If
                Catch ex As Exception
                    ' A failing line stops the read, but the rows added so far remain and the
                    ' function still closes the file and returns True.
                    Exit While
                End Try
            End While
            srAppFile.Close()

            '==Success
            InternalLoadCustomINIFile = True
        Catch ex As Exception
            mstrError = "InternalLoadFromFile-" & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the given file from DEVICES exactly as named; unlike DeleteUser, no extension is
    ''' changed and no companion file is removed, so the caller passes the exact INI name.
    ''' </summary>
    Public Function DeleteCustomINIFile(ByVal pstrFile As String) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If ConnectToHostSite() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText

            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If DeleteINIFile(pstrFile) Then
                mstrMessage &= "user account deleted." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to delete user account." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            '==Success
            DeleteCustomINIFile = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Changes to DEVICES and deletes one file; either failure appends LastErrorText to mstrMessage
    ''' and returns False.
    ''' </summary>
    Private Function DeleteINIFile(ByVal pstrFilename As String) As Boolean
        Try
            Dim blnReturn As Boolean = True
            blnReturn = mftp.ChangeRemoteDir("DEVICES")
            If blnReturn = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnReturn
            End If

            Dim strFilename As String = pstrFilename
            blnReturn = mftp.DeleteRemoteFile(strFilename)
            If blnReturn = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnReturn
            End If

            '==Success
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uploads a local file into the reseller host's DEVICES folder under the name pstrFile,
    ''' through the standard unlock, connect, work, disconnect sequence.
    ''' </summary>
    Public Function PublishINIFile(ByVal pstrPathFile As String, ByVal pstrFile As String) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If ConnectToHostSite() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText

            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If PutINIFile(pstrPathFile, pstrFile) Then
                mstrMessage &= "file published." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to publish file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            '==Success
            PublishINIFile = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Changes to DEVICES and uploads; PutFile takes the local path first and the remote name
    ''' second.
    ''' </summary>
    Private Function PutINIFile(ByVal pstrPathFile As String, ByVal pstrFilename As String) As Boolean
        Try
            Dim blnReturn As Boolean = True
            blnReturn = mftp.ChangeRemoteDir("DEVICES")
            If blnReturn = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnReturn
            End If

            blnReturn = mftp.PutFile(pstrPathFile, pstrFilename)
            If blnReturn = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnReturn
            End If

            '==Success
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as PublishINIFile except that the target folder is OUT.
    ''' </summary>
    Public Function PublishFileInOUT(ByVal pstrPathFile As String, ByVal pstrFile As String) As Boolean
        Try
            mstrError = ""
            mstrMessage = ""
            mstrMessageDetail = ""

            If mftp Is Nothing Then mftp = New Chilkat.Ftp2

            If UnlockComponent() Then
                mstrMessage = "FTP Control- unlocked." & vbCrLf
            Else
                mstrMessage = "FTP Control- invalid license key." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If ConnectToHostSite() Then
                mstrMessage &= "Connection Success." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText

            Else
                mstrMessage &= "Failed to Connect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If PutFileInOUT(pstrPathFile, pstrFile) Then
                mstrMessage &= "file published." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
            Else
                mstrMessage &= "Failed to publish file." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            If DisconnectFromHost() Then
                mstrMessage &= "Disconnect Success." & vbCrLf
            Else
                mstrMessage &= "Failed to Disconnect." & vbCrLf
                mstrMessageDetail = mftp.LastErrorText
                Throw New Exception(mstrMessage)
            End If

            '==Success
            PublishFileInOUT = True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Function PutFileInOUT(ByVal pstrPathFile As String, ByVal pstrFilename As String) As Boolean
        Try
            Dim blnReturn As Boolean = True
            blnReturn = mftp.ChangeRemoteDir("OUT")
            If blnReturn = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                Return blnReturn
            End If

            blnReturn = mftp.PutFile(pstrPathFile, pstrFilename)
            If blnReturn = False Then
                mstrMessage &= mftp.LastErrorText & vbCrLf
                ' An upload failure also shows the accumulated log in a modal message box, which
                ' blocks until the user closes it, before False is returned.
                MsgBox(mstrMessage)
                Return blnReturn
            End If

            '==Success
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
#End Region

End Class
