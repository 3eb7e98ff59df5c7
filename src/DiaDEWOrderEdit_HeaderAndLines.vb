Partial Public Class DiaDEWOrderEdit
    Inherits System.Windows.Forms.Form

#Region "      Private Variables and Properties"

    ' Header Props
    ' Line Props

#End Region

#Region "      Tab - Header: Events And Procedures"

    Private Sub txtCustNo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.Validated
        ' ******************************************************************************************
        '   Comments:   Gets customer from file. If not in file the prompt if the user wants
        '               to add the customer. If they do add the customer continue like none exist.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '   Notes:
        ' ******************************************************************************************
        Dim strCustNo As String
        Dim intFoundInd As Integer
        Dim strName As String
        Const cstrNewCust As String = "Not In File"

        Try
            strCustNo = txtCustNo.Text.Trim
            ' Val returns 0 for blank, non-numeric or all-zero input. In those cases the order
            ' controls stay disabled until a real customer number is entered.
            If Val(strCustNo) = 0 Then
                EnableOrder(False)
                Exit Sub
            End If
            ' Short customer numbers are zero-filled to six characters before lookup, so "42"
            ' becomes "000042".
            If strCustNo.Trim.Length < 6 Then
                strCustNo = strCustNo.PadLeft(6, CChar("0"))
            End If
            ' If the lookup fails, the exception skips EnableOrder, so the controls keep their
            ' previous state. The error is only stored in mstrError, not shown.
            If Not LoadCustomerDetails(strCustNo) Then
                Throw New Exception(mstrError)
            End If
            intFoundInd = -1
            If mobjCustomer.mstrCustNumber <> strNull Then
                ' found customer
                intFoundInd = cboCustomer.FindString(mobjCustomer.mstrCustNumber)
                If intFoundInd < 0 Then intFoundInd = FindCustomerEntry(mobjCustomer.mstrCustNumber)
                If intFoundInd >= 0 Then
                    ' new customer is in combo box. Select it.
                    cboCustomer.SelectedIndex = intFoundInd
                Else
                    ' new customer not in combo box.  Erase list and add this name and select it.
                    cboCustomer.Items.Clear()
                    strName = "" : strName = mobjCustomer.mstrCustomer
                    ' Combo entries are the name padded to 35 characters, then a colon, then the
                    ' six-digit number. For example, "SMITH" becomes "SMITH" plus 30 spaces, then
                    ' ":000042". If the name is empty, no entry is added, and SelectedIndex 0 then
                    ' throws.
                    If strName <> strNull Then cboCustomer.Items.Add(strName.PadRight(35, " "c) & ":" & strCustNo)
                    cboCustomer.SelectedIndex = 0
                End If
            Else
                ' no customer found.
                cboCustomer.Items.Clear()
                ' An unknown customer still enables the order, under a "Not In File" entry with
                ' the padded number.
                strName = cstrNewCust
                cboCustomer.Items.Add(strName.PadRight(35, " "c) & ":" & strCustNo)
                cboCustomer.SelectedIndex = 0
            End If
            ' Reached only after the combo has been rebuilt or selected, so the order controls
            ' never open on a failed lookup.
            EnableOrder(True)

        Catch Excep As Exception
            mstrError = Excep.Message
        End Try

    End Sub

    Private Function FindCustomerEntry(ByVal pstrCustNo As String) As Integer
        Dim intIdx As Integer
        For intIdx = 0 To cboCustomer.Items.Count - 1
            If cboCustomer.GetItemText(cboCustomer.Items(intIdx)).TrimEnd.EndsWith(":" & pstrCustNo.Trim) Then Return intIdx
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Disables or enables the header, totals, item entry and scanner buttons together, so no order
    ''' work happens without a customer. The Validated handler passes False for a zero customer
    ''' number and True after a lookup.
    ''' </summary>
    Private Sub EnableOrder(ByVal pbln As Boolean)
        ' ******************************************************************************************
        '   Comments:   Enables or disables the controls for the order so that they cannot do 
        '               anything until the customer is selected. This keeps unwanted errors at bay.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '   Notes:
        ' ******************************************************************************************
        Try
            grpOrdHdr.Enabled = pbln
            grpOrdTot.Enabled = pbln
            grpItemEntry.Enabled = pbln
            btnScannerDump.Enabled = pbln
            btnScannerClear.Enabled = pbln

        Catch Excep As Exception
            mstrError = Excep.Message
        End Try

    End Sub

    Private Function LoadHeaderTab() As Boolean
        ' ******************************************************************************************
        '   Comments:   Loads up the Header Tab with Order Types and defaults.
        '               Also checks the settings for UPC and routes to see if they can add to 
        '               the order.  
        '   Parameters: pobjOrder
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '               9/30/05 - Added message passing
        '               1/29/06 - Add credit order type
        '               11.01.06- Add order credit stuff
        '   Notes:
        ' ******************************************************************************************
        Try
            strMessage("", 0)
            ' A failure to load the order types is recorded, but the rest of the header still
            ' loads.
            If Not LoadOrderTypesCBO(cboOrderType, mobjOrder.mstrOrderType) Then mstrError = "Could not load order types."
            ' Route and PO entry are switched on or off by the global settings, whatever the order
            ' type.
            txtRoute.Enabled = objSettings.blnAllowRoutes
            txtPO.Enabled = objSettings.blnAllowPOs
            ' Setting SelectedItem below raises cboOrderType_SelectedIndexChanged whenever the
            ' index changes. That handler rewrites mstrOrderType from the combo text and resets
            ' the lengths, units and quantity. So an unknown code lands in Case Else and is stored
            ' as "O".
            Select Case mobjOrder.mstrOrderType
                Case "C"
                    ' Credit order type
                    cboOrderType.SelectedItem = ("Credit")
                    lblRouteHeader.Text = "Reason"
                    ' For credits the stored route carries two leading characters before the
                    ' reason, and those two are dropped for display. A stored "AB1234" shows
                    ' "1234". A route of two characters or fewer shows an empty reason.
                    If mobjOrder.mstrRoute.Length > 2 Then txtRoute.Text = mobjOrder.mstrRoute.Substring(2, mobjOrder.mstrRoute.Length - 2) Else txtRoute.Text = ""
                    txtMessage.Text = mobjOrder.mstrMessage.Trim
                Case "P"
                    ' Pre-Book order type
                    cboOrderType.SelectedItem = ("Pre-book")
                    lblRouteHeader.Text = "Ship Date"
                    If mobjOrder.mstrMessage.IndexOf("SHIP ") = 0 Then
                        ' Pre-book headers store the ship date inside the message: "SHIP " at
                        ' position 0, six date characters at positions 5 to 10, and the free text
                        ' from position 11. For example, "SHIP 123456HELLO" shows "123456" as the
                        ' ship date and "HELLO" as the message. A message that starts with "SHIP "
                        ' but is shorter than 11 characters makes Substring throw, and the catch
                        ' then returns False.
                        txtRoute.Text = mobjOrder.mstrMessage.Substring(5, 6)
                        txtMessage.Text = mobjOrder.mstrMessage.Substring(11, mobjOrder.mstrMessage.Length - 11)
                    Else
                        txtRoute.Text = ""
                        txtMessage.Text = mobjOrder.mstrMessage.Trim
                    End If
                ' Labels, Auto Labels and Retail Inventory do not set txtRoute, so it keeps any
                ' text already in it.
                Case "L"
                    ' Label order
                    lblRouteHeader.Text = "Route"
                    cboOrderType.SelectedItem = ("Labels")
                    txtMessage.Text = mobjOrder.mstrMessage.Trim
                Case "A"
                    ' Auto Label order
                    lblRouteHeader.Text = "Route"
                    cboOrderType.SelectedItem = ("Auto Labels")
                    txtMessage.Text = mobjOrder.mstrMessage.Trim
                Case "R"
                    ' Retail Inventory order
                    lblRouteHeader.Text = "Route"
                    cboOrderType.SelectedItem = ("Retail Inventory")
                    txtMessage.Text = mobjOrder.mstrMessage.Trim
                Case "O"
                    ' Regular Order
                    cboOrderType.SelectedItem = ("Order")
                    lblRouteHeader.Text = "Route"
                    txtRoute.Text = mobjOrder.mstrRoute.Trim
                    txtMessage.Text = mobjOrder.mstrMessage.Trim
                Case Else
                    lblRouteHeader.Text = "Route"
                    cboOrderType.SelectedItem = ("Order")
                    txtMessage.Text = mobjOrder.mstrMessage.Trim
            End Select
            txtRemoteOrderNo.Text = mobjOrder.mstrOrderNumber
            txtPO.Text = mobjOrder.mstrPONumber.Trim
            LoadHeaderTab = True
        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1
            LoadHeaderTab = False

        End Try

    End Function

    Private Sub cboOrderType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOrderType.SelectedIndexChanged
        ' ******************************************************************************************
        '   Comments:   Loads up the Header Tab with Order Types and defaults.
        '               Also checks the settings for UPC and routes to see if they can add to 
        '               the order.  Paramaters are set not for their initial settings, so there
        '               are unnessary sets.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '               1/29/06 - Add Credit type
        '               11.01.06 - Add credit order type
        '                        - Add label reg checks
        '   Notes:
        ' ******************************************************************************************
        Try
            ' mblnLoading stops programmatic loads from marking the order as changed. Only
            ' user-driven changes set mblnChanged.
            If Not mblnLoading Then mblnChanged = True
            txtQty.Text = ""
            txtQty.Enabled = True
            ' The type code is the first letter of the combo text: Order gives O, Credit gives C,
            ' Labels gives L, Auto Labels gives A, Pre-book gives P and Retail Inventory gives R.
            ' These letters must stay in step with the Select Case in LoadHeaderTab. Empty combo
            ' text makes Substring throw, and the rest of this handler is skipped.
            If mobjOrder.mstrOrderType <> cboOrderType.Text.Substring(0, 1) Then mobjOrder.mstrOrderType = cboOrderType.Text.Substring(0, 1)
            Select Case cboOrderType.Text
                Case "Order"
                    ' regular order
                    mstrRouteHeader = "Route"
                    mintRouteLength = 6
                    mintMsgLength = 22
                    ' order
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = True
                    txtRoute.Visible = True
                    cboUnit.Visible = False
                    ' SelectedIndex 0 needs at least one entry in cboUnit, and index 1 needs at
                    ' least two. An index out of range throws, and every setting after that point
                    ' in this case is left unapplied.
                    cboUnit.SelectedIndex = 0
                    lblUnit.Visible = False
                Case "Credit"
                    ' Credit order
                    mstrRouteHeader = "Reason"
                    mintRouteLength = 4
                    mintMsgLength = 22
                    ' order
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = True
                    txtRoute.Visible = True
                    cboUnit.Visible = True
                    ' Credits can start on unit 1 when the settings say so. LoadUnitCBO selects
                    ' the item unit from this choice.
                    If objSettings.blnDefaultCreditsToUM1 Then cboUnit.SelectedIndex = 1 Else cboUnit.SelectedIndex = 0
                    lblUnit.Visible = True
                Case "Labels"
                    ' Labels order
                    mintRouteLength = 0
                    mstrRouteHeader = "Route"
                    mintMsgLength = 22
                    'order
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = False
                    txtRoute.Visible = False
                    cboUnit.Visible = False
                    cboUnit.SelectedIndex = 0
                    lblUnit.Visible = False
                    ' Label orders always use a quantity of 1 and disable the box.
                    ' txtItemNo_KeyDown checks txtQty.Enabled to decide whether Enter adds the
                    ' line immediately.
                    txtQty.Text = "1"
                    txtQty.Enabled = False
                Case "Auto Labels"
                    ' Auto Labels order
                    mintRouteLength = 0
                    mstrRouteHeader = "Route"
                    mintMsgLength = 22
                    'order
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = False
                    txtRoute.Visible = False
                    cboUnit.Visible = False
                    cboUnit.SelectedIndex = 0
                    lblUnit.Visible = False
                    txtQty.Text = "1"
                    txtQty.Enabled = False
                Case "Pre-book"
                    ' Pre-Book order type
                    mstrRouteHeader = "Ship Date"
                    mintRouteLength = 6
                    ' Pre-book messages are limited to 12 characters, while the other types allow
                    ' 22.
                    mintMsgLength = 12
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = True
                    txtRoute.Visible = True
                    cboUnit.Visible = False
                    cboUnit.SelectedIndex = 0
                    lblUnit.Visible = False
                Case "Retail Inventory"
                    ' Retail Inventory order type
                    mstrRouteHeader = "Reason"
                    mintRouteLength = 0
                    mintMsgLength = 22
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = False
                    txtRoute.Visible = False
                    cboUnit.Visible = True
                    ' Retail Inventory always starts on the second unit entry.
                    cboUnit.SelectedIndex = 1
                    lblUnit.Visible = True
                Case Else
                    mstrRouteHeader = "Route"
                    mintRouteLength = 6
                    mintMsgLength = 22
                    ' order
                    lblRouteHeader.Text = mstrRouteHeader
                    lblRouteHeader.Visible = True
                    txtRoute.Visible = True
                    cboUnit.Visible = False
                    cboUnit.SelectedIndex = 0
                    lblUnit.Visible = False
            End Select

        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1

        End Try

    End Sub

    Private Sub txtRoute_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRoute.Enter
        ' ******************************************************************************************
        '   Comments:   Clear out messages when on focus.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '   Notes:
        ' ******************************************************************************************

        strMessage("", 0)

    End Sub

    Private Sub txtRoute_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRoute.KeyPress
        ' ******************************************************************************************
        '   Comments:   Trim the string and after some checks make sure the value is less than 
        '               6 characters, and playback sounds.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '   Notes:
        ' ******************************************************************************************
        Dim strRoute As String

        Try
            strRoute = txtRoute.Text.Trim
            If Not mblnLoading Then mblnChanged = True
            Select Case Asc(e.KeyChar)
                Case 8
                Case 13
                    ' Enter is swallowed and turned into a Tab, so it moves to the next control
                    ' instead of reaching the text box.
                    e.Handled = True : SendKeys.Send(vbTab)
                Case Else
                    ' KeyPress runs before the character is inserted, so the length test uses the
                    ' text as it stands. At the limit, the new character is refused. A limit of 0,
                    ' as set for Labels, Auto Labels and Retail Inventory, refuses every character
                    ' key. Backspace and Enter bypass the test, and the count ignores leading and
                    ' trailing spaces because of Trim.
                    If strRoute.Length >= mintRouteLength Then
                        PlayBeep()
                        e.Handled = True
                        strMessage(mstrRouteHeader & " cannot be greater than " & mintRouteLength.ToString & " characters.", 0)
                    End If
            End Select

        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1

        End Try

    End Sub

    Private Sub txtPO_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPO.Enter
        ' ******************************************************************************************
        '   Comments:   Clear out messages when on focus.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '   Notes:
        ' ******************************************************************************************

        strMessage("", 0)

    End Sub

    Private Sub txtPO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPO.KeyPress
        ' ******************************************************************************************
        '   Comments:   Trim the string and after some checks make sure the value is less than 
        '               12 characters, and playback sounds.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '   Notes:
        ' ******************************************************************************************
        Dim strPO As String

        Try
            strPO = txtPO.Text.Trim
            If Not mblnLoading Then mblnChanged = True
            Select Case Asc(e.KeyChar)
                Case 8
                Case 13
                    e.Handled = True : SendKeys.Send(vbTab)
                Case Else
                    If strPO.Length >= mintPOLength Then
                        PlayBeep()
                        e.Handled = True
                        strMessage(mstrPOHeader & " cannot be greater than " & mintPOLength.ToString & " characters.", 0)
                    End If
            End Select

        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1

        End Try

    End Sub

    Private Sub txtMessage_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMessage.Enter
        ' ******************************************************************************************
        '   Comments:   Clear out messages when on focus.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '   Notes:
        ' ******************************************************************************************

        strMessage("", 0)

    End Sub

    Private Sub txtMessage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMessage.KeyPress
        ' ******************************************************************************************
        '   Comments:   Trim the string and after some checks make sure the value is less than 
        '               22 characters, and playback sounds.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '   Notes:
        ' ******************************************************************************************
        Dim strMsg As String

        Try
            strMsg = txtMessage.Text.Trim
            If Not mblnLoading Then mblnChanged = True
            Select Case Asc(e.KeyChar)
                Case 8
                Case 13
                    e.Handled = True : SendKeys.Send(vbTab)
                Case Else
                    If strMsg.Length >= mintMsgLength Then
                        PlayBeep()
                        e.Handled = True
                        strMessage(mstrMsgHeader & " cannot be greater than " & mintMsgLength.ToString & " characters.", 0)
                    End If
            End Select

        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1

        End Try

    End Sub

    Private Sub cboWarehouse_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboWarehouse.SelectedIndexChanged
        ' ******************************************************************************************
        '   Comments:   Do not let user change warehouses when there are items on order.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '   Notes:
        ' ******************************************************************************************

        Try
            If Not mblnLoading Then mblnChanged = True
            ' Only a move away from the default warehouse is checked. If lines exist, the
            ' selection is put back. If no lines exist, the choice becomes the new default in the
            ' shared settings.
            If cboWarehouse.Text <> objSettings.strDefaultWarehouse Then
                ' Lines are bound to one warehouse, so any grid row blocks the change.
                If dgLines.Rows.Count > 0 Then
                    MsgBox("Warehouse cannot be changed once lines are added to the order.  Create a new order or delete the existing lines.", _
                           MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Warehouse Change Not Allowed")
                    ' If this assignment raises the event again, the text now equals the default,
                    ' so the handler does nothing further.
                    cboWarehouse.Text = objSettings.strDefaultWarehouse
                Else
                    objSettings.strDefaultWarehouse = cboWarehouse.Text
                End If
            End If

        Catch Excep As Exception
            mstrError = Excep.Message
        End Try

    End Sub

#End Region

#Region "      Tab - Line Items: Events And Procedures"

    Private Function LoadLineItemTab() As Boolean
        ' ******************************************************************************************
        '   Comments:   Loads the items if they have not already been loaded into memory.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '   Notes:
        ' ******************************************************************************************

        Try
            lblCustomer.Text = CStr(cboCustomer.SelectedItem)
            ' A flag for an updated item file drops the cached items. The items are recreated
            ' below and reloaded, because a new object has a count of 0.
            If objSettings.mblnItemFileUpdated Then
                mobjItems = Nothing
            End If
            ' The UPC cache is replaced whenever the settings flag an updated UPC file.
            If objSettings.mblnUPCFileUpdated Then
                mobjUPCs = Nothing
                mobjUPCs = New clsCALRODORUpcs
            End If
            If mobjItems Is Nothing Then
                mobjItems = New clsDEItems
            End If
            ' A count of 0 always triggers a load, so an item file with no items is reloaded each
            ' time this tab loads.
            If mobjItems.intCount = 0 Then
                strMessage("Loading Items...", 0)
                If Not mobjItems.LoadItems Then Throw New Exception("Could not load items.")
                strMessage("Items Loaded (" & mobjItems.intCount & ")", 0)
            End If
            strMessage("Right-click on item line in grid to Change or Delete.", 0)
            Return True

        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1
            Return False

        End Try

    End Function

    Private Sub txtItemNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItemNo.KeyDown
        ' ******************************************************************************************
        '   Comments:   Figures out what key was pressed on the Item Number Field.  It it was the
        '               Enter key then it tries to get a UPC or an Item number.  If there are
        '               any problems, then it sets everything back to accept input again.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '               3/14/12 - Add unit
        '   Notes:
        ' ******************************************************************************************
        Dim strItemNo As String
        Dim strQty As String

        Try
            strItemNo = txtItemNo.Text.Trim
            strQty = txtQty.Text
            Select Case e.KeyCode
                Case Keys.Enter
                    ' With the quantity box enabled, Enter only moves to it and selects its text,
                    ' so the next typed quantity replaces the old one. Otherwise the quantity is
                    ' forced to 1, and the item is looked up and added in one step.
                    If txtQty.Enabled = True Then
                        txtQty.Focus()
                        txtQty.Select(0, strQty.Length)
                    Else
                        txtQty.Text = "1"
                        ValidateItem()
                        ValidateQty()
                    End If
            End Select

        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1

        End Try

    End Sub

    Private Sub txtItemNo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemNo.Validated
        ValidateItem()
    End Sub

    Private Sub ValidateItem()
        ' ******************************************************************************************
        '   Comments:   Figures out what key was pressed on the Item Number Field.  It it was the
        '               Enter key then it tries to get a UPC or an Item number.  If there are
        '               any problems, then it sets everything back to accept input again.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '               3/14/12 - Add unit
        '   Notes:
        ' ******************************************************************************************
        Dim strItemNo As String

        Try
            strItemNo = txtItemNo.Text.Trim
            txtQty.Focus()
            txtQty.Select(0, txtQty.Text.Length)
            ' An empty item number skips the lookup but still moves focus to the quantity box.
            If strItemNo.Length > 0 Then
                GetItemDetails()
            End If

        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1

        End Try

    End Sub

    Private Sub txtItemNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItemNo.KeyPress
        ' ******************************************************************************************
        '   Comments:   If we pressed a number, fine.  Any other character, beep and strip
        '               the character.  If the length is 2 then do, nothing, mabey select a new item.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '   Notes:
        ' ******************************************************************************************
        Dim strItemNo As String
        Dim strFieldName As String
        Dim strMaxLength As String
        Dim intMaxLength As Int32

        Try
            strItemNo = txtItemNo.Text.Trim
            strMaxLength = "15"
            strFieldName = "Item/UPC Number"
            intMaxLength = CInt(strMaxLength)
            ' The effective limit is 13 digits. This value replaces the one parsed just above.
            intMaxLength = 13
            Select Case e.KeyChar
                Case ChrW(13)
                    ' if pressed the return key then select next control
                    e.Handled = True
                ' Only digits and backspace are accepted, so the field takes item numbers and UPCs
                ' as digits only.
                Case "0"c To "9"c
                    ' if these characters then continue.
                    If strItemNo.Length - txtItemNo.SelectionLength < intMaxLength Then
                        ' data is ok to compare
                    Else
                        ' data is bad
                        PlayBeep()
                        e.Handled = True
                        strMessage(strFieldName & " cannot be greater than " & intMaxLength.ToString & " numbers.", 0)
                    End If
                Case ChrW(8)
                    ' if these characters then continue.
                Case Else
                    ' if any other characters beep and nullify char
                    PlayBeep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")", 0)
            End Select

        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1

        End Try

    End Sub

    Private Sub GetItemDetails()
        ' ******************************************************************************************
        '   Comments:   Getst he description, for both cases scan or keyed in.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '               12/12/07 - Msg box if you try to order unauthorized item
        '   Notes:
        ' ******************************************************************************************

        Try
            If mobjItem Is Nothing Then mobjItem = New clsDEItem
            ' The item is looked up in the selected warehouse first. When that lookup reports a
            ' new item, the second lookup below is tried before the item is treated as not on
            ' file.
            mobjItem = mobjItems.FindWhseItem(cboWarehouse.Text, txtItemNo.Text.Trim)
            If Not mobjItem.blnNewItem Then
                lblItemDescription.Text = mobjItem.strItemDesc
                ' Inactive items, status D or I, are refused only on regular orders (type "O").
                ' Every other order type accepts them. A refused item does not reload the unit
                ' list, so the units of the previous item stay listed.
                If mobjOrder.mstrOrderType = "O" And (mobjItem.strItemStatus = "D" Or mobjItem.strItemStatus = "I") Then
                    MsgBox("This item is inactive and cannot added.")
                    PlayBeep()
                    txtItemNo.Select(0, txtItemNo.Text.Length)
                    txtItemNo.Focus()
                Else
                    LoadUnitCBO(mobjItem)
                End If
            Else
                mobjItem = mobjItems.FindViaCALRODORLogic(txtItemNo.Text.Trim, "None")
                If mobjItem.strItemDesc Is strNull Then
                    ' item was never found
                    PlayBeep()
                    mobjItem.blnNewItem = True
                End If
                If Not mobjItem.blnNewItem Then
                    ' item was not found on 
                    lblItemDescription.Text = mobjItem.strItemDesc
                    If mobjOrder.mstrOrderType = "O" And (mobjItem.strItemStatus = "D" Or mobjItem.strItemStatus = "I") Then
                        MsgBox("This item is inactive and cannot added.")
                        PlayBeep()
                        txtItemNo.Select(0, txtItemNo.Text.Length)
                        txtItemNo.Focus()
                    Else
                        LoadUnitCBO(mobjItem)
                    End If
                Else
                    ' item is new
                    mstrSelItemNo = txtItemNo.Text.Trim
                    lblItemDescription.Text = "New Item Not in Item File"
                    LoadUnitCBO(mobjItem)
                End If
            End If

        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the unit list for an item. Entry 0 is always the standard selling unit, followed by
    ''' each other unit that may be sold separately.
    ''' </summary>
    Private Function LoadUnitCBO(ByVal pobjItem As clsDEItem) As Boolean
        ' ******************************************************************************************
        '   Comments:   Loads Units of measure for the item for the customer.  Also considers
        '               if the customer is always to be completed to a particular unit.
        '   Parameters: 
        '   Returns:    True if successful
        '   Modified:   3/14/12 - Original
        '               
        '   Notes:      
        ' ******************************************************************************************

        Try
            cboItemUnit.Items.Clear()
            cboItemUnit.Items.Add("0-Standard Sell")
            If cboOrderType.SelectedItem = "Credit" Then
                cboItemUnit.Items.Add("1-" & pobjItem.strUM1)
            Else

                ' A unit that is already the standard selling unit is not listed again, because
                ' "0-Standard Sell" covers it. The digit before the dash is the unit number, not
                ' the list position, so positions shift when units are skipped. Credits always
                ' list unit 1.
                If pobjItem.strU1ss = "Y" AndAlso pobjItem.strStdSell.Trim <> "1" Then
                    cboItemUnit.Items.Add("1-" & pobjItem.strUM1)
                End If
            End If

            If pobjItem.strU2ss = "Y" AndAlso pobjItem.strStdSell.Trim <> "2" Then
                cboItemUnit.Items.Add("2-" & pobjItem.strUM2)
            End If
            If pobjItem.strU3ss = "Y" AndAlso pobjItem.strStdSell.Trim <> "3" Then
                cboItemUnit.Items.Add("3-" & pobjItem.strUM3)
            End If
            If pobjItem.strU4ss = "Y" AndAlso pobjItem.strStdSell.Trim <> "4" Then
                cboItemUnit.Items.Add("4-" & pobjItem.strUM4)
            End If
            ' The unit 1 entry is found by its "1-" prefix. When unit 1 is not listed, the
            ' standard entry is selected.
            If cboUnit.SelectedItem = "Unit 1" AndAlso cboItemUnit.FindString("1-") >= 0 Then
                cboItemUnit.SelectedIndex = cboItemUnit.FindString("1-")
            Else
                cboItemUnit.SelectedIndex = 0
            End If

        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1

        End Try


    End Function

    Private Function LoadUnitCBO() As Boolean

    End Function

    Private Sub txtQty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty.KeyDown
        ' ******************************************************************************************
        '   Comments:   If we pressed a number, fine.  Any other character, beep and strip
        '               the character.  If the length is 2 then do, nothing, mabey select a new item.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '               4/02/08 - Allow to enter item number after qty w/o adding it to order unless it is
        '                         their qty = 1
        '   Notes:
        ' ******************************************************************************************
        Dim strItemNo As String
        Dim strQty As String

        Try
            strItemNo = txtItemNo.Text
            strQty = txtQty.Text.Trim
            If Not mblnLoading Then mblnChanged = True
            Select Case e.KeyCode
                Case Keys.Enter
                    ValidateQty()
                Case Else
                    mstrError = CStr(e.KeyCode)
            End Select

        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1


        End Try

    End Sub

    Private Sub ValidateQty()
        Dim strItemNo As String
        Dim strQty As String

        strItemNo = txtItemNo.Text
        strQty = txtQty.Text.Trim
        ' An empty quantity does nothing: no line is added and no message is shown.
        If strQty.Length > 0 Then
            ' Val returns 0 for empty, non-numeric or zero text, and 0 converts to False. So a
            ' quantity of 0 is rejected here, and any nonzero number adds the line.
            If Val(strQty) Then
                ' data is good
                AddItemLine()
                txtItemNo.Focus()
                ' Focus returns to the item number with its text selected, so the next scan or
                ' keyed number overwrites it.
                txtItemNo.Select(0, strItemNo.Length)
            Else
                PlayBeep()
                strMessage("Invalid quantity", 0)
                txtQty.Focus()
                txtQty.Select(0, strQty.Length)
            End If
        End If
    End Sub

    Private Sub txtQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress
        ' ******************************************************************************************
        '   Comments:   If we pressed a number, fine.  Any other character, beep and strip
        '               the character.  If the length is 2 then do, nothing, mabey select a new item.
        '   Parameters: 
        '   Returns:    
        '   Modified:   9/29/05 - Original
        '   Notes:
        ' ******************************************************************************************
        Dim strQty As String
        Dim strFieldName As String
        Dim strMaxLength As String
        Dim intMaxLength As Int32

        Try
            strQty = txtQty.Text.Trim
            ' Three digits allow quantities up to 999.
            strMaxLength = "3"
            strFieldName = "Quantity"
            intMaxLength = CInt(strMaxLength)
            Select Case e.KeyChar
                ' Enter is swallowed here so it is not handled as typed text. The KeyDown handler
                ' does the validation and adds the line.
                Case ChrW(13)
                    ' if pressed the return key then select next control
                    e.Handled = True
                Case "0"c To "9"c
                    ' if these characters then continue.
                    If strQty.Length - txtQty.SelectionLength < intMaxLength Then
                        ' data is ok to compare
                    Else
                        ' data is bad
                        PlayBeep()
                        e.Handled = True
                        strMessage(strFieldName & " cannot be greater than " & intMaxLength.ToString & " numbers.", 0)
                    End If
                Case ChrW(8)
                    ' if these characters then continue.
                Case Else
                    ' if any other characters beep and nullify char
                    PlayBeep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")", 0)
            End Select

        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1

        End Try

    End Sub

    Private Sub cboItemUnit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboItemUnit.KeyDown
        Dim strItemNo As String
        Try
            strItemNo = txtItemNo.Text
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Enter on the unit list adds the line without going through ValidateQty, so
                    ' the quantity is not re-checked on this path.
                    AddItemLine()
                    txtItemNo.Focus()
                    txtItemNo.Select(0, strItemNo.Length)
                Case Else
                    mstrError = CStr(e.KeyCode)
            End Select

        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1

        End Try
    End Sub

    Private Sub cboItemUnit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboItemUnit.KeyPress
        Try
            Select Case e.KeyChar
                Case ChrW(13)
                    e.Handled = True
            End Select

        Catch Excep As Exception
            mstrError = Excep.Message
            strMessage(mstrError, 1)  ' All error messages are level 1

        End Try
    End Sub

#End Region

End Class
