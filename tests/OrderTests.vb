Imports System.Reflection

''' <summary>
''' Order entry from the main window: items keyed, searched and edited in the order screen, and the
''' order files it writes. The data files are made here in the fixed-width layouts the code reads.
''' </summary>
Public Class OrderTests
    ''' <summary>
    ''' Instance methods that are not public, so GetMethod can reach Control's protected On…
    ''' raisers. These run a control's handlers as if the user had acted.
    ''' </summary>
    Private Shared ReadOnly NonPublic As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>An IB record of ITEMS.DAT (widths of strIDTColumnLengths): units EA and CS, both sellable.</summary>
    Public Shared Function ItemRecord(ByVal pstrItem As String, ByVal pstrDesc As String, ByVal pstrStatus As String) As String
        ' The comma list of widths is parsed to integers, and each value is padded to the width at
        ' its own position. Every field thus starts at the offset the reader expects. PadRight
        ' never cuts, so a value longer than its width would shift every later field.
        Dim w = strIDTColumnLengths.Split(","c).Select(Function(s) CInt(s)).ToArray
        Dim f As String() = {"IB", "01", pstrItem, pstrDesc, "EA", "CS", "", "", "Y", "Y", "N", "N", "1", "12", "", "", "", "", "", "", "", "", "", "", "", "", "", pstrStatus, "1"}
        Return String.Concat(f.Select(Function(v, i) v.PadRight(w(i))))
    End Function

    ''' <summary>A CU record of CUSTS.DAT (clsCALRODORCustomer widths).</summary>
    Public Shared Function CustRecord(ByVal pstrNo As String, ByVal pstrName As String, ByVal pstrCity As String, ByVal pstrSlsmn As String) As String
        ' Fixed widths: name 35, street 30, city 30, then state, branch and salesman. The number
        ' and salesman are not padded, so callers pass six digits.
        Return "CU" & pstrNo & pstrName.PadRight(35) & "1 MAIN ST".PadRight(30) & pstrCity.PadRight(30) & "OH" & "BR1   " & pstrSlsmn
    End Function

    ''' <summary>Fresh settings for customer 001234 and the import files under the data root.</summary>
    Public Shared Sub Setup()
        ' Three items, the third with status D; three customers, two of them under salesman
        ' 000042; and an empty UPC file.
        Fresh()
        Dim dir = Path.Combine(Root, "FilesToImport")
        Directory.CreateDirectory(dir)
        File.WriteAllLines(Path.Combine(dir, "ITEMS.DAT"), {ItemRecord("000123", "BLUE WIDGET", "A"), ItemRecord("000456", "RED GADGET", "A"), ItemRecord("000789", "OLD THING", "D")})
        File.WriteAllLines(Path.Combine(dir, "CUSTS.DAT"), {CustRecord("001234", "ACME FOODS", "DAYTON", "000042"), CustRecord("005555", "BETA MART", "AKRON", "000042"), CustRecord("007777", "GAMMA SHOP", "CANTON", "000007")})
        File.WriteAllText(Path.Combine(dir, "SCANS.DAT"), "")
        objSettings.strCustNo = "001234"
    End Sub

    Public Shared Sub Key(ByVal c As Control, ByVal k As Keys)
        ' OnKeyDown is raised directly, so the control's KeyDown handlers run whether or not it
        ' has focus.
        GetType(Control).GetMethod("OnKeyDown", NonPublic).Invoke(c, {New KeyEventArgs(k)})
    End Sub

    ''' <summary>Types text into a box as keystrokes: each character the box's KeyPress refuses is dropped.</summary>
    Public Shared Sub Type(ByVal t As TextBox, ByVal pstrText As String)
        ' Each character goes through OnKeyPress, and it is appended only when no handler set
        ' Handled. A box that limits its length in KeyPress thus keeps only what a user could
        ' type. For example, "R12345" in the Credit route box becomes the "R123" written after CR.
        t.Focus()
        For Each ch As Char In pstrText
            Dim e As New KeyPressEventArgs(ch)
            GetType(Control).GetMethod("OnKeyPress", NonPublic).Invoke(t, {e})
            If Not e.Handled Then t.AppendText(ch)
        Next
    End Sub

    Public Shared Sub Mouse(ByVal c As Control, ByVal pstrEvent As String, ByVal b As MouseButtons, ByVal r As Drawing.Rectangle)
        ' The point is 3 pixels inside the rectangle's top-left corner, so it falls within the
        ' cell that rectangle came from. pstrEvent names the raiser, such as "OnMouseUp".
        GetType(Control).GetMethod(pstrEvent, NonPublic).Invoke(c, {New MouseEventArgs(b, 1, r.X + 3, r.Y + 3, 0)})
    End Sub

    ''' <summary>Keys an item number, Enter, a quantity, Enter, on the lines tab.</summary>
    Public Shared Sub KeyItem(ByVal f As DiaDEWOrderEdit, ByVal pstrItem As String, ByVal pstrQty As String)
        ' While the header tab is selected, Save is clicked first, as the tests do before keying
        ' any lines, so that item entry on the lines tab can be used.
        If f.ssTabs.SelectedIndex = 0 Then f.btnSave.PerformClick()
        ' DoEvents lets queued messages run before the next keystroke, such as focus changes and
        ' calls posted with BeginInvoke.
        Application.DoEvents()
        f.txtItemNo.Focus()
        f.txtItemNo.Text = pstrItem
        Key(f.txtItemNo, Keys.Enter)
        Application.DoEvents()
        f.txtQty.Text = pstrQty
        Key(f.txtQty, Keys.Enter)
        Application.DoEvents()
    End Sub

    ''' <summary>The grid's lines as "item description quantity".</summary>
    Public Shared Function GridLines(ByVal f As DiaDEWOrderEdit) As List(Of String)
        ' Columns 2, 4 and 5 by index are read as item number, description and quantity. The
        ' description is trimmed because it comes padded.
        Return f.dgLines.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(2).Value) & " " & CStr(r.Cells(4).Value).Trim & " " & CStr(r.Cells(5).Value)).ToList
    End Function

    ''' <summary>Clicks the line of an item in the grid and picks Edit or Delete in its menu.</summary>
    Public Shared Sub LineMenu(ByVal f As DiaDEWOrderEdit, ByVal pstrItem As String, ByVal mnu As ToolStripMenuItem)
        ' First throws if no row has that item number, which must be given as it shows in the
        ' grid, zero-padded like "000123".
        Dim row = f.dgLines.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(2).Value) = pstrItem)
        ' A right-button mouse-up on the item's cell opens the line menu. The menu is closed at
        ' once, and the item's click is raised directly, so no menu has to stay open.
        Mouse(f.dgLines, "OnMouseUp", MouseButtons.Right, f.dgLines.GetCellDisplayRectangle(2, row.Index, False))
        f.mnuLineGrid.Close()
        mnu.PerformClick()
    End Sub

    ''' <summary>Edits an item's line from the grid menu: a new quantity, then Save.</summary>
    Public Shared Sub EditQty(ByVal f As DiaDEWOrderEdit, ByVal pstrItem As String, ByVal pstrQty As String)
        Run(Sub() LineMenu(f, pstrItem, f.EditToolStripMenuItem), OnSafe(Of DiaDEWOrderLine)(
            Sub(l)
                l.txtQty.Text = pstrQty
                l.btnSave.PerformClick()
            End Sub))
    End Sub

    ''' <summary>The first error of a step; the step's window is then closed so the test ends.</summary>
    Public Shared Failure As Exception
    ''' <summary>The windows the steps acted on, disposed after the run (Mono's finalizer of an undisposed dialog fails).</summary>
    Public Shared Acted As New List(Of Form)

    ''' <summary>OnForm whose errors are kept in Failure (an error inside a timer tick would hang the run).</summary>
    Public Shared Function OnSafe(Of T As Form)(ByVal pAct As Action(Of T)) As [Step]
        ' Each form a step touches is recorded for disposal. Only the first error is kept, and the
        ' form is closed through BeginInvoke, so the close runs after the current handler returns,
        ' its modal loop ends, and Run can return.
        Return OnForm(Of T)(Sub(f)
                                Acted.Add(f)
                                Try
                                    pAct(f)
                                Catch ex As Exception
                                    If Failure Is Nothing Then Failure = ex
                                    f.BeginInvoke(New Action(AddressOf f.Close))
                                End Try
                            End Sub)
    End Function

    ''' <summary>Run, then the first error of a step.</summary>
    Public Shared Sub RunSafe(ByVal pAction As Action, ParamArray pSteps() As [Step])
        ' Failure is cleared first so an earlier run's error is not reported again. The forms are
        ' disposed and the list cleared before the rethrow, so a failing step still leaves nothing
        ' open.
        Failure = Nothing
        Run(pAction, pSteps)
        For Each f In Acted
            f.Dispose()
        Next
        Acted.Clear()
        If Failure IsNot Nothing Then Throw New Exception("Step failed", Failure)
    End Sub

    ''' <summary>The main window, as the program opens it once settings are stored.</summary>
    Public Shared Function Main() As FrmDEWMain
        ' Show is modeless, and DoEvents lets the window's Load handling finish before a test
        ' clicks anything.
        Dim frm As New FrmDEWMain
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>New Order on the main window, then the steps on the order screen.</summary>
    Public Shared Function NewOrder(ByVal pAct As Action(Of DiaDEWOrderEdit), ParamArray pSteps() As [Step]) As FrmDEWMain
        Dim frm = Main()
        ' pAct acts on the order screen, and any further steps follow it. The main window is
        ' returned still open, so the caller must close it.
        RunSafe(Sub() frm.btnNewOrder.PerformClick(), {OnSafe(pAct)}.Concat(pSteps).ToArray)
        Return frm
    End Function

    Public Shared Function OrderFiles() As String()
        Dim strDir = Path.Combine(Root, "OrdersToExport")
        ' A missing export folder counts as no orders. Only file names are returned, so tests can
        ' compare them directly.
        If Not Directory.Exists(strDir) Then Return {}
        Return Directory.GetFiles(strDir, "*.ORD").Select(Function(s) Path.GetFileName(s)).ToArray
    End Function

    Public Shared Function OrderText(ByVal pstrFile As String) As String
        Return File.ReadAllText(Path.Combine(Root, "OrdersToExport", pstrFile))
    End Function

    <Fact>
    Public Sub NewOrderFindsKeyedItemAndSavesIt()
        Setup()
        Dim strDesc As String = "", strUnits As String = ""
        Dim frm = NewOrder(Sub(f)
                               f.btnSave.PerformClick()
                               f.txtItemNo.Focus()
                               f.txtItemNo.Text = "123"
                               Key(f.txtItemNo, Keys.Enter)
                               strDesc = f.lblItemDescription.Text
                               strUnits = String.Join("|", f.cboItemUnit.Items.Cast(Of String))
                               f.txtQty.Text = "4"
                               Key(f.txtQty, Keys.Enter)
                               f.btnSave.PerformClick()
                           End Sub)
        Assert.Equal("BLUE WIDGET", strDesc.Trim)
        ' The unit list of item 000123 as the screen fills it from the item record's units.
        Assert.Equal("0-Standard Sell|2-CS ", strUnits)
        Dim strFile = Assert.Single(OrderFiles())
        ' The name holds, in order: X for export, customer 001234, order number 000001, type O,
        ' line count 001 and piece count 00004.
        Assert.Equal("X001234000001O00100004.ORD", strFile)
        Assert.Contains("I000123       004+", OrderText(strFile))
        ' The saved order also appears in the main window's order list.
        Assert.Equal({strFile}, frm.lstOrders.Items.Cast(Of String))
        frm.Close()
    End Sub

    <Fact>
    Public Sub UnknownItemBecomesNewItemLine()
        Setup()
        Dim strDesc As String = "", lines As New List(Of String)
        NewOrder(Sub(f)
                     f.btnSave.PerformClick()
                     f.txtItemNo.Focus()
                     f.txtItemNo.Text = "999"
                     Key(f.txtItemNo, Keys.Enter)
                     strDesc = f.lblItemDescription.Text
                     f.txtQty.Text = "2"
                     Key(f.txtQty, Keys.Enter)
                     ' The same new item again adds to its line, after a Yes.
                     Run(Sub() KeyItem(f, "999", "3"), OnMessage("Yes"))
                     lines.AddRange(GridLines(f))
                     f.btnSave.PerformClick()
                 End Sub).Close()
        Assert.Equal("New Item Not in Item File", strDesc)
        Assert.Equal({"000999 New Item Not in Item File 5"}, lines)
        Assert.Contains("I000999       005+", OrderText(Assert.Single(OrderFiles())))
    End Sub

    <Fact>
    Public Sub ItemSearchAddsItemFoundByDescription()
        Setup()
        Dim intFound As Integer, lines As New List(Of String)
        NewOrder(Sub(f)
                     f.btnSave.PerformClick()
                     Run(Sub() f.btnItemSearch.PerformClick(), OnSafe(Of DiaDEWItemSearch)(
                         Sub(s)
                             ' The search matches "red" against descriptions regardless of case,
                             ' so one of the three items is found. Double-clicking its row adds it
                             ' with quantity 1.
                             s.txtItem.Text = "red"
                             s.btnFind.PerformClick()
                             intFound = s.dgItems.RowCount
                             Mouse(s.dgItems, "OnMouseDoubleClick", MouseButtons.Left, s.dgItems.GetCellDisplayRectangle(2, 0, False))
                             s.btnCancel.PerformClick()
                         End Sub))
                     lines.AddRange(GridLines(f))
                     f.btnSave.PerformClick()
                 End Sub).Close()
        Assert.Equal(1, intFound)
        Assert.Equal({"000456 RED GADGET 1"}, lines)
        Assert.Contains("I000456       001+", OrderText(Assert.Single(OrderFiles())))
    End Sub

    <Fact>
    Public Sub EditOnLineChangesQuantity()
        Setup()
        Dim strShown As String = ""
        NewOrder(Sub(f)
                     KeyItem(f, "123", "4")
                     KeyItem(f, "456", "1")
                     Run(Sub() LineMenu(f, "000123", f.EditToolStripMenuItem), OnSafe(Of DiaDEWOrderLine)(
                         Sub(l)
                             strShown = l.txtQty.Text
                             l.txtQty.Text = "7"
                             l.btnSave.PerformClick()
                         End Sub))
                     ' A cancelled edit leaves the line as it was.
                     Run(Sub() LineMenu(f, "000456", f.EditToolStripMenuItem), OnSafe(Of DiaDEWOrderLine)(
                         Sub(l)
                             l.txtQty.Text = "9"
                             ' ValidateChildren lets 9 pass validation before Cancel, so the test
                             ' shows that even a validated change is dropped.
                             l.ValidateChildren()
                             l.btnCancel.PerformClick()
                         End Sub))
                     f.btnSave.PerformClick()
                 End Sub).Close()
        Assert.Equal("4", strShown)
        Dim strFile = Assert.Single(OrderFiles())
        ' Two lines, 7 + 1 = 8 pieces.
        Assert.Equal("X001234000001O00200008.ORD", strFile)
        Assert.Contains("I000123       007+", OrderText(strFile))
        Assert.Contains("I000456       001+", OrderText(strFile))
    End Sub

    <Fact>
    Public Sub AudioFeedbackPlaysCueAndEntryGoesOn()
        Setup()
        ' ALSA's file plugin in front of the null device: the file appears once a cue is played.
        Dim strCue = Path.Combine(Root, "cue.raw"), strConf = Path.Combine(Root, "alsa.conf")
        ' The default ALSA device writes to this file in front of the null device, so the file
        ' exists only once a cue has been played.
        File.WriteAllText(strConf, "pcm.!default { type file; slave { pcm { type null } }; file """ & strCue & """; format ""raw"" }")
        Dim strOld = Environment.GetEnvironmentVariable("ALSA_CONFIG_PATH")
        Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", strConf)
        Dim intRows As Integer
        Try
            NewOrder(Sub(f)
                         f.chkAudio.Checked = True
                         KeyItem(f, "123", "1")
                         KeyItem(f, "456", "5")
                         intRows = f.dgLines.RowCount
                         f.btnSave.PerformClick()
                     End Sub).Close()
        Finally
            ' The variable is restored even when a step fails, so later tests use the usual sound
            ' settings.
            Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", strOld)
        End Try
        Assert.True(File.Exists(strCue), "no cue played")
        Assert.Equal(2, intRows)
        ' Two lines, 1 + 5 = 6 pieces: entry went on after each cue.
        Assert.Equal("X001234000001O00200006.ORD", Assert.Single(OrderFiles()))
    End Sub

    <Fact>
    Public Sub OrderTypeLetterKeepsInactiveCheckAfterDraftSave()
        Setup()
        NewOrder(Sub(f)
                     ' The first line saves a draft, which stores the order type.
                     KeyItem(f, "123", "1")
                     ' OLD THING has status D: refused on an order.
                     Run(Sub()
                             f.txtItemNo.Focus()
                             f.txtItemNo.Text = "789"
                             Key(f.txtItemNo, Keys.Enter)
                         End Sub, OnMessage("OK"))
                     KeyItem(f, "456", "2")
                     f.btnSave.PerformClick()
                 End Sub).Close()
        Assert.Contains(Messages, Function(m) m.Contains("This item is inactive"))
        Dim strFile = Assert.Single(OrderFiles())
        Assert.Equal("X001234000001O00200003.ORD", strFile)
        Assert.DoesNotContain("I000789", OrderText(strFile))
    End Sub

    <Fact>
    Public Sub DeletedLineLeavesFileAndCounts()
        Setup()
        Dim strCounts As String = ""
        NewOrder(Sub(f)
                     KeyItem(f, "123", "4")
                     KeyItem(f, "456", "2")
                     EditQty(f, "000123", "5")
                     LineMenu(f, "000456", f.DeleteToolStripMenuItem)
                     ' After the edit to 5 and the delete, one line of 5 pieces remains.
                     strCounts = f.lblItemCnt.Text & "/" & f.lblPieceCnt.Text
                     f.btnSave.PerformClick()
                 End Sub).Close()
        Assert.Equal("1/5", strCounts)
        Dim strFile = Assert.Single(OrderFiles())
        Assert.Equal("X001234000001O00100005.ORD", strFile)
        ' Only the "I" lines are kept. The one left shows quantity 5 for 000123, and nothing
        ' remains of 000456.
        Assert.Equal({"I000123       005+ 0000000  "}, OrderText(strFile).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("I")))
    End Sub

    <Fact>
    Public Sub CustomerChoiceFollowsMode()
        Setup()
        ' A blank line in the customer file is passed over.
        File.WriteAllLines(Path.Combine(Root, "FilesToImport", "CUSTS.DAT"), {CustRecord("001234", "ACME FOODS", "DAYTON", "000042"), "", CustRecord("005555", "BETA MART", "AKRON", "000042"), CustRecord("007777", "GAMMA SHOP", "CANTON", "000007")})
        Dim objRep As New clsCALRODORCustomers, objCorp As New clsCALRODORCustomers
        objSettings.strCorpCustNos = "001234,007777"
        Assert.True(objRep.getObjectsForSlsmn(objSettings.strCustomerPathFile, "000042") And objCorp.getObjectsForCorporateCustomer(objSettings.strCustomerPathFile, "001234"))
        ' Salesman 000042 has customers 001234 and 005555, and the corporate list names 001234 and
        ' 007777, so each list holds two despite the blank line.
        Assert.Equal({2L, 2L}, {objRep.Count, objCorp.Count})
        ' Sales rep 000042: his customers, the order closed until one is picked.
        objSettings.intModeIndex = 0
        objSettings.strSlsmnNo = "000042"
        Dim lstRep As New List(Of String), blnClosed As Boolean, strAddr As String = ""
        NewOrder(Sub(f)
                     ' Each entry is "name:number", so field 1 is the customer number.
                     lstRep.AddRange(f.cboCustomer.Items.Cast(Of String).Select(Function(s) s.Split(":"c)(1)))
                     blnClosed = Not f.grpItemEntry.Enabled
                     f.cboCustomer.SelectedIndex = lstRep.IndexOf("005555")
                     strAddr = f.lblAddr1.Text.Trim & ", " & f.lblCitySt.Text.Trim
                     KeyItem(f, "123", "1")
                     f.btnSave.PerformClick()
                 End Sub).Close()
        Assert.Equal({"001234", "005555"}, lstRep.OrderBy(Function(s) s))
        Assert.True(blnClosed)
        ' The city keeps its 30-character padding from the record, so the state follows the
        ' spaces.
        Assert.Equal("1 MAIN ST, AKRON                         , OH", strAddr)
        Dim strFile = Assert.Single(OrderFiles())
        Assert.StartsWith("X005555", strFile)
        ' The second line of the file is the header: the salesman field 000042 and then customer
        ' 005555, zero-padded to eight.
        Assert.StartsWith("H00004200005555", OrderText(strFile).Split({vbCrLf}, StringSplitOptions.None)(1))
        ' The file is removed so the corporate run's Assert.Single sees only its own order.
        File.Delete(Path.Combine(Root, "OrdersToExport", strFile))
        ' Corporate mode: the customers of the corporate list.
        objSettings.intModeIndex = 2
        objSettings.strCorpCustNos = "001234,007777"
        Dim lstCorp As New List(Of String)
        NewOrder(Sub(f)
                     lstCorp.AddRange(f.cboCustomer.Items.Cast(Of String).Select(Function(s) s.Split(":"c)(1)))
                     f.cboCustomer.SelectedIndex = lstCorp.IndexOf("007777")
                     KeyItem(f, "123", "1")
                     f.btnSave.PerformClick()
                 End Sub).Close()
        Assert.Equal({"001234", "007777"}, lstCorp.OrderBy(Function(s) s))
        Assert.StartsWith("X007777", Assert.Single(OrderFiles()))
    End Sub

    <Fact>
    Public Sub CustomerSearchPicksCustomer()
        Setup()
        objSettings.intModeIndex = 0
        objSettings.strSlsmnNo = "000042"
        Dim intFound As Integer, strCust As String = ""
        NewOrder(Sub(f)
                     Run(Sub() f.btnCustSearch.PerformClick(), OnSafe(Of DiaDEWCustSearch)(
                         Sub(s)
                             s.txtCustName.Text = "beta"
                             s.btnFind.PerformClick()
                             intFound = s.dgCustomers.RowCount
                             ' Double-clicking the found row's customer-number cell puts that
                             ' customer on the order screen.
                             Mouse(s.dgCustomers, "OnMouseDoubleClick", MouseButtons.Left, s.dgCustomers.GetCellDisplayRectangle(DiaDEWCustSearch.enumGridColumns.inteCustNo, 0, False))
                         End Sub))
                     strCust = f.txtCustNo.Text & " " & f.cboCustomer.Text.Split(":"c)(0).Trim
                     KeyItem(f, "123", "1")
                     f.btnSave.PerformClick()
                 End Sub).Close()
        Assert.Equal(1, intFound)
        Assert.Equal("005555 BETA MART", strCust)
        Assert.StartsWith("X005555", Assert.Single(OrderFiles()))
    End Sub

    <Fact>
    Public Sub HeaderRulesFollowOrderType()
        Setup()
        objSettings.blnAllowCR = True
        objSettings.blnAllowPrebooks = True
        objSettings.blnAllowRoutes = True
        objSettings.blnAllowPOs = True
        objSettings.blnDefaultCreditsToUM1 = True
        ' Credit: a reason of at most 4 characters, written after CR; lines carry "-" and unit 1,
        ' which a line edit keeps though its list leaves out the selling unit.
        NewOrder(Sub(f)
                     f.cboOrderType.SelectedItem = "Credit"
                     ' Six characters typed, four kept: the reason written after CR is "R123".
                     Type(f.txtRoute, "R12345")
                     ' The PO keeps its first 22 characters, "PO-0123456789012345678", and the
                     ' message also keeps 22: "DAMAGED IN TRANSIT, RE".
                     Type(f.txtPO, "PO-0123456789012345678901")
                     Type(f.txtMessage, "DAMAGED IN TRANSIT, RETURNED")
                     KeyItem(f, "123", "5")
                     EditQty(f, "000123", "2")
                     f.btnSave.PerformClick()
                 End Sub).Close()
        Dim strFile = Assert.Single(OrderFiles())
        Assert.Equal("X001234000001C00100002.ORD", strFile)
        Dim lines = OrderText(strFile).Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal("H      00001234  DAMAGED IN TRANSIT, RE       CRR123PO-0123456789012345678D", lines(1))
        ' Quantity 002 with "-" for a credit and unit 1, kept after the line edit.
        Assert.Equal("I000123       002-10000000  ", lines(2))
        File.Delete(Path.Combine(Root, "OrdersToExport", strFile))
        ' Pre-book: a six-character ship date and a message of 12 go into the message field.
        NewOrder(Sub(f)
                     f.cboOrderType.SelectedItem = "Pre-book"
                     ' Seven digits typed, six kept as the ship date "123124". The message is cut
                     ' to 12 characters, "DELIVER TO B".
                     Type(f.txtRoute, "1231240")
                     Type(f.txtMessage, "DELIVER TO BACK DOOR")
                     KeyItem(f, "123", "3")
                     f.btnSave.PerformClick()
                 End Sub).Close()
        strFile = Assert.Single(OrderFiles())
        ' The second order of the run takes the next number, 000002, and type letter P.
        Assert.Equal("X001234000002P00100003.ORD", strFile)
        Assert.StartsWith("H      00001234  SHIP 123124DELIVER TO B      PREBOK", OrderText(strFile).Split({vbCrLf}, StringSplitOptions.None)(1))
    End Sub

    <Fact>
    Public Sub SaveAsHoldWhenNotReadyForExport()
        Setup()
        NewOrder(Sub(f)
                     KeyItem(f, "123", "2")
                     f.ssTabs.SelectedIndex = 0
                     f.chkExportOrder.Checked = False
                     ' The first Save is clicked while the header tab is selected again. With
                     ' Export unchecked, the file takes the H prefix instead of X.
                     f.btnSave.PerformClick()
                     f.btnSave.PerformClick()
                 End Sub).Close()
        Assert.Equal({"H001234000001O00100002.ORD"}, OrderFiles())
    End Sub

    <Fact>
    Public Sub ExitAsksBeforeDiscardingOrder()
        Setup()
        Dim blnOpen As Boolean
        NewOrder(Sub(f)
                     ' Cancel keeps the order screen open. OK then closes it without writing any
                     ' order file.
                     Run(Sub() f.btnExit.PerformClick(), OnMessage("Cancel"))
                     blnOpen = f.Visible
                     Run(Sub() f.btnExit.PerformClick(), OnMessage("OK"))
                 End Sub).Close()
        Assert.True(blnOpen)
        Assert.Equal(2, Messages.Count)
        Assert.Contains("exit without saving", Messages(0))
        Assert.Empty(OrderFiles())
    End Sub

    <Fact>
    Public Sub DeleteOrderRemovesItsFile()
        Setup()
        Dim intDrafts As Integer
        NewOrder(Sub(f)
                     KeyItem(f, "123", "2")
                     ' The first keyed line has already written a draft file, which Delete, after
                     ' OK, removes.
                     intDrafts = OrderFiles().Length
                     Run(Sub() f.btnDelete.PerformClick(), OnMessage("OK"))
                 End Sub).Close()
        Assert.Equal(1, intDrafts)
        Assert.Empty(OrderFiles())
    End Sub

    <Fact>
    Public Sub EditOrderFromMainListLoadsAndResaves()
        Setup()
        Dim frm = NewOrder(Sub(f)
                               KeyItem(f, "123", "4")
                               f.btnSave.PerformClick()
                           End Sub)
        Dim lines As New List(Of String), strTitle As String = ""
        frm.lstOrders.SelectedIndex = 0
        RunSafe(Sub() frm.btnEditOrder.PerformClick(), OnSafe(Of DiaDEWOrderEdit)(
                Sub(f)
                    strTitle = f.Text
                    lines.AddRange(GridLines(f))
                    ' The same item again adds to its loaded line.
                    Run(Sub() KeyItem(f, "123", "1"), OnMessage("Yes"))
                    KeyItem(f, "456", "1")
                    f.btnSave.PerformClick()
                End Sub))
        Assert.EndsWith("Order Edit", strTitle)
        Assert.Equal({"000123 BLUE WIDGET 4"}, lines)
        Dim strFile = Assert.Single(OrderFiles())
        Assert.Equal("X001234000001O00200006.ORD", strFile)
        Assert.Contains("I000123       005+", OrderText(strFile))
        Assert.Contains("I000456       001+", OrderText(strFile))
        ' The main list shows only the renamed file, not the old one.
        Assert.Equal({strFile}, frm.lstOrders.Items.Cast(Of String))
        frm.Close()
    End Sub
End Class
