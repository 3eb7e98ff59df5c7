' Pulls a batch of scanned barcodes from a serial collector, a text file or a CSV file, turns them
' into order lines, saves them as a numbered order and can then export the order and clear the
' source. On load the form does nothing in salesman mode; otherwise LoadCustomerUI fills the
' customer, UPC and item caches held in form fields. btnGetLines_Click drives one run: ClearUI
' drops the previous lines, a receive method chosen by objSettings.intScanType fills mclsBarCodes,
' ProcessScanCodes builds mobjSelItems from it, and then SaveData, SendData and ClearData follow
' in that order. Helpers report failure by returning False with the reason in mstrError, and the
' caller rethrows it, so one Catch in the click handler ends the run before any later step. The
' global objSettings holds configuration and counters, and objEvents holds the log.
Option Strict Off
Option Explicit On

Public Class DiaDEWPassthrough
    Inherits System.Windows.Forms.Form

    Public mStatusBar As StatusStrip

    ''' <summary>
    ''' Last error text. Helpers write it before returning False, and callers rethrow it as a new
    ''' exception, so it must be set on every failing path that a caller turns into an exception.
    ''' </summary>
    Dim mstrError As String = ""
    Dim mstrMessage As String = ""
    Dim mblnShowHistory As Boolean = False
    ''' <summary>
    ''' Customer cache kept for the life of the form. LoadCustomerUI reloads it only when it is
    ''' empty or holds a different customer number than the settings.
    ''' </summary>
    Dim mobjCustomers As New clsCALRODORCustomers
    Dim mobjCustomer As New clsCALRODORCustomer
    ''' <summary>
    ''' UPC table loaded from objSettings.strUPCPathFile. FindBarcodeInScansFile maps a barcode to
    ''' an item number and unit through it.
    ''' </summary>
    Dim mobjUPCs As New clsCALRODORUpcs
    Dim mobjUPC As New clsDACUPC
    Dim mobjItems As New clsDEItems
    Dim mobjItem As clsDEItem
    ''' <summary>
    ''' Order lines built from the current barcode batch. ClearUI sets this to Nothing before each
    ''' run, ProcessScanCodes recreates and fills it, and SaveData hands it to the order.
    ''' </summary>
    Private mobjSelItems As New clsDESelItems
    ''' <summary>
    ''' Barcode batch from the last receive. Entries are indexed from 1 and carry the raw barcode
    ''' and a readable symbology name.
    ''' </summary>
    Dim mclsBarCodes As clsCALRODORBarCodes
    ''' <summary>
    ''' Port number of the collection device, read with Val. The not-connected error in
    ''' ProcessReturnCode also shows it.
    ''' </summary>
    Dim mlngCommPort As Long
    Dim mintItemIndex As Integer = -1

    ''' <summary>
    ''' Picks the form's mode once, at load. Salesman mode disables retrieval and hides the message
    ''' group. Customer mode loads the caches, and LoadCustomerUI reports its own failures.
    ''' </summary>
    Private Sub DiaDEWPassthrough_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            strMessage("")

            If objSettings.blnSalesmanMode Then
                strMessage("Pass-through is only available in Customer Mode.")
                HideCustomerUI()
            Else
                LoadCustomerUI()
                strMessage("Customer Mode.")
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares customer mode in a fixed order: UI state, the expiry gate on Get Lines, device
    ''' settings, the port, and then the customer, UPC and item caches. A cache is loaded only when
    ''' it is empty, so reopening work in the same form reuses it unless the settings flag a changed
    ''' file. The first failure returns False with mstrError set and shown, and the caches after it
    ''' are then not loaded.
    ''' </summary>
    Private Function LoadCustomerUI() As Boolean
        Try
            strMessage("")
            lblSeqNo.Text = ""
            grpRetrieve.Enabled = True
            grpMessages.Visible = True

            ' The expiry check has its own Try, so a failure there only records mstrError and
            ' loading goes on.
            Try
                ' The check uses a strict less-than against today's date, so the day equal to
                ' dateToExpire still counts as valid and Get Lines is disabled from the next day
                ' on.
                If dateToExpire < Today Then
                    MsgBox("This demo version of " & gstrAppName & " has expired. Please contact your distributor for details on activating your version. " & vbCrLf & "www.vendor.example", MsgBoxStyle.OkOnly, gstrAppName & " - Activation Required")
                    Me.btnGetLines.Enabled = False
                Else
                    Me.btnGetLines.Enabled = True
                End If
            Catch ex As Exception
                mstrError = ex.Message
            End Try

            ' Device settings must be loaded before the port is read below. On failure, the
            ' settings object's own error text is carried into the exception.
            If objSettings.LoadCollectionDeviceSettings() Then
            Else
                Throw New Exception("Could not get collection device settings. " & objSettings.strError)
            End If

            ' Val reads leading digits, so '3' gives port 3 and a setting with no leading digits
            ' gives 0.
            mlngCommPort = Val(objSettings.strColDevPort)

            ' Runs at most twice. A cached collection for another customer is dropped, and the
            ' next pass recreates it and loads objSettings.strCustNo. Example: the cache holds
            ' customer 100 and the settings say 200, so pass one sets the cache to Nothing and
            ' pass two loads 200 and exits. A failed load throws instead of looping again.
            Do
                If mobjCustomers Is Nothing Then
                    mobjCustomers = New clsCALRODORCustomers
                End If
                If mobjCustomers.Count = 0 Then
                    strMessage("Loading customer# " & objSettings.strCustNo)
                    If mobjCustomers.getObjectsForCustomer(objSettings.strCustomerPathFile, objSettings.strCustNo) Then
                        Exit Do
                    Else
                        Throw New Exception("Could not load customers.")
                    End If
                Else
                    'Check to see if the customer number is the same that has been set.
                    If mobjCustomers.Item(1).mstrCustNumber = objSettings.strCustNo Then
                        Exit Do
                    Else
                        mobjCustomers = Nothing
                    End If
                End If
            Loop Until 1 = 2

            ' When the loaded record has no customer number, the configured number is written into
            ' the cached record and shown alone. Otherwise the label shows the number and the name
            ' joined by a hyphen.
            If mobjCustomers.Item(1).mstrCustNumber = strNull Then
                mobjCustomers.Item(1).mstrCustNumber = objSettings.strCustNo
                mobjCustomers.Item(1).mstrCustomer = ""
                lblCustomer.Text = objSettings.strCustNo
            Else
                lblCustomer.Text = mobjCustomers.Item(1).mstrCustNumber & "-" & mobjCustomers.Item(1).mstrCustomer
            End If

            ' A set update flag discards the cached UPCs so that the count check below reloads
            ' them from file. Without the flag, an existing cache is kept as it is.
            If objSettings.mblnUPCFileUpdated Then
                mobjUPCs = Nothing
                mobjUPCs = New clsCALRODORUpcs
            Else
                If mobjUPCs Is Nothing Then
                    mobjUPCs = New clsCALRODORUpcs
                End If
            End If

            ' An empty cache triggers the load, so a UPC file with no rows is read again on every
            ' LoadCustomerUI call.
            If mobjUPCs.Count = 0 Then
                strMessage("Loading upcs...")
                If mobjUPCs.getObjects(objSettings.strUPCPathFile) = True Then
                Else
                    Throw New Exception("Could not load UPCs.")
                End If
            End If

            ' Same refresh rule as for the UPCs, driven by the item-file update flag.
            If objSettings.mblnItemFileUpdated Then
                mobjItems = Nothing
                mobjItems = New clsDEItems
            Else
                If mobjItems Is Nothing Then
                    mobjItems = New clsDEItems
                End If
            End If

            ' LoadItems takes no path, so clsDEItems itself decides where the items come from.
            If mobjItems.intCount = 0 Then
                strMessage("Loading items...")
                If mobjItems.LoadItems() = True Then
                Else
                    Throw New Exception("Could not load items.")
                End If
            End If
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Salesman-mode counterpart of LoadCustomerUI. It clears the sequence label, disables the
    ''' retrieve group and hides the messages, so no run can be started.
    ''' </summary>
    Private Function HideCustomerUI() As Boolean
        Try
            strMessage("")
            lblSeqNo.Text = ""
            grpRetrieve.Enabled = False
            grpMessages.Visible = False

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs one pass-through: receive, build lines, save, then optionally send and clear. Each
    ''' failing step throws, so nothing after it runs. In particular, the scanner or file data is
    ''' cleared only after the order was saved and, when Send is checked, exported. mstrDone builds
    ''' the success text in pieces; a CSV run without sending ends with 'CSV file was received and
    ''' saved. Select Start to edit or review.'
    ''' </summary>
    Private Sub btnGetLines_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnGetLines.Click
        Try
            Dim mstrDone As String = ""
            Me.Cursor = Cursors.WaitCursor
            strMessage("")
            ' ClearUI must come first. It drops the previous mobjSelItems, so ProcessScanCodes
            ' starts an empty order instead of adding to the last one.
            ClearUI()
            ' 0 reads the serial collector, 1 a text file and 2 a CSV file. ClearData uses the
            ' same numbers to choose how to clear the source.
            Select Case objSettings.intScanType

                Case 0
                    If ReceiveData() Then
                    Else
                        ' The receive method has already set mstrError and shown it. Rethrowing it
                        ' sends control to the single Catch below.
                        Throw New Exception(mstrError)
                    End If
                    mstrDone = "Scanner data was received"
                Case 1
                    If ReceiveDataViaText() Then
                    Else
                        Throw New Exception(mstrError)
                    End If
                    mstrDone = "Text file was received"
                Case 2
                    If ReceiveDataViaCSV() Then
                    Else
                        Throw New Exception(mstrError)
                    End If
                    mstrDone = "CSV file was received"
                Case Else
                    Throw New Exception("Scanner type not available.")
            End Select

            ' The order is saved even when sending is not checked, so every successful receive
            ' becomes a numbered order.
            If SaveData() Then
            Else
                Throw New Exception("Could not save order.")
            End If
            mstrDone = mstrDone & " and saved."

            If chkSend.Checked Then
                ' The connection test runs before the export. If it fails, the order is saved but
                ' not sent, and the source is not cleared.
                If objSettings.TestDeviceCnnForSend Then
                Else
                    Throw New Exception("There seems to be a problem with your activation. Make sure you are connected to the internet.  Contact your distributor if you need help.")
                End If

                If SendData() Then
                Else
                    Throw New Exception("Could not send data.")
                End If
                mstrDone = mstrDone & " Order has been sent and moved to history."
            Else
                mstrDone = mstrDone & " Select Start to edit or review."
            End If

            'veryfy that the data was sent or saved and then clear

            If chkClear.Checked Then
                ' Reached only after the save and any send succeeded, so a failure earlier in the
                ' run keeps the scans on the device or in the file for another try.
                If ClearData() Then
                Else
                    Throw New Exception(mstrError)
                End If
            End If

            strMessage(mstrDone)
            Me.Cursor = Cursors.Arrow
            ' Set only when every step of the run succeeded.
            mblnShowHistory = True

        Catch ex As Exception
            ' The wait cursor set above would otherwise stay after a failure, because the success
            ' path's reset is skipped.
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)

        End Try
    End Sub

    ''' <summary>
    ''' Reads barcodes from the serial collector, or from built-in test data when Test is checked,
    ''' and turns them into order lines. The status code goes through ProcessReturnCode, which fails
    ''' for any nonzero value, so lines are built only after a clean read. Progress is listed in
    ''' lbxCommMessages.
    ''' </summary>
    Private Function ReceiveData() As Boolean
        Try
            Dim lngRCode As Long = -1

            strMessage("")
            lbxCommMessages.Items.Clear()

            If chkTest.Checked Then
                lbxCommMessages.Items.Add("READING TEST DATA")
                mclsBarCodes = getTestBarcodes()
                lbxCommMessages.Items.Add("...DATA: " & mclsBarCodes.barCodes.Count.ToString & " UPCs.")
                ' Test data has no device status, so success is forced.
                lngRCode = 0
            Else
                lbxCommMessages.Items.Add("READING SCANNER INPUT")
                ' lngRCode is then checked as the device status. The count line that follows reads
                ' the returned collection before that check.
                mclsBarCodes = modOpticon.getBarcodes(mlngCommPort, lngRCode)
                lbxCommMessages.Items.Add("...DATA: " & mclsBarCodes.barCodes.Count.ToString & " UPCs.")
            End If

            If ProcessReturnCode("R", lngRCode) Then
            Else
                Throw New Exception(mstrError)
            End If

            If lngRCode = 0 Then
                lbxCommMessages.Items.Add("PROCESSING UPCs")
                If ProcessScanCodes() Then
                Else
                    MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                    Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                End If

                lblItemCnt.Text = mobjSelItems.intCount

                ' Fills in a missing description or unit and totals quantities with Val, so a
                ' quantity that is not numeric adds 0. For example, quantities '3' and '2' give 5
                ' pieces.
                Dim intPieces As Integer = 0
                Dim intCnt As Integer
                For intCnt = 0 To mobjSelItems.intCount - 1
                    If mobjSelItems.Item(intCnt).strItemDesc = strNull Then
                        mobjSelItems.Item(intCnt).strItemDesc = "Item Not In File"
                    End If
                    If mobjSelItems.Item(intCnt).strUnit = strNull Then
                        mobjSelItems.Item(intCnt).strUnit = "0"
                    End If
                    intPieces = intPieces + Val(mobjSelItems.Item(intCnt).strQty)
                Next

                lblPieceCnt.Text = intPieces
                lbxCommMessages.Items.Add("...Processing complete.")

            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            lbxCommMessages.Items.Add(mstrError)
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads barcodes from the configured text file and turns them into order lines. The configured
    ''' full path is split into folder and file name for getBarcodesViaText, and rejoined with a
    ''' backslash only for messages. Code 0 builds lines; 1 reports the file as not found, 2 as
    ''' empty, and any other code as a general file problem. Each failure shows a message box and
    ''' throws.
    ''' </summary>
    Private Function ReceiveDataViaText() As Boolean
        Try
            Dim lngRCode As Long = -1
            Dim strPath As String = IO.Path.GetDirectoryName(objSettings.strPathFileLoadText)
            Dim strFile As String = IO.Path.GetFileName(objSettings.strPathFileLoadText)

            strMessage("")
            lbxCommMessages.Items.Clear()

            mclsBarCodes = getBarcodesViaText(strPath, strFile, lngRCode)

            Select Case lngRCode
                Case 0
                    lbxCommMessages.Items.Add("PROCESSING UPCs")
                    If ProcessScanCodes() Then
                    Else
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If

                    lblItemCnt.Text = mobjSelItems.intCount

                    Dim intPieces As Integer = 0
                    Dim intCnt As Integer
                    For intCnt = 0 To mobjSelItems.intCount - 1
                        If mobjSelItems.Item(intCnt).strItemDesc = strNull Then
                            mobjSelItems.Item(intCnt).strItemDesc = "Item Not In File"
                        End If
                        If mobjSelItems.Item(intCnt).strUnit = strNull Then
                            mobjSelItems.Item(intCnt).strUnit = "0"
                        End If
                        ' Unlike the scanner path, each resulting item number is also listed for
                        ' review.
                        lbxCommMessages.Items.Add("..." & mobjSelItems.Item(intCnt).strItemNum)
                        intPieces = intPieces + Val(mobjSelItems.Item(intCnt).strQty)

                    Next

                    lblPieceCnt.Text = intPieces
                    lbxCommMessages.Items.Add("...Processing complete.")
                Case 1
                    MsgBox("The text file could not be found at " & strPath & "\" & strFile & ".  Please verify that the file exists. ", MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The text file could not be found at " & strPath & "\" & strFile & ".")
                Case 2
                    MsgBox("There is no data in the file. ", MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")
                Case Else
                    MsgBox("Problem with file, restart " & gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & gstrAppName & " and try again. (" & strPath & "\" & strFile & ")")
            End Select

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same flow as the text-file reader, but for objSettings.strPathFileLoadCSV through
    ''' getBarcodesViaCSV, with return codes 0, 1, 2 and others handled the same way.
    ''' </summary>
    Private Function ReceiveDataViaCSV() As Boolean
        Try
            Dim lngRCode As Long = -1
            Dim strPath As String = IO.Path.GetDirectoryName(objSettings.strPathFileLoadCSV)
            Dim strFile As String = IO.Path.GetFileName(objSettings.strPathFileLoadCSV)

            strMessage("")
            lbxCommMessages.Items.Clear()

            mclsBarCodes = getBarcodesViaCSV(strPath, strFile, lngRCode)

            Select Case lngRCode
                Case 0
                    lbxCommMessages.Items.Add("PROCESSING UPCs")
                    If ProcessScanCodes() Then
                    Else
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If

                    lblItemCnt.Text = mobjSelItems.intCount

                    Dim intPieces As Integer = 0
                    Dim intCnt As Integer
                    For intCnt = 0 To mobjSelItems.intCount - 1
                        If mobjSelItems.Item(intCnt).strItemDesc = strNull Then
                            mobjSelItems.Item(intCnt).strItemDesc = "Item Not In File"
                        End If
                        If mobjSelItems.Item(intCnt).strUnit = strNull Then
                            mobjSelItems.Item(intCnt).strUnit = "0"
                        End If
                        lbxCommMessages.Items.Add("..." & mobjSelItems.Item(intCnt).strItemNum)
                        intPieces = intPieces + Val(mobjSelItems.Item(intCnt).strQty)

                    Next

                    lblPieceCnt.Text = intPieces
                    lbxCommMessages.Items.Add("...Processing complete.")
                Case 1
                    MsgBox("The CSV file could not be found at " & strPath & "\" & strFile & ".  Please verify that the file exists. ", MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The text file could not be found at " & strPath & "\" & strFile & ".")
                Case 2
                    MsgBox("There is no data in the CSV file. ", MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")
                Case Else
                    MsgBox("Problem with CSV file, restart " & gstrAppName & " and try again. ", MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & gstrAppName & " and try again. (" & strPath & "\" & strFile & ")")
            End Select

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns mclsBarCodes into order lines in mobjSelItems, in scan order. A Code 39 read that
    ''' starts with Q is a quantity for the item scanned just before it; any other read is an item
    ''' worth one piece. objNewItem carries the last item between passes, and blnItemSet and
    ''' blnHaveQuantity record whether an item and a quantity have been seen. Any exception returns
    ''' False with mstrError set, and the callers then throw, so the batch is not saved.
    ''' </summary>
    Private Function ProcessScanCodes() As Boolean
        Try
            ' ClearUI leaves this Nothing before each run, so a fresh collection is created here.
            If mobjSelItems Is Nothing Then
                mobjSelItems = New clsDESelItems
            End If
            Dim objNewItem As New clsDESelItem
            Dim blnItemSet As Boolean = False
            Dim blnHaveQuantity As Boolean = False
            Dim strBarcode As String = ""
            Dim strItem As String = ""
            Dim intQty As Integer = 0

            For intBarcode As Integer = 1 To mclsBarCodes.barCodes.Count
                strBarcode = mclsBarCodes.barCodes(intBarcode).barcode
                Dim strSymbology As String = mclsBarCodes.barCodes(intBarcode).readableSymbology
                ' Item lookups use the trimmed text, while the Q test below looks at the raw first
                ' character.
                strItem = strBarcode.Trim
                ' Names are compared in upper case, so 'Code 39' and 'CODE 39' both take the
                ' quantity branch.
                Select Case strSymbology.ToUpper
                    Case "CODE 39"
                        'code39 is the only bar code format that will allow for a prefix used for quantity
                        'remove Q and check remaining to see if numeric
                        If strBarcode.Substring(0, 1) = "Q" Then
                            If blnItemSet Then
                                If Not blnHaveQuantity Then
                                    ' Val of the text after Q: 'Q12' gives 12, and 'Q' alone or
                                    ' 'QX' gives 0.
                                    intQty = Val(strBarcode.Substring(1, strBarcode.Length - 1))
                                    blnHaveQuantity = True
                                Else
                                    'If an item was entered and we already set a quantity then apparently they scanned another quantity bar code so add it
                                    intQty = intQty + Val(strBarcode.Substring(1, strBarcode.Length - 1))
                                End If
                            Else
                                'there was a prefix quantity indicator but no item yet so skip it
                                intQty = 0
                                Continue For
                            End If
                        Else
                            'if there was an item code already then create the item
                            intQty = 1
                            blnHaveQuantity = False
                        End If
                    Case Else
                        ' Every other symbology is always an item read of one piece.
                        intQty = 1
                        blnHaveQuantity = False
                End Select


                ' Only item reads are looked up. A quantity read reuses objNewItem from the
                ' previous pass, so Q5 after item A is applied to A's line.
                If Not blnHaveQuantity Then
                    objNewItem = New clsDESelItem
                    ' When this returns True, objNewItem is expected to hold the found item, and
                    ' its item number replaces the scanned text as the line key.
                    If FindViaCALRODORLogic(strItem, objNewItem, "None") Then
                        blnItemSet = True
                        If objNewItem.strItemNum <> strNull Then
                            strItem = objNewItem.strItemNum
                        Else
                            'Indicates a problem, because item was found and should have been set.
                            mstrMessage = "Might indicate a problem, because item was found and should have been set."
                        End If
                    Else
                        ' A code that is not found still becomes a line under the scanned text, so
                        ' the scan is kept. The '1' set here is reset to '0' when
                        ' FindItemInSelItems adds the line, and the update below then adds the
                        ' scan's single piece.
                        objNewItem = New clsDESelItem
                        blnItemSet = True
                        objNewItem.strItemNum = strItem
                        objNewItem.strItemDesc = "New Item Not In File"
                        objNewItem.strUnit = "0"
                        objNewItem.strPrice = "0"
                        objNewItem.strCR = " "
                        objNewItem.strQty = "1"
                    End If
                Else
                    strItem = objNewItem.strItemNum
                End If

                Dim blnSetQty As Boolean = False
                ' True unless it fails. A new item is added with quantity 0; otherwise objNewItem
                ' is swapped for the stored line. The loop below then updates the matching line.
                If FindItemInSelItems(strItem, "0", objNewItem) = True Then
                    blnItemSet = True
                    ' The first line with the same item number is used. Its unit must match, or
                    ' the line must carry the catch-all unit '0'.
                    For intIndex As Integer = 0 To mobjSelItems.intCount - 1
                        If mobjSelItems.Item(intIndex).strItemNum = objNewItem.strItemNum Then
                            If mobjSelItems.Item(intIndex).strUnit = objNewItem.strUnit Then
                                If Not blnHaveQuantity Then
                                    ' Option Strict Off lets the string quantity and the integer
                                    ' add as numbers. A new line holding '0' plus one scan becomes
                                    ' 1, and a second plain scan of the same item makes it 2.
                                    mobjSelItems.ReplaceQty(objNewItem.strItemNum, mobjSelItems.Item(intIndex).strUnit, mobjSelItems.Item(intIndex).strQty + intQty)
                                    Exit For
                                Else
                                    ' A quantity read replaces the single piece its item scan
                                    ' already added. With 1 on the line, Q5 gives 1 + (5 - 1) = 5,
                                    ' not 6. A line still at 0 takes the quantity as read.
                                    If Val(mobjSelItems.Item(intIndex).strQty) > 0 Then
                                        mobjSelItems.ReplaceQty(objNewItem.strItemNum, mobjSelItems.Item(intIndex).strUnit, mobjSelItems.Item(intIndex).strQty + (intQty - 1))
                                    Else
                                        mobjSelItems.ReplaceQty(objNewItem.strItemNum, mobjSelItems.Item(intIndex).strUnit, intQty)
                                    End If
                                    Exit For
                                End If
                            ElseIf mobjSelItems.Item(intIndex).strUnit = "0" Then
                                If Not blnHaveQuantity Then
                                    mobjSelItems.ReplaceQty(objNewItem.strItemNum, mobjSelItems.Item(intIndex).strUnit, mobjSelItems.Item(intIndex).strQty + intQty)
                                    Exit For
                                Else
                                    If Val(mobjSelItems.Item(intIndex).strQty) > 0 Then
                                        mobjSelItems.ReplaceQty(objNewItem.strItemNum, mobjSelItems.Item(intIndex).strUnit, mobjSelItems.Item(intIndex).strQty + (intQty - 1))
                                    Else
                                        mobjSelItems.ReplaceQty(objNewItem.strItemNum, mobjSelItems.Item(intIndex).strUnit, intQty)
                                    End If
                                    Exit For
                                End If
                            Else
                                blnSetQty = True
                            End If
                        End If
                    Next
                End If
            Next

            ' SaveData copies these label texts into the order header, so they must be set from
            ' the finished lines before saving.
            lblItemCnt.Text = mobjSelItems.intCount
            Dim intPieces As Integer = 0
            Dim intCnt As Integer

            For intCnt = 0 To mobjSelItems.intCount - 1
                If mobjSelItems.Item(intCnt).strItemDesc = strNull Then
                    mobjSelItems.Item(intCnt).strItemDesc = "Item Not In File"
                End If
                If mobjSelItems.Item(intCnt).strUnit = strNull Then
                    mobjSelItems.Item(intCnt).strUnit = "0"
                End If
                intPieces = intPieces + Val(mobjSelItems.Item(intCnt).strQty)

            Next

            lblPieceCnt.Text = intPieces

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Function ProcessOtherBarcodeTypes(ByVal pstrBarcode As String, ByVal pstrUnit As String, ByRef pobjItem As clsDESelItem) As Boolean
        Try
            If pstrBarcode.Trim.Length > 15 Then
                pstrBarcode = pstrBarcode.Substring(0, 15)
            End If
            Dim blnValidBarcode As Boolean = ValidateBarcode(pstrBarcode)
            If FindBarcodeInSelItems(pstrBarcode, "0", pobjItem) = True Then
                pobjItem.strQty = Val(pobjItem.strQty) + 1
            ElseIf FindBarcodeInScansFile(pstrBarcode, pobjItem) = True Then
                If pobjItem.strQty = strNull Then
                    pobjItem.strUnit = "0"
                    pobjItem.strPrice = "0"
                    pobjItem.strCR = " "
                    pobjItem.strQty = 1
                    mobjSelItems.Add(pobjItem)
                Else
                    pobjItem.strQty = Val(pobjItem.strQty) + 1
                End If
            Else
                pobjItem = New clsDESelItem
                If blnValidBarcode Then
                    pobjItem.strItemNum = pstrBarcode
                    pobjItem.strItemDesc = "New Item Not In File"
                Else
                    'Catch all item to return an item code to the host.
                    pobjItem.strItemNum = "000000"
                    pobjItem.strItemDesc = "Invalid-" & pstrBarcode
                End If

                pobjItem.strUnit = 0
                pobjItem.strPrice = "0"
                pobjItem.strCR = " "
                pobjItem.strQty = 1
                mobjSelItems.Add(pobjItem)
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when each character checked is numeric; the first non-digit returns False. An exception
    ''' also gives False, with mstrError set.
    ''' </summary>
    Private Function ValidateBarcode(ByVal pstrbarcode As String) As Boolean
        Try
            Dim intCnt As Integer

            For intCnt = 0 To pstrbarcode.Trim.Length - 1
                If Not IsNumeric(CChar(pstrbarcode.Substring(intCnt, 1))) Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when the order already has a line for the barcode as item number and unit; pobjItem is
    ''' then that line.
    ''' </summary>
    Private Function FindBarcodeInSelItems(ByVal pstrBarcode As String, ByVal pstrUnit As String, ByRef pobjItem As clsDESelItem) As Boolean
        Try
            Dim objItemUnit As New clsDESelItem
            objItemUnit = mobjSelItems.FindItemUnit(pstrBarcode, pstrUnit)
            ' FindItemUnit marks a miss by returning a line flagged blnNewItem, not Nothing, and
            ' pobjItem is then left as passed in.
            If objItemUnit.blnNewItem Then Return False
            pobjItem = objItemUnit
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Finds the order line for the item and unit; pobjItem is then that line. An item not yet on
    ''' the order is added once as pobjItem with no pieces, in the warehouse the lines are keyed on,
    ''' and the caller's count of the scan gives its quantity. False only on an error.
    ''' </summary>
    Private Function FindItemInSelItems(ByVal pstrBarcode As String, ByVal pstrUnit As String, ByRef pobjItem As clsDESelItem) As Boolean
        Try
            Dim objItemUnit As New clsDESelItem
            objItemUnit = mobjSelItems.FindItemUnit(pstrBarcode, pstrUnit)
            If objItemUnit.blnNewItem Then
                pobjItem.strWarehouseCode = objItemUnit.strWarehouseCode
                pobjItem.strQty = "0"
                mobjSelItems.Add(pobjItem)
            Else
                ' A ByRef swap: the caller's variable now refers to the stored line, so later
                ' quantity updates read that line's current quantity.
                pobjItem = objItemUnit
            End If
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Maps a barcode to an item and unit through the UPC table, and returns the order line that
    ''' already holds that item and unit. A barcode not in the table, or an item and unit not yet on
    ''' the order, gives False with pobjItem unchanged.
    ''' </summary>
    Private Function FindBarcodeInScansFile(ByVal pstrBarcode As String, ByRef pobjItem As clsDESelItem) As Boolean
        Try
            Dim lobjUPC As New clsDACUPC
            Dim lstrItem As String = ""
            Dim lstrUnit As String = ""
            Dim lobjItemUnit As New clsDESelItem

            lobjUPC = mobjUPCs.FindUPC(pstrBarcode)
            If lobjUPC.mstrItemNo <> strNull Then
                lstrItem = lobjUPC.mstrItemNo
                lstrUnit = lobjUPC.mstrUnit
                lobjItemUnit = mobjSelItems.FindItemUnit(lstrItem, lstrUnit)
                If lobjItemUnit.strItemNum = strNull Then
                    Return False
                Else
                    pobjItem = lobjItemUnit
                    Return True
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Function FindItemInItemsFile(ByVal pstrBarcode As String, ByVal pstrUnit As String, ByRef pobjItem As clsDESelItem) As Boolean
        Try
            Dim objItemUnit As New clsDESelItem

            If pstrBarcode.Length = 8 And pstrBarcode.Substring(6, 1) = "0" Then
                Dim strBarCode6 As String = pstrBarcode.Substring(0, 6)
            Else
                'Not in CALRODOR Number format so try and find it as is.
                mstrMessage = "Not in CALRODOR Number format so try and find it as is."
                Return False
            End If

            pobjItem = New clsDESelItem
            Return False

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves the current lines as a new pass-through order numbered one above
    ''' objSettings.intLastOrderNumber, then stores the new number in the settings. The number and
    ''' the counts are taken from the labels, so the receive step must have set lblItemCnt and
    ''' lblPieceCnt. Example: last number 41 gives order 42, shown in lblSeqNo and saved back as 42.
    ''' </summary>
    Private Function SaveData() As Boolean
        Try
            objSettings.intLastOrderNumber += 1
            lblSeqNo.Text = objSettings.intLastOrderNumber

            Dim objOrder As New clsCALRODOROrder()
            With objOrder
                .mstrCustNumber = objSettings.strCustNo
                .mstrOrderNumber = lblSeqNo.Text
                .mstrOrderType = "Order"
                .mstrRoute = ""
                .mstrMessage = "Pass-through"
                .mstrExportStatus = "X"
                .mstrOrderItemCnt = lblItemCnt.Text
                .mstrOrderPieceCnt = lblPieceCnt.Text
            End With

            If objOrder.SaveOrder(mobjSelItems) Then
            Else
                ' SaveOrder's failure text is read from objSettings.strError, not from the order
                ' object.
                Throw New Exception(objSettings.strError)
            End If

            strMessage("Saved order number " & lblSeqNo.Text & ". ")

            ' The number is written back from the label and the settings are saved only after a
            ' successful SaveOrder.
            objSettings.intLastOrderNumber = lblSeqNo.Text
            objSettings.SaveSettings()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Exports orders through objSettings.ExportOrders, then raises the receive code by one and
    ''' saves the mode settings. Because of Val, '7' becomes 8 and a code with no leading digits
    ''' becomes 1. A failed export leaves the code unchanged.
    ''' </summary>
    Private Function SendData() As Boolean
        Try
            strMessage("")

            If objSettings.ExportOrders() Then
            Else
                Throw New Exception(objSettings.strError)
            End If

            objSettings.strRCVCode = Val(objSettings.strRCVCode) + 1
            objSettings.SaveModeSettings()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resets per-run state: the barcode batch and the order lines are dropped and the counters
    ''' zeroed. A failed receive therefore leaves no lines from an earlier run on screen or in
    ''' memory.
    ''' </summary>
    Private Function ClearUI() As Boolean
        Try

            mclsBarCodes = Nothing
            mobjSelItems = Nothing
            lblItemCnt.Text = "0"
            lblPieceCnt.Text = "0"
            lblSeqNo.Text = ""

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes the scanned data from its source after a successful run. It picks the method by the
    ''' same intScanType numbers as the receive step: the device is cleared for 0, and the load file
    ''' is deleted for 1 or 2. An unknown type throws.
    ''' </summary>
    Private Function ClearData() As Boolean
        Try
            Me.Cursor = Cursors.WaitCursor
            strMessage("")

            Select Case objSettings.intScanType

                Case 0
                    If Clear() Then
                    Else
                        Throw New Exception(mstrError)
                    End If
                Case 1
                    If ClearDataViaText() Then
                    Else
                        Throw New Exception(mstrError)
                    End If
                Case 2
                    If ClearDataViaCSV() Then
                    Else
                        Throw New Exception(mstrError)
                    End If
                Case Else
                    Throw New Exception("Load Method not available.")
            End Select

            ' On failure the cursor is left as it is, and the Catch in btnGetLines_Click restores
            ' it.
            Me.Cursor = Cursors.Arrow

            Return True


        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The device return code picks the status message, and ProcessReturnCode gives the result and
    ''' sets mstrError, so ClearData stops after a failed device clear.
    ''' </summary>
    Private Function Clear() As Boolean
        Try
            ' The port is read from settings again, through Val, rather than taken from
            ' mlngCommPort.
            Dim lngCommPort As Long = Val(objSettings.strColDevPort)
            Dim lngRCode As Long = -1

            strMessage("")

            ' clearDevice returns the status code directly. The same code picks the message below
            ' and is then checked by ProcessReturnCode.
            lngRCode = clearDevice(lngCommPort)

            Select Case lngRCode
                Case 0
                    strMessage("Data clear successfully!")
                Case 1
                    strMessage("Could not initialize the device at comm port " & lngCommPort)
                Case 2
                    strMessage("Could not clear the data on the device at comm port " & lngCommPort)
                Case Else
                    strMessage("Could not clear the data on the device at comm port " & lngCommPort)
            End Select

            Return ProcessReturnCode("C", lngRCode)

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the configured text load file so the same scans are not read into a second order.
    ''' File.Delete does not fail when the file is already gone. A missing folder, a locked file or
    ''' denied access does fail, and such failures all surface as one 'Could not delete' message.
    ''' </summary>
    Private Function ClearDataViaText() As Boolean
        Try
            Dim strPathFile As String = objSettings.strPathFileLoadText

            strMessage("")

            Try
                System.IO.File.Delete(strPathFile)
            Catch ex As Exception
                Throw New Exception("Could not delete file " & strPathFile)
            End Try

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the text-file clear, for the configured CSV load file.
    ''' </summary>
    Private Function ClearDataViaCSV() As Boolean
        Try
            Dim strPathFile As String = objSettings.strPathFileLoadCSV

            strMessage("")

            Try
                System.IO.File.Delete(strPathFile)
            Catch ex As Exception
                Throw New Exception("Could not delete file " & strPathFile)
            End Try

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns a collector status code into a result. Code 0 shows a success message chosen by mode
    ''' ('R' receive, 'C' clear, anything else generic) and returns True. Code 1 means not
    ''' connected, 2 means no data, and any other code is reported as a lost connection with the
    ''' code in the text. Failures return False with mstrError set and show nothing themselves; the
    ''' caller shows them.
    ''' </summary>
    Private Function ProcessReturnCode(ByVal pstrMode As String, ByVal plngRCode As Long) As Boolean
        Try
            Select Case plngRCode
                Case 0
                    Select Case pstrMode
                        Case "R"
                            strMessage("Data received successfully!")
                        Case "C"
                            strMessage("Data clear successfully!")
                        Case Else
                            strMessage("Success.")
                    End Select
                Case 1
                    Throw New Exception("Scanner is not connected at port " & mlngCommPort & ".")
                Case 2
                    Throw New Exception("No data exists on scanner.")
                Case Else
                    Throw New Exception("Scanner lost connection, restart " & gstrAppName & ". (Error#: " & plngRCode & ")")
            End Select

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Wired to btnPrint; it only shows a not-available message.
    ''' </summary>
    Private Sub BtnQtyCodes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPrint.Click

        Try

            MsgBox("Not available in this version, upgrade to the 2.20 version.")

        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkCancel)
        End Try

    End Sub

    ''' <summary>
    ''' Writes status text to the event log. Calls with pintColor above 0 log under code 500, and
    ''' all others log under code 600. Blank or all-space text is not logged, so the many
    ''' strMessage('') calls write nothing.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim MessageBackColor As Color = Color.Black
        If pintColor > 0 Then
            MessageBackColor = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Try
            strMessage("")
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        Try
            ' strInstallPath is joined directly, so it must end in a path separator for the help
            ' file to be found.
            Dim strHelpFile As String = objSettings.strInstallPath & "DEHelp\DEPassthrough.pdf"
            If System.IO.File.Exists(strHelpFile) Then
                ' Process.Start opens the PDF with the program the system associates with that
                ' file type.
                Process.Start(strHelpFile)
            Else
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            ' Each hover logs this hint, since strMessage logs every non-blank message.
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    Private Sub chkEnableOrderPrint_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnableOrderPrint.CheckedChanged
        Try
            ' Copies the check state straight into the shared settings object; any exception is
            ' ignored.
            objSettings.blnEnableOrderPrinting = Me.chkEnableOrderPrint.Checked
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnOrdSheet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOrdSheet.Click
        Try
            strMessage("")
            MsgBox("Printing is not available in this version.")

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

End Class
