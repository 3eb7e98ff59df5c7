' Displays an order saved to a file: Dialog_Load stores the file name, then LoadUI runs the
' loaders in a fixed order (saved order, customer, header, line items, totals) and shows the
' dialog modally only if every one returns True. The order object loaded first is read by the
' customer and header loaders, so that step must stay first. The order's lines go into a selection
' set whose DataTable is bound to the grid, and the totals are then read back from the grid rows.
' Every loader reports failure the same way: it stores the message in mstrError, shows it in
' lblMessage and returns False, and the caller rethrows that message up the chain. Option Strict
' Off is what lets the code compare strings with numbers in Select Case and assign a Double to an
' Integer without casts.
Option Strict Off
Option Explicit On
Public Class DiaDEWOrderView

#Region "Variables"

    ''' <summary>
    ''' Holds the last error message; each loader writes it before returning False, and its caller
    ''' rethrows it so the text reaches Dialog_Load.
    ''' </summary>
    Private mstrError As String = ""

    Private mstrFilename As String = ""
    ''' <summary>
    ''' Replaced with a new instance on each LoadPreviousOrder call; LoadCustomerTab and
    ''' LoadHeaderTab read it, so they must run after it is loaded.
    ''' </summary>
    Private mobjOrder As clsCALRODOROrder

    ''' <summary>
    ''' Reused between loads: customers are fetched only while this list is empty.
    ''' </summary>
    Private mobjCustomers As New clsCALRODORCustomers
    Private mobjCustomer As New clsCALRODORCustomer
    Private mobjItems As New clsDEItems
    Private mobjItem As clsDEItem
    ''' <summary>
    ''' Its dtItems table is the grid's data source, so the grid shows whatever this set holds.
    ''' </summary>
    Private mobjSelItems As New clsDESelItems

    Private mstrSelItemNo As String = ""
    Private mintSelItemRow As Integer = -1
    Private mintSelItemCol As Integer = -1
    Private mblnAlreadyInGrid As Boolean = False

    ''' <summary>
    ''' Set back to -1 by GetItemDetails.
    ''' </summary>
    Private mintItemIndex As Integer = -1

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Cell positions used by AddToGrid to address cells by index; RefreshGrid and LoadTotalTab
    ''' address columns by name instead.
    ''' </summary>
    Enum enumLineColumns
        inteLineNo = 0
        inteItemNo = 1
        inteItem = 2
        inteUM = 3
        inteQty = 4
    End Enum

#End Region

#Region "Methods"

    Public Sub Dialog_Load(ByVal pstrFilename As String)
        Try
            Try
                ' Inner Try: a failure to set the icon only records the message, and loading goes
                ' on.
                Me.Icon = objSettings.ico
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            lblMessage.Text = ""

            mstrFilename = pstrFilename

            ' If any load step fails, ShowDialog is never reached, so the dialog does not open;
            ' the message is shown in a message box.
            If LoadUI() = False Then Throw New Exception(mstrError)

            ' Modal: the call returns only when the dialog closes, for example through btnExit.
            Me.ShowDialog()

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            MessageBox.Show(mstrError, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function LoadUI() As Boolean
        Try
            lblMessage.Text = ""

            ' An exception from any loader skips the ones after it, and the catch below turns it
            ' into a False result.
            If LoadPreviousOrder() = False Then Throw New Exception(mstrError)
            If LoadCustomerTab() = False Then Throw New Exception(mstrError)
            If LoadHeaderTab() = False Then Throw New Exception(mstrError)
            If LoadLineItemTab() = False Then Throw New Exception(mstrError)
            If LoadTotalTab() = False Then Throw New Exception(mstrError)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False

        End Try
    End Function

    Private Function LoadPreviousOrder() As Boolean
        Try
            ' Any earlier order is dropped so each load starts from a fresh object.
            If mobjOrder Is Nothing = False Then mobjOrder = Nothing
            mobjOrder = New clsCALRODOROrder
            ' The order's own error text becomes the message shown to the user.
            If mobjOrder.LoadSavedOrder(mstrFilename) = False Then Throw New Exception(mobjOrder.mstrError)

            If mobjSelItems Is Nothing Then mobjSelItems = New clsDESelItems
            ' Copies the saved lines into the selection set; RefreshGrid then binds them and
            ' recomputes the totals.
            mobjSelItems.LoadItemLines(mobjOrder.objLines)

            RefreshGrid()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function

    Private Function LoadCustomerTab() As Boolean
        Try
            Dim lngNum As Integer
            lblMessage.Text = ""

            If mobjCustomers Is Nothing Then mobjCustomers = New clsCALRODORCustomers

            If mobjCustomers.Count = 0 Then
                lblMessage.Text = "Loading customer..."
                ' Customers are looked up by the number stored in the saved order.
                If mobjCustomers.getObjectsForCustomer(objSettings.strCustomerPathFile, mobjOrder.mstrCustNumber) = False Then
                    Throw New Exception("Could not load customer.")
                End If
            End If

            lblCustomer.Text = ""
            For lngNum = 1 To mobjCustomers.Count
                ' Each customer adds "number:name" with no separator. LoadCustomerDetails reads
                ' this back with Val, which stops at the first non-numeric character, so
                ' "1234:Smith" yields 1234.
                lblCustomer.Text += mobjCustomers.Item(lngNum).mstrCustNumber + ":" + mobjCustomers.Item(lngNum).mstrCustomer
            Next lngNum

            If LoadCustomerDetails() = False Then Throw New Exception(mstrError)

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function

    Private Function LoadCustomerDetails() As Boolean
        Try

            If mobjCustomer Is Nothing = False Then
                mobjCustomer = Nothing
                mobjCustomer = New clsCALRODORCustomer
            End If

            ' If no customer matches, the field reads below fail and the catch reports the error.
            mobjCustomer = mobjCustomers.FindCustomer(Val(lblCustomer.Text))

            If mobjCustomer.mstrAddress1 <> strNull Then
                lblAddr1.Text = mobjCustomer.mstrAddress1
            Else
                lblAddr1.Text = ""
            End If

            If mobjCustomer.mstrCity <> strNull Then
                lblCitySt.Text = mobjCustomer.mstrCity
            Else
                lblCitySt.Text = ""
            End If
            ' The state is appended even when the city is blank, which gives text such as ", ST".
            If mobjCustomer.mstrState <> strNull Then
                lblCitySt.Text += ", " + mobjCustomer.mstrState
            End If

            If mobjCustomer.mstrBranchCode <> strNull Then
                lblWhse.Text = "Default Warehouse: " + mobjCustomer.mstrBranchCode
            Else
                lblWhse.Text = ""
            End If

            If mobjCustomer.mstrSlsmnNo <> strNull Then
                lblSlsmn.Text = "Default Salesman: " + mobjCustomer.mstrSlsmnNo
            Else
                lblSlsmn.Text = ""
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function

    Private Function LoadHeaderTab() As Boolean
        Try
            If mobjOrder.mstrOrderNumber <> strNull Then
                txtRemoteOrderNo.Text = mobjOrder.mstrOrderNumber
            Else
                txtRemoteOrderNo.Text = ""
            End If

            ' The order-type code decides the caption of the route label, whether the route box is
            ' visible and how the route and message are filled.
            Select Case mobjOrder.mstrOrderType
                Case "C"
                    txtOrderType.Text = "Credit"
                    lblRouteHeader.Text = "Reason"
                    If mobjOrder.mstrRoute = strNull Then
                        txtRoute.Text = ""
                    Else
                        ' For credits the first two characters of the route are dropped and the
                        ' rest is shown as the reason: "ABXYZ" becomes "XYZ". A route of two
                        ' characters or fewer shows blank.
                        If mobjOrder.mstrRoute.Length > 2 Then
                            txtRoute.Text = mobjOrder.mstrRoute.Substring(2, mobjOrder.mstrRoute.Length - 2)
                        Else
                            txtRoute.Text = ""
                        End If
                    End If
                    txtRoute.Visible = True
                    lblRouteHeader.Visible = True

                    txtMessage.Text = mobjOrder.mstrMessage
                Case "R"
                    lblRouteHeader.Text = "Route"
                    txtOrderType.Text = "Retail Inventory"
                    txtRoute.Visible = False
                    lblRouteHeader.Visible = False

                    txtMessage.Text = mobjOrder.mstrMessage
                Case "P"
                    txtOrderType.Text = "Pre-book"
                    lblRouteHeader.Text = "Ship Date"
                    txtRoute.Visible = True
                    lblRouteHeader.Visible = True

                    If mobjOrder.mstrMessage = strNull Then
                        txtRoute.Text = ""
                        txtMessage.Text = ""
                    Else
                        'Seperate PreBook Message into Ship date and Message
                        If mobjOrder.mstrMessage.Length > 11 Then
                            txtRoute.Text = mobjOrder.mstrMessage.Substring(5, 6)
                            txtMessage.Text = mobjOrder.mstrMessage.Substring(11, mobjOrder.mstrMessage.Length - 11)
                        Else
                            txtRoute.Text = ""
                            txtMessage.Text = ""
                        End If
                    End If

                Case "L"
                    lblRouteHeader.Text = "Route"
                    txtOrderType.Text = "Labels"
                    txtRoute.Visible = False
                    lblRouteHeader.Visible = False

                    txtMessage.Text = mobjOrder.mstrMessage
                Case Else
                    lblRouteHeader.Text = "Route"
                    txtOrderType.Text = "Order"
                    If mobjOrder.mstrRoute = strNull Then
                        txtRoute.Text = ""
                    Else
                        txtRoute.Text = mobjOrder.mstrRoute
                    End If
                    txtRoute.Visible = True
                    lblRouteHeader.Visible = True

                    txtMessage.Text = mobjOrder.mstrMessage
            End Select

            If mobjOrder.mstrPONumber <> strNull Then
                txtPO.Text = mobjOrder.mstrPONumber
            Else
                txtPO.Text = ""
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function

    Private Function LoadLineItemTab() As Boolean
        Try
            ' A settings flag saying the item file changed discards the cached items so they are
            ' reloaded; the flag itself is not cleared here.
            If objSettings.mblnItemFileUpdated = True Then mobjItems = Nothing
            If mobjItems Is Nothing Then mobjItems = New clsDEItems

            ' Items are loaded only when the collection is empty, so a reopened dialog reuses the
            ' earlier load.
            If mobjItems.intCount = 0 Then
                lblMessage.Text = "Loading Items..."
                If mobjItems.LoadItems() = False Then Throw New Exception("Could not load items.")
                lblMessage.Text = "Items Loaded (" & mobjItems.intCount & ")"
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function

    Private Sub GetItemDetails(ByVal pstrItemNo As String)
        Try
            ' Only resets the item index; no lookup by pstrItemNo is made here.
            mintItemIndex = -1
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub AddItemLine(ByVal pstrQty As String, Optional ByVal pstrUnit As String = " ", Optional ByVal pstrprice As String = "00000", Optional ByVal pstrCReason As String = " ")
        Try
            If mobjSelItems Is Nothing Then mobjSelItems = New clsDESelItems

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub AddNewItemLine(ByVal pstrItemNo As String, ByVal pstrQty As String, Optional ByVal pstrUnit As String = " ", Optional ByVal pstrprice As String = "00000", Optional ByVal pstrCReason As String = " ")
        Try
            If mobjSelItems Is Nothing Then mobjSelItems = New clsDESelItems

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    ''' <summary>
    ''' Fills the grid by hand from the selection set. Items are indexed from 1 and rows from 0, so
    ''' row n shows Item(n + 1), and the line-number cell gets the 0-based n. Unit codes 1 to 4 pick
    ''' the item's strUM1 to strUM4; any other code falls back to the item's standard selling unit,
    ''' and otherwise the cell is set to a space.
    ''' </summary>
    Private Sub AddToGrid()
        Dim dgRow As DataGridViewRow

        ' Adds all the rows in one call; the loop then fills them by position.
        dgLines.Rows.Add(mobjSelItems.intCount)

        For intLoop As Integer = 0 To mobjSelItems.intCount - 1
            ' Each row has its own Try, so one bad line does not stop the rest from filling.
            Try
                dgRow = New DataGridViewRow

                dgRow = dgLines.Rows(intLoop)
                dgRow.Cells(enumLineColumns.inteLineNo).Value = intLoop
                dgRow.Cells(enumLineColumns.inteItemNo).Value = mobjSelItems.Item((intLoop + 1)).strItemNum
                dgRow.Cells(enumLineColumns.inteItem).Value = mobjSelItems.Item((intLoop + 1)).strItemDesc
                dgRow.Cells(enumLineColumns.inteQty).Value = mobjSelItems.Item((intLoop + 1)).strQty

                Select Case mobjSelItems.Item(intLoop + 1).strUnit
                    Case 1
                        dgRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intLoop + 1).objDEItem.strUM1
                    Case 2
                        dgRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intLoop + 1).objDEItem.strUM2
                    Case 3
                        dgRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intLoop + 1).objDEItem.strUM3
                    Case 4
                        dgRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intLoop + 1).objDEItem.strUM4
                    Case Else
                        Select Case mobjSelItems.Item(intLoop + 1).objDEItem.strStdSell
                            Case 1
                                dgRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intLoop + 1).objDEItem.strUM1
                            Case 2
                                dgRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intLoop + 1).objDEItem.strUM2
                            Case 3
                                dgRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intLoop + 1).objDEItem.strUM3
                            Case 4
                                dgRow.Cells(enumLineColumns.inteUM).Value = mobjSelItems.Item(intLoop + 1).objDEItem.strUM4
                            Case Else
                                dgRow.Cells(enumLineColumns.inteUM).Value = " "
                        End Select
                End Select

            Catch ex As Exception
                mstrError = ex.Message
                lblMessage.Text = mstrError
            End Try
        Next
    End Sub

    Private Sub RefreshGrid()
        Try
            ' Binding the DataTable creates columns named after its fields, and the names used
            ' below must match them.
            dgLines.DataSource = mobjSelItems.dtItems
            dgLines.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            ' Layout errors are ignored so the totals still run, but the first missing column
            ' skips every layout line after it.
            Try
                dgLines.Columns("Line").Width = 40
                ' The warehouse column is shown only when the settings allow multiple warehouses.
                If objSettings.blnMultipleWarehouse = True Then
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
                dgLines.Columns("CR").Visible = False
            Catch ex As Exception

            End Try
            ' Totals are recomputed after every bind, so they follow the bound lines.
            LoadTotalTab()
        Catch ex As Exception
            mstrError = ex.Message
            ' Shown in red and logged through strMessage.
            strMessage(mstrError, 1)
        End Try

    End Sub

    ''' <summary>
    ''' The item count is the grid's row count, and the piece count sums Val of each Qty cell, with
    ''' non-numeric text counting as 0. Because lngPieceNo is an Integer, each step's Double result
    ''' is rounded to even: Qty "3", "2.5", "x" gives 3, then 5.5 rounded to 6, then 6.
    ''' </summary>
    Private Function LoadTotalTab() As Boolean
        Try
            Dim lngPieceNo As Integer
            Dim intLoop As Integer

            strMessage("")
            lblItemCnt.Text = dgLines.RowCount
            lblPieceCnt.Text = "0"
            lngPieceNo = 0

            For intLoop = 0 To dgLines.RowCount - 1
                ' Quantities equal to strNull are skipped.
                If dgLines.Rows(intLoop).Cells("Qty").Value <> strNull Then
                    lngPieceNo = lngPieceNo + Val(dgLines.Rows(intLoop).Cells("Qty").Value)
                End If
            Next
            lblPieceCnt.Text = lngPieceNo.ToString

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try

    End Function

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' A positive pintColor shows the text in red and logs it with code 500; otherwise it shows in
    ''' black and logs with code 600. Blank or whitespace-only text is still shown but is not
    ''' logged.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim objColor As Color = Color.Black

        If pintColor > 0 Then
            objColor = Color.Red
            If pstrMessage.Trim.Length > 0 Then objEvents.WriteToLog(500, "Message : " & pstrMessage)
        Else
            If pstrMessage.Trim.Length > 0 Then objEvents.WriteToLog(600, "Message : " & pstrMessage)
        End If

        Try
            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = objColor
        Catch ex As Exception
            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = objColor
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' The install path is joined without adding a separator, so it must already end with
            ' one.
            Dim strHelpFile As String = objSettings.strInstallPath & "DEHelp\DEOrderView.pdf"
            If IO.File.Exists(strHelpFile) = True Then
                ' Opens the PDF in whatever program the system has associated with the file type.
                System.Diagnostics.Process.Start(strHelpFile)
            Else
                Throw New Exception("Help file has not been installed.")
            End If

        Catch ex As Exception
            ' Resets the cursor before the red error message is shown.
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            ' Shows a hint on hover; MouseLeave clears it again.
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

#End Region

End Class
