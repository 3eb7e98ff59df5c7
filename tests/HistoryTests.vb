''' <summary>
''' Order History from the main window, on orders keyed in the order screen and sent: a sent order
''' lies in the save folder as its export file renamed with an S, as sending leaves it.
''' </summary>
Public Class HistoryTests
    ''' <summary>Keys an order of the items and quantities given and moves it to the save folder as sent.</summary>
    Private Shared Function SentOrder(ByVal ParamArray pItems() As String) As String
        ' Items come in pairs, item number then quantity: the While's MoveNext yields the item,
        ' and the second MoveNext inside the loop yields its quantity. Save is clicked after the
        ' last pair, and the main window that NewOrder returns is closed at once.
        OrderTests.NewOrder(Sub(f)
                                Dim e As IEnumerator(Of String) = pItems.AsEnumerable.GetEnumerator
                                While e.MoveNext
                                    Dim strItem = e.Current
                                    e.MoveNext()
                                    OrderTests.KeyItem(f, strItem, e.Current)
                                End While
                                f.btnSave.PerformClick()
                            End Sub).Close()
        ' Assert.Single needs exactly one order file in the export folder, so each earlier
        ' SentOrder must already have moved its file out. The sent name replaces the first letter
        ' with S: "X001234000001O00200005.ORD" becomes "S001234000001O00200005.ORD".
        Dim strFile = Assert.Single(OrderTests.OrderFiles())
        Dim strSent = "S" & strFile.Substring(1)
        Directory.CreateDirectory(Path.Combine(Root, "SavedOrders"))
        File.Move(Path.Combine(Root, "OrdersToExport", strFile), Path.Combine(Root, "SavedOrders", strSent))
        Return strSent
    End Function

    ''' <summary>
    ''' Each row becomes one string: its cell values joined by spaces, with the cell in column index
    ''' 2 left out.
    ''' </summary>
    Private Shared Function GridRows(ByVal h As DiaDEWViewHistory) As List(Of String)
        Return h.dgOrders.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell).Where(Function(c) c.ColumnIndex <> 2).Select(Function(c) CStr(c.Value)))).ToList
    End Function

    ''' <summary>Order History on the main window, then the steps on it.</summary>
    Private Shared Sub History(ByVal pAct As Action(Of DiaDEWViewHistory))
        ' RunSafe clicks History on the main window and runs pAct on the history dialog. A step's
        ' error is rethrown only after the dialogs it acted on are disposed.
        Dim frm = OrderTests.Main()
        OrderTests.RunSafe(Sub() frm.btnHistory.PerformClick(), OrderTests.OnSafe(pAct))
        frm.Close()
    End Sub

    <Fact>
    Public Sub HistoryListsAndViewsSentOrder()
        OrderTests.Setup()
        Dim strSent = SentOrder("123", "4", "456", "1")
        Dim rows As New List(Of String), view As New List(Of String)
        History(Sub(h)
                    rows.AddRange(GridRows(h))
                    ' The view dialog is a nested modal step. Exit must be clicked to end it
                    ' before the history dialog's Cancel can end the outer run.
                    Run(Sub() h.btnView.PerformClick(), OrderTests.OnSafe(Of DiaDEWOrderView)(
                        Sub(v)
                            view.Add(v.lblCustomer.Text & " " & v.txtRemoteOrderNo.Text & " " & v.txtOrderType.Text)
                            view.AddRange(v.dgLines.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("ItemNum").Value) & " " & CStr(r.Cells("ItemDesc").Value).Trim & " " & CStr(r.Cells("Qty").Value)))
                            view.Add(v.lblItemCnt.Text & "/" & v.lblPieceCnt.Text)
                            v.btnExit.PerformClick()
                        End Sub))
                    h.btnCancel.PerformClick()
                End Sub)
        ' One row: customer, order number, type letter, line count 002, piece count 00005 (4 + 1),
        ' and the sent file's name.
        Assert.Equal({"001234 000001 O 002 00005 " & strSent}, rows)
        ' The customer label carries the name padded to its record width. "2/5" is two lines and
        ' five pieces.
        Assert.Equal({"001234:ACME FOODS" & Space(25) & " 000001 Order", "000123 BLUE WIDGET 4", "000456 RED GADGET 1", "2/5"}, view)
    End Sub

    <Fact>
    Public Sub HistoryCopyMakesHoldOrderWithNextNumber()
        OrderTests.Setup()
        Dim strSent = SentOrder("123", "4")
        ' Copy writes a hold file (H prefix) under the next order number, 000002, with the same
        ' text as the sent file, and advances intLastOrderNumber to 2.
        History(Sub(h) h.btnCopy.PerformClick())
        Assert.Equal({"H001234000002O00100004.ORD"}, OrderTests.OrderFiles())
        Assert.Equal(File.ReadAllText(Path.Combine(Root, "SavedOrders", strSent)), OrderTests.OrderText("H001234000002O00100004.ORD"))
        Assert.Equal(2, objSettings.intLastOrderNumber)
        ' An order number equal to the customer number: only the order number changes.
        File.Delete(Path.Combine(Root, "OrdersToExport", "H001234000002O00100004.ORD"))
        File.Delete(Path.Combine(Root, "SavedOrders", strSent))
        ' With the last number at 1233, the next sent order gets 001234 and its copy 001235. Only
        ' that field of the name differs, not the customer field.
        objSettings.intLastOrderNumber = 1233
        SentOrder("123", "4")
        History(Sub(h) h.btnCopy.PerformClick())
        Assert.Equal({"H001234001235O00100004.ORD"}, OrderTests.OrderFiles())
    End Sub

    <Fact>
    Public Sub HistoryDeleteAndDeleteAll()
        OrderTests.Setup()
        SentOrder("123", "1")
        ' The three sends take order numbers 000001, 000002 and 000003.
        SentOrder("456", "2")
        SentOrder("123", "3")
        Dim left As New List(Of String)
        History(Sub(h)
                    ' Delete takes the last row, the lowest order number.
                    h.btnDelete.PerformClick()
                    ' Field 1 of each row is the order number. The grid lists the highest number
                    ' first, so deleting the last row removed 000001.
                    left.AddRange(GridRows(h).Select(Function(r) r.Split(" "c)(1)))
                    ' Answering Cancel to Delete All's question keeps both rows. OK then empties
                    ' the grid and also removes the files from SavedOrders.
                    Run(Sub() h.btnDeleteAll.PerformClick(), OnMessage("Cancel"))
                    left.Add(h.dgOrders.RowCount.ToString)
                    Run(Sub() h.btnDeleteAll.PerformClick(), OnMessage("OK"))
                    left.Add(h.dgOrders.RowCount.ToString)
                    h.btnCancel.PerformClick()
                End Sub)
        Assert.Equal({"000003", "000002", "2", "0"}, left)
        Assert.Empty(Directory.GetFiles(Path.Combine(Root, "SavedOrders")))
    End Sub
End Class
