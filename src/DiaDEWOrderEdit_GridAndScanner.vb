' Builds and edits the item lines of an order on this form, from typed item entry, an item search
' dialog, or barcodes read from a scanner or a scan file, and shows them in the dgLines grid.
' Every change goes into the shared mobjSelItems collection and then through RefreshGrid, which
' rebinds the grid, recalculates the totals tab and performs a temporary save. The scanner
' routines pick a receive or clear routine from objSettings.intScanType, and mblnAlreadyLoaded
' remembers whether a device has been read without being cleared. Failures are put in mstrError
' and shown by strMessage with level 1, while level 0 shows ordinary status text.
Partial Public Class DiaDEWOrderEdit
    Inherits System.Windows.Forms.Form

#Region " Variables "

#End Region

#Region " Grid/Loading "

    Private Sub AddItemLine()

        Try
            Dim blnNew As Boolean = False
            Dim intQtyCur As Integer = 0
            Dim intQtyNew As Integer = 0
            Dim intQty As Integer = 0
            ' Val keeps only the leading number of the unit box and the Double is then turned into
            ' a string, so "12 EA" gives "12" and an empty box gives "0".
            Dim strUnit As String = Val(cboItemUnit.Text)
            Dim clsSelItem As New clsDESelItem

            ' The collection is created on the first line added, because RefreshGrid reads
            ' mobjSelItems.dtItems and would fail on Nothing.
            If mobjSelItems Is Nothing Then
                mobjSelItems = New clsDESelItems
            End If

            If mobjItem Is Nothing Then
                MsgBox("Select item first")
                Exit Sub
            End If

            ' An item with a null item number is filled from mstrSelItemNo through FillNew,
            ' flagged as new, and gets a beep instead of the spoken quantity below.
            If mobjItem.strItemNum = strNull Then
                blnNew = True
                mobjItem.FillNew(mstrSelItemNo)
                PlayBeep()
            End If

            ' FindItemUnit looks up the same item and unit pair, so one item in two units makes
            ' two lines, while a repeat of the same pair goes to the existing-line branch.
            clsSelItem = mobjSelItems.FindItemUnit(mobjItem.strItemNum, strUnit)

            If clsSelItem.blnNewItem Then
                intQtyNew = Val(txtQty.Text)
                ' If FillNew still left the item number null, the line is added by the selected
                ' number alone through AddNew.
                If mobjItem.strItemNum <> strNull Then
                    mobjSelItems.Add(mobjItem, strUnit, intQtyNew)
                    If Not blnNew Then PlaySound(intQtyNew.ToString)
                Else
                    mobjSelItems.AddNew(mstrSelItemNo, strUnit, intQtyNew)
                End If
            Else
                ' intQty is the total after adding, for example an existing "3" plus an entry of 2
                ' gives 5, and it is used only for the spoken quantity in the branch without
                ' confirmation.
                intQtyCur = Val(clsSelItem.strQty)
                intQtyNew = Val(txtQty.Text)
                intQty = intQtyCur + intQtyNew

                ' When chkQtyEntry is checked the user must confirm before a repeat scan adds to
                ' an existing line, and answering No leaves the line as it was.
                If chkQtyEntry.Checked Then
                    If MsgBox("Would you like to add " & intQtyNew.ToString & _
                    " to the existing quantity of " & intQtyCur.ToString & "?", _
                    MsgBoxStyle.YesNo, "Item Already on the Order") = MsgBoxResult.Yes Then
                        ' UpdateQty is given the entered amount intQtyNew, not the summed intQty,
                        ' and a False result is reported with a beep.
                        If Not mobjSelItems.UpdateQty(mobjItem.strItemNum, strUnit, intQtyNew) Then
                            PlayBeep()
                            strMessage("Quantity was not added to existing line.", 0)
                        Else
                            PlaySound("QtyUpdated")
                        End If
                    Else
                        strMessage("Quantity was not added to existing line.", 0)
                    End If
                Else
                    ' Without confirmation the amount goes straight onto the existing line and the
                    ' new total is spoken.
                    mobjSelItems.UpdateQty(mobjItem.strItemNum, strUnit, intQtyNew)
                    PlaySound(intQty.ToString)
                End If
            End If

            ' The grid is refreshed only after the collection has changed, so the totals and the
            ' temporary save see the new quantities.
            RefreshGrid()
            txtItemNo.Text = ""
            txtQty.Text = ""
            lblItemDescription.Text = ""

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Rebinds the grid to the current lines and sets the column layout, then recalculates the
    ''' totals and saves, so each caller that changes mobjSelItems ends with a call here.
    ''' </summary>
    Private Sub RefreshGrid()

        Try
            ' Throws when mobjSelItems is Nothing, and the outer Catch then reports the error and
            ' skips the totals and the save.
            dgLines.DataSource = mobjSelItems.dtItems
            ' Sorting is by the line column, which is located through enumLineColumns, in
            ' descending order, so the highest line number is at the top.
            dgLines.Sort(dgLines.Columns(enumLineColumns.inteLine), System.ComponentModel.ListSortDirection.Descending)
            dgLines.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

            ' Columns here are located by name, and if one is missing the error is swallowed, so
            ' the layout is left incomplete but the clearing, totals and save below still run.
            Try
                dgLines.Columns("Line").Width = 40

                ' The warehouse column is shown only when the settings allow more than one
                ' warehouse.
                If objSettings.blnMultipleWarehouse Then
                    dgLines.Columns("WhseCd").Width = 50
                    dgLines.Columns("WhseCd").Visible = True
                Else
                    dgLines.Columns("WhseCd").Visible = False
                End If

                dgLines.Columns("ItemNum").Width = 60
                dgLines.Columns("ItemDesc").Width = 250
                dgLines.Columns("Unit").Width = 40
                dgLines.Columns("Qty").Width = 40
                dgLines.Columns("Price").Visible = False
                ' The CR column is shown only when CR is allowed and the order type is "C", and it
                ' is also given a width of 0 when CR is allowed on another order type.
                If objSettings.blnAllowCR Then
                    If mobjOrder.mstrOrderType = "C" Then
                        dgLines.Columns("CR").Visible = True
                        dgLines.Columns("CR").Width = 40
                    Else
                        dgLines.Columns("CR").Visible = False
                        dgLines.Columns("CR").Width = 0
                    End If
                Else
                    dgLines.Columns("CR").Visible = False
                End If
            Catch ex As Exception

            End Try

            txtItemNo.Text = ""
            txtQty.Text = ""
            lblItemDescription.Text = ""
            ' Focus goes back to the item number box so the next scan or entry can be made at
            ' once.
            txtItemNo.Focus()

            LoadTotalTab()

            ' Each grid refresh is followed by a temporary save, so any add, edit, delete or
            ' receive is saved right away.
            PerformTempSave()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub btnItemSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnItemSearch.Click

        Try
            strMessage("", 0)

            ' mblnChanged is set only outside loading, so filling the form from a saved order does
            ' not mark it as changed.
            If Not mblnLoading Then mblnChanged = True
            btnItemSearch.Cursor = Cursors.WaitCursor

            Dim diaForm As New DiaDEWItemSearch
            ' The search dialog is given the same item collections the form uses, and RefreshGrid
            ' runs after Dialog_Load returns to show any lines it placed in mobjSelItems.
            diaForm.Dialog_Load(mobjItems, mobjSelItems, "", cboUnit.SelectedIndex)

            RefreshGrid()
            btnItemSearch.Cursor = Cursors.Arrow
            strMessage("", 0)

        Catch ex As Exception
            btnItemSearch.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

