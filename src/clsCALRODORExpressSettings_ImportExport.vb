Partial Public Class clsCALRODORExpressSettings


    '*************************************************************************************
    'New implementation of Import AND Export
    '*************************************************************************************
    Public Function ImportCustomerFile(Optional ByVal pblnDebug As Boolean = False) As Boolean
        ' Downloads the customer file into mstrLocalImportPath and keeps a backup copy, so the
        ' previous file is put back if the transfer fails. In Customer or Corporate mode it then
        ' loads the records for objSettings.strCustNo and writes them to
        ' objSettings.strCustomerPathFile. It returns True on success, or when the mode is neither
        ' of those two, and returns False with the reason in mstrError.
        Dim objCALRODORCst As New clsCALRODORCustomers
        Dim strCustFileUrl As String, strLocalCustFullPath As String, strImportCustFilePath As String, strImportCustFileOnly As String

        Try

            ' Reset at the start so a failed call does not leave the flag True from an earlier
            ' run; it is set again only after a successful download.
            mblnCustFileUpdated = False

            '******************************************************************
            'Customer file
            '******************************************************************
            'Check if we have import directory
            If Not System.IO.Directory.Exists(mstrLocalImportPath) Then
                mstrMessage = mstrMessage & "Creating Directory: " & mstrLocalImportPath
                ' The directory must exist before the backup copy and the download write into it.
                System.IO.Directory.CreateDirectory(mstrLocalImportPath)
            End If

            ' Cleared so text from an earlier call does not leak into this one, since the failure
            ' message below appends whatever DownloadViaFTP leaves in mstrError.
            mstrMessage = ""
            mstrError = ""


            strCustFileUrl = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolderOut & "/"
            ' A port is added only when it is set and is not "0" or "21", so blank, "0" and "21"
            ' all produce the plain URL without a port.
            If objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                Select Case objSettings.mstrHostFTPPort
                    Case "0", "21"
                    Case Else
                        strCustFileUrl = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolderOut & "/"
                End Select
            End If
            strLocalCustFullPath = mstrLocalImportPath & "\" & strImportCustFile & strImportCustFileExt
            ' Replace swaps every ".D" anywhere in the path, not only in the extension, so a file
            ' ending in .DAT gets a backup beside it ending in .CAT. The match is case-sensitive,
            ' so a lowercase ".d" is left unchanged.
            strImportCustFilePath = strLocalCustFullPath.Replace(".D", ".C")
            strImportCustFileOnly = strImportCustFile & strImportCustFileExt


            'Make a copy before we download new one.
            If System.IO.File.Exists(strLocalCustFullPath) Then
                ' Overwrite is allowed so each run refreshes the backup with the last file that
                ' was present before this download.
                System.IO.File.Copy(strLocalCustFullPath, strImportCustFilePath, True)
            End If

            'Try to download file
            If DownloadViaFTP(strCustFileUrl, strLocalCustFullPath, strImportCustFileOnly, mstrError, Not pblnDebug) Then
                ' Reached only when DownloadViaFTP returns True. Its fifth argument is the inverse
                ' of pblnDebug, and it receives mstrError so it can report its own error text.
                mstrMessage = "Downloaded DAT file. "
                mblnCustFileUpdated = True
            Else
                'Using the original file, seems that the ftp was not successful
                If System.IO.File.Exists(strImportCustFilePath) Then
                    ' Copies the backup over whatever the failed transfer left behind, so the
                    ' local file holds the previous data again.
                    System.IO.File.Copy(strImportCustFilePath, strLocalCustFullPath, True)
                End If
                ' The outer Catch replaces mstrError with this text, so the download's own error
                ' ends up after this sentence.
                Throw New Exception("Could not download DAT file. " & mstrError)
            End If

            '******************************************************************
            'Load custom file to make sure no errors so far.
            '******************************************************************
            If objSettings.strMode = "Customer Mode" Then
                'Check Corporate_Customers file or create one

                If objCALRODORCst.Count = 0 Then
                    ' Loads the records for the configured customer number from
                    ' strCustomerPathFile; a False result ends the import with a hint to check the
                    ' mode settings.
                    If objCALRODORCst.getObjectsForCustomer(objSettings.strCustomerPathFile, objSettings.strCustNo) Then

                        'Save file
                        If Not objCALRODORCst.SaveToFile(objSettings.strCustomerPathFile) Then
                            ' When saving fails, the file at strCustomerPathFile is deleted
                            ' instead of being left as it is.
                            System.IO.File.Delete(objSettings.strCustomerPathFile)
                        End If
                    Else
                        Throw New Exception("Problem loading customer file, check mode settings for valid customer number.")
                    End If
                End If

            ElseIf objSettings.strMode = "Corporate Mode" Then

                If objCALRODORCst.Count = 0 Then
                    ' Same flow as Customer Mode, but the records are loaded through the
                    ' corporate-customer lookup.
                    If objCALRODORCst.getObjectsForCorporateCustomer(objSettings.strCustomerPathFile, objSettings.strCustNo) Then
                        'Save file
                        If Not objCALRODORCst.SaveToFile(objSettings.strCustomerPathFile) Then
                            System.IO.File.Delete(objSettings.strCustomerPathFile)
                        End If
                    Else
                        Throw New Exception("Problem loading corporate customer file, check mode settings for valid customer number.")
                    End If
                End If
            Else
                ' Any other mode value skips customer loading; the download alone counts as
                ' success. Both mode checks are exact, case-sensitive string comparisons.
                Return True
            End If

            ' Final guard for both modes: the import still fails if the object holds no records
            ' after the load step.
            If objCALRODORCst.Count = 0 Then
                Throw New Exception("Problem loading customer file, check mode settings for valid customer number.")
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Downloads the item file with the same .D-to-.C backup and restore as the customer import,
    ''' but loads nothing afterwards. Backup and restore errors are caught where they happen, so
    ''' they do not stop the download attempt; they only add text to mstrError.
    ''' </summary>
    Public Function ImportItemFile(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLocalFilePath As String, strNewItemFilePath As String
        Dim strSrc As String, strDest As String
        Dim strItemFileUrl As String, strLocalItemFullPath As String, strImportItemFileOnly As String

        Try
            mblnItemFileUpdated = False

            '******************************************************************
            'Item file
            '******************************************************************
            'Check if we have import directory
            If Not System.IO.Directory.Exists(mstrLocalImportPath) Then
                mstrMessage = mstrMessage & "Creating Directory: " & mstrLocalImportPath
                System.IO.Directory.CreateDirectory(mstrLocalImportPath)
            End If

            strLocalFilePath = mstrLocalImportPath & "\" & strImportItemFile & strImportItemFileExt
            ' Example: a path ending in ITEMS.DAT gives a backup path ending in ITEMS.CAT; as
            ' above, every ".D" in the path is replaced.
            strNewItemFilePath = strLocalFilePath.Replace(".D", ".C")

            strSrc = strHostCALRODORFolderOut & "/" & strImportItemFile & strImportItemFileExt
            If Me.mstrHostCALRODORFolder.Trim.Length = 0 Then
                strDest = strImportItemFile & strImportItemFileExt
            End If

            ' Cleared before the backup step, so a backup error recorded below is still present
            ' when the failure message is built.
            mstrMessage = ""
            mstrError = ""


            strItemFileUrl = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolderOut & "/"
            If objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                Select Case objSettings.mstrHostFTPPort
                    Case "0", "21"

                    Case Else
                        strItemFileUrl = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolderOut & "/"
                End Select
            End If
            strLocalItemFullPath = mstrLocalImportPath & "\" & strImportItemFile & strImportItemFileExt
            strImportItemFileOnly = strImportItemFile & strImportItemFileExt


            'Make a copy before we download new one.
            If System.IO.File.Exists(strLocalItemFullPath) Then
                Try
                    ' A failed backup is recorded but does not stop the download. If the download
                    ' then fails, the restore uses whatever older backup file exists.
                    System.IO.File.Copy(strLocalItemFullPath, strNewItemFilePath, True)
                Catch ex As Exception
                    mstrError = mstrError & ex.Message
                End Try

            End If

            'Try to download file
            If DownloadViaFTP(strItemFileUrl, strLocalFilePath, strImportItemFileOnly, mstrError, Not pblnDebug) Then
                mstrMessage = "Downloaded DAT file. "
                mblnItemFileUpdated = True
            Else
                Try
                    If System.IO.File.Exists(strNewItemFilePath) Then
                        Try
                            ' Puts the previous item file back after a failed transfer.
                            System.IO.File.Copy(strNewItemFilePath, strLocalItemFullPath, True)
                        Catch ex As Exception
                            ' This Catch replaces mstrError rather than appending to it, so a
                            ' restore error takes the place of the download's message in the text
                            ' thrown below.
                            mstrError = ex.Message
                        End Try

                    End If
                Catch ex As Exception
                    mstrError = mstrError & ex.Message
                End Try

                ' Turned into a False return by the outer Catch, with this text in mstrError.
                Throw New Exception("Could not download DAT file. " & mstrError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Downloads the UPC file with the same backup-then-restore steps as the customer import and
    ''' sets mblnUPCFileUpdated only on success.
    ''' </summary>
    Public Function ImportUPCFile(Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strUPCFileUrl As String, strLocalUPCFullPath As String, strImportUPCFileOnly As String
        Dim strNewUPCFilePath As String
        Try

            mblnUPCFileUpdated = False

            '******************************************************************
            'UPC file
            '******************************************************************
            'Check if we have import directory
            If Not System.IO.Directory.Exists(mstrLocalImportPath) Then
                mstrMessage = mstrMessage & "Creating Directory: " & mstrLocalImportPath
                System.IO.Directory.CreateDirectory(mstrLocalImportPath)
            End If

            mstrMessage = ""
            mstrError = ""


            strUPCFileUrl = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolderOut & "/"
            If objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                Select Case objSettings.mstrHostFTPPort
                    Case "0", "21"

                    Case Else
                        strUPCFileUrl = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolderOut & "/"
                End Select
            End If
            strLocalUPCFullPath = mstrLocalImportPath & "\" & strImportUPCFile & strImportUPCFileExt
            ' Backup path follows the same ".D" to ".C" substitution across the whole path.
            strNewUPCFilePath = strLocalUPCFullPath.Replace(".D", ".C")
            strImportUPCFileOnly = strImportUPCFile & strImportUPCFileExt


            'Make a copy before we download new one.
            If System.IO.File.Exists(strLocalUPCFullPath) Then
                ' Unlike the item import, a failed backup copy here goes straight to the Catch and
                ' the download is never tried.
                System.IO.File.Copy(strLocalUPCFullPath, strNewUPCFilePath, True)
            End If

            'Try to download file
            If DownloadViaFTP(strUPCFileUrl, strLocalUPCFullPath, strImportUPCFileOnly, mstrError, Not pblnDebug) Then
                mstrMessage = "Downloaded UPC file. "
                mblnUPCFileUpdated = True
            Else
                'Using the cache file seems that the ftp was not successful
                If System.IO.File.Exists(strNewUPCFilePath) Then
                    ' Restores the previous UPC file before reporting the failure.
                    System.IO.File.Copy(strNewUPCFilePath, strLocalUPCFullPath, True)
                End If

                ' Turned into a False return by the outer Catch, with this text in mstrError.
                Throw New Exception("Could not download UPC file." & mstrError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Downloads one named file into mstrLabelSheetPath. pstrFilename serves as both the remote
    ''' name and the local name. No backup is taken, so a failed transfer has nothing to fall back
    ''' on and simply returns False.
    ''' </summary>
    Public Function ImportSheetsFile(ByVal pstrFilename As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLabelFullPath As String
        Dim strSrc As String
        Dim strLabelFileUrl As String
        Dim strImportLabelFilePath As String, strImportLabelFileOnly As String

        Try

            '******************************************************************
            'Label file
            '******************************************************************
            'Check if we have import directory
            If Not System.IO.Directory.Exists(mstrLabelSheetPath) Then
                mstrMessage = mstrMessage & "Creating Directory: " & mstrLabelSheetPath
                System.IO.Directory.CreateDirectory(mstrLabelSheetPath)
            End If

            ' The local target is the label-sheet directory plus the file name exactly as given.
            strLabelFullPath = mstrLabelSheetPath & "\" & pstrFilename
            strSrc = strHostCALRODORFolderOut & "/" & pstrFilename
            If Me.mstrHostCALRODORFolder.Trim.Length = 0 Then
            End If

            mstrMessage = ""
            mstrError = ""


            ' Same URL rule as the other imports: a port is added only when it is set and is not
            ' "0" or "21".
            strLabelFileUrl = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolderOut & "/"

            If objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                Select Case objSettings.mstrHostFTPPort
                    Case "0", "21"
                    Case Else
                        strLabelFileUrl = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolderOut & "/"
                End Select
            End If
            strImportLabelFilePath = mstrLabelSheetPath & "\" & pstrFilename
            strImportLabelFileOnly = pstrFilename


            'Try to download file
            If DownloadViaFTP(strLabelFileUrl, strLabelFullPath, strImportLabelFileOnly, mstrError, Not pblnDebug) Then
                ' No update flag is set for this kind of file; only the message records the
                ' download.
                mstrMessage = "Downloaded file. "
            Else
                Throw New Exception("Could not download file. " & mstrError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same flow as ImportSheetsFile, but the named file is downloaded into mstrLabelVersionsPath.
    ''' </summary>
    Public Function ImportVersionsFile(ByVal pstrFilename As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLabelFullPath As String
        Dim strSrc As String
        Dim strLabelFileUrl As String
        Dim strImportVersionsFilePath As String, strImportVersionsFileOnly As String

        Try

            '******************************************************************
            'Versions file
            '******************************************************************
            'Check if we have import directory
            If Not System.IO.Directory.Exists(mstrLabelVersionsPath) Then
                mstrMessage = mstrMessage & "Creating Directory: " & mstrLabelVersionsPath
                System.IO.Directory.CreateDirectory(mstrLabelVersionsPath)
            End If

            ' The remote and local names are identical; only the directory differs from the
            ' label-sheet import.
            strLabelFullPath = mstrLabelVersionsPath & "\" & pstrFilename
            strSrc = strHostCALRODORFolderOut & "/" & pstrFilename
            If Me.mstrHostCALRODORFolder.Trim.Length = 0 Then
            End If

            mstrMessage = ""
            mstrError = ""


            ' Same URL rule: a port is added only when it is set and is not "0" or "21".
            strLabelFileUrl = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolderOut & "/"

            If objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                Select Case objSettings.mstrHostFTPPort
                    Case "0", "21"
                    Case Else
                        strLabelFileUrl = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolderOut & "/"
                End Select
            End If
            strImportVersionsFilePath = mstrLabelVersionsPath & "\" & pstrFilename
            strImportVersionsFileOnly = pstrFilename


            'Try to download file
            If DownloadViaFTP(strLabelFileUrl, strLabelFullPath, strImportVersionsFileOnly, mstrError, Not pblnDebug) Then
                mstrMessage = "Downloaded file. "
            Else
                Throw New Exception("Could not download file. " & mstrError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Downloads a named auto-batch file into mstrLabelAutoBatchesPath and then asks DeleteBatch to
    ''' remove that file on the host.
    ''' </summary>
    Public Function ImportAutoBatchesFile(ByVal pstrFilename As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLabelFullPath As String
        Dim strSrc As String
        Dim strLabelFileUrl As String
        Dim strImportAutoBatchesFilePath As String, strImportAutoBatchesFileOnly As String

        Try

            '******************************************************************
            'Auto batches file
            '******************************************************************
            'Check if we have import directory
            If Not System.IO.Directory.Exists(mstrLabelAutoBatchesPath) Then
                mstrMessage = mstrMessage & "Creating Directory: " & mstrLabelAutoBatchesPath
                System.IO.Directory.CreateDirectory(mstrLabelAutoBatchesPath)
            End If

            strLabelFullPath = mstrLabelAutoBatchesPath & "\" & pstrFilename
            strSrc = strHostCALRODORFolderOut & "/" & pstrFilename
            If Me.mstrHostCALRODORFolder.Trim.Length = 0 Then
            End If

            mstrMessage = ""
            mstrError = ""


            strLabelFileUrl = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolderOut & "/"

            If objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                Select Case objSettings.mstrHostFTPPort
                    Case "0", "21"
                    Case Else
                        strLabelFileUrl = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolderOut & "/"
                End Select
            End If
            strImportAutoBatchesFilePath = mstrLabelAutoBatchesPath & "\" & pstrFilename
            strImportAutoBatchesFileOnly = pstrFilename


            'Try to download file
            Dim strDeleteMsg As String = ""
            ' Uses the same URL and transfer call as the other single-file imports.
            If DownloadViaFTP(strLabelFileUrl, strLabelFullPath, strImportAutoBatchesFileOnly, mstrError, Not pblnDebug) Then
                mstrMessage = "Downloaded file. "
                ' DeleteBatch runs only after a successful download, so a remote batch is removed
                ' only once a local copy exists. A failed delete does not change the True result;
                ' only mstrMessage records it, although DeleteBatch also receives mstrError.
                If DeleteBatch(pstrFilename, strDeleteMsg, mstrError, True) Then
                    ' This replaces the download message rather than adding to it.
                    mstrMessage = "deleted file. "
                Else
                    mstrMessage = "downloaded but not deleted. "
                End If
            Else
                Throw New Exception("Could not download file. " & mstrError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Removes a named file on the host through DeleteBatch and follows the same True/False and
    ''' mstrError convention as the imports.
    ''' </summary>
    Public Function DeleteRemoteFile(ByVal pstrFilename As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strSrc As String, strFTPUrl As String

        Try


            strSrc = strHostCALRODORFolderOut & "/" & pstrFilename
            If Me.mstrHostCALRODORFolder.Trim.Length = 0 Then
            End If

            mstrMessage = ""
            mstrError = ""

            ' Builds the same host URL as the imports: a port is added only when it is set and is
            ' not "0" or "21".
            strFTPUrl = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolderOut & "/"

            If objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                Select Case objSettings.mstrHostFTPPort
                    Case "0", "21"
                    Case Else
                        strFTPUrl = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolderOut & "/"
                End Select
            End If


            'Try to delete file
            Dim strDeleteMsg As String = ""
            ' Called with the same final True argument as in ImportAutoBatchesFile.
            If DeleteBatch(pstrFilename, strDeleteMsg, mstrError, True) Then
                mstrMessage = "deleted file. "
            Else
                ' On a False result, mstrError ends up as this sentence followed by whatever
                ' DeleteBatch left there.
                Throw New Exception("Could not delete file. " & mstrError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Fetches the label batches for pstrCustNum through DownloadBatches and passes this function's
    ''' ByRef pdt and pstrError straight to it. Unlike the file downloads, pblnDebug is passed on
    ''' unchanged rather than inverted.
    ''' </summary>
    Public Function ImportAutoBatches(ByVal pstrCustNum As String, ByRef pdt As DataTable, ByRef pstrError As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strMsg As String = ""

        Try

            '******************************************************************
            'Label batches
            '******************************************************************
            'Check if we have import directory
            If Not System.IO.Directory.Exists(mstrLabelAutoBatchesPath) Then
                mstrMessage = mstrMessage & "Creating Directory: " & mstrLabelAutoBatchesPath
                ' The batch directory must exist before DownloadBatches runs.
                System.IO.Directory.CreateDirectory(mstrLabelAutoBatchesPath)
            End If

            'Try to download batches
            If DownloadBatches(pstrCustNum, pdt, strMsg, pstrError, pblnDebug) Then
                mstrMessage = "Downloaded label batches. "
            Else
                ' mstrError receives only this fixed text; any detail DownloadBatches reports goes
                ' through the arguments it was given.
                Throw New Exception("Could not download batches, check with distributor. ")
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Downloads the order-sheet file that goes with a given name into mstrOrderSheetPath and uses
    ''' the same name locally and remotely.
    ''' </summary>
    Public Function ImportOrderSheetsFile(ByVal pstrFilename As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLabelFullPath As String
        Dim strSrc As String
        Dim strLabelFileUrl As String
        Dim strImportOSHFilePath As String, strImportOSHFileOnly As String

        Try
            Dim strTarget As String

            '******************************************************************
            'Order sheet file
            '******************************************************************
            'Check if we have import directory
            If Not System.IO.Directory.Exists(mstrOrderSheetPath) Then
                mstrMessage = mstrMessage & "Creating Directory: " & mstrOrderSheetPath
                System.IO.Directory.CreateDirectory(mstrOrderSheetPath)
            End If


            ' Example: "SHEET1.INI" becomes "SHEET1.OSH". The match is case-sensitive, so a name
            ' without an exact ".INI" is used unchanged.
            strTarget = pstrFilename.Replace(".INI", ".OSH")
            strLabelFullPath = mstrOrderSheetPath & "\" & strTarget
            strSrc = strHostCALRODORFolderOut & "/" & strTarget
            If Me.mstrHostCALRODORFolder.Trim.Length = 0 Then
            End If

            mstrMessage = ""
            mstrError = ""


            ' Same URL rule: a port is added only when it is set and is not "0" or "21".
            strLabelFileUrl = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolderOut & "/"

            If objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                Select Case objSettings.mstrHostFTPPort
                    Case "0", "21"
                    Case Else
                        strLabelFileUrl = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolderOut & "/"
                End Select
            End If
            strImportOSHFilePath = mstrOrderSheetPath & "\" & strTarget
            strImportOSHFileOnly = strTarget


            'Try to download file
            If DownloadViaFTP(strLabelFileUrl, strLabelFullPath, strImportOSHFileOnly, mstrError, Not pblnDebug) Then
                ' No backup or update flag for order sheets; the message is the only record of
                ' success.
                mstrMessage = "Downloaded file. "
            Else
                Throw New Exception("Could not download file. " & mstrError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Downloads any named file into mstrLocalImportPath without a backup. On success it sets
    ''' mblnItemFileUpdated, the same flag ImportItemFile uses, so the flag shows the result of
    ''' whichever of the two ran last.
    ''' </summary>
    Public Function ImportFile(ByVal pstrFile As String, Optional ByVal pblnDebug As Boolean = False) As Boolean
        Dim strLocalFilePath As String
        Dim strSrc As String
        Dim strLocalItemFullPath As String, strImportItemFileOnly As String

        Try
            mblnItemFileUpdated = False

            '******************************************************************
            'Import file
            '******************************************************************
            'Check if we have import directory
            If Not System.IO.Directory.Exists(mstrLocalImportPath) Then
                mstrMessage = mstrMessage & "Creating Directory: " & mstrLocalImportPath
                System.IO.Directory.CreateDirectory(mstrLocalImportPath)
            End If

            strLocalFilePath = mstrLocalImportPath & "\" & pstrFile

            strSrc = strHostCALRODORFolderOut & "/" & pstrFile
            If Me.mstrHostCALRODORFolder.Trim.Length = 0 Then
            End If

            mstrMessage = ""
            mstrError = ""

            ' Same URL rule: a port is added only when it is set and is not "0" or "21".
            Dim strItemFileUrl As String = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolderOut & "/"
            If objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                Select Case objSettings.mstrHostFTPPort
                    Case "0", "21"

                    Case Else
                        strItemFileUrl = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolderOut & "/"
                End Select
            End If
            strLocalItemFullPath = mstrLocalImportPath & "\" & pstrFile
            strImportItemFileOnly = pstrFile


            'Try to download file
            If DownloadViaFTP(strItemFileUrl, strLocalFilePath, strImportItemFileOnly, mstrError, Not pblnDebug) Then
                mstrMessage = "Downloaded file. "
                mblnItemFileUpdated = True
            Else
                ' There is no restore step, so after a failed transfer the local file holds
                ' whatever DownloadViaFTP left.
                Throw New Exception("Could not download file. " & mstrError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Public ReadOnly Property StrSendLog() As String
        Get
            ' Holds the lines added by AddToSendLog since the last clear, which ExportOrders
            ' performs at its start.
            Return mstrSendLog
        End Get
    End Property

    ''' <summary>
    ''' Each entry ends with vbCrLf, so the log reads as one line per call; pblnClear starts a new
    ''' log with this message as its first line.
    ''' </summary>
    Private Sub AddToSendLog(ByVal pstrMessage As String, Optional ByVal pblnClear As Boolean = False)
        'Append error line with a line break
        Try
            If pblnClear Then mstrSendLog = ""
            mstrSendLog = mstrSendLog & pstrMessage & vbCrLf

        Catch ex As Exception
            ' If building the entry fails, the exception text is logged in its place so the log
            ' still records something for this call.
            mstrSendLog = mstrSendLog & ex.Message & vbCrLf
        End Try

    End Sub

    ''' <summary>
    ''' Runs the three export steps in order and stops at the first one that fails, putting that
    ''' step's mstrError into the thrown message. The log is cleared at the start, so StrSendLog
    ''' shows only this run.
    ''' </summary>
    Public Function ExportOrders() As Boolean

        Try

            ' Today gives the current date with a midnight time, so the logged value carries no
            ' time of day.
            AddToSendLog("Export Orders: " & Today.ToString, True)


            ' The RCV file must exist, empty, before sending, because SendLocalRCVFile writes the
            ' order files into it.
            If Not CreateLocalRCVFile() Then
                Throw New Exception("Could not create local RCV file. " & mstrError)
            End If

            'Send File
            If Not SendLocalRCVFile() Then
                Throw New Exception("Could not send file. " & mstrError)
            End If

            'move file to history
            If Not MoveLocalRCVFile() Then
                ' Reached only after a successful upload, so this message says the orders were
                ' already sent.
                Throw New Exception("Sent but could not save to history. " & mstrError)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToSendLog("*** Export Orders: " & mstrError)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces any previous RCV file with an empty one, so orders left over from a failed send are
    ''' written afresh rather than added to old content.
    ''' </summary>
    Public Function CreateLocalRCVFile() As Boolean
        Dim strData As String

        Try

            AddToSendLog("Create Local RCV File: " & Today.ToString)

            'Check if directory exists
            If Not System.IO.Directory.Exists(mstrLocalExportPath) Then
                AddToSendLog("...Creating Directory. ")
                ' The directory is created first so the delete and write below have a place to
                ' work in.
                System.IO.Directory.CreateDirectory(mstrLocalExportPath)
            End If

            'Check if file exists, delete it
            If System.IO.File.Exists(strLocalExportPath & "\" & strRCVFilename) Then
                AddToSendLog("...File exists so delete it. ")
                System.IO.File.Delete(strLocalExportPath & "\" & strRCVFilename)
            End If

            'Write new file
            strData = ""
            ' WriteAllText with an empty string creates a zero-length file.
            System.IO.File.WriteAllText(strLocalExportPath & "\" & strRCVFilename, strData)

            AddToSendLog("...Create an empty file: " & strLocalExportPath & "\" & strRCVFilename)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToSendLog("*** Create Local RCV File: " & mstrError)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Writes every waiting X*.ORD order file into the RCV file, uploads the RCV file (with one
    ''' retry), renames each sent order from X to S and deletes the RCV file. An order that cannot
    ''' be written into the RCV file is renamed from X to H. Once the upload has succeeded, later
    ''' rename or delete problems still return True, with the details in mstrMessage.
    ''' </summary>
    Public Function SendLocalRCVFile() As Boolean
        Dim strDestFileName As String = ""
        Dim intCounter As Short = 0
        Dim intErrorCounter As Short = 0

        Try

            AddToSendLog("Send Local RCV File: " & Today.ToString)


            'Loop through files appending to the same file. 
            Dim di As New IO.DirectoryInfo(objSettings.strLocalExportPath)
            ' Only names starting with X are taken, so files already renamed with an H or S prefix
            ' are left out on later runs.
            Dim arrOrderFiles As IO.FileInfo() = di.GetFiles("X*.ORD")
            Dim fiOrder As IO.FileInfo

            For Each fiOrder In arrOrderFiles

                intCounter += 1

                'Append to same file 
                strDestFileName = fiOrder.Name
                AddToSendLog("...Found: " & strDestFileName)

                Dim objCALRODOROrder As New clsCALRODOROrder
                ' On success the order keeps its X name until the upload has succeeded; only then
                ' does the loop below rename it.
                If objCALRODOROrder.SaveToRCVFile(strLocalExportPath & "\" & strDestFileName, strLocalExportPath & "\" & strRCVFilename) Then
                    Continue For
                Else
                    'Rename the file with the prefix "H"
                    intErrorCounter += 1
                    ' Substring(1) drops the first character, so X1234.ORD becomes H1234.ORD.
                    ' MoveTo also updates fiOrder's name, which is how the rename loop below
                    ' recognises and skips this file.
                    strDestFileName = fiOrder.Name.Substring(1, fiOrder.Name.Length - 1)
                    strDestFileName = "H" & strDestFileName
                    fiOrder.MoveTo(strLocalExportPath & "\" & strDestFileName)

                    AddToSendLog("...CAN'T SEND: " & strDestFileName)
                    Continue For
                End If
            Next

            'Upload file
            mstrError = ""
            Dim strUrl As String = "ftp://" & objSettings.strHostFTPSite & "/" & objSettings.strHostCALRODORFolderIn & "/"
            If objSettings.mstrHostFTPPort.Trim.Length > 0 Then
                Select Case objSettings.mstrHostFTPPort
                    Case "0", "21"
                    Case Else
                        strUrl = "ftp://" & objSettings.strHostFTPSite & ":" & objSettings.mstrHostFTPPort.Trim & "/" & objSettings.strHostCALRODORFolderIn & "/"
                End Select
            End If

            ' Only logged; the upload below runs whatever the count is, including 0.
            Dim intReadyToSend As Short = intCounter - intErrorCounter
            AddToSendLog("...Ready to upload files: " & intReadyToSend.ToString)
            Dim strOrderFileFullPath As String = objSettings.strLocalExportPath & "\" & strRCVFilename
            Dim strOrderFileOnly As String = strRCVFilename
            ' One retry. If the second attempt also fails, its error is thrown, and the X files
            ' keep their names and the RCV file stays in place. The next export run then picks up
            ' the same orders after CreateLocalRCVFile empties the RCV file.
            If Not UploadViaFTP(strUrl, strOrderFileFullPath, strOrderFileOnly, mstrError, False) Then
                AddToSendLog("...UPLOAD FAILED, trying again.")
                If Not UploadViaFTP(strUrl, strOrderFileFullPath, strOrderFileOnly, mstrError, False) Then _
                    Throw New Exception(mstrError)
            End If
            AddToSendLog("...uploaded file.")

            'Rename ord file to SER

            Try
                ' Reuses the list gathered before the upload, so order files that appeared since
                ' then are not renamed.
                For Each fiOrder In arrOrderFiles

                    'Run through da files
                    If fiOrder.Name.StartsWith("H") Then Continue For
                    ' Example: X1234.ORD becomes S1234.ORD, marking it as sent.
                    strDestFileName = fiOrder.Name.Substring(1, fiOrder.Name.Length - 1)
                    strDestFileName = "S" & strDestFileName
                    fiOrder.MoveTo(strLocalExportPath & "\" & strDestFileName)
                    AddToSendLog("...saved file: " & strLocalExportPath & "\" & strDestFileName)
                Next
            Catch ex As Exception
                mstrMessage = "Order has been sent but couldn't be saved. file:(" & strLocalExportPath & "\" & strDestFileName & ") " & ex.Message
                AddToSendLog("...Save error: " & mstrMessage)
                ' Returns True because the upload already happened. Files not yet renamed keep
                ' their X name and the RCV file is not deleted, because the delete step below is
                ' skipped.
                Return True
            End Try

            Try
                'Delete rcv file as it has been uploaded
                System.IO.File.Delete(strOrderFileFullPath)
                ' Reached after a successful delete. A failed delete still returns True, since the
                ' orders were sent, and CreateLocalRCVFile removes the leftover file on the next
                ' run.
                AddToSendLog("...deleted file: " & strOrderFileFullPath)
            Catch ex As Exception
                mstrMessage = "Order has been sent but couldn't be deleted. file:(" & strOrderFileFullPath & ") " & ex.Message
                AddToSendLog("...Delete error: " & mstrMessage)
                Return True
            End Try

            Return True

        Catch ex As Exception
            ' Reached only before the upload has succeeded or when it fails after the retry, so
            ' False means the host did not receive the RCV file.
            mstrError = ex.Message
            AddToSendLog("*** Send File Error: " & mstrError)
            Return False
        End Try

    End Function

End Class
