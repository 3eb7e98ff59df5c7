''' <summary>
''' Transfers with the test FTP host (tests/run.sh starts it): the Host Connection tests, Initial
''' Settings' Activate and Initialize and Mode Settings' Test. Sending orders and the three downloads
''' are tested through the main window (MainTests).
''' </summary>
Public Class TransferTests
    Inherits TransferHost

    <Fact>
    Public Sub HostTestConnection()
        Fresh()
        UseTestHost()
        Run(Sub() Call New DiaDEWHost().ShowDialog(), Clicks(Of DiaDEWHost)(Sub(f) f.btnTestCnn.PerformClick()))
        Assert.Empty(Messages)
        ' FtpWebRequest's connection test is retired: it says so.
        objSettings.intUploadMethodIndex = 0
        Run(Sub() Call New DiaDEWHost().ShowDialog(), Clicks(Of DiaDEWHost)(Sub(f) f.btnTestCnn.PerformClick()))
        Assert.Contains(Messages, Function(m) m.Contains("no longer in use"))
        ' The Chilkat method stops at its licence check.
        Messages.Clear()
        objSettings.intUploadMethodIndex = 4
        Run(Sub() Call New DiaDEWHost().ShowDialog(), Clicks(Of DiaDEWHost)(Sub(f) f.btnTestCnn.PerformClick()))
        Assert.Contains(Messages, Function(m) m.Contains("invalid license key"))
        ' A wrong password is reported.
        Messages.Clear()
        objSettings.intUploadMethodIndex = 3
        objSettings.strHostPassword = "wrong"
        Run(Sub() Call New DiaDEWHost().ShowDialog(), Clicks(Of DiaDEWHost)(Sub(f) f.btnTestCnn.PerformClick()))
        Assert.Contains(Messages, Function(m) m.Contains("Error"))
    End Sub

    <Fact>
    Public Sub HostTestUpload()
        Fresh()
        UseTestHost()
        ' The export folder set in the dialog is where the test file is made.
        objSettings.strLocalExportPath = Root & "\Export"
        For Each intMethod As Integer In {3, 0}
            For Each f As String In Directory.GetFiles(HostDir(""), "test*.dat")
                File.Delete(f)
            Next
            objSettings.intUploadMethodIndex = intMethod
            Run(Sub() Call New DiaDEWHost().ShowDialog(), Clicks(Of DiaDEWHost)(Sub(f) f.btnTest.PerformClick()))
            Assert.Empty(Messages)
            Assert.Single(Directory.GetFiles(HostDir(""), "test*.dat"))
        Next
    End Sub

    <Fact>
    Public Sub HostTestDownload()
        Fresh()
        UseTestHost()
        PutOnHost("DEVICES", "CUSTOMER.INI", "[H]" & vbCrLf & vbCrLf)
        For Each intMethod As Integer In {5, 0}
            File.Delete(Path.Combine(Root, "FilesToImport", "CUSTOMER.INI"))
            objSettings.intDownloadMethodIndex = intMethod
            Run(Sub() Call New DiaDEWHost().ShowDialog(), Clicks(Of DiaDEWHost)(Sub(f) f.btnTestDL.PerformClick()))
            Assert.True(Messages.Count = 0, intMethod & String.Join(" | ", Messages))
            Assert.True(File.Exists(Path.Combine(Root, "FilesToImport", "CUSTOMER.INI")), "method " & intMethod)
            Assert.Equal("[H]" & vbCrLf & vbCrLf, File.ReadAllText(Path.Combine(Root, "FilesToImport", "CUSTOMER.INI")))
        Next
    End Sub

    ''' <summary>
    ''' Activate: the device DAT is fetched from Devices, appended to and put back; while the host has
    ''' none, Activate fails. Initialize: the device INI is fetched and its settings applied.
    ''' </summary>
    <Fact>
    Public Sub InitialSettingsActivateAndInitialize()
        Fresh()
        UseTestHost()
        File.Delete(Path.Combine(HostDir("DEVICES"), "C001234A.DAT"))
        PutOnHost("DEVICES", "C001234A.INI", "[H]" & vbCrLf & "DistributorName^Test Distributor" & vbCrLf)
        Dim intFailed As Integer
        Run(Sub() Call New DiaDEWSettings().ShowDialog(), Clicks(Of DiaDEWSettings)(Sub(f)
                                                                                      f.txtFTPSite.Text = "127.0.0.1"
                                                                                      f.txtCustNo.Text = "001234"
                                                                                      f.btnTest.PerformClick()
                                                                                      f.btnActivate.PerformClick()
                                                                                      intFailed = Messages.Count
                                                                                      PutOnHost("DEVICES", "C001234A.DAT", "Device Code Data File" & vbCrLf)
                                                                                      f.btnActivate.PerformClick()
                                                                                      f.btnInitialize.PerformClick()
                                                                                  End Sub))
        Assert.Equal(1, intFailed)
        Assert.Contains("Problem activating account", Messages(0))
        Assert.Equal(1, Messages.Count)
        Dim strDAT As String = File.ReadAllText(Path.Combine(HostDir("DEVICES"), "C001234A.DAT"))
        Assert.StartsWith("Device Code Data File" & vbCrLf & "Activated on", strDAT)
        Assert.Equal("Test Distributor", objSettings.strDistributorName)
        Assert.False(File.Exists(objSettings.strRCVINIPathFile))
    End Sub

    ''' <summary>Mode Settings' Test: the device DAT is fetched, appended to and put back.</summary>
    <Fact>
    Public Sub ModeSettingsTest()
        Fresh()
        UseTestHost()
        objSettings.strCustNo = "001234"
        objSettings.SaveModeSettings()
        PutOnHost("DEVICES", "C001234A.DAT", "Device Code Data File" & vbCrLf)
        Run(Sub() Call New DiaDEWModeSettings().ShowDialog(), Clicks(Of DiaDEWModeSettings)(Sub(f) f.btnTest.PerformClick()))
        Assert.Contains(Messages, Function(m) m.Contains("Test file sent."))
        Assert.StartsWith("Device Code Data File" & vbCrLf & "Test file sent on", File.ReadAllText(Path.Combine(HostDir("DEVICES"), "C001234A.DAT")))
    End Sub

