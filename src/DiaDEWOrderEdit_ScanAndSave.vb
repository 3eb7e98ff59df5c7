Imports System.IO
Partial Public Class DiaDEWOrderEdit
    Inherits System.Windows.Forms.Form

    Private Function ProcessScanCodes() As Boolean
        'Process the items in the list view box
        Try
            Dim strHeader As String = ""
            If mobjSelItems Is Nothing Then mobjSelItems = New clsDESelItems

            Dim strBarCode As String = ""
            Dim strReadableSymbology As String = ""
            Dim strNewItemNo As String = ""
            Dim objItem As New clsDEItem
            Dim objSelItem As New clsDESelItem
            Dim intNewUnit As Integer = 0
            Dim intNewQty As Integer = 0

            ' Index i into barCodes runs from 1 to Count inclusive.
            strHeader &= "Barcodes to Process: " & mclsBarCodes.barCodes.Count & vbCrLf

            ' The barcode list is 1-based. i is passed ByRef to DetermineScannedUnit and
            ' DetermineScannedQty, which move it past any U and Q codes they consume, so the next
            ' pass starts at the following item code. Unit must be read before quantity. A U code
            ' is only recognised directly after the item, and the quantity scan starts from
            ' wherever the unit left the index. For example, item, U2, Q5 gives unit 2 and qty 5.
            ' Item, Q5, U2 gives unit from the combo and qty 5, and the U2 is then skipped as a
            ' non-item.
            For i As Integer = 1 To mclsBarCodes.barCodes.Count
                strBarCode = mclsBarCodes.barCodes.Item(i).barcode
                strReadableSymbology = mclsBarCodes.barCodes.Item(i).readableSymbology
                strHeader &= "***" & "Barcode: " & strBarCode & "::" & strReadableSymbology & vbCrLf
                ' Try to assume the following logic:
                If DetermineScannedItem(i) = True Then
                    strNewItemNo = strBarCode.Trim
                    intNewUnit = DetermineScannedUnit(i)
                    intNewQty = DetermineScannedQty(i)
                    objItem = New clsDEItem
                    objItem = mobjItems.FindViaCALRODORLogic(strNewItemNo, strReadableSymbology)

                    ' An empty item number from the lookup is replaced by a new item built from
                    ' the scanned code, so the scan still produces an order line.
                    If objItem.strItemNum = modDACglobals.strNull Then objItem.FillNew(strNewItemNo)

                    ' Items unknown to ITEMS.DAT skip the status and unit checks and keep the
                    ' scanned unit as is.
                    If objItem.blnNewItem = True Then
                        ' New item.  This may occur if the item is a new item or if this is a call in order etc.
                        ' So just add the item so it will be there and let the account set the price, etc.
                        strNewItemNo = objItem.strItemNum
                        objSelItem = mobjSelItems.FindItemUnit(strNewItemNo, intNewUnit)
                        If objSelItem.blnNewItem = True Then
                            strHeader &= "******" & "Item not found in ITEMS.DAT and not on order: " & strNewItemNo & vbCrLf
                            objSelItem.Copy(objItem)
                            objSelItem.strUnit = intNewUnit
                            objSelItem.strQty = intNewQty
                            mobjSelItems.Add(objSelItem)
                        Else
                            strHeader &= "******" & "Item already on order " & strNewItemNo & vbCrLf
                            mobjSelItems.UpdateQty(strNewItemNo, intNewUnit, intNewQty)
                        End If

                    Else
                        ' Inactive items and sell-unit restrictions are enforced only for order
                        ' type O. Other order types add the line regardless.
                        If mobjOrder.mstrOrderType = "O" And (objItem.strItemStatus = "D" Or objItem.strItemStatus = "I") Then
                            MsgBox("This item is inactive and cannot added: " & objItem.strItemNum & " " & objItem.strItemDesc.Trim)
                        Else
                            ' No unit scanned means the standard selling unit. The unit checks
                            ' below then apply to it as well.
                            If intNewUnit = 0 Then
                                intNewUnit = Val(objItem.strStdSell)
                            End If
                            ' Units 1 to 4 are checked against the item's sellable flags. Any
                            ' other value passes unchecked. A refused unit falls back to 0, the
                            ' standard unit.
                            Select Case intNewUnit
                                Case 1
                                    If mobjOrder.mstrOrderType = "O" And objItem.strU1ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 1, unit changed to standard selling unit." & vbCrLf &
                                                                objItem.strItemNum & " " & objItem.strItemDesc.Trim)
                                        intNewUnit = 0
                                    End If
                                Case 2
                                    If mobjOrder.mstrOrderType = "O" And objItem.strU2ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 2, unit changed to standard selling unit." & vbCrLf &
                                                                objItem.strItemNum & " " & objItem.strItemDesc.Trim)
                                        intNewUnit = 0
                                    End If
                                Case 3
                                    If mobjOrder.mstrOrderType = "O" And objItem.strU3ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 3, unit changed to standard selling unit." & vbCrLf &
                                                                objItem.strItemNum & " " & objItem.strItemDesc.Trim)
                                        intNewUnit = 0
                                    End If
                                Case 4
                                    If mobjOrder.mstrOrderType = "O" And objItem.strU4ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 4, unit changed to standard selling unit." & vbCrLf &
                                                                objItem.strItemNum & " " & objItem.strItemDesc.Trim)
                                        intNewUnit = 0
                                    End If
                            End Select

                            ' Unit 0 stands for the standard selling unit. Normalising an explicit
                            ' standard unit to 0 makes a scan with U and one without look up the
                            ' same order line through FindItemUnit.
                            If intNewUnit = Val(objItem.strStdSell) Then
                                intNewUnit = 0
                            End If

                            ' Old item.  This will occur if the item is already on the items.dat file.
                            strNewItemNo = objItem.strItemNum
                            objSelItem = mobjSelItems.FindItemUnit(strNewItemNo, intNewUnit)
                            If objSelItem.blnNewItem = True Then
                                ' Add the item
                                strHeader &= "******" & "Item in ITEMS.DAT file but not already on order " & strNewItemNo & vbCrLf
                                objSelItem.Copy(objItem)
                                objSelItem.strUnit = intNewUnit
                                objSelItem.strQty = intNewQty
                                objSelItem.strPrice = 0 ' This will help with repricing if changing back to Custom
                                ' New lines from ITEMS.DAT start with a cleared CR value alongside
                                ' the zero price.
                                objSelItem.strCR = ""
                                mobjSelItems.Add(objSelItem)
                            Else
                                strHeader &= "******" & "Item already on order " & strNewItemNo & vbCrLf
                                mobjSelItems.UpdateQty(strNewItemNo, intNewUnit, intNewQty)
                            End If

                        End If
                    End If
                End If
            Next i

            Return True

        Catch excError As Exception
            mstrError = excError.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same flow as ProcessScanCodes, except the lookup always receives the symbology "None" and an
    ''' empty item number is not filled from the scanned code.
    ''' </summary>
    Private Function ProcessScanCodesOPL9728() As Boolean
        'Process the items in the list view box
        Try
            Dim strHeader As String = ""
            If mobjSelItems Is Nothing Then mobjSelItems = New clsDESelItems

            Dim strBarCode As String = ""
            Dim strReadableSymbology As String = "None"
            Dim strNewItemNo As String = ""
            Dim objItem As New clsDEItem
            Dim objSelItem As New clsDESelItem
            Dim intNewUnit As Integer = 0
            Dim intNewQty As Integer = 0

            strHeader &= "Barcodes to Process: " & mclsBarCodes.barCodes.Count & vbCrLf

            For i As Integer = 1 To mclsBarCodes.barCodes.Count
                strBarCode = mclsBarCodes.barCodes.Item(i).barcode
                strHeader &= "***" & "Barcode: " & strBarCode & "::" & strReadableSymbology & vbCrLf
                ' Try to assume the following logic:
                If DetermineScannedItem(i) = True Then
                    strNewItemNo = strBarCode
                    intNewUnit = DetermineScannedUnit(i)
                    intNewQty = DetermineScannedQty(i)
                    objItem = New clsDEItem
                    objItem = mobjItems.FindViaCALRODORLogic(strNewItemNo, strReadableSymbology)

                    If objItem.blnNewItem = True Then
                        ' New item.  This may occur if the item is a new item or if this is a call in order etc.
                        ' So just add the item so it will be there and let the account set the price, etc.
                        strNewItemNo = objItem.strItemNum
                        objSelItem = mobjSelItems.FindItemUnit(strNewItemNo, intNewUnit)
                        If objSelItem.blnNewItem = True Then
                            strHeader &= "******" & "Item not found in ITEMS.DAT and not on order: " & strNewItemNo & vbCrLf
                            objSelItem.Copy(objItem)
                            objSelItem.strUnit = intNewUnit
                            objSelItem.strQty = intNewQty
                            mobjSelItems.Add(objSelItem)
                        Else
                            strHeader &= "******" & "Item already on order " & strNewItemNo & vbCrLf
                            mobjSelItems.UpdateQty(strNewItemNo, intNewUnit, intNewQty)
                        End If

                    Else
                        If mobjOrder.mstrOrderType = "O" And (objItem.strItemStatus = "D" Or objItem.strItemStatus = "I") Then
                            MsgBox("This item is inactive and cannot added: " & objItem.strItemNum & " " & objItem.strItemDesc.Trim)
                        Else
                            If intNewUnit = 0 Then
                                intNewUnit = Val(objItem.strStdSell)
                            End If
                            Select Case intNewUnit
                                Case 1
                                    If mobjOrder.mstrOrderType = "O" And objItem.strU1ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 1, unit changed to standard selling unit." & vbCrLf &
                                                                objItem.strItemNum & " " & objItem.strItemDesc.Trim)
                                        intNewUnit = 0
                                    End If
                                Case 2
                                    If mobjOrder.mstrOrderType = "O" And objItem.strU2ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 2, unit changed to standard selling unit." & vbCrLf &
                                                                objItem.strItemNum & " " & objItem.strItemDesc.Trim)
                                        intNewUnit = 0
                                    End If
                                Case 3
                                    If mobjOrder.mstrOrderType = "O" And objItem.strU3ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 3, unit changed to standard selling unit." & vbCrLf &
                                                                objItem.strItemNum & " " & objItem.strItemDesc.Trim)
                                        intNewUnit = 0
                                    End If
                                Case 4
                                    If mobjOrder.mstrOrderType = "O" And objItem.strU4ss = "N" Then
                                        MsgBox("This item cannot be sold at unit 4, unit changed to standard selling unit." & vbCrLf &
                                                                objItem.strItemNum & " " & objItem.strItemDesc.Trim)
                                        intNewUnit = 0
                                    End If
                            End Select

                            If intNewUnit = Val(objItem.strStdSell) Then
                                intNewUnit = 0
                            End If

                            ' Old item.  This will occur if the item is already on the items.dat file.
                            strNewItemNo = objItem.strItemNum
                            objSelItem = mobjSelItems.FindItemUnit(strNewItemNo, intNewUnit)
                            If objSelItem.blnNewItem = True Then
                                ' Add the item
                                strHeader &= "******" & "Item in ITEMS.DAT file but not already on order " & strNewItemNo & vbCrLf
                                objSelItem.Copy(objItem)
                                objSelItem.strUnit = intNewUnit
                                objSelItem.strQty = intNewQty
                                objSelItem.strPrice = 0 ' This will help with repricing if changing back to Custom
                                objSelItem.strCR = ""
                                mobjSelItems.Add(objSelItem)
                            Else
                                strHeader &= "******" & "Item already on order " & strNewItemNo & vbCrLf
                                mobjSelItems.UpdateQty(strNewItemNo, intNewUnit, intNewQty)
                            End If

                        End If
                    End If
                End If
            Next i

            Return True

        Catch excError As Exception
            mstrError = excError.Message
            Return False
        End Try

    End Function

    Private Function DetermineScannedItem(ByRef pintIndex As Integer) As Boolean

        ' Q followed by a number = Quantity
        ' U followed by a number = Unit
        ' Anything else = item number

        Try
            Dim strBarCodeData As String = ""
            Dim strBarCodePrefix As String = ""
            Dim blnNumeric As Boolean = False

            strBarCodeData = mclsBarCodes.barCodes.Item(pintIndex).barcode

            Dim strReadableSymbology As String = mclsBarCodes.barCodes.Item(pintIndex).readableSymbology.ToUpper

            ' In CODE 39, a leading Q or U marks a quantity or unit modifier, which the caller
            ' skips. Every other code, and every code of another symbology, is an item number. An
            ' empty barcode makes Substring throw, so it returns False and is skipped.
            If strReadableSymbology = "CODE 39" Then
                strBarCodePrefix = strBarCodeData.Substring(0, 1)
                If strBarCodePrefix = "Q" Then
                    ' Quantity
                    Return False
                ElseIf strBarCodePrefix = "U" Then
                    ' Unit 
                    Return False
                Else
                    ' Assume item number
                    Return True
                End If
            Else
                ' Assume item number
                Return True
            End If

        Catch excError As Exception
            mstrError = excError.Message
            Return False
        End Try

    End Function
    Private Function DetermineScannedUnit(ByRef pintIndex As Integer) As Integer
        ' The default unit is the combo's selected index. It is also what the catch returns, so
        ' any failure reading the next code, such as an item scanned last, falls back to it.
        Dim lngNewUnit As Integer = cboUnit.SelectedIndex
        Try
            Dim intIndex As Integer
            Dim strBarCodeData As String = ""
            ' Only the code directly after the item is examined, and only a CODE 39 code starting
            ' with U changes the unit. The index advances only when that code is consumed.
            intIndex = pintIndex + 1

            strBarCodeData = mclsBarCodes.barCodes.Item(intIndex).barcode
            Dim strReadableSymbology As String = mclsBarCodes.barCodes.Item(intIndex).readableSymbology.ToUpper
            If strReadableSymbology = "CODE 39" Then
                If strBarCodeData.Substring(0, 1) = "U" Then
                    ' Val of the digits after U. U3 gives 3, and U with no digits gives 0, which
                    ' is later treated as the standard selling unit.
                    lngNewUnit = Val(strBarCodeData.Substring(1, strBarCodeData.Length - 1))
                    pintIndex = intIndex
                End If
            End If

            Return lngNewUnit

        Catch excError As Exception
            mstrError = excError.Message
            Return lngNewUnit
        End Try

    End Function

    Private Function DetermineScannedQty(ByRef pintIndex As Integer) As Integer

        Try
            Dim intIndex As Integer
            Dim strBarCodeData As String = ""
            Dim intNewQty As Integer = 0
            intIndex = pintIndex

            ' Sums every consecutive Q code after the item. Item, Q5, Q3 gives qty 8. Stops at the
            ' first non-Q code or the end of the list, and leaves pintIndex on the last Q
            ' consumed.
            While True
                intIndex += 1
                If intIndex > mclsBarCodes.barCodes.Count Then
                    ' A missing quantity, or Q codes that sum to zero, default to 1.
                    If intNewQty = 0 Then intNewQty = 1
                    Exit While
                End If
                strBarCodeData = mclsBarCodes.barCodes.Item(intIndex).barcode
                Dim strReadableSymbology As String = mclsBarCodes.barCodes.Item(intIndex).readableSymbology.ToUpper
                ' Quantity codes are accepted as CODE 39 or 3OF9. Item and unit detection only
                ' recognise CODE 39, so a 3OF9 code starting with Q or U is still treated as an
                ' item number.
                If strReadableSymbology = "CODE 39" OrElse strReadableSymbology = "3OF9" Then
                    If strBarCodeData.Substring(0, 1) = "Q" Then
                        ' Val of the digits after Q. Q12 gives 12.
                        intNewQty += Val(strBarCodeData.Substring(1, strBarCodeData.Length - 1))
                        pintIndex = intIndex
                    Else
                        If intNewQty = 0 Then intNewQty = 1
                        Exit While
                    End If
                Else
                    If intNewQty = 0 Then intNewQty = 1
                    Exit While
                End If
            End While

            Return intNewQty

        Catch excError As Exception
            mstrError = excError.Message
            Return 1
        End Try

    End Function

    Private Function LoadTotalTab() As Boolean

        Try

            strMessage("")
            lblItemCnt.Text = dgLines.RowCount
            lblPieceCnt.Text = "0"

            Dim QtyTotal As Integer = 0
            For i As Integer = 0 To dgLines.RowCount - 1
                ' Rows with a null Qty add nothing to the piece count.
                If dgLines.Rows(i).Cells("Qty").Value IsNot DBNull.Value Then
                    QtyTotal += dgLines.Rows(i).Cells("Qty").Value
                End If
            Next
            lblPieceCnt.Text = QtyTotal.ToString

            ' The export checkbox is reset on every reload of totals. It is forced off and
            ' disabled when there are no lines or no pieces, otherwise it is forced on. A manual
            ' choice holds only until the next reload.
            If Val(lblItemCnt.Text) = 0 Then
                chkExportOrder.Checked = False
                chkExportOrder.Enabled = False
            ElseIf Val(lblPieceCnt.Text) = 0 Then
                chkExportOrder.Checked = False
                chkExportOrder.Enabled = False
            Else
                chkExportOrder.Checked = True
                chkExportOrder.Enabled = True
            End If

            Return True

        Catch excError As Exception
            mstrError = excError.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnSave.Click
        Try
            ' While the button reads &Next, it only moves to the second tab, so the totals are
            ' shown before the first real save.
            If btnSave.Text = "&Next" Then
                ssTabs.SelectedIndex = 1
                Exit Sub
            End If

            If PerformSave() = False Then Exit Sub

            Me.Close()
        Catch excError As Exception
            btnSave.Cursor = Cursors.Arrow
            mstrError = excError.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Function PerformSave() As Boolean

        Try
            strMessage("")

            btnSave.Cursor = Cursors.WaitCursor

            'save order header
            mobjOrder.mstrCustNumber = txtCustNo.Text
            mobjOrder.mstrOrderNumber = txtRemoteOrderNo.Text
            mobjOrder.mstrOrderType = cboOrderType.Text.Substring(0, 1)
            mobjOrder.mstrRoute = txtRoute.Text
            mobjOrder.mstrPONumber = txtPO.Text
            mobjOrder.mstrMessage = txtMessage.Text
            ' X marks the order for export, and H saves it on hold.
            If chkExportOrder.Checked = True Then
                mobjOrder.mstrExportStatus = "X"
            Else
                mobjOrder.mstrExportStatus = "H"
            End If
            ' The counts come from the labels, so LoadTotalTab must have run for them to match the
            ' lines.
            mobjOrder.mstrOrderItemCnt = lblItemCnt.Text
            mobjOrder.mstrOrderPieceCnt = lblPieceCnt.Text

            'save order
            If mobjOrder.SaveOrder(mobjSelItems) = False Then
                ' SaveOrder reports failure through objSettings.strError, which becomes the
                ' displayed message.
                Throw New System.Exception(objSettings.strError)
            End If

            strMessage("Saved order number " & txtRemoteOrderNo.Text & ". ")
            mstrFilename = mobjOrder.mstrNewFileName
            ' CInt throws on a non-numeric order number. This happens after SaveOrder has already
            ' written the order, so the order is on disk but the last order number is not stored.
            objSettings.intLastOrderNumber = CInt(txtRemoteOrderNo.Text)
            objSettings.SaveSettings()
            btnSave.Cursor = Cursors.Arrow

            Return True
        Catch excError As Exception
            btnSave.Cursor = Cursors.Arrow
            mstrError = excError.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    Private Function PerformTempSave() As Boolean

        Try
            strMessage("")

            ' With no customer number there is nothing to save, and this counts as success.
            If txtCustNo.Text.Trim = "" Then Return True

            ' Settings are saved even when the order itself is not.
            objSettings.SaveSettings()

            If mblnChanged = False Then
                strMessage("No changes to save for order " & txtRemoteOrderNo.Text & ". ")
                Return False
            End If

            btnSave.Cursor = Cursors.WaitCursor

            'save order header
            mobjOrder.mstrCustNumber = txtCustNo.Text
            mobjOrder.mstrOrderNumber = txtRemoteOrderNo.Text
            mobjOrder.mstrOrderType = cboOrderType.Text.Substring(0, 1)
            mobjOrder.mstrRoute = txtRoute.Text
            mobjOrder.mstrPONumber = txtPO.Text
            mobjOrder.mstrMessage = txtMessage.Text
            ' A working copy always carries status X and placeholder counts of 99. A full save
            ' through PerformSave sets the real counts and status.
            mobjOrder.mstrExportStatus = "X"
            mobjOrder.mstrOrderItemCnt = "99"
            mobjOrder.mstrOrderPieceCnt = "99"

            'save order
            If mobjOrder.SaveOrder(mobjSelItems) = False Then
                Throw New System.Exception(objSettings.strError)
            End If

            strMessage("Saved order number " & txtRemoteOrderNo.Text & ". ")
            ' Records the file just written as the old file name, so later saves of this order
            ' refer to the same file.
            mobjOrder.mstrOldFileName = mobjOrder.mstrNewFileName
            mstrFilename = mobjOrder.mstrNewFileName
            objSettings.intLastOrderNumber = CInt(txtRemoteOrderNo.Text)
            objSettings.SaveSettings()
            btnSave.Cursor = Cursors.Arrow
            ' The changed flag is cleared only after a successful write, so a failed save still
            ' triggers the exit prompt.
            mblnChanged = False

            Return True
        Catch excError As Exception
            mstrError = excError.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnExit.Click

        Try
            strMessage("")

            ' Confirmation is asked only when mblnChanged is set. Otherwise the form closes at
            ' once.
            If mblnChanged Then
                If MsgBox("Are you sure you want to exit without saving?  Click OK to exit without saving the order, cancel to return to the order.",
                            MsgBoxStyle.OkCancel, gstrAppName & " - Discard Changes?") = MsgBoxResult.Ok Then
                    Me.Close()
                End If
            Else
                Me.Close()
            End If

        Catch excError As Exception
            mstrError = excError.Message
            strMessage(mstrError)
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnDelete.Click

        Try
            If MsgBox("Are you sure you want to delete this order?  Click OK to delete the order, cancel to return to the order.",
                          MsgBoxStyle.OkCancel, gstrAppName & " - Delete Order?") = MsgBoxResult.Ok Then
                ' mstrFilename is set only by a successful save. If no file exists at that path,
                ' nothing is deleted and the form still closes.
                Dim strTestName As String = objSettings.strLocalExportPath & "\" & mstrFilename
                If File.Exists(strTestName) Then
                    File.Delete(strTestName)
                End If
                Me.Close()
            End If

        Catch excError As Exception
            mstrError = excError.Message
            strMessageBox(mstrError, 1)
        End Try

    End Sub

    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim lngColor As System.Drawing.Color
        lngColor = Color.Black
        ' A positive pintColor shows the text in red and logs it with event 500. Otherwise it
        ' shows black and logs with 600. An empty message clears the label without logging.
        If pintColor > 0 Then
            lngColor = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If
        End If
        Try
            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = lngColor

        Catch
            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = lngColor

        End Try
    End Sub

    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim lngColor As System.Drawing.Color
        lngColor = Color.Black
        ' An empty message shows no box and writes no log.
        If pstrMessage.Trim.Length > 0 Then
            If pintColor > 0 Then
                MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            Else
                MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If
        End If

    End Sub

End Class
