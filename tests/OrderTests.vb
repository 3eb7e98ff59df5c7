Imports System.Reflection

''' <summary>
''' Order entry from the main window: items keyed, searched and edited in the order screen, and the
''' order files it writes. The data files are made here in the fixed-width layouts the code reads.
''' </summary>
Public Class OrderTests
    Private Shared ReadOnly NonPublic As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>An IB record of ITEMS.DAT (widths of strIDTColumnLengths): units EA and CS, both sellable.</summary>
    Public Shared Function ItemRecord(ByVal pstrItem As String, ByVal pstrDesc As String, ByVal pstrStatus As String) As String
        Dim w = strIDTColumnLengths.Split(","c).Select(Function(s) CInt(s)).ToArray
        Dim f As String() = {"IB", "01", pstrItem, pstrDesc, "EA", "CS", "", "", "Y", "Y", "N", "N", "1", "12", "", "", "", "", "", "", "", "", "", "", "", "", "", pstrStatus, "1"}
        Return String.Concat(f.Select(Function(v, i) v.PadRight(w(i))))
    End Function

    ''' <summary>A CU record of CUSTS.DAT (clsCALRODORCustomer widths).</summary>
    Public Shared Function CustRecord(ByVal pstrNo As String, ByVal pstrName As String, ByVal pstrCity As String, ByVal pstrSlsmn As String) As String
        Return "CU" & pstrNo & pstrName.PadRight(35) & "1 MAIN ST".PadRight(30) & pstrCity.PadRight(30) & "OH" & "BR1   " & pstrSlsmn
    End Function

    ''' <summary>Fresh settings for customer 001234 and the import files under the data root.</summary>
    Public Shared Sub Setup()
        Fresh()
        Dim dir = Path.Combine(Root, "FilesToImport")
        Directory.CreateDirectory(dir)
        File.WriteAllLines(Path.Combine(dir, "ITEMS.DAT"), {ItemRecord("000123", "BLUE WIDGET", "A"), ItemRecord("000456", "RED GADGET", "A"), ItemRecord("000789", "OLD THING", "D")})
        File.WriteAllLines(Path.Combine(dir, "CUSTS.DAT"), {CustRecord("001234", "ACME FOODS", "DAYTON", "000042"), CustRecord("005555", "BETA MART", "AKRON", "000042"), CustRecord("007777", "GAMMA SHOP", "CANTON", "000007")})
        File.WriteAllText(Path.Combine(dir, "SCANS.DAT"), "")
        objSettings.strCustNo = "001234"
    End Sub

    Public Shared Sub Key(ByVal c As Control, ByVal k As Keys)
        GetType(Control).GetMethod("OnKeyDown", NonPublic).Invoke(c, {New KeyEventArgs(k)})
    End Sub

    ''' <summary>Types text into a box as keystrokes: each character the box's KeyPress refuses is dropped.</summary>
    Public Shared Sub Type(ByVal t As TextBox, ByVal pstrText As String)
        t.Focus()
        For Each ch As Char In pstrText
            Dim e As New KeyPressEventArgs(ch)
            GetType(Control).GetMethod("OnKeyPress", NonPublic).Invoke(t, {e})
            If Not e.Handled Then t.AppendText(ch)
        Next
    End Sub

    Public Shared Sub Mouse(ByVal c As Control, ByVal pstrEvent As String, ByVal b As MouseButtons, ByVal r As Drawing.Rectangle)
        GetType(Control).GetMethod(pstrEvent, NonPublic).Invoke(c, {New MouseEventArgs(b, 1, r.X + 3, r.Y + 3, 0)})
    End Sub

    ''' <summary>Keys an item number, Enter, a quantity, Enter, on the lines tab.</summary>
    Public Shared Sub KeyItem(ByVal f As DiaDEWOrderEdit, ByVal pstrItem As String, ByVal pstrQty As String)
        If f.ssTabs.SelectedIndex = 0 Then f.btnSave.PerformClick()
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
        Return f.dgLines.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(2).Value) & " " & CStr(r.Cells(4).Value).Trim & " " & CStr(r.Cells(5).Value)).ToList
    End Function

    ''' <summary>Clicks the line of an item in the grid and picks Edit or Delete in its menu.</summary>
    Public Shared Sub LineMenu(ByVal f As DiaDEWOrderEdit, ByVal pstrItem As String, ByVal mnu As ToolStripMenuItem)
        Dim row = f.dgLines.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(2).Value) = pstrItem)
        Mouse(f.dgLines, "OnMouseUp", MouseButtons.Right, f.dgLines.GetCellDisplayRectangle(2, row.Index, False))
        f.mnuLineGrid.Close()
        mnu.PerformClick()
    End Sub

    ''' <summary>The first error of a step; the step's window is then closed so the test ends.</summary>
    Public Shared Failure As Exception

    ''' <summary>OnForm whose errors are kept in Failure (an error inside a timer tick would hang the run).</summary>
    Public Shared Function OnSafe(Of T As Form)(ByVal pAct As Action(Of T)) As [Step]
        Return OnForm(Of T)(Sub(f)
                                Try
                                    pAct(f)
                                Catch ex As Exception
                                    If Failure Is Nothing Then Failure = ex
                                    f.Close()
                                End Try
                            End Sub)
    End Function

    ''' <summary>Run, then the first error of a step.</summary>
    Public Shared Sub RunSafe(ByVal pAction As Action, ParamArray pSteps() As [Step])
        Failure = Nothing
        Run(pAction, pSteps)
        If Failure IsNot Nothing Then Throw New Exception("Step failed", Failure)
    End Sub

    ''' <summary>The main window, as the program opens it once settings are stored.</summary>
    Public Shared Function Main() As FrmDEWMain
        Dim frm As New FrmDEWMain
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>New Order on the main window, then the steps on the order screen.</summary>
    Public Shared Function NewOrder(ByVal pAct As Action(Of DiaDEWOrderEdit), ParamArray pSteps() As [Step]) As FrmDEWMain
        Dim frm = Main()
        RunSafe(Sub() frm.btnNewOrder.PerformClick(), {OnSafe(pAct)}.Concat(pSteps).ToArray)
        Return frm
    End Function

    Public Shared Function OrderFiles() As String()
        Return Directory.GetFiles(Path.Combine(Root, "OrdersToExport"), "*.ORD").Select(Function(s) Path.GetFileName(s)).ToArray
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
        Assert.Equal("0-Standard Sell|2-CS ", strUnits)
        Dim strFile = Assert.Single(OrderFiles())
        Assert.Equal("X001234000000O00100004.ORD", strFile)
        Assert.Contains("I000123       004+", OrderText(strFile))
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
                     f.btnSave.PerformClick()
                 End Sub).Close()
        Assert.Equal("4", strShown)
        Dim strFile = Assert.Single(OrderFiles())
        Assert.Equal("X001234000000O00200008.ORD", strFile)
        Assert.Contains("I000123       007+", OrderText(strFile))
        Assert.Contains("I000456       001+", OrderText(strFile))
    End Sub

    <Fact>
    Public Sub AudioFeedbackPlaysCueAndEntryGoesOn()
        Setup()
        ' ALSA's file plugin in front of the null device: the file appears once a cue is played.
        Dim strCue = Path.Combine(Root, "cue.raw"), strConf = Path.Combine(Root, "alsa.conf")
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
            Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", strOld)
        End Try
        Assert.True(File.Exists(strCue), "no cue played")
        Assert.Equal(2, intRows)
        Assert.Equal("X001234000000O00200006.ORD", Assert.Single(OrderFiles()))
    End Sub
End Class
