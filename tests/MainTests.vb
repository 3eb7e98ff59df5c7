''' <summary>
''' The main window's transfer jobs against the test FTP host: Send Orders, Update Files and the
''' start-up checks.
''' </summary>
Public Class MainTests
    Inherits TransferHost

    ''' <summary>
    ''' Send Orders: the X orders are merged into the RCV file sent to IN, then renamed S and moved to
    ''' SavedOrders, and each successful send advances the RCV file's code. While the host can't be
    ''' reached, the orders stay pending.
    ''' </summary>
    <Fact>
    Public Sub SendOrders()
        Fresh()
        UseTestHost()
        objSettings.strCustNo = "001234"
        ' A pre-book whose message already holds the ship prefix, and a priced line.
        Dim strOrder As String = "X001234000017P00100002.ORD"
        Directory.CreateDirectory(objSettings.strLocalExportPath)
        File.WriteAllText(objSettings.strLocalExportPath & "\" & strOrder, "W" & vbCrLf & "H      00001234  SHIP 123124BACK DOOR   261215PREBOK" & vbCrLf & "I000123       002+ 0001299 " & vbCrLf)
        File.Delete(Path.Combine(HostDir("IN"), "C001234A.100"))
        File.Delete(Path.Combine(HostDir("IN"), "C001234A.101"))
        Dim strFailed As String = "", strSent As String = ""
        Run(Sub() Call New FrmDEWMain().ShowDialog(), Clicks(Of FrmDEWMain)(Sub(f)
                                                                              objSettings.strHostFTPPort = "1"
                                                                              f.btnSendOrders.PerformClick()
                                                                              strFailed = f.lblStatus.Text & "|" & String.Join(",", f.lstOrders.Items.Cast(Of String))
                                                                              UseTestHost()
                                                                              f.btnSendOrders.PerformClick()
                                                                              strSent = f.lblStatus.Text & "|" & f.lstOrders.Items.Count
                                                                              ' With nothing pending, the next send goes under the next code.
                                                                              f.btnSendOrders.PerformClick()
                                                                          End Sub))
        Assert.StartsWith("Orders not sent: ", strFailed)
        Assert.EndsWith("|" & strOrder, strFailed)
        Assert.Equal("Orders sent.|0", strSent)
        Dim strRCV As String = File.ReadAllText(Path.Combine(HostDir("IN"), "C001234A.100"))
        ' Each send loads and saves the order again: the prefix is not added twice, the price stays.
        Assert.StartsWith("H      00001234  SHIP 123124BACK DOOR   261215PREBOK", strRCV)
        Assert.Contains(vbCrLf & "I000123       002+ 0001299", strRCV)
        Assert.Equal("", File.ReadAllText(Path.Combine(HostDir("IN"), "C001234A.101")))
        Assert.True(File.Exists(objSettings.strLocalSavePath & "\S" & strOrder.Substring(1)))
        Assert.Empty(Directory.GetFiles(objSettings.strLocalExportPath, "*.ORD"))
    End Sub

    ''' <summary>
    ''' Update Files downloads ITEMS.DAT, SCANS.DAT and CUSTS.DAT from OUT and reports each; a file the
    ''' host lacks is reported with the host's own error.
    ''' </summary>
    <Fact>
    Public Sub UpdateFiles()
        Fresh()
        UseTestHost()
        objSettings.strCustNo = "001234"
        PutOnHost("OUT", "ITEMS.DAT", "IT000123" & vbCrLf)
        File.Delete(Path.Combine(HostDir("OUT"), "SCANS.DAT"))
        PutOnHost("OUT", "CUSTS.DAT", "CU001234" & "Test Customer".PadRight(35) & "1 Main St".PadRight(30) & "Town".PadRight(30) & "ST000001000042" & vbCrLf)
        Dim strStatus As String = ""
        Run(Sub() Call New FrmDEWMain().ShowDialog(), Clicks(Of FrmDEWMain)(Sub(f)
                                                                              f.btnUpdateFiles.PerformClick()
                                                                              strStatus = f.lblStatus.Text
                                                                          End Sub))
        Assert.StartsWith("Items updated. UPCs not updated: Could not download UPC file.", strStatus)
        Assert.EndsWith(" Customers updated. ", strStatus)
        Assert.DoesNotContain("FTP Method", strStatus)
        Assert.Equal("IT000123" & vbCrLf, File.ReadAllText(objSettings.strItemPathFile))
        Assert.StartsWith("CU001234Test Customer", File.ReadAllText(objSettings.strCustomerPathFile))

        PutOnHost("OUT", "SCANS.DAT", "UP000123" & vbCrLf)
        Run(Sub() Call New FrmDEWMain().ShowDialog(), Clicks(Of FrmDEWMain)(Sub(f)
                                                                              f.btnUpdateFiles.PerformClick()
                                                                              strStatus = f.lblStatus.Text
                                                                          End Sub))
        Assert.Equal("Items updated. UPCs updated. Customers updated. ", strStatus)
        Assert.Equal("UP000123" & vbCrLf, File.ReadAllText(objSettings.strUPCPathFile))
    End Sub

    ''' <summary>
    ''' On start, blnTestCnnOnStart shows the green dot when the host answers and the red one when it
    ''' doesn't; blnAutoUpdateFiles runs Update Files.
    ''' </summary>
    <Fact>
    Public Sub StartUpChecks()
        Fresh()
        UseTestHost()
        objSettings.strCustNo = "001234"
        objSettings.blnTestCnnOnStart = True
        PutOnHost("OUT", "ITEMS.DAT", "IT000456" & vbCrLf)
        Dim strDot As String = "", strStatus As String = ""
        Run(Sub() Call New FrmDEWMain().ShowDialog(), Clicks(Of FrmDEWMain)(Sub(f)
                                                                              strDot = f.picConnection.ImageLocation
                                                                              strStatus = f.lblStatus.Text
                                                                          End Sub))
        Assert.Equal(objSettings.strGreenDot, strDot)
        Assert.Equal("", strStatus)
        Assert.False(File.Exists(objSettings.strItemPathFile))

        objSettings.blnAutoUpdateFiles = True
        objSettings.strHostFTPPort = "1"
        Run(Sub() Call New FrmDEWMain().ShowDialog(), Clicks(Of FrmDEWMain)(Sub(f)
                                                                              strDot = f.picConnection.ImageLocation
                                                                              strStatus = f.lblStatus.Text
                                                                          End Sub))
        Assert.Equal(objSettings.strRedDot, strDot)
        Assert.StartsWith("Items not updated", strStatus)

        UseTestHost()
        objSettings.blnTestCnnOnStart = False
        Run(Sub() Call New FrmDEWMain().ShowDialog(), Clicks(Of FrmDEWMain)(Sub(f) strStatus = f.lblStatus.Text))
        Assert.StartsWith("Items updated.", strStatus)
        Assert.Equal("IT000456" & vbCrLf, File.ReadAllText(objSettings.strItemPathFile))
    End Sub
End Class
