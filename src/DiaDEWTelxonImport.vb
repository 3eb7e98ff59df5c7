''' <summary>
''' Receives orders from the terminal over a serial port, shows them as header and line grids, and
''' writes one fixed-width order file per header on Import.
''' </summary>
Public Class DiaDEWTelxonImport

#Region "Private Variables"

    Private mstrError As String = ""
    ''' <summary>
    ''' Val gives 0 for a missing or non-numeric setting, and Load rejects a port of 0.
    ''' </summary>
    Private mlngCommPort As Long = Val(objSettings.strColDevPort)
    Private mclsTelxon As New clsTelxon
    Private mstrTelxonData As String = ""
    Private mintVersion As Integer = 0
    Private mblnVersion As Boolean = False
    Private mstrVerison As String = ""
    Private mblnSalesrep As Boolean = False
    Private mstrSalesrep As String = ""
    Private mblnCustomer As Boolean = False
    Private mstrCustomer As String = ""
    Private mblnRoute As Boolean = False
    Private mstrRoute As String = ""
    Private mblnOrdMsg As Boolean = False
    Private mstrOrdMsg As String = ""
    Private mblnItem As Boolean = False
    Private mstrItem As String = ""
    Private mblnQty As Boolean = False
    Private mstrQty As String = ""
    Private mstrNewFileName As String = ""

#End Region

    Private Sub diaCALRODORTelxonImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Throwing here only shows the message. The dialog stays open, but receiving is never
            ' started.
            If mlngCommPort = 0 Then
                mstrError = "Not a valid port, check your collection device settings from the maintenance menu"
                Throw New Exception(mstrError)
            End If

            If Not (mclsTelxon Is Nothing) Then mclsTelxon = Nothing
            mclsTelxon = New clsTelxon
            mclsTelxon.intVersion += 1

            ReceiveDataTelxon()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub ReceiveDataTelxon()

        Try

            Cursor = Cursors.WaitCursor

            lbxCommMessages.Items.Clear()
            mstrTelxonData = ""

            If Not (mclsTelxon Is Nothing) Then mclsTelxon = Nothing
            mclsTelxon = New clsTelxon
            ' Each open gets a fresh instance whose intVersion counts the opens in this dialog: 1
            ' first, 2 after a close and reopen.
            mintVersion += 1
            mclsTelxon.intVersion = mintVersion

            Dim pstrPortStatus As String = ""
            ' The port status text comes back in pstrPortStatus and is listed like received data.
            mclsTelxon.OpenCom(mlngCommPort, pstrPortStatus)
            ProcessTelxonMessage(pstrPortStatus)

            Timer1.Enabled = True
            BtnOpenClose.Text = "Close"

            Cursor = Cursors.Arrow

        Catch ex As Exception
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub ClearDataTelxon()

        Try
            Dim pstrPortStatus As String = ""

            ' The timer is stopped before closing so Tick cannot parse during the close. Data
            ' buffered so far is then discarded, not parsed.
            Timer1.Enabled = False
            mclsTelxon.CloseCom(pstrPortStatus)
            ProcessTelxonMessage(pstrPortStatus)

            BtnOpenClose.Text = "Open"
            mstrTelxonData = ""
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Try
            Dim strPortMessage As String = ""
            Dim pintLen As Integer

            'read the scanner output
            mclsTelxon.ReadBarCode(mstrTelxonData)
            pintLen = mstrTelxonData.Trim.Length

            'process code 
            If mclsTelxon.isClosed(strPortMessage) Then
                lbxCommMessages.Items.Add(strPortMessage)
                Timer1.Enabled = False
                ' Received data is parsed only once the port reports closed. The timer is stopped
                ' first, so the same buffer is not parsed twice.
                ProcessTelxonMessage(mstrTelxonData)
                BtnOpenClose.Text = "Open"
            End If
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub ProcessTelxonMessage(ByVal pstrMessage As String)

        Try

            'split up the string
            Dim pstrLines() As String
            ' The terminal data is split into pieces on ^. The port status text from open and
            ' close also passes through here, so it gets listed the same way.
            pstrLines = pstrMessage.Split("^")

            Dim pstrLine As String = ""
            Dim intIndexOrder As Integer = -1
            Dim intIndexOrderEnd As Integer = -1
            Dim intOrders As Integer = 0

            For i As Short = 0 To pstrLines.Count - 1

                'identify the order
                pstrLine = pstrLines(i)
                intIndexOrder = pstrLine.IndexOf("#")
                intIndexOrderEnd = pstrLine.IndexOf("!")

                ' A piece counts as an order only if it holds both # and !. Any other piece is
                ' only listed.
                If (intIndexOrder >= 0 And intIndexOrderEnd >= 0) Then

                    'this is the start of an order, so isolate the order
                    lbxCommMessages.Items.Add("")
                    ' The order runs from # through !.
                    lbxCommMessages.Items.Add(pstrLine.Substring(intIndexOrder, intIndexOrderEnd - intIndexOrder + 1))
                    intOrders += 1
                    ProcessOrders(pstrLine.Substring(intIndexOrder, intIndexOrderEnd - intIndexOrder + 1), intOrders)
                Else
                    'Place line in order
                    lbxCommMessages.Items.Add(pstrLine)
                End If

            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub ProcessOrders(ByVal pstrLine As String, ByVal pintOrderIndex As Integer)

        'Create table for order header
        'Columns are order index, salesrep, customer, route, message

        Try
            Dim pdtOrder As New DataTable
            pdtOrder.Columns.Add("Index")
            pdtOrder.Columns.Add("Salesrep")
            pdtOrder.Columns.Add("Customer")
            pdtOrder.Columns.Add("Route")
            pdtOrder.Columns.Add("Message")

            ' The first order piece of a message binds new tables to both grids. Each later piece
            ' adds its rows to the tables already bound.
            If pintOrderIndex = 1 Then dgOrdHdr.DataSource = pdtOrder Else pdtOrder = dgOrdHdr.DataSource

            'Create table for order lines
            'Columns are order index, line index, item, quantity

            Dim pdtOrderLines As New DataTable
            pdtOrderLines.Columns.Add("Index")
            pdtOrderLines.Columns.Add("LineIndex")
            pdtOrderLines.Columns.Add("Item")
            pdtOrderLines.Columns.Add("Quantity")
            If pintOrderIndex > 1 Then pdtOrderLines = dgOrdLines.DataSource

            ' Every header and line row built in one call carries the piece's number as Index.
            ' CreateDetailRecord matches lines to headers by this value.
            Dim gintIndex As Integer = 1
            Dim dr As DataRow
            Dim charSeq() As Char

            charSeq = pstrLine.ToCharArray
            Dim pblnNewOrder As Boolean = True
            For i As Integer = 0 To charSeq.Count - 1


                ' Each character either starts a field (V, S, R, C, M, I, Q), ends a record (&) or
                ' is ignored as a separator (# and !). Any other character is appended to
                ' whichever field is open. A value that contains one of these letters is cut there
                ' and a new field starts.
                Select Case charSeq(i)

                    Case "!", "#"
                        'all flags will be set to false and stay that way until the order is completed
                        SetAllToFalse()

                        'I no longer need the end of line characters in my variables
                        Continue For

                    ' & commits the field set just closed. An open message makes a header row and
                    ' an open quantity makes a line row. After any other field, the & only closes
                    ' it.
                    Case "&"
                        'place the record in our table object
                        'need to check if it is a line or the order message

                        If Me.mblnOrdMsg Then
                            dr = pdtOrder.NewRow
                            dr("Index") = pintOrderIndex
                            ' Salesrep, customer, route and message are form fields that are only
                            ' cleared when their own letter arrives. A value from an earlier order
                            ' carries into this row if the current order lacks that letter.
                            dr("Salesrep") = mstrSalesrep
                            dr("Customer") = mstrCustomer
                            dr("Route") = mstrRoute
                            dr("Message") = mstrOrdMsg
                            pdtOrder.Rows.Add(dr)
                            pblnNewOrder = False
                        ElseIf Me.mblnQty Then
                            dr = pdtOrderLines.NewRow
                            dr("Index") = pintOrderIndex
                            dr("LineIndex") = gintIndex
                            dr("Item") = mstrItem
                            dr("Quantity") = mstrQty

                            pdtOrderLines.Rows.Add(dr)
                            gintIndex += 1

                        End If

                        SetAllToFalse()
                        Continue For

                    ' In the letter cases below, the If branch for an open order message is empty.
                    ' The letter then goes past End Select and is appended to the message text, so
                    ' a message runs until &, # or !.
                    Case "V"
                        'this is to get the version of the message
                        If Me.mblnOrdMsg Then
                            'this should be part of the order message. Ex. V9
                        Else
                            SetAllToFalse()
                            Me.mstrVerison = ""
                            Me.mblnVersion = True
                            Continue For
                        End If

                    Case "S"
                        'the salesrep value 
                        If Me.mblnOrdMsg Then
                            'this should not happen but just in case
                        Else
                            SetAllToFalse()
                            Me.mstrSalesrep = ""
                            Me.mblnSalesrep = True
                            Continue For
                        End If

                    Case "R"
                        'this is to set the route value of the message, the route is not set in this
                        'program at the time this module was written
                        If Me.mblnOrdMsg Then
                            'this should not happen but just in case
                        Else
                            SetAllToFalse()
                            Me.mstrRoute = ""
                            Me.mblnRoute = True
                            Continue For
                        End If

                    Case "C"
                        'This is the customer number
                        If Me.mblnOrdMsg Then
                            'this should not happen but just in case
                        Else
                            'start the order variable
                            SetAllToFalse()
                            Me.mstrCustomer = ""
                            Me.mblnCustomer = True
                            Continue For
                        End If

                    Case "M"
                        'the order message 
                        If Me.mblnOrdMsg Then
                            'this should not happen but just in case
                        Else
                            SetAllToFalse()
                            Me.mstrOrdMsg = ""
                            Me.mblnOrdMsg = True
                            Continue For
                        End If

                    Case "I"
                        'item number
                        If Me.mblnOrdMsg Then
                            'this should not happen but just in case
                        Else
                            ' A header row is added at the first item only if no message record
                            ' came first. The & branch clears pblnNewOrder after adding a header,
                            ' so each order gets one header row either way.
                            If pblnNewOrder Then
                                pblnNewOrder = False
                                'Add the order headder, since there is not an order message record in Telxon.
                                dr = pdtOrder.NewRow
                                dr("Index") = pintOrderIndex
                                dr("Salesrep") = mstrSalesrep
                                dr("Customer") = mstrCustomer
                                dr("Route") = mstrRoute
                                dr("Message") = mstrOrdMsg
                                pdtOrder.Rows.Add(dr)
                            End If
                            SetAllToFalse()
                            Me.mstrItem = ""
                            Me.mblnItem = True
                            Continue For
                        End If

                    Case "Q"
                        'quantity
                        If Me.mblnOrdMsg Then
                            'this should not happen but just in case
                        Else
                            SetAllToFalse()
                            Me.mstrQty = ""
                            Me.mblnQty = True
                            Continue For
                        End If

                End Select

                ' At most one of these flags is set at a time, because every field letter calls
                ' SetAllToFalse before setting its own.
                If mblnVersion Then Me.mstrVerison += charSeq(i)
                If mblnSalesrep Then Me.mstrSalesrep += charSeq(i)
                If mblnRoute Then Me.mstrRoute += charSeq(i)
                If mblnCustomer Then Me.mstrCustomer += charSeq(i)
                If mblnOrdMsg Then Me.mstrOrdMsg += charSeq(i)
                If mblnItem Then Me.mstrItem += charSeq(i)
                If mblnQty Then Me.mstrQty += charSeq(i)

            Next

            dgOrdHdr.DataSource = pdtOrder
            dgOrdLines.DataSource = pdtOrderLines

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Only the flags are cleared. Collected field text stays until its letter starts that field
    ''' again.
    ''' </summary>
    Private Sub SetAllToFalse()
        Try
            Me.mblnVersion = False
            Me.mblnSalesrep = False
            Me.mblnRoute = False
            Me.mblnCustomer = False
            Me.mblnOrdMsg = False
            Me.mblnItem = False
            Me.mblnQty = False

        Catch ex As Exception

        End Try
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Try

            ' The port is closed before files are written. Any error in the loop below is
            ' swallowed and the dialog stays open.
            If Me.mclsTelxon.isClosed(mstrError) = False Then
                mclsTelxon.CloseCom(mstrError)
            End If

            'save data
            Dim pdr As DataGridViewRow
            Dim pblnOrderCreated As Boolean
            For i As Integer = 0 To dgOrdHdr.Rows.Count - 1
                pdr = dgOrdHdr.Rows(i)
                ' Each header row writes one order file, and the result is not checked.
                pblnOrderCreated = SaveOrder(pdr)
            Next

            'set the return value
            Me.DialogResult = Windows.Forms.DialogResult.OK
            'this will close the dialog
            Me.Close()

        Catch ex As Exception

        End Try


    End Sub

    Public Function SaveOrder(ByVal pdr As DataGridViewRow) As Boolean

        'create the order
        'write the order to a file

        Try

            mstrNewFileName = CreateNewOrderFilename(pdr)

            'create the new order file
            Dim pstrExportPath As String = objSettings.strLocalExportPath
            Dim pstrPathAndName As String = pstrExportPath & "\" & mstrNewFileName
            Dim pstrText As String = ""

            'need to check if the export path exists
            If Not (System.IO.Directory.Exists(pstrExportPath)) Then
                System.IO.Directory.CreateDirectory(pstrExportPath)
            End If

            'check if the file exists in the path (just in case)
            If System.IO.File.Exists(pstrPathAndName) Then
                ' An existing file of the same name is replaced, not appended to.
                System.IO.File.Delete(pstrPathAndName)
            End If

            ' File content is the warehouse record, then the header, then the detail lines of the
            ' same order Index.
            pstrText = CreateWarehouseRecord()
            pstrText += CreateHeaderRecord(pdr)
            ' The Index cell holds text. It is converted to Integer here, so a non-numeric value
            ' throws and SaveOrder returns False.
            Dim i As Integer = pdr.Cells("Index").Value
            pstrText += CreateDetailRecord(i, dgOrdLines)
            If pstrText.Length = 0 Then
                mstrError = "Order could not be created."
            Else
                'write the order
                System.IO.File.WriteAllText(pstrPathAndName, pstrText)
                ' The number just used is recorded so the next order gets the next one.
                objSettings.intLastOrderNumber += 1
                objSettings.SaveDACordSettings()
                mstrError = "Order was saved but not sent."
            End If

            ' True only means no exception was thrown. An empty order text still returns True with
            ' the error text set.
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    Private Function CreateNewOrderFilename(ByVal pdr As DataGridViewRow) As String

        'Some examples
        'Ohio	 H660126000000O999'TODAY'.ORD
        'Indiana	 H660126000000O999'TODAY'.ORD
        'Kentucky	 H660132600000O999'TODAY'.ORD

        '!! ONLY LINE DOES NOT LOOK LIKE IT IS FORMATED CORRECTLY
        'Michigan 	 H660126000000PM701'TODAY'.ORD
        'Wisconsin	 H660126200000M5O99'TODAY'.ORD

        Dim pstrFilename As String = ""
        Dim pstrValue As String = ""

        Try

            '# of characters is 26 which includes the .ORD file extension
            'File Type is H, first character
            pstrFilename += "H"

            'Customer Number is characters 2-7
            Try
                ' When the cell cannot be read as a string, the configured customer number is used
                ' instead.
                pstrValue = pdr.Cells("Customer").Value
            Catch ex As Exception
                pstrValue = objSettings.strCustNo
            End Try
            ' PadLeft never truncates, so a customer number over 6 characters is kept whole and
            ' lengthens the file name. For example, "1234" becomes "001234".
            If pstrValue.Trim.Length = 6 Then
                pstrFilename += pstrValue
            Else
                pstrValue = pstrValue.PadLeft(6)
                pstrValue = pstrValue.Replace(" ", "0")
                pstrFilename += pstrValue
            End If

            'Invoice number is characters 8-13, this last invoice number is always one more than what is stored
            pstrValue = objSettings.intLastOrderNumber + 1
            If pstrValue.Trim.Length = 6 Then
                pstrFilename += pstrValue
            Else
                pstrValue = pstrValue.PadLeft(6)
                pstrValue = pstrValue.Replace(" ", "0")
                pstrFilename += pstrValue
            End If

            'print flag is character 14
            'print the invoice is "O"
            pstrValue = "O"
            If pstrValue.Trim.Length = 1 Then
                pstrFilename += pstrValue
            Else
                pstrValue = pstrValue.Substring(0, 1)
                pstrFilename += pstrValue
            End If

            'Warehouse code is characters 15-17
            pstrValue = "999"
            If pstrValue.Trim.Length = 3 Then
                pstrFilename += pstrValue
            Else
                pstrValue = pstrValue.PadLeft(3)
                pstrValue = pstrValue.Replace(" ", "0")
                pstrFilename += pstrValue
            End If

            'Invoice cycles is characters 18-22
            pstrValue = "99999"
            If pstrValue.Trim.Length = 5 Then
                pstrFilename += pstrValue
            Else
                pstrValue = pstrValue.PadLeft(5)
                pstrValue = pstrValue.Replace(" ", "0")
                pstrFilename += pstrValue
            End If

            'file extension is charcters 23-26
            pstrFilename += ".ORD"

            Return pstrFilename

        Catch ex As Exception
            mstrError = ex.Message
            Return pstrFilename

        End Try

    End Function

    Private Function CreateWarehouseRecord() As String
        'W + Warehouse Num + "carriage return + new line"
        Try

            Return "W" & objSettings.strDefaultWarehouse & vbCrLf

        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try

    End Function

    Private Function CreateHeaderRecord(ByVal pdr As DataGridViewRow) As String

        Try

#Region " Example of a header record "

            '4
            'H660250000000  500301                      D

            '0123 01234567 89   0123456789012345678901 23456789
            '1         2         3         4         5         6
            '#HEADER RECORD FIELD DEFINITION:                    
            '#-------------  --------------------------           
            '#      Record Type                  CHAR*1           
            '#      Salesrep Number                6              
            '#      Terr                         CHAR*2           
            '#      Customer Number                6              
            '#      Filler                       CHAR*2           
            '#      Invoice Message             CHAR*23           
            '#      Filler                       CHAR*6           
            '#      Route                          6              
            '#*filler                           CHAR*22           
            '#      Print Flag                 INTEGER*2          
            '#  OPTIONALLY APPENDED ERROR FIELDS:
            '0                Invalid Record Length (16)
            '1                Invalid Salesrep/Customer Num (17,18,19)
            '2                Invalid Warehouse (26)
            '3                Shipped DP Order (31)
            '4                No Quantity Entered (37,38,39,40)
            '5                No Item (41,42,43)
            '6                Not on file (44,45)
            '7                Cannot backorder controlled item (48)
            '8                Item/Sale Date/Tuff (46,47)

#End Region

#Region "Record constant Values"

            Dim pstrValue As String = ""

            '     										Cols
            'Record Type  - Must be set to H			1
            'Salesrep     - Salesrep number			    6

            'Read Salesrep from the receiving object

            'Terr         - Not required 			    2
            'Customer     - 6 Digit customer number 	6

            'Read Customer from the receiving object

            'Invoice Msg  - Invoice Message			    23

            'Read Invoice Message from the receiving object

            'Blanks       - 2 blanks   			   	    2
            'Filler       - Not important 			    2
            'Route number : Route number 				6

            'Read Route Number from the receiving object

            'Filler                - Initialize to blank 22
            'Print Flag            - D                   1


#End Region

            Dim pstrHeaderRecord As String

            'add the characters to the string variable
            pstrHeaderRecord = "H"
            Try

                'add salesrep
                Try
                    pstrValue = pdr.Cells("Salesrep").Value
                Catch ex As Exception
                    pstrValue = objSettings.strSlsmnNo
                End Try
                ' PadRight pads but never truncates, so a salesrep longer than 6 shifts every
                ' later field.
                pstrValue = pstrValue.PadRight(6)
                pstrHeaderRecord += pstrValue
            Catch ex As Exception

                pstrHeaderRecord += "      "
            End Try

            pstrHeaderRecord += "00"
            Try

                'customer no
                Try
                    pstrValue = pdr.Cells("Customer").Value
                Catch ex As Exception
                    pstrValue = objSettings.strCustNo
                End Try
                ' Blanks from PadLeft become zeros. Customer "1234" becomes "001234".
                pstrValue = pstrValue.PadLeft(6)
                pstrValue = pstrValue.Replace(" ", "0")
                pstrHeaderRecord += pstrValue
            Catch ex As Exception
                pstrHeaderRecord += "000000"
            End Try

            pstrHeaderRecord += "  "
            Try

                'invoice message
                Try
                    pstrValue = pdr.Cells("Message").Value
                Catch ex As Exception
                    pstrValue = ""
                End Try
                ' The message is cut to 23 characters, then padded to exactly 23.
                If pstrValue.Length > 23 Then pstrValue = pstrValue.Substring(0, 23)
                pstrValue = pstrValue.PadRight(23)
                pstrHeaderRecord += pstrValue
            Catch ex As Exception
                pstrHeaderRecord += "                      "

            End Try

            Try
                'add blanks
                pstrValue = "  "
                ' Two blanks padded to six, so this field is always six blanks.
                pstrValue = pstrValue.PadRight(6)
                pstrHeaderRecord += pstrValue
            Catch ex As Exception
                pstrHeaderRecord += "  "
            End Try

            Try

                'route number
                pstrValue = pdr.Cells("Route").Value
                pstrValue = pstrValue.PadRight(6)
                pstrHeaderRecord += pstrValue
            Catch ex As Exception
                pstrHeaderRecord += "      "
            End Try

            Try

                'filler
                pstrValue = " "
                pstrValue = pstrValue.PadRight(22)
                pstrHeaderRecord += pstrValue
            Catch ex As Exception
                pstrHeaderRecord += "                      "
            End Try

            'add print flage
            pstrHeaderRecord += "D"

            'add carriage return and new line
            pstrHeaderRecord += vbCrLf

            Return pstrHeaderRecord

        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try

    End Function

    Private Function CreateDetailRecord(ByVal pintIndex As Integer, ByVal pdg As DataGridView) As String

#Region " Example of a detail record "

        '5
        'I14720-6               SC0081    00  000000  OP         00

        '0123 0123456789012345 6789012345 67890123 45678901 23456789
        '1         2         3         4         5         6         7
        '#DETAIL RECORD FIELD DEFINITION:                             
        '#-------------  ------------------------------------------   
        '#      Record Type                  CHAR*1                   
        '#      Ordered Item Number         CHAR*15                   
        '#      Filler                       CHAR*1                   
        '#      Ordered Quantity           INTEGER*2                  
        '#      Order Number Description    CHAR*10                   
        '#      Item Cost                 INTEGER*4                  
        '#      Item Price                INTEGER*4                  
        '#      Reverse Charge             CHAR*1                    
        '#      Item Check Flag            CHAR*1                    
        '#  OPTIONALLY APPENDED FIELDS FOR ERRORS:                   
        '0                Invalid Quantity                (16,17,18) 
        '1                No Item                         (19,20,21) 
        '2                Item Not On File                (22,23)    
        '3                Cannot Backorder                (26)       
        '4                Item/Sale Date/Tuff Mismatch    (43,24)    
        '5                No Customer Number              (25)       
        '6                No Invoice                      (25)       

#End Region

        Try

            Dim pstrTemp As String = ""
            Dim pstrDetailRecord As String = ""

            'read in the # of rows in the detail table
            'for each row in the detail table, create a record

            Dim pintRows As Integer = pdg.Rows.Count - 1

            For j As Integer = 0 To pintRows
                'if the index of this row is the orderr # we are processing
                'add a new data record

                'Exit the for when a row with order index greater than the order index is found.
                If pdg.Rows(j).Cells("Index").Value > pintIndex Then Exit For

                If pdg.Rows(j).Cells("Index").Value = pintIndex Then

                    ' Each detail line is "I" + item(13) + quantity(4) + blank + "00" + "00000" +
                    ' two blanks + CRLF, which is 28 characters before CRLF.
                    pstrDetailRecord += "I"

                    'item No
                    pstrTemp = pdg.Rows(j).Cells("Item").Value
                    ' The result is 13 item characters. For example, "472" becomes "000472"
                    ' followed by seven blanks, and "14720-6" is padded right to 13.
                    If pstrTemp.Trim.Length > 13 Then
                        pstrDetailRecord += pstrTemp.Trim.Substring(0, 13)
                    ElseIf pstrTemp.Trim.Length < 6 Then
                        pstrDetailRecord += pstrTemp.PadLeft(6, "0")
                        pstrDetailRecord += "       "
                    Else
                        pstrDetailRecord += pstrTemp.PadRight(13, " ")
                    End If

                    'Quantity
                    '>>>> Quantity is 4 characters with leading zeros
                    pstrTemp = pdg.Rows(j).Cells("Quantity").Value
                    ' The quantity is padded to 4 characters with leading zeros, so "5" becomes
                    ' "0005". Longer values are kept whole, which lengthens the record.
                    If pstrTemp.Length = 4 Then
                        pstrDetailRecord += pstrTemp
                    Else
                        pstrDetailRecord += pstrTemp.PadLeft(4, "0")
                    End If
                    pstrDetailRecord += " "

                    'filler - 2 zeros
                    pstrDetailRecord += "00"

#Region "Invoice No Desc"
                    'invoice No Desc
                    pstrDetailRecord += "00000"
                    pstrDetailRecord += " "
#End Region

                    pstrDetailRecord += " "

                    'add cr and nl
                    pstrDetailRecord += vbCrLf

                End If

            Next

            Return pstrDetailRecord

        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try

    End Function

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Try

            If Me.mclsTelxon.isClosed(mstrError) = False Then
                mclsTelxon.CloseCom(mstrError)
            End If
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        Try

            ' strInstallPath is joined without a separator, so it must end with a backslash.
            Dim pstrPath As String = objSettings.strInstallPath & "DEHelp\DETelxonImport.pdf"
            If System.IO.File.Exists(pstrPath) Then
                Process.Start(pstrPath)
            Else
                Throw New Exception("Help file has not been installed.")
            End If

        Catch ex As Exception
            ' A missing help file only sets mstrError; nothing is shown.
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            Exit Sub
        End Try

    End Sub

    Private Sub BtnOpenClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOpenClose.Click

        Try

            ' The button toggles on the actual port state rather than its caption.
            If mclsTelxon.isClosed(mstrError) Then
                ReceiveDataTelxon()
                BtnOpenClose.Text = "Close"
            Else
                ClearDataTelxon()
                BtnOpenClose.Text = "Open"
            End If

        Catch ex As Exception

        End Try

    End Sub


End Class
