''' <summary>
''' Barcodes from scanners and scan files: the Collection Device screen's Test and Clear, and the
''' order screen's Load and Clear, which turn the barcodes into order lines.
''' </summary>
Public Class ScanTests

    ''' <summary>Opens the main window, clicks the button pButton picks, and takes the steps.</summary>
    Friend Shared Sub FromMain(ByVal pButton As Func(Of FrmDEWMain, Button), ParamArray pSteps() As [Step])
        ' Both values are written before FrmDEWMain is created, so the window has them from the
        ' start. Any customer number or FTP site a caller set earlier is replaced with these.
        objSettings.strHostFTPSite = "127.0.0.1"
        objSettings.strCustNo = "001234"
        Dim frm As New FrmDEWMain
        frm.Show()
        Try
            ' The click goes through Run together with pSteps, because the buttons open modal
            ' windows that the steps then act on and close.
            Run(Sub() pButton(frm).PerformClick(), pSteps)
        Finally
            ' Closing in Finally means a failed step or assertion still leaves no main window open
            ' for the next test.
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' ITEMS.DAT with the items given as number (6) and description, in OrderTests' record form
    ''' with status A; SCANS.DAT maps UPC 012345678905 to item 100002; CUSTS.DAT holds 001234.
    ''' </summary>
    Friend Shared Sub WriteItems(ParamArray pstrItems() As String)
        ' The import folder is made first, because File.WriteAllLines and File.WriteAllText create
        ' no folders and throw when theirs is missing.
        Directory.CreateDirectory(objSettings.strLocalImportPath)
        ' Each argument is cut at character six, so "100001Soap" gives item "100001" and
        ' description "Soap". An argument shorter than six characters makes Substring throw.
        File.WriteAllLines(objSettings.strItemPathFile, pstrItems.Select(Function(s) OrderTests.ItemRecord(s.Substring(0, 6), s.Substring(6), "A")))
        ' This single record is written whatever items are passed, with a CR LF ending. The UPC
        ' mapping therefore exists even in a run whose items don't include 100002.
        File.WriteAllText(objSettings.strUPCPathFile, "012345678905   100002100000000001A" & vbCrLf)
        ' The customer record uses 001234, the same number FromMain puts in the settings.
        File.WriteAllLines(objSettings.strCustomerPathFile, {OrderTests.CustRecord("001234", "Corner Store", "DAYTON", "000042")})
    End Sub

    ''' <summary>A file of scans for the Opticon stand-in, one "symbology,barcode" a line.</summary>
    Friend Shared Function OpticonScans(ParamArray pstrScans() As String) As String
        ' The file name under Root is fixed, so each call overwrites it and the scans given
        ' replace any earlier ones instead of adding to them.
        Dim strFile As String = Path.Combine(Root, "opticon.txt")
        File.WriteAllLines(strFile, pstrScans)
        ' The environment variable is set for the whole process and points the Opticon reading at
        ' this file. The tests make a clear fail by pointing it at a file that does not exist.
        Environment.SetEnvironmentVariable("OPTICON_SCANS", strFile)
        Return strFile
    End Function

    ''' <summary>A Motorola CS3070 file of "date,time,code,barcode" lines, named in the settings; "" is a blank line.</summary>
    Private Shared Function MotorolaScans(ParamArray pstrScans() As String) As String
        ' The path is stored in the settings, so the scanner screen and the order screen's load
        ' read this file without being told where it is.
        objSettings.strPathFileLoadCS3070 = Path.Combine(Root, "Barcodes.txt")
        ' Each non-blank scan gets the same date and time prefix, so "01,Q3" becomes
        ' date,time,01,Q3. An empty argument stays an empty line.
        File.WriteAllLines(objSettings.strPathFileLoadCS3070, pstrScans.Select(Function(s) If(s = "", s, "12/15/26,10:00:00," & s)))
        Return objSettings.strPathFileLoadCS3070
    End Function

    ''' <summary>
    ''' Each item is turned to text and trimmed, then all are joined with "|". A whole message log
    ''' can then be checked with one StartsWith, EndsWith or Contains.
    ''' </summary>
    Private Shared Function Lines(ByVal lbx As ListBox) As String
        Return String.Join("|", lbx.Items.Cast(Of Object).Select(Function(o) CStr(o).Trim))
    End Function

    Private Shared Function Grid(ByVal dg As DataGridView) As String
        ' Rows become "ItemNumxQty" and are sorted as text before joining, so the row order in the
        ' grid doesn't matter: rows 100002/2 then 100001/4 give "100001x4 100002x2". The sort goes
        ' by characters, not by number.
        Return String.Join(" ", dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("ItemNum").Value & "x" & r.Cells("Qty").Value).OrderBy(Function(s) s))
    End Function

    <Fact>
    Public Sub CollectionDeviceTestAndClear()
        Fresh()
        ' Q5 counts as quantity 5 for the UPC scanned before it, as the order screen's totals
        ' show.
        Dim strOpticon As String = OpticonScans("UPC-A,012345678905", "CODE 39,Q5")
        ' A blank line between scans is passed over.
        Dim strMotorola As String = MotorolaScans("0A,012345678905", "", "01,Q3")
        Dim lst As New List(Of String)
        FromMain(Function(m) m.btnScanner,
                 OnForm(Of DiaDEWScanner)(Sub(f)
                                              f.btnEdit.PerformClick()
                                              ' Index 0 is the Opticon reading: Test lists the
                                              ' scans in the file named by OPTICON_SCANS, and
                                              ' Clear empties that file, as the first two results
                                              ' show.
                                              f.cboScanTypes.SelectedIndex = 0
                                              f.txtCommPort.Text = "3"
                                              ' After the connection line, Test lists each scan as
                                              ' the barcode followed by its symbology, for example
                                              ' "012345678905  UPC-A".
                                              f.btnTest.PerformClick()
                                              lst.Add(Lines(f.lbxCommMessages))
                                              f.btnClear.PerformClick()
                                              lst.Add(File.ReadAllText(strOpticon))
                                              ' Index 7 reads the Motorola file named in
                                              ' txtFilename. Its code column is shown as a
                                              ' symbology, 0A as UPC-A and 01 as 3of9, and the
                                              ' blank line gives no entry.
                                              f.cboScanTypes.SelectedIndex = 7
                                              f.txtFilename.Text = strMotorola
                                              f.btnTest.PerformClick()
                                              lst.Add(Lines(f.lbxCommMessages))
                                              ' For this type Clear deletes the file instead of
                                              ' emptying it, so the File.Exists appended to the
                                              ' log reads False.
                                              f.btnClear.PerformClick()
                                              lst.Add(Lines(f.lbxCommMessages) & File.Exists(strMotorola))
                                              ' Scan files have no device to test or clear.
                                              f.cboScanTypes.SelectedIndex = 1
                                              ' Index 1 fills txtFilename with strPathFileLoadText
                                              ' and index 2 fills it with strPathFileLoadCSV, and
                                              ' both turn the scanner settings group off.
                                              lst.Add(f.txtFilename.Text & f.grpScannerSettings.Enabled)
                                              f.cboScanTypes.SelectedIndex = 2
                                              lst.Add(f.txtFilename.Text & f.grpScannerSettings.Enabled)
                                              ' Save keeps the last choice, so intScanType ends as
                                              ' 2, not as 0 or 7.
                                              f.btnSave.PerformClick()
                                              f.Close()
                                          End Sub))
        Assert.Contains("Port Initialization: Connected.|", lst(0))
        Assert.EndsWith("|012345678905  UPC-A|Q5  CODE 39", lst(0))
        Assert.Equal("", lst(1))
        Assert.EndsWith("...receiving data...|012345678905  UPC-A|Q3  3of9|...data received.", lst(2))
        Assert.EndsWith("...clearing data...|...scanner cleared.False", lst(3))
        Assert.Equal(objSettings.strPathFileLoadText & "False", lst(4))
        Assert.Equal(objSettings.strPathFileLoadCSV & "False", lst(5))
        Assert.Equal(2, objSettings.intScanType)
    End Sub

    <Fact>
    Public Sub CollectionDeviceSymbolReportsMissingDriver()
        Fresh()
        Dim lst As New List(Of String)
        FromMain(Function(m) m.btnScanner,
                 OnForm(Of DiaDEWScanner)(Sub(f)
                                              f.btnEdit.PerformClick()
                                              ' Index 3 uses the csp2.dll driver. Without the
                                              ' driver, Test still writes a log that begins with
                                              ' the driver message and includes the com port step.
                                              f.cboScanTypes.SelectedIndex = 3
                                              f.txtCommPort.Text = "3"
                                              f.btnTest.PerformClick()
                                              lst.Add(Lines(f.lbxCommMessages))
                                              f.btnClear.PerformClick()
                                              lst.Add(Lines(f.lbxCommMessages))
                                              ' A Boolean added to this List(Of String) is stored
                                              ' as "True" or "False". The screen is still open
                                              ' after the failed clear.
                                              lst.Add(f.Visible)
                                              f.btnSave.PerformClick()
                                              f.Close()
                                          End Sub))
        Assert.StartsWith("csp2.dll", lst(0))
        Assert.Contains("Opening the com port.", lst(0))
        Assert.Contains("Clearing Barcodes on cs1504.", lst(1))
        Assert.Equal("True", lst(2))
    End Sub

    <Fact>
    Public Sub OrderScreenLoadAndClearMakeLines()
        Fresh()
        WriteItems("100001Soap", "100002Towels")
        ' Item and quantity are split by a tab or a space. 100001 comes twice, with 3 and with 1,
        ' so the grid shows 100001x4.
        File.WriteAllText(objSettings.strPathFileLoadText, "100001" & vbTab & "3" & vbLf & "100002 2" & vbLf & "100001" & vbTab & "1" & vbLf)
        ' 777777 is in no item file.
        File.WriteAllText(objSettings.strPathFileLoadCSV, "100002,5" & vbLf & "777777,2" & vbLf)
        Dim strOpticon As String = OpticonScans("UPC-A,012345678905", "CODE 39,Q5", "EAN-13,100001")
        Dim strMotorola As String = MotorolaScans("0A,012345678905", "01,Q3")
        objSettings.blnClearScanner = False
        Dim lst As New List(Of String), frmOrder As Form = Nothing
        FromMain(Function(m) m.btnNewOrder,
                 OnForm(Of DiaDEWOrderEdit)(Sub(f)
                                                f.ssTabs.SelectedIndex = 1
                                                ' Each load adds to the lines already in the grid.
                                                ' The text file gives 100001x4 100002x2. The CSV
                                                ' adds 5 to 100002 (7) and adds 777777x2. The
                                                ' Opticon UPC maps to 100002 with Q5 (12), and
                                                ' EAN-13 100001 with no quantity adds 1 (5). The
                                                ' Motorola UPC with Q3 brings 100002 to 15.
                                                For Each intType As Integer In {1, 2, 0, 7}
                                                    objSettings.intScanType = intType
                                                    f.btnScannerDump.PerformClick()
                                                    lst.Add(Grid(f.dgLines))
                                                    f.btnScannerClear.PerformClick()
                                                    ' There are four flags, one per source: text file
                                                    ' exists, CSV file exists, Opticon file not empty,
                                                    ' Motorola file exists. Each Clear removes only the
                                                    ' current type's source, so one more flag turns
                                                    ' False on each pass.
                                                    lst.Add(File.Exists(objSettings.strPathFileLoadText) & " " & File.Exists(objSettings.strPathFileLoadCSV) & " " & (File.ReadAllText(strOpticon).Length > 0) & " " & File.Exists(strMotorola))
                                                Next
                                                ' A scanner that can't be cleared still holds the loaded scans, so the next load asks first.
                                                objSettings.intScanType = 0
                                                OpticonScans("UPC-A,012345678905")
                                                f.btnScannerDump.PerformClick()
                                                ' With OPTICON_SCANS aimed at a missing file, the
                                                ' Clear that follows fails.
                                                Environment.SetEnvironmentVariable("OPTICON_SCANS", Path.Combine(Root, "none.txt"))
                                                f.btnScannerClear.PerformClick()
                                                OpticonScans("UPC-A,012345678905")
                                                ' This load goes through Run because it asks "Load
                                                ' Items Again?", which the asserts look for in
                                                ' Messages.
                                                Run(Sub() f.btnScannerDump.PerformClick())
                                                ' Save writes one X*.ORD into the export path.
                                                ' Single fails if there are none or several, and the
                                                ' file's lines include 777777 with quantity 002 even
                                                ' though that item is in no item file.
                                                f.btnSave.PerformClick()
                                                frmOrder = f
                                            End Sub))
        ' Disposed here with the message box it owned (Mono's finalizer of an undisposed dialog fails).
        frmOrder.Dispose()
        Assert.Equal({"100001x4 100002x2", "False True True True",
                      "100001x4 100002x7 777777x2", "False False True True",
                      "100001x5 100002x12 777777x2", "False False False True",
                      "100001x5 100002x15 777777x2", "False False False False"}, lst)
        Assert.Contains(Messages, Function(m) m.Contains("Load Items Again?"))
        Assert.Contains(vbCrLf & "I777777       002+", File.ReadAllText(Directory.GetFiles(objSettings.strLocalExportPath, "X*.ORD").Single))
    End Sub

    <Fact>
    Public Sub HostIniScanTypeSetsScanType()
        Fresh()
        ' The port is set first, so the result shows that reading an INI without a port entry
        ' leaves the port alone.
        objSettings.strColDevPort = "3"
        Dim strIni As String = Path.Combine(Root, "C001234A.INI")
        ' The INI has a [COLLECTION DEVICE] section with key^value lines, and only ScanType is
        ' given.
        File.WriteAllText(strIni, "[COLLECTION DEVICE]" & vbCrLf & "ScanType^7" & vbCrLf)
        ' ReadHostINIFile is given both the full path and the bare file name, and it returns True
        ' here.
        Assert.True(objSettings.ReadHostINIFile(strIni, "C001234A.INI"))
        Assert.Equal(7, objSettings.intScanType)
        Assert.Equal("3", objSettings.strColDevPort)
    End Sub
End Class