End Class

''' <summary>Helpers: the program's host settings pointed at the test host, and its folders.</summary>
Public MustInherit Class TransferHost
    Protected Shared Sub UseTestHost()
        ' The program's exe folder ends with a separator; the test runner's base folder does not.
        If Not gstrInstallPath.EndsWith("/") Then gstrInstallPath &= "/"
        objSettings.strHostFTPSite = "127.0.0.1"
        objSettings.strHostFTPPort = Environment.GetEnvironmentVariable("FTP_PORT")
        objSettings.strHostUsername = Environment.GetEnvironmentVariable("FTP_USER")
        objSettings.strHostPassword = Environment.GetEnvironmentVariable("FTP_PASS")
    End Sub

    ''' <summary>A folder of the host's CALRODOR folder (IN, OUT, DEVICES, COPY; "" for itself).</summary>
    Protected Shared Function HostDir(ByVal pstrSub As String) As String
        Return Path.Combine(Environment.GetEnvironmentVariable("FTP_ROOT"), "QDLS", "CALRODORExp", pstrSub)
    End Function

    Protected Shared Sub PutOnHost(ByVal pstrSub As String, ByVal pstrName As String, ByVal pstrText As String)
        File.WriteAllText(Path.Combine(HostDir(pstrSub), pstrName), pstrText)
    End Sub

    ''' <summary>A step that runs pAct on the window once the window's modal loop is running, so message boxes it shows get answered.</summary>
    Protected Shared Function Clicks(Of T As Form)(ByVal pAct As Action(Of T)) As [Step]
        Return OnForm(Of T)(Sub(f) f.BeginInvoke(Sub()
                                                      pAct(f)
                                                      f.Close()
                                                  End Sub))
    End Function
End Class
