' Stores the settings object's fields in the registry in encrypted form, and handles device-code
' registration and account activation against a host FTP server. A device code is tested by
' writing a local .DAT record and uploading it to the host's Devices folder. That only happens if
' no file of that name is already on the host. Activation downloads the host's copy, appends an
' activation note and uploads the result again. Every public method returns a Boolean, reports
' success text in mstrMessage and failure text in mstrError, and clears mstrMessage when it
' starts.
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Ports
Imports Microsoft.Win32
Imports System.Net.Sockets
Imports ChilkatDotNet2
Partial Public Class clsCALRODORExpressSettings

    Public Function SaveModeSettings() As Boolean

        ' Every registry write is checked in turn, and the first failure is thrown so it lands in
        ' the single Catch. Values written before the failure stay in the registry, so a partial
        ' save is possible.
        Try
            ' The message is cleared first, so after a failure mstrMessage is empty and only
            ' mstrError explains what happened; mstrError itself is not cleared on success.
            mstrMessage = ""

            'put all mode values into the registry
            If Not SetRegistryValueWithEncryption(mstrRegNmModeIndex, mintModeIndex, mstrError) Then Throw New Exception(mstrError)
            ' The same writer is used for integer, string and Boolean values alike, and each value
            ' is stored under the key name held in its matching mstrRegNm field.
            If Not SetRegistryValueWithEncryption(mstrRegNmMode, strMode, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmSlsmnNo, mstrSlsmnNo, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmCustNo, mstrCustNo, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmCorpCustNos, mstrCorpCustNos, mstrError) Then Throw New Exception(mstrError)

            If Not SetRegistryValueWithEncryption(mstrRegNmAllowCR, mblnAllowCR, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmReasons, mstrReasons, mstrError) Then Throw New Exception(mstrError)

            If Not SetRegistryValueWithEncryption(mstrRegNmDefaultCreditsToUM1, mblnDefaultCreditsToUM1, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowLabels, mblnAllowLabels, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowAutoLabels, mblnAllowAutoLabels, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowRetailInv, mblnAllowRetailInv, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowPrebooks, mblnAllowPrebooks, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowPriceChg, mblnAllowPriceChg, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowRoutes, mblnAllowRoutes, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowPOs, mblnAllowPOs, mstrError) Then Throw New Exception(mstrError)

            If Not SetRegistryValueWithEncryption(mstrRegNmMultipleWarehouse, mblnMultipleWarehouse, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmWarehouses, mstrWarehouses, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmClearScanner, mblnClearScanner, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmAutoUpdateFiles, mblnAutoUpdateFiles, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit1, mblnAllowUnit1, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit2, mblnAllowUnit2, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit3, mblnAllowUnit3, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmAllowUnit4, mblnAllowUnit4, mstrError) Then Throw New Exception(mstrError)

            If Not SetRegistryValueWithEncryption(mstrRegNmDeviceIndex, mintDeviceIndex, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmDeviceCode, mstrDeviceCode, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmRCVCode, mstrRCVCode, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmDspTicker, mblnDisplayTicker, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmLabelPrinting, mblnLabelPrinting, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmLabelExpires, mstrLabelExpires, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmLabelServer, mstrLabelServer, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmAuthUser, mstrAuthUser, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmAuthPass, mstrAuthPass, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmLicenseKey, mstrLicenseKey, mstrError) Then Throw New Exception(mstrError)

            ' This point is reached only when every write above has returned True.
            mstrMessage = "Mode settings saved."
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Public Function SaveLibrarySettings() As Boolean

        ' Same pattern as SaveModeSettings: the writes stop at the first failure, and earlier
        ' library entries stay saved.
        Try
            mstrMessage = ""

            'put library values into the registry
            If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc1, mstrLibDoc1, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmLibFile1, mstrLibFile1, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc2, mstrLibDoc2, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmLibFile2, mstrLibFile2, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmLibDoc3, mstrLibDoc3, mstrError) Then Throw New Exception(mstrError)
            If Not SetRegistryValueWithEncryption(mstrRegNmLibFile3, mstrLibFile3, mstrError) Then Throw New Exception(mstrError)

            mstrMessage = "Library settings saved."
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Public Function SaveSheetSettings() As Boolean

        Try
            mstrMessage = ""

            ' Every sheet setting is stored as one registry value, so a single write either saves
            ' all of it or none of it.
            If Not SetRegistryValueWithEncryption(mstrRegNmSheets, mstrSheets, mstrError) Then Throw New Exception(mstrError)

            mstrMessage = "Sheet settings saved."
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Public Function SaveVersionSettings() As Boolean

        Try
            mstrMessage = ""

            'put all VERSION values into the registry
            If Not SetRegistryValueWithEncryption(mstrRegNmVersions, mstrVersions, mstrError) Then Throw New Exception(mstrError)

            mstrMessage = "Version settings saved."
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Public Function TestRCVConnection() As Boolean
        'create a local device file
        'check for remote file
        'if exists check for local .DAT file
        'if exists return true
        'if no local DAT file, return false-deviceinuse
        'if not exists, create remote file 
        'return true

        Try
            ' There are two outcomes: CreateLocalDeviceFile either finds the local DAT, or writes
            ' a new one after confirming the code is free on the host, and only then is the file
            ' uploaded.
            mstrMessage = ""

            ' When CreateLocalDeviceFile returns False (code in use or an error), the upload is
            ' skipped. The outcome is then carried in mstrMessage or mstrError, and this
            ' method returns False.
            If CreateLocalDeviceFile() Then
                ' Because SendLocalDeviceFile runs even when the local DAT already existed, a
                ' retest uploads the same file again.
                If Not SendLocalDeviceFile() Then Throw New Exception("Could not send device file to remote server.")
            Else
                Return False
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Success here means the device code can be used by this machine, whether because a local DAT
    ''' already exists or because a new one was just written.
    ''' </summary>
    Public Function CreateLocalDeviceFile() As Boolean

        Dim strDeviceRecord As String = ""

        Try
            mstrMessage = ""

            ' The folder is created from the field, while the file checks below go through
            ' strLocalExportPath, so both are expected to name the same folder.
            If Not Directory.Exists(mstrLocalExportPath) Then
                Directory.CreateDirectory(mstrLocalExportPath)
            End If

            'now check for the local DAT file
            If File.Exists(strLocalExportPath & "\" & strRCVDataFilename) Then
                mstrMessage = "Device Code test successful"
                Return True
            End If

            'now check for the remote DAT file
            If RemoteFileExists() Then
                mstrMessage = "This Device Code is not available. Select a different code and test again."
                Return False
            End If

            'create record that will be sent to server
            strDeviceRecord = CreateDeviceRecord()

            'create the RCV .dat file
            File.WriteAllText(strLocalExportPath & "\" & strRCVDataFilename, strDeviceRecord)

            mstrMessage = "Device Code test successful"
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The host copy is tested by downloading it through ImportDATFile(False), so a successful
    ''' download is what proves that the file exists.
    ''' </summary>
    Public Function RemoteFileExists() As Boolean

        Try
            mstrMessage = ""
            ' The download leaves a copy in the local DAT path, and the delete removes it. Without
            ' it, CreateLocalDeviceFile would later find that file and treat the code as belonging
            ' to this machine.
            If ImportDATFile(False) Then
                'ok remote file exists...
                'don't need the local DAT dile, so delete it
                File.Delete(strLocalExportPath & "\" & strRCVDataFilename)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Public Function SendLocalDeviceFile() As Boolean
        'send the local DAT file to the library folder on the host computer

        Dim strRCVPath As String

        ' The path built here points at the Devices folder named by strHostCALRODORFolderDevices,
        ' and the upload target filename matches the local DAT name.
        Try
            mstrMessage = ""

            'construct the full path to the library folder on the host system
            strRCVPath = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolderDevices & "/"

            ' Any non-blank port other than 0 is put into the URL, with no special case for 21 as
            ' ReplaceRemoteDATFile has.
            If mstrHostFTPPort.Trim.Length > 0 AndAlso mstrHostFTPPort.Trim() <> "0" Then
                strRCVPath = "ftp://" & strHostFTPSite & ":" & mstrHostFTPPort.Trim() & "/" & strHostCALRODORFolderDevices & "/"
            End If

            ' UploadViaFTP reports its error through the mstrError argument. The Catch then copies
            ' that same text back into mstrError, while mstrMessage keeps the "not available" text
            ' set just before the throw.
            If Not UploadViaFTP(strRCVPath, strLocalExportPath & "\" & strRCVDataFilename, strRCVDataFilename, mstrError, False) Then
                mstrMessage = "This Device Code is not available. Select a different code and test again."
                Throw New Exception(mstrError)
            End If

            mstrMessage = "Device Code test successful"

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds the plain-text body of the device DAT file: a header line, the account number line,
    ''' the device code, the setup date and time, and the local application data path, with a blank
    ''' line at the end.
    ''' </summary>
    Private Function CreateDeviceRecord() As String

        Dim strDeviceRecord As String = ""
        Dim strDeviceFileContents As String = ""

        Dim strSalesman As String = ""

        Try

            'load the file details
            strDeviceFileContents = "Device Code Data File " & vbCrLf

            ' Mode index 0 records the salesman number, and any other index records the customer
            ' number under a "Customer Mode" label.
            If intModeIndex = 0 Then
                ' The number is right-aligned to six characters and followed by a zero-filled copy
                ' of itself; for example "42" becomes "    42" and then "    42000042".
                strSalesman = mstrSlsmnNo.PadLeft(6)
                strSalesman = strSalesman & strSalesman.Replace(" ", "0")
                strDeviceFileContents = strDeviceFileContents & "Salesman Mode: " & strSalesman & vbCrLf
            Else
                strSalesman = mstrCustNo.PadLeft(6)
                strSalesman = strSalesman & strSalesman.Replace(" ", "0")
                strDeviceFileContents = strDeviceFileContents & "Customer Mode: " & strSalesman & vbCrLf
            End If
            strDeviceFileContents = strDeviceFileContents & "Device Code: " & strDeviceCode & vbCrLf
            strDeviceFileContents = strDeviceFileContents & "Setup Date:  " & Today.Date & vbCrLf
            ' The time parts are joined without padding, so 9:05:03.007 is written as "9:5:3.7".
            strDeviceFileContents = strDeviceFileContents & "Setup Time:  " & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "." & Now.Millisecond & vbCrLf
            strDeviceFileContents = strDeviceFileContents & "Path:        " & Application.LocalUserAppDataPath & vbCrLf

            strDeviceRecord = strDeviceFileContents
            strDeviceRecord &= vbCrLf


            Return strDeviceRecord

        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' The listed label and unit flags are forced off and saved first. The mode index is then
    ''' chosen from the saved numbers, and the host DAT is downloaded, stamped and uploaded again.
    ''' </summary>
    Public Function ActivateAccount(Optional ByVal pblnDebug As Boolean = False) As Boolean

        Try
            mstrMessage = ""

            'reset these flags before accessing host DAT files
            objSettings.blnAllowAutoLabels = False
            objSettings.blnLabelPrinting = False
            objSettings.blnAllowUnit1 = False
            objSettings.blnAllowUnit2 = False
            objSettings.blnAllowUnit3 = False
            objSettings.blnAllowUnit4 = False

            ' The result of this save is not checked, so a registry failure here does not stop
            ' activation. Because it runs before intModeIndex is assigned below, the previous mode
            ' index is the one written.
            objSettings.SaveModeSettings()

            ' Val turns the customer number into a number, so blank or non-numeric text gives 0.
            ' For example "00123" counts as 123 and takes this branch.
            If Val(objSettings.strCustNo) > 0 Then
                ' With a customer number, corporate mode selects index 2; otherwise index 0 is
                ' used.
                If blnCorporateMode Then
                    objSettings.intModeIndex = 2
                Else
                    objSettings.intModeIndex = 0
                End If

                If ImportCustomerDeviceFile(pblnDebug) Then
                    WriteActivateMessageToDAT()
                    ' After a successful upload the local DAT is deleted, so this machine keeps no
                    ' copy once activation is done.
                    File.Delete(strLocalExportPath & "\" & strRCVDataFilename)
                    Return True
                Else
                    Return False
                End If

            ElseIf objSettings.strSlsmnNo.Trim.Length = 0 Then
                objSettings.intModeIndex = 1
                If ImportCustomerDeviceFile(pblnDebug) Then
                    WriteActivateMessageToDAT()
                    File.Delete(strLocalExportPath & "\" & strRCVDataFilename)
                    Return True
                Else
                    Return False
                End If

            Else
                objSettings.intModeIndex = 0
                If ImportCustomerDeviceFile(pblnDebug) Then
                    WriteActivateMessageToDAT()
                    File.Delete(strLocalExportPath & "\" & strRCVDataFilename)
                    Return True
                Else
                    Return False
                End If

            End If


        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The host directory path used here is built from objSettings values rather than this
    ''' instance's own fields, so the objSettings values must be filled in before the call.
    ''' </summary>
    Public Function ImportCustomerDeviceFile(Optional ByVal pblnDebug As Boolean = False) As Boolean
        'import the RCV DAT file from the host LIBRARY folder

        Dim strRCVPath As String
        Dim strLocalImportPath As String
        Dim strRemoteImportFN As String

        Try
            ' The directory-creation note added to mstrMessage here is cleared a few lines below,
            ' before any download happens.
            If Not Directory.Exists(mstrLocalExportPath) Then
                mstrMessage &= "Creating Directory: " & mstrLocalExportPath
                Directory.CreateDirectory(mstrLocalExportPath)
            End If

            strLocalImportPath = mstrLocalExportPath & "\" & strRCVDataFilename
            strRemoteImportFN = strHostCALRODORFolderDevices & "/" & strRCVDataFilename

            ' With no host folder configured, the remote name is the bare DAT filename.
            If mstrHostCALRODORFolder.Trim.Length = 0 Then
                'host system does not have a CALRODOR folder
                strRemoteImportFN = strRCVDataFilename
            End If

            mstrMessage = ""
            mstrError = ""

            'construct the full path to the library folder on the host system
            strRCVPath = ""

            If objSettings.strHostCALRODORFolder.Trim.Length > 0 Then
                strRCVPath = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolder & "/"
            Else
                strRCVPath = "ftp://" & objSettings.strHostFTPSite & "/"
            End If

            ' The Select compares the untrimmed port text, so " 21" falls into Case Else and
            ' produces ":21" in the URL, while the URL itself uses the trimmed value.
            If objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                'append port info if using something other than port 21
                Select Case objSettings.mstrHostFTPPort

                    Case "0", "21"
                        'more standard port 21 is used, so don't do anything differently

                    Case Else
                        'changes to non-standard port
                        If objSettings.strHostCALRODORFolder.Trim.Length > 0 Then
                            strRCVPath = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim() & "/" & objSettings.strHostCALRODORFolder & "/"
                        Else
                            strRCVPath = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim() & "/"
                        End If

                End Select
            End If

            strRCVPath = strRCVPath & "Devices/"

            ' The debug flag is passed inverted, so a normal call passes True and a debug call
            ' passes False.
            If DownloadViaFTP(strRCVPath, objSettings.strRCVDataPathFile, objSettings.strRCVDataFilename, mstrError, Not pblnDebug) Then
                mstrMessage = "Account has been activated. "
            Else
                ' On a failed download the Catch replaces any detail DownloadViaFTP put in
                ' mstrError with this fixed text.
                Throw New Exception("Could not activate account, check with distributor. ")
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Appends an activation stamp to the local DAT and uploads it. An upload failure is only
    ''' logged as warning 333, so the method still returns True when the append worked.
    ''' </summary>
    Public Function WriteActivateMessageToDAT() As Boolean
        Dim strMessage As String = "Activated on "

        Try
            mstrMessage = ""

            ' The starting text already ends in "on ", so this line adds a second "on " before the
            ' timestamp.
            strMessage = strMessage & "on " & Now & vbCrLf
            strMessage = strMessage & ".....by " & Application.LocalUserAppDataPath & vbCrLf

            ' AppendAllText creates the file if it does not exist, so a missing DAT ends up
            ' holding only this stamp.
            File.AppendAllText(strLocalExportPath & "\" & strRCVDataFilename, strMessage)

            'if copy to server successfule then
            If Not ReplaceRemoteDATFile() Then objEvents.WriteToLog(333, "Account is active but upload test failed. " & mstrError, EventLogEntryType.Warning)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Appends a free-text entry to the local DAT and pushes the file back to the host. As in
    ''' WriteActivateMessageToDAT, an upload failure is logged and the method still returns True.
    ''' </summary>
    Public Function WriteMessageToDAT(ByVal pstrMessage As String) As Boolean
        Dim strMessage As String = "Message "

        Try
            mstrMessage = ""

            strMessage = strMessage & "on " & Now
            strMessage = strMessage & " by " & Application.LocalUserAppDataPath & vbCrLf
            ' The entry ends without a line break after the caller's text, so the next appended
            ' entry starts on the same line.
            strMessage = strMessage & "***" & pstrMessage

            File.AppendAllText(strLocalExportPath & "\" & strRCVDataFilename, strMessage)

            'if copy to server successfule then
            If Not ReplaceRemoteDATFile() Then objEvents.WriteToLog(333, "Problem with activation (" & mstrError & ")", EventLogEntryType.Warning)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Uploads the local DAT over the host copy in the Devices folder. Port "0" and "21" are left
    ''' out of the URL here, while SendLocalDeviceFile adds every non-blank port except "0".
    ''' </summary>
    Public Function ReplaceRemoteDATFile() As Boolean
        'send the local DAT file to the library folder on the host computer

        Dim strRCVPath As String

        Try
            mstrMessage = ""

            'construct the full path to the library folder on the host system
            strRCVPath = "ftp://" & strHostFTPSite & "/" & strHostCALRODORFolderDevices & "/"

            ' As in ImportCustomerDeviceFile, the Select uses the untrimmed port while the URL
            ' uses the trimmed one.
            If mstrHostFTPPort.Trim.Length > 0 Then
                Select Case mstrHostFTPPort
                    Case "0", "21"
                        'no changes needed on standard port 21
                    Case Else
                        strRCVPath = "ftp://" & strHostFTPSite & ":" & mstrHostFTPPort.Trim() & "/" & strHostCALRODORFolderDevices & "/"
                End Select
            End If

            ' A failed upload is rethrown with the text UploadViaFTP left in mstrError, so callers
            ' read the cause from mstrError.
            If Not UploadViaFTP(strRCVPath, strLocalExportPath & "\" & strRCVDataFilename, strRCVDataFilename, mstrError, False) Then Throw New Exception(mstrError)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' A thin wrapper: the result and any error text come from ImportUsageReport, and mstrMessage
    ''' is cleared before it runs.
    ''' </summary>
    Public Function UsageReport(Optional ByVal pblnDebug As Boolean = False) As Boolean

        Dim strHostPath As String = strRCVINIPathFile
        Dim strFileName As String = strRCVINIFilename

        Try
            mstrMessage = ""

            'import the usage report from the host system
            If ImportUsageReport(pblnDebug) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' DownloadUsageViaFTP gives only a Boolean here, so on failure mstrError holds this method's
    ''' fixed text.
    ''' </summary>
    Public Function ImportUsageReport(Optional ByVal pblnDebug As Boolean = False) As Boolean

        Try
            If DownloadUsageViaFTP(pblnDebug) Then
                mstrMessage = "Downloaded usage file. "
            Else
                Throw New Exception("Could not download settings, check with distributor. ")
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Mirrors UsageReport, but for the device report, and passes the debug flag unchanged.
    ''' </summary>
    Public Function DeviceReport(Optional ByVal pblnDebug As Boolean = False) As Boolean
        'gets device infrormation

        Try
            mstrMessage = ""

            'import the device report from the host system
            If ImportDeviceReport(pblnDebug) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Public Function ImportDeviceReport(Optional ByVal pblnDebug As Boolean = False) As Boolean

        Try
            ' Failure becomes a fixed "Could not download report" error, and success sets the same
            ' message text that ImportUsageReport uses.
            If DownloadDeviceViaFTP(pblnDebug) Then
                mstrMessage = "Downloaded usage file. "
            Else
                Throw New Exception("Could not download report. ")
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False

        End Try

    End Function


End Class
