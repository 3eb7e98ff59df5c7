' Sets up and runs the order-edit dialog. Dialog_Load works through a fixed sequence: the icon,
' the unit choices, the item list and the warehouse list. It then loads either a saved order from
' a file or a new order numbered one past the last stored number, then the customer, header, line
' and total tabs, and finally shows the form modally. The loaders share the form fields mobjOrder,
' mobjSelItems, mobjCustomers, mobjAllCustomers and mobjCustomer, plus the flags mblnLoading and
' mblnChanged. Each reports failure by returning False with the text left in mstrError. The
' customer combo holds "name padded to 35 characters, colon, number" entries, which the selection
' handler splits to find the customer to display.
Partial Public Class DiaDEWOrderEdit
    Inherits System.Windows.Forms.Form

    Public Sub Dialog_Load(ByVal pstrOrdNum As String, ByVal pstrOrdFilename As String)
        Try
            ' Set while loading so that customer selections made by the loaders do not mark the
            ' order as changed; it is cleared only after every tab has loaded.
            Me.mblnLoading = True

            'set icon
            If objSettings.blnWriteToLog = True Then strMessageBox("Loading- setting icon", 1) 'write to log
            Try
                ' An icon failure is caught here and only recorded in mstrError, so loading
                ' carries on.
                Me.Icon = objSettings.ico
            Catch ex As Exception
                If objSettings.blnWriteToLog = True Then strMessageBox("*** Error Loading- setting icon", 1) 'write to log
                Me.mstrError = ex.Message
            End Try

            strMessage("", 0) 'update the display
            lblItemDescription.Text = ""
            cboUnit.Items.Clear()
            ' Index 0 is the distributor selling unit and index 1 is Unit 1, so the credit default
            ' setting picks index 1.
            cboUnit.Items.Add("Distributor Selling Unit")
            cboUnit.Items.Add("Unit 1")
            If objSettings.blnDefaultCreditsToUM1 = True Then
                cboUnit.SelectedIndex = 1
            Else
                cboUnit.SelectedIndex = 0
            End If

            ' This writes True into the shared settings object just before the check below, so the
            ' warehouse label and combo are made visible, and any later reader of the setting also
            ' sees True.
            objSettings.blnMultipleWarehouse = True

            If objSettings.blnWriteToLog = True Then strMessageBox("Loading- Items", 1) 'write to log
            If Me.LoadItems = False Then
                If objSettings.blnWriteToLog = True Then strMessageBox("*** Error Loading- Items", 1) 'write to log
                Throw New Exception(Me.mstrError)
            End If

            'load warehouse
            If objSettings.blnWriteToLog = True Then strMessageBox("Loading- Warehouse", 1) 'write to log
            ' A warehouse load failure is not fatal: only mstrError is set and no exception is
            ' thrown.
            If LoadWarehouseCBO(cboWarehouse) = False Then
                If objSettings.blnWriteToLog = True Then strMessageBox("*** Error Loading- Warehouse", 1) 'write to log
                Me.mstrError = "Could not warehouse."
            End If
            If objSettings.blnMultipleWarehouse = True Then
                lblWarehouse.Visible = True
                cboWarehouse.Visible = True
            Else
                lblWarehouse.Visible = False
                cboWarehouse.Visible = False
            End If


            mstrOrdNum = pstrOrdNum
            mstrFilename = pstrOrdFilename
            ' A non-blank order number means an existing order is edited from mstrFilename; a
            ' blank one starts a new order.
            If mstrOrdNum.Trim.Length > 0 Then
                Me.Text = gstrAppName & " - Order Edit"

                If objSettings.blnWriteToLog = True Then strMessageBox("Loading- previous order", 1) 'write to log
                ' The order must be loaded before the tabs, because the salesman and corporate
                ' customer loaders read mobjOrder.mstrCustNumber.
                If Me.LoadPreviousOrder = False Then
                    If objSettings.blnWriteToLog = True Then strMessageBox("*** Error Loading- previous order", 1) 'write to log
                    Throw New Exception(Me.mstrError)
                End If
            Else
                Me.Text = gstrAppName & " - New Order"

                If objSettings.blnWriteToLog = True Then strMessageBox("Loading- new order", 1) 'write to log
                If Me.LoadNewOrder = False Then
                    If objSettings.blnWriteToLog = True Then strMessageBox("*** Error Loading- new order", 1) 'write to log
                    Throw New Exception(Me.mstrError)
                End If
            End If

            If objSettings.blnWriteToLog = True Then strMessageBox("Loading- tabs", 1) 'write to log
            ' The tabs load in a fixed order of customer, header, line items and totals; the first
            ' one to fail stops the load through the outer Catch.
            If Me.LoadCustomerTab = False Then
                If objSettings.blnWriteToLog = True Then strMessageBox("*** Error Loading- customer tab", 1) 'write to log
                Throw New Exception(Me.mstrError)
            End If
            If Me.LoadHeaderTab = False Then
                If objSettings.blnWriteToLog = True Then strMessageBox("*** Error Loading- header tab", 1) 'write to log
                Throw New Exception(Me.mstrError)
            End If
            If Me.LoadLineItemTab = False Then
                If objSettings.blnWriteToLog = True Then strMessageBox("*** Error Loading- line tab", 1) 'write to log
                Throw New Exception(Me.mstrError)
            End If
            If Me.LoadTotalTab = False Then
                If objSettings.blnWriteToLog = True Then strMessageBox("*** Error Loading- total tab", 1) 'write to log
                Throw New Exception(Me.mstrError)
            End If
            ' The button caption follows the tab: the first tab offers Next and every other tab
            ' offers Save, and the SelectedIndexChanged handler keeps this in step afterwards.
            If ssTabs.SelectedIndex = 0 Then
                btnSave.Text = "&Next"
            Else
                btnSave.Text = "&Save"
            End If

            ' Cleared before ShowDialog, so user changes to the customer from here on set
            ' mblnChanged.
            Me.mblnLoading = False

            Try
                ' Printing is shown or hidden by the setting; if reading it throws, the button
                ' stays hidden and the message is recorded.
                btnPrint.Visible = objSettings.blnEnableOrderPrinting
            Catch ex As Exception
                btnPrint.Visible = False
                mstrError = ex.Message
            End Try

            Try
                btnSaveAsOS.Visible = False
            Catch ex As Exception
                btnSaveAsOS.Visible = False
                mstrError = ex.Message
            End Try

            If objSettings.blnWriteToLog = True Then strMessageBox("Show Dialog", 1) 'write to log
            ' Reached only when every loader that throws on failure has succeeded, and it blocks
            ' until the dialog closes.
            Me.ShowDialog()
        Catch ex As Exception
            ' Any loader failure rethrown above ends here, so the message is shown through
            ' strMessageBox and the dialog is never displayed.
            Me.mstrError = ex.Message
            Call strMessageBox(Me.mstrError, 1)
        End Try
    End Sub

    Private Sub ssTabs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ssTabs.SelectedIndexChanged
        If ssTabs.SelectedIndex = 0 Then
            btnSave.Text = "&Next"
        Else
            btnSave.Text = "&Save"
        End If
    End Sub

    ''' <summary>
    ''' Creates the item list on first use and keeps it for later calls, then reloads it; a failure
    ''' message is prefixed with "Could not load items." and returned through mstrError.
    ''' </summary>
    Private Function LoadItems() As Boolean
        Try
            If mobjItems Is Nothing Then mobjItems = New clsDEItems
            strMessage("Loading Items...", 0)
            If mobjItems.LoadItems = False Then Throw New Exception("Could not load items. " & mobjItems.strError)
            Return True
        Catch ex As Exception
            Me.mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces any earlier order object with a fresh one read from mstrFilename, then copies its
    ''' lines into the selected-items list. It refreshes the grid and clears mblnChanged, because a
    ''' freshly read order has no unsaved edits.
    ''' </summary>
    Private Function LoadPreviousOrder() As Boolean
        Try
            If mobjOrder Is Nothing = False Then
                mobjOrder = Nothing
            End If
            mobjOrder = New clsCALRODOROrder
            If mobjOrder.LoadOrder(mstrFilename) = False Then Throw New Exception(mobjOrder.mstrError)
            ' The selected-items list is created only once, so lines from an earlier load are
            ' handed to the same object.
            If mobjSelItems Is Nothing = True Then mobjSelItems = New clsDESelItems
            mobjSelItems.LoadItemLines(mobjOrder.objLines)
            'refresh
            Me.RefreshGrid()

            mblnChanged = False
            Return True
        Catch ex As Exception
            Me.mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the item number, quantity, unit, price and reason from an order line and makes sure
    ''' the item list is loaded. Errors are shown through strMessage and are not passed back to the
    ''' caller.
    ''' </summary>
    Private Sub AddItemLine(ByVal pobjOrdLine As clsCALRODOROrderLine)
        Dim strSKU As String
        Dim strQty As String
        Dim strUnit As String
        Dim strPrice As String
        Dim strReason As String

        Try
            'load into selected items collection
            strSKU = pobjOrdLine.mstrItemNo
            strQty = pobjOrdLine.mstrQty
            strUnit = pobjOrdLine.mstrUnit
            strPrice = pobjOrdLine.mstrPrice
            strReason = pobjOrdLine.mstrCReason

            ' An empty item list is reloaded from file before use.
            If mobjItems.intCount = 0 Then
                If mobjItems.LoadItems = False Then Throw New Exception("Could not get items from file.")
            End If
        Catch ex As Exception
            Me.mstrError = ex.Message
            Call strMessage(Me.mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a blank order whose number is one past the last stored order number, clears the
    ''' route, PO and message boxes, and resets the warehouse choice before refreshing the grid.
    ''' </summary>
    Private Function LoadNewOrder() As Boolean
        Dim intOrderNum As Integer
        Dim i As Integer

        Try
            If mobjOrder Is Nothing = False Then
                mobjOrder = Nothing
            End If
            mobjOrder = New clsCALRODOROrder

            ' Fields still holding strNull are turned into empty strings so the text boxes and
            ' later string work see ordinary text.
            If mobjOrder.mstrRoute = strNull Then mobjOrder.mstrRoute = ""
            If mobjOrder.mstrPONumber = strNull Then mobjOrder.mstrPONumber = ""
            If mobjOrder.mstrMessage = strNull Then mobjOrder.mstrMessage = ""
            If mobjOrder.mstrOrderNumber = strNull Then mobjOrder.mstrOrderNumber = ""

            intOrderNum = objSettings.intLastOrderNumber
            ' For example, a stored last number of 41 gives order "42", and a stored 0 gives "1".
            mobjOrder.mstrOrderNumber = CStr(intOrderNum + 1)

            If intOrderNum <= 0 Then
                txtRemoteOrderNo.Text = CStr(1)
            End If

            txtRoute.Text = ""
            txtPO.Text = ""
            txtMessage.Text = ""
            txtRemoteOrderNo.Text = mobjOrder.mstrOrderNumber
            ' The first warehouse is picked by default; if the order names a warehouse, its text
            ' is put into the combo instead.
            cboWarehouse.SelectedIndex = 0
            Try
                ' Any exception here, for example from Trim when mstrWarehouse is Nothing, is
                ' swallowed so the new order still loads.
                If mobjOrder.mstrWarehouse.Trim.Length > 0 Then cboWarehouse.SelectedText = mobjOrder.mstrWarehouse
            Catch ex As Exception

            End Try

            'lines 
            If mobjSelItems Is Nothing = True Then mobjSelItems = New clsDESelItems
            ' The line collection is indexed from 1, so an empty collection runs the loop zero
            ' times.
            For i = 1 To mobjOrder.objLines.Count
                Call AddItemLine(mobjOrder.objLines.Item(i))
            Next

            'refresh
            Me.RefreshGrid()


            ' A new order counts as changed from the start, unlike a reloaded order.
            mblnChanged = True
            Return True
        Catch ex As Exception
            Me.mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Salesman mode wins when both salesman and corporate modes are set; otherwise the single
    ''' configured customer is used. The UI loaders report their own errors, and their return values
    ''' are not checked here.
    ''' </summary>
    Private Function LoadCustomerTab() As Boolean
        Try
            strMessage("", 0)
            If objSettings.blnSalesmanMode = True Then
                Me.LoadSalesmanUI()
            ElseIf objSettings.blnCorporateMode = True Then
                Me.LoadCorporateUI()
            Else
                Me.LoadCustomerUI()
            End If
            cboCustomer.Select()

            Return True
        Catch ex As Exception
            Me.mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows only the configured customer, with the search button hidden and the number box locked
    ''' to that customer.
    ''' </summary>
    Private Function LoadCustomerUI() As Boolean
        Dim strName As String
        Dim lngCount As Integer
        Dim i As Integer

        Try
            strMessage("", 0)
            btnCustSearch.Visible = False
            ' The loop keeps a cached list whose first entry is the configured customer. It
            ' discards any other list and goes round again, so that the next pass sees a Nothing
            ' list, creates it empty and loads it, then exits.
            Do
                If mobjCustomers Is Nothing = True Then mobjCustomers = New clsCALRODORCustomers

                If mobjCustomers.Count = 0 Then
                    strMessage("Loading customer# " & objSettings.strCustNo, 0)
                    If mobjCustomers.getObjectsForCustomer(objSettings.strCustomerPathFile, objSettings.strCustNo) = False Then Throw New Exception("Could not load customers.")
                    Exit Do
                Else
                    ' Only the first entry is compared, so a cached list that starts with the
                    ' configured customer is reused as it is.
                    If mobjCustomers.Item(1).mstrCustNumber = objSettings.strCustNo Then
                        Exit Do 'correct customer, so leave it be
                    Else
                        mobjCustomers = Nothing 'incorrect customer, so reload
                    End If
                End If
            Loop

            cboCustomer.Items.Clear()
            strName = ""
            lngCount = mobjCustomers.Count
            For i = 1 To lngCount
                strName = mobjCustomers.Item(i).mstrCustomer
                ' A customer without a name still gets an entry, labelled "Not In File" with the
                ' configured number, so the combo always has something to select. For example,
                ' "ACME" becomes "ACME", then 31 spaces, then ":" and the number.
                If strName <> strNull Then
                    cboCustomer.Items.Add(strName.PadRight(35, " "c) & ":" & mobjCustomers.Item(i).mstrCustNumber)
                Else
                    strName = "Not In File"
                    cboCustomer.Items.Add(strName.PadRight(35, " "c) & ":" & objSettings.strCustNo)
                End If
            Next
            ' Selecting index 0 fires cboCustomer_SelectedIndexChanged, which loads the customer
            ' details.
            If cboCustomer.Items.Count > 0 Then
                cboCustomer.SelectedIndex = 0
            Else
                cboCustomer.SelectedIndex = -1
            End If

            txtCustNo.Enabled = False
            txtCustNo.Text = objSettings.strCustNo

            Return True
        Catch ex As Exception
            Me.mstrError = ex.Message
            Call strMessageBox(Me.mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the full customer file into mobjAllCustomers for searching. It fills mobjCustomers
    ''' with either the order's customer or all of the salesman's customers. It enables the order
    ''' controls only once a customer is known.
    ''' </summary>
    Private Function LoadSalesmanUI() As Boolean
        Dim strName As String
        Dim lngCount As Integer
        Dim i As Integer

        Try
            strMessage("", 0)
            btnCustSearch.Visible = True

            If mobjAllCustomers Is Nothing Then
                mobjAllCustomers = New clsCALRODORCustomers
            Else
                ' A cached list holding exactly one customer is thrown away and rebuilt; a list
                ' with more entries is reused, and an empty list is loaded from file.
                If mobjAllCustomers.Count = 1 Then
                    mobjAllCustomers = Nothing
                    mobjAllCustomers = New clsCALRODORCustomers
                End If
            End If
            If mobjAllCustomers.Count = 0 Then
                strMessage("Loading all customers ", 0)
                If mobjAllCustomers.getObjects(objSettings.strCustomerPathFile) = False Then Throw New Exception("Could not load customers.")
            End If

            If mobjCustomers Is Nothing = True Then
                mobjCustomers = New clsCALRODORCustomers
            Else
                If mobjCustomers.Count = 1 Then
                    mobjCustomers = Nothing
                    mobjCustomers = New clsCALRODORCustomers
                End If
            End If
            If mobjCustomers.Count = 0 Then
                ' An order that already names a customer loads just that customer; otherwise the
                ' salesman's customer list is loaded.
                If mobjOrder.mstrCustNumber <> strNull Then
                    strMessage("Loading customer " & mobjOrder.mstrCustNumber, 0)
                    If mobjCustomers.getObjectsForCustomer(objSettings.strCustomerPathFile, mobjOrder.mstrCustNumber) = False Then Throw New Exception("Could not load customer.")
                Else
                    strMessage("Loading customers for salesrep# " & objSettings.strSlsmnNo, 0)
                    If mobjCustomers.getObjectsForSlsmn(objSettings.strCustomerPathFile, objSettings.strSlsmnNo) = False Then Throw New Exception("Could not load salesmans customers.")
                End If
            End If

            txtCustNo.Enabled = True
            cboCustomer.Items.Clear()
            strName = ""
            lngCount = mobjCustomers.Count
            For i = 1 To lngCount
                strName = mobjCustomers.Item(i).mstrCustomer
                ' Customers with no name are left out of the combo here.
                If strName <> strNull Then cboCustomer.Items.Add(strName.PadRight(35, " "c) & ":" & mobjCustomers.Item(i).mstrCustNumber)
            Next

            ' For an existing customer the first entry is selected. If nothing matched, a "Not in
            ' File" entry carrying the order's customer number is added, so the order can still be
            ' edited.
            If mobjOrder.mstrCustNumber <> strNull Then
                If cboCustomer.Items.Count > 0 Then
                    cboCustomer.SelectedIndex = 0
                    EnableOrder(True)
                Else
                    strName = "Not in File"
                    cboCustomer.Items.Add(strName.PadRight(35, " "c) & ":" & mobjOrder.mstrCustNumber)
                    cboCustomer.SelectedIndex = 0
                    EnableOrder(True)
                End If
            Else
                'don't enable order controls until customer is selected
                EnableOrder(False)
            End If

            Return True
        Catch ex As Exception
            Me.mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Follows the same steps as the salesman loader, but with no customer on the order,
    ''' mobjCustomers is filled with the customers belonging to the configured corporate number.
    ''' </summary>
    Private Function LoadCorporateUI() As Boolean
        Dim strName As String
        Dim lngCount As Integer
        Dim i As Integer

        Try
            strMessage("", 0)
            btnCustSearch.Visible = True

            If mobjAllCustomers Is Nothing = True Then
                mobjAllCustomers = New clsCALRODORCustomers
            Else
                ' A cached list of exactly one customer is rebuilt, while longer lists are kept.
                If mobjAllCustomers.Count = 1 Then
                    mobjAllCustomers = Nothing
                    mobjAllCustomers = New clsCALRODORCustomers
                End If
            End If
            If mobjAllCustomers.Count = 0 Then
                strMessage("Loading all customers ", 0)
                If mobjAllCustomers.getObjects(objSettings.strCustomerPathFile) = False Then Throw New Exception("Could not load customers.")
            End If

            If mobjCustomers Is Nothing = True Then
                mobjCustomers = New clsCALRODORCustomers
            Else
                If mobjCustomers.Count = 1 Then
                    mobjCustomers = Nothing
                    mobjCustomers = New clsCALRODORCustomers
                End If
            End If
            If mobjCustomers.Count = 0 Then
                ' An order that already names a customer loads only that customer instead of the
                ' corporate list.
                If mobjOrder.mstrCustNumber <> strNull Then
                    strMessage("Loading customer " & mobjOrder.mstrCustNumber, 0)
                    If mobjCustomers.getObjectsForCustomer(objSettings.strCustomerPathFile, mobjOrder.mstrCustNumber) = False Then Throw New Exception("Could not load customer.")
                Else
                    strMessage("Loading customers for corporate# " & objSettings.strCustNo, 0)
                    If mobjCustomers.getObjectsForCorporateCustomer(objSettings.strCustomerPathFile, objSettings.strCustNo) = False Then Throw New Exception("Could not load corporate customers.")
                End If
            End If

            txtCustNo.Enabled = True
            cboCustomer.Items.Clear()
            strName = ""
            lngCount = mobjCustomers.Count
            For i = 1 To lngCount
                strName = mobjCustomers.Item(i).mstrCustomer
                If strName <> strNull Then cboCustomer.Items.Add(strName.PadRight(35, " "c) & ":" & mobjCustomers.Item(i).mstrCustNumber)
            Next
            ' With no customer on the order, the order controls stay disabled until the user picks
            ' one.
            If mobjOrder.mstrCustNumber <> strNull Then
                If cboCustomer.Items.Count > 0 Then
                    cboCustomer.SelectedIndex = 0
                    EnableOrder(True)
                Else
                    strName = "Not in File"
                    cboCustomer.Items.Add(strName.PadRight(35, " "c) & ":" & mobjOrder.mstrCustNumber)
                    cboCustomer.SelectedIndex = 0
                    EnableOrder(True)
                End If
            Else
                'don't enable order controls until customer is selected
                EnableOrder(False)
            End If

            Return True
        Catch ex As Exception
            Me.mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Takes the customer number from the text after the first colon in the selected entry and
    ''' loads that customer's details.
    ''' </summary>
    Private Sub cboCustomer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCustomer.SelectedIndexChanged
        Dim strCustNo As String
        Dim strSplit() As String

        Try
            strMessage("", 0)
            ' Selections made while the dialog is loading do not count as user changes.
            If Me.mblnLoading = False Then
                mblnChanged = True
            End If

            strCustNo = cboCustomer.Text
            strSplit = strCustNo.Split(CChar(":"))
            ' If the text has no colon, for example an empty combo, the split gives one element,
            ' and this index throws into the Catch below.
            strCustNo = strSplit(1)
            If LoadCustomerDetails(strCustNo) = False Then Throw New Exception(Me.mstrError)
        Catch ex As Exception
            Me.mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the customer in mobjCustomers; if it is not found, it reloads the whole customer
    ''' file into that list and tries once more. It then fills the number box, the address labels
    ''' and the customer label.
    ''' </summary>
    Private Function LoadCustomerDetails(ByVal pstrCustNo As String) As Boolean
        Try
            If mobjCustomer Is Nothing = False Then
                mobjCustomer = Nothing
                mobjCustomer = New clsCALRODORCustomer
            End If
            mobjCustomer = mobjCustomers.FindCustomer(pstrCustNo)
            ' A found customer has a real number, so strNull here means the lookup missed.
            If mobjCustomer.mstrCustNumber = strNull Then
                mobjCustomers.getObjects(objSettings.strCustomerPathFile)
                mobjCustomer = mobjCustomers.FindCustomer(pstrCustNo)
            End If
            txtCustNo.Text = pstrCustNo

            ' Missing address parts are shown as empty labels rather than as the strNull value.
            If mobjCustomer.mstrAddress1 = strNull Then
                lblAddr1.Text = ""
            Else
                lblAddr1.Text = mobjCustomer.mstrAddress1
            End If
            If mobjCustomer.mstrCity = strNull Then
                lblCitySt.Text = ""
            Else
                lblCitySt.Text = mobjCustomer.mstrCity & ", " & mobjCustomer.mstrState
            End If
            ' The order controls are enabled whenever details load, including for a customer still
            ' missing from the file.
            EnableOrder(True)
            ' With no selected item, the label falls back to the number typed in the box.
            If cboCustomer.SelectedItem Is Nothing Then
                lblCustomer.Text = "Customer is not in File (" & txtCustNo.Text & ")"
            Else
                lblCustomer.Text = CStr(cboCustomer.SelectedItem)
            End If

            Return True
        Catch ex As Exception
            Me.mstrError = ex.Message
            Call strMessage(Me.mstrError, 1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the customer search with the current list and customer. If the customer held
    ''' afterwards has a name, the combo is cut down to that single entry.
    ''' </summary>
    Private Sub btnCustSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCustSearch.Click
        Dim strName As String
        Dim frmForm As DiaDEWCustSearch

        Try
            strMessage("", 0)
            btnCustSearch.Cursor = Cursors.WaitCursor
            frmForm = New DiaDEWCustSearch
            frmForm.Dialog_Load(mobjCustomers, mobjCustomer)

            If mobjCustomer.mstrCustomer <> strNull Then
                strMessage("Customer selected " & mobjCustomer.mstrCustomer, 0)
                cboCustomer.Items.Clear()
                strName = ""
                strName = mobjCustomer.mstrCustomer
                If strName <> strNull Then cboCustomer.Items.Add(strName.PadRight(35, " "c) & ":" & mobjCustomer.mstrCustNumber)
                ' Moving from an empty combo to index 0 fires the selection handler, which loads
                ' the chosen customer's details.
                cboCustomer.SelectedIndex = 0
            End If
            ' The arrow cursor is restored on both the normal path and the error path.
            btnCustSearch.Cursor = Cursors.Arrow
        Catch ex As Exception
            btnCustSearch.Cursor = Cursors.Arrow
            Me.mstrError = ex.Message
            Call strMessage(Me.mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Enter with a non-blank number moves to the second tab; Enter on a blank box beeps and
    ''' prompts for a customer.
    ''' </summary>
    Private Sub txtCustNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCustNo.KeyDown
        Dim strCustNo As String

        Try
            strCustNo = txtCustNo.Text.Trim
            Select Case e.KeyCode
                Case Keys.Enter
                    If strCustNo.Length = 0 Then
                        Call PlayBeep()
                        strMessage("Enter a customer to initiate the order.", 0)
                    Else
                        ssTabs.SelectedTab = Me.TabPage1
                        ssTabs.SelectedIndex = 1
                    End If
                Case Else
                    mstrError = CStr(e.KeyCode)
            End Select
        Catch ex As Exception
            Me.mstrError = ex.Message
            Call strMessage(Me.mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Only digits and Backspace reach the box. Enter is swallowed, and any other key beeps and is
    ''' refused with a message.
    ''' </summary>
    Private Sub txtCustNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustNo.KeyPress
        Dim strCustNo As String
        Dim strFieldname As String
        Dim intFieldLength As Integer

        Try
            strCustNo = txtCustNo.Text.Trim
            strFieldname = "Customer Number"
            intFieldLength = 6

            Select Case e.KeyChar
                Case ChrW(Keys.Enter)
                    ' Marking Enter handled stops it being inserted or beeping, while KeyDown does
                    ' the tab change.
                    e.Handled = True
                Case CChar("0"), CChar("1"), CChar("2"), CChar("3"), CChar("4"), CChar("5"), CChar("6"), CChar("7"), CChar("8"), CChar("9")
                    ' The length is checked before the new digit is added, so a box holding
                    ' "123456" refuses a seventh digit.
                    If strCustNo.Length >= intFieldLength Then
                        Call PlayBeep()
                        e.Handled = True
                        Call strMessage(strFieldname & " cannot be greater than " & intFieldLength.ToString() & " numbers.", 0)
                    End If
                Case ChrW(Keys.Back)
                Case Else
                    Call PlayBeep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")", 0)
            End Select
        Catch ex As Exception
            Me.mstrError = ex.Message
            Call strMessage(Me.mstrError, 1)
        End Try
    End Sub
End Class