#End Region

#Region " Scanner Events "

    Private Sub btnScannerClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScannerClear.Click
        'This section clears the scanner or the scan data file
        Try
            Me.Cursor = Cursors.WaitCursor

            ' Each clear routine has already shown its error and set mstrError when it returns
            ' False, so the throw only routes that text through the Catch below.
            Select Case objSettings.intScanType
                Case enumScanType.capiScanType.direct
                    ' Clear returns False when the device reports an error code or an exception is
                    ' thrown.
                    If Not Clear() Then Throw New Exception(mstrError)
                    mblnAlreadyLoaded = False
                Case enumScanType.capiScanType.text
                    ' The file-based scan types do not use mblnAlreadyLoaded, because deleting the
                    ' file leaves nothing that could be loaded twice.
                    If Not ClearDataViaText() Then Throw New Exception(mstrError)
                Case enumScanType.capiScanType.csv
                    If Not ClearDataViaCSV() Then Throw New Exception(mstrError)
                Case enumScanType.capiScanType.opticon9728
                    MsgBox("Opticon 9728 is not supported in this version. Download version 1.1.38")
                Case enumScanType.capiScanType.motorolaCS3070
                    ' As with the direct type, the flag is reset so the next dump does not ask
                    ' whether to load again.
                    If Not ClearCS3070() Then Throw New Exception(mstrError)
                    mblnAlreadyLoaded = False
                Case Else
                    Throw New Exception("Scanner type not available.")
            End Select

            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Function Clear() As Boolean
        'THIS FUNCTION CLEARS THE DATA OFF THE SCANNER

        Try
            ' The port setting is read with Val, so "3" gives port 3 and text with no number in
            ' front gives 0.
            Dim lngCommPort As Long = Val(objSettings.strColDevPort)
            Dim lngError As Long = -1
            strMessage("", 0)

            lngError = clearDevice(lngCommPort)

            ' Code 0 is success, 1 means the device could not be initialized, and 2 or anything
            ' else means the clear failed, which returns False with the text in mstrError.
            Select Case lngError
                Case 0
                    strMessage("Data clear successfully!", 0)
                Case 1
                    ' The return below is reached only for code 0, because every other case throws
                    ' into the Catch.
                    Throw New Exception("Could not initialize the device at comm port " & lngCommPort)
                Case 2
                    Throw New Exception("Could not clear the data on the device at comm port " & lngCommPort)
                Case Else
                    Throw New Exception("Could not clear the data on the device at comm port " & lngCommPort)
            End Select

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    Private Function ClearDataViaText() As Boolean
        ' This function deletes the existing text file for scan data

        Try
            ' The file path comes from the settings, and the Catch turns any delete error into a
            ' message naming that path.
            Dim strPathFile As String = objSettings.strPathFileLoadText
            strMessage("", 0)

            Try
                ' File.Delete raises no error for a file that does not exist, so clearing an
                ' already empty file location still returns True.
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

    Private Function ClearDataViaCSV() As Boolean
        ' This function deletes the existing CSV file for scan data

        Try
            ' Same as ClearDataViaText but for the configured CSV path, with the same handling of
            ' a missing file.
            Dim strPathFile As String = objSettings.strPathFileLoadCSV
            strMessage("", 0)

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

    Private Sub btnScannerDump_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScannerDump.Click
        'This section receives the data from the scanner or the scan data file and,
        'if the settings ask for it, clears the scanner afterwards.

        Try
            Me.Cursor = Cursors.WaitCursor

            ' Marks the order changed before any data is read, even if the receive then fails.
            If Not mblnLoading Then mblnChanged = True

            Select Case objSettings.intScanType
                Case enumScanType.capiScanType.direct
                    ' OrElse means the question is asked only when the device was already read and
                    ' not cleared, and only Yes reloads, so No or Cancel skips the receive.
                    If Not mblnAlreadyLoaded OrElse _
                    MsgBox("Items have already been loaded, would you like to load these items again?", _
                    MsgBoxStyle.YesNoCancel, "CALRODOR Express - Load Items Again?") = MsgBoxResult.Yes Then
                        ' A failed receive throws before the flag is touched, so mblnAlreadyLoaded
                        ' keeps its value from before.
                        If Not ReceiveData() Then Throw New Exception(mstrError)
                        ' After a successful receive the flag ends True unless the device was
                        ' cleared, so the next dump will ask before loading the same barcodes
                        ' again.
                        If objSettings.blnClearScanner Then
                            If Not Clear() Then
                                strMessage("Items loaded and scanner could not be cleared.", 1)
                                mblnAlreadyLoaded = True
                            Else
                                strMessage("Items loaded and scanner cleared.", 0)
                                mblnAlreadyLoaded = False
                            End If

                        Else
                            mblnAlreadyLoaded = True
                        End If
                    End If
                Case enumScanType.capiScanType.text
                    ' File-based types read the file each time without asking, since no flag is
                    ' kept for them.
                    If Not ReceiveDataViaText() Then Throw New Exception(mstrError)
                Case enumScanType.capiScanType.csv
                    If Not ReceiveDataViaCSV() Then Throw New Exception(mstrError)
                Case enumScanType.capiScanType.opticon9728
                    MsgBox("Opticon 9728 is not supported in this version. Download version 1.1.38")
                Case enumScanType.capiScanType.motorolaCS3070
                    If Not mblnAlreadyLoaded OrElse _
                    MsgBox("Items have already been loaded, would you like to load these items again?", _
                    MsgBoxStyle.YesNoCancel, "CALRODOR Express - Load Items Again?") = MsgBoxResult.Yes Then
                        ' Same flow as the direct type, using the CS3070 receive and clear
                        ' routines.
                        If Not ReceiveDataViaCS3070() Then Throw New Exception(mstrError)
                        If objSettings.blnClearScanner Then
                            ' As with Clear, a failed clear returns False and keeps the flag set.
                            If Not ClearCS3070() Then
                                strMessage("Items loaded and scanner could not be cleared.", 1)
                                mblnAlreadyLoaded = True
                            Else
                                strMessage("Items loaded and scanner cleared.", 0)
                                mblnAlreadyLoaded = False
                            End If
                        Else
                            mblnAlreadyLoaded = True
                        End If
                    End If
                Case Else
                    Throw New Exception("Scanner type not available.")
            End Select

            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Reads barcodes from the device on the configured port into mclsBarCodes, turns them into
    ''' item lines, and returns False with mstrError set on any failure.
    ''' </summary>
    Private Function ReceiveData() As Boolean
        'THIS FUNCTION CALLS THE OPTICON DLL AND RETRIEVES DATA FROM THE SCANNER

        Try
            Dim lngError As Long = -1
            Dim lngCommPort As Long = Val(objSettings.strColDevPort)
            strMessage("", 0)

            ' getBarcodes reports its result in lngError, and the value starts at -1 so that a
            ' code left unset falls into Case Else.
            mclsBarCodes = modOpticon.getBarcodes(lngCommPort, lngError)

            Select Case lngError
                Case 0
                    ' ProcessScanCodes works from mclsBarCodes, which must be filled just before,
                    ' and its failure shows a dialog and then throws so the error also reaches the
                    ' status line.
                    If Not ProcessScanCodes() Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If
                    strMessage("Receive complete.", 0)
                ' Codes 1 and 2 and any other code each show a modal dialog and then throw, so the
                ' grid is never refreshed after a failed read.
                Case 1
                    MsgBox("The scanner could not be found at port " & lngCommPort & ".  " & _
                    "Please verify that the scanner is connected correctly. ", _
                    MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "Scanner NOT Connected")
                    Throw New Exception("The scanner cannot be found at port " & lngCommPort & ".")
                Case 2
                    MsgBox("There is no data on the scanner. ", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "No Data on Scanner")
                    Throw New Exception("There is no data on the scanner. ")
                Case Else
                    MsgBox("Problem with scanner, restart " & gstrAppName & " and try again. ", _
                    MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with scanner, restart " & gstrAppName & " and try again. (" & lngCommPort & ")")
            End Select

            ' The grid is refreshed, and so totalled and saved, only after the barcodes were
            ' processed.
            RefreshGrid()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    Private Function ReceiveDataViaText() As Boolean
        'THIS FUNCTION RETRIEVES THE SCAN DATA FROM THE TEXT FILE

        Try
            Dim lngError As Long = -1
            ' The configured path is split because getBarcodesViaText takes the folder and the
            ' file name apart, and the messages join them again with a backslash.
            Dim strPath As String = IO.Path.GetDirectoryName(objSettings.strPathFileLoadText)
            Dim strFile As String = IO.Path.GetFileName(objSettings.strPathFileLoadText)
            strMessage("", 0)

            mclsBarCodes = getBarcodesViaText(strPath, strFile, lngError)

            ' The same codes are used as for the device read, with 1 meaning the file was not
            ' found and 2 meaning the file is empty.
            Select Case lngError
                Case 0
                    If Not ProcessScanCodes() Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If
                    strMessage("Receive complete.", 0)
                Case 1
                    MsgBox("The text file could not be found at " & strPath & "\" & strFile & ".  " & _
                    "Please verify that the file exists. ", _
                    MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The text file could not be found at " & strPath & "\" & strFile & ".")
                Case 2
                    MsgBox("There is no data in the file. ", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")
                Case Else
                    MsgBox("Problem with file, restart " & gstrAppName & " and try again. ", _
                    MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & gstrAppName & " and try again. (" & strPath & "\" & strFile & ")")
            End Select

            RefreshGrid()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    Private Function ReceiveDataViaCSV() As Boolean
        'THIS FUNCTION RETRIEVES THE SCAN DATA FROM THE CSV TEXT FILE

        Try
            Dim lngError As Long = -1
            ' Same split of the configured path as the text reader, but for the CSV setting and
            ' getBarcodesViaCSV.
            Dim strPath As String = IO.Path.GetDirectoryName(objSettings.strPathFileLoadCSV)
            Dim strFile As String = IO.Path.GetFileName(objSettings.strPathFileLoadCSV)
            strMessage("", 0)

            mclsBarCodes = getBarcodesViaCSV(strPath, strFile, lngError)

            ' Code handling matches ReceiveDataViaText, with CSV wording in the dialogs.
            Select Case lngError
                Case 0
                    If Not ProcessScanCodes() Then
                        MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "Scancodes Invalid")
                        Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                    End If
                    strMessage("Receive complete.", 0)
                Case 1
                    MsgBox("The CSV file could not be found at " & strPath & "\" & strFile & ".  " & _
                    "Please verify that the file exists. ", _
                    MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "File NOT Found")
                    Throw New Exception("The CSV file could not be found at " & strPath & "\" & strFile & ".")
                Case 2
                    MsgBox("There is no data in the CSV file. ", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "No Data in file")
                    Throw New Exception("There is no data in the file. ")
                Case Else
                    MsgBox("Problem with CSV file, restart " & gstrAppName & " and try again. ", _
                    MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "Lost Connection")
                    Throw New Exception("Problem with file, restart " & gstrAppName & " and try again. (" & strPath & "\" & strFile & ")")
            End Select

            RefreshGrid()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    Private Function ReceiveDataViaCS3070() As Boolean
        'THIS FUNCTION RETRIEVES DATA FROM THE MOTOROLA CS3070 SCANNER

        Try

            strMessage("", 0)

            ' This reader returns no error code, so an empty barcode collection is the only
            ' failure sign checked and is reported as either not connected or empty.
            mclsBarCodes = modMotorola.getBarcodes()

            If mclsBarCodes.barCodes.Count = 0 Then
                MsgBox("The scanner is empty. ", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "No Data")
                Throw New Exception("The scanner is not connected or empty. " & mstrError)
            Else
                ' Processing runs only when at least one barcode was read.
                If Not ProcessScanCodes() Then
                    MsgBox("Could not process all scancodes. Item lines were not created. ", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "Scancodes Invalid")
                    Throw New Exception("Could not process scancode, no item lines were created. " & mstrError)
                End If
            End If

            strMessage("Receive complete.", 0)

            RefreshGrid()

            Return True

        Catch ex As Exception

            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False

        End Try

    End Function

    Private Function ClearCS3070() As Boolean
        'THIS FUNCTION CLEARS THE DATA OFF THE MOTOROLA CS3070 SCANNER

        Try
            strMessage("", 0)

            ' clearScanner reports success as a Boolean, and False shows a dialog and then leads
            ' to a False return.
            If modMotorola.clearScanner() Then
                strMessage("Scanner cleared.", 0)
            Else
                MsgBox("Could not clear scanner. ", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, "Scanner Error")
                Throw New Exception("Could not clear scanner. " & mstrError)
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

#End Region

#Region " Line Grid Events "

    Private Sub dgLines_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLines.MouseHover
        ' The hover hint explains that a click on a line opens the Change or Delete menu.
        strMessage("Click on item line in grid to Change or Delete.", 0)
    End Sub

    Private Sub dgLines_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgLines.MouseUp

        Try
            ' Both left and right clicks select a line and can open the line menu.
            If e.Button = MouseButtons.Right Or e.Button = MouseButtons.Left Then
                Dim hitInfo As DataGridView.HitTestInfo = dgLines.HitTest(e.X, e.Y)

                ' A click outside any data row clears the selection to a null item, unit "0" and
                ' indices of -1, so a later Edit or Delete finds no line.
                If hitInfo.RowIndex < 0 Then
                    mstrSelItemNo = strNull
                    mstrSelUnit = "0"
                    mintSelItemRow = -1
                    mintSelItemCol = -1
                    Exit Sub
                End If

                ' Item number and unit are read by the column positions in enumLineColumns, so
                ' those positions must match the column order of dtItems, while RefreshGrid
                ' locates columns by name.
                mstrSelItemNo = CStr(dgLines.Rows(hitInfo.RowIndex).Cells(enumLineColumns.inteItem).Value)
                mstrSelUnit = CStr(dgLines.Rows(hitInfo.RowIndex).Cells(enumLineColumns.inteUnit).Value)
                mintSelItemRow = hitInfo.RowIndex
                mintSelItemCol = hitInfo.ColumnIndex

                ' The menu opens only for a cell hit in the item column or to its right, and
                ' clicks further left still change the selection.
                If hitInfo.Type = DataGridViewHitTestType.Cell And hitInfo.ColumnIndex >= enumLineColumns.inteItem Then
                    mnuLineGrid.Show(dgLines, New Point(e.X, e.Y))
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click

        Try
            strMessage("", 0)

            If Not mblnLoading Then mblnChanged = True

            ' The first character of the order type box is taken as the type code, and empty text
            ' makes Substring throw into the Catch.
            Dim strOrderType As String = cboOrderType.Text.Substring(0, 1)
            ' The line is looked up by the item and unit saved at the last grid click.
            Dim clsSelItem As clsDESelItem = mobjSelItems.FindItemUnit(mstrSelItemNo, mstrSelUnit)
            Dim diaForm As New DiaDEWOrderLine
            ' The old values are copied before the dialog so that changes it makes to clsSelItem
            ' can be detected by comparing afterwards.
            Dim strOldUnit As String = clsSelItem.strUnit
            Dim strOldQty As String = clsSelItem.strQty
            Dim strOldPrice As String = clsSelItem.strPrice
            Dim strOldCR As String = clsSelItem.strCR

            diaForm.Dialog_Load(strOrderType, clsSelItem)

            ' A line whose quantity is null after the dialog is left unchanged in the collection.
            If clsSelItem.strQty <> strNull Then
                If clsSelItem.strUnit <> strOldUnit Then
                    ' Each branch makes the same call, keyed on the old unit because the stored
                    ' line still has it, and passes all new values, so one change to unit,
                    ' quantity, price or CR writes all four.
                    mobjSelItems.ReplaceQtyPriceCR(mstrSelItemNo, strOldUnit, clsSelItem.strUnit, clsSelItem.strQty, clsSelItem.strPrice, clsSelItem.strCR)
                ElseIf clsSelItem.strQty <> strOldQty Then
                    mobjSelItems.ReplaceQtyPriceCR(mstrSelItemNo, strOldUnit, clsSelItem.strUnit, clsSelItem.strQty, clsSelItem.strPrice, clsSelItem.strCR)
                ElseIf clsSelItem.strPrice <> strOldPrice Then
                    mobjSelItems.ReplaceQtyPriceCR(mstrSelItemNo, strOldUnit, clsSelItem.strUnit, clsSelItem.strQty, clsSelItem.strPrice, clsSelItem.strCR)
                ElseIf clsSelItem.strCR <> strOldCR Then
                    mobjSelItems.ReplaceQtyPriceCR(mstrSelItemNo, strOldUnit, clsSelItem.strUnit, clsSelItem.strQty, clsSelItem.strPrice, clsSelItem.strCR)
                End If
            End If

            ' Refreshes even when nothing changed, which also recalculates the totals and saves.
            RefreshGrid()
            strMessage("Edited item " & mstrSelItemNo, 0)

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click

        Try
            strMessage("", 0)

            If Not mblnLoading Then mblnChanged = True

            ' RemoveItemUnit returns False and fills its own strError, which is rethrown so it
            ' reaches the status line.
            If Not mobjSelItems.RemoveItemUnit(mstrSelItemNo, mstrSelUnit) Then
                Throw New Exception(mobjSelItems.strError)
            End If

            RefreshGrid()
            strMessage("Deleted item " & mstrSelItemNo, 0)
            ' Totals are loaded again after the refresh and before the next action.
            LoadTotalTab()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

#End Region

End Class
