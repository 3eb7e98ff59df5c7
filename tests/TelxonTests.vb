Imports System.Runtime.InteropServices

''' <summary>
''' Telxon Import, the Collection Device Test for Telxon and the Bluetooth port test. The device is a
''' pseudo-terminal linked as ./COM3 in the data root, made as ../shared/serial/fake-com makes one;
''' run.sh preloads fake-com's shim so Mono can open it.
''' </summary>
Public Class TelxonTests
    Implements IDisposable

    Private Const ORDER1 As String = "#S12C1234I472Q5&I14720-6Q2&!"
    Private Const ORDER2 As String = "#S12C1234I100Q3&!"
    Private Const ORDER3 As String = "#S12C5555I12345678901234Q1&!"
    Private mintMaster As Integer = -1
    Private mintSlave As Integer = -1
    Private mstrOldDir As String = Environment.CurrentDirectory

    <DllImport("libc")> Private Shared Function posix_openpt(ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function grantpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function unlockpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function ptsname(ByVal fd As Integer) As IntPtr
    End Function
    <DllImport("libc")> Private Shared Function open(ByVal path As String, ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function symlink(ByVal target As String, ByVal link As String) As Integer
    End Function
    <DllImport("libc")> Private Shared Function write(ByVal fd As Integer, ByVal buf() As Byte, ByVal n As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Shared Function tcgetattr(ByVal fd As Integer, ByVal termios() As Byte) As Integer
    End Function
    <DllImport("libc")> Private Shared Function close(ByVal fd As Integer) As Integer
    End Function

    ''' <summary>A fresh data root as the current folder, where COM3 is the device.</summary>
    Private Sub FreshWithDevice()
        Fresh()
        Environment.CurrentDirectory = Root
        PlugIn()
    End Sub

    ''' <summary>
    ''' Links a new pseudo-terminal as ./COM3 and, like fake-com, keeps its terminal side open. A new
    ''' one per session: Linux refuses to set again a pty the program has set to odd parity.
    ''' </summary>
    Private Sub PlugIn()
        Unplug()
        File.Delete("COM3")
        mintMaster = posix_openpt(&H102) ' O_RDWR Or O_NOCTTY
        Assert.True(mintMaster >= 0 AndAlso grantpt(mintMaster) = 0 AndAlso unlockpt(mintMaster) = 0)
        Dim strSlave As String = Marshal.PtrToStringAnsi(ptsname(mintMaster))
        mintSlave = open(strSlave, &H102)
        Assert.Equal(0, symlink(strSlave, "COM3"))
    End Sub

    Private Sub Unplug()
        If mintSlave >= 0 Then close(mintSlave)
        If mintMaster >= 0 Then close(mintMaster)
        mintSlave = -1 : mintMaster = -1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Unplug()
        Environment.CurrentDirectory = mstrOldDir
    End Sub

    ''' <summary>The device sends pstrData.</summary>
    Private Sub Feed(ByVal pstrData As String)
        Dim bytes() As Byte = Text.Encoding.ASCII.GetBytes(pstrData)
        write(mintMaster, bytes, New IntPtr(bytes.Length))
    End Sub

    ''' <summary>Lets the window work until pCondition holds or 20 s pass.</summary>
    Private Sub WaitFor(ByVal pCondition As Func(Of Boolean))
        Dim deadline As Date = Now.AddSeconds(20)
        Do Until pCondition() OrElse Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Private Function Cells(ByVal pdg As DataGridView, ByVal ParamArray pstrColumns() As String) As String
        Return String.Join(" ", pdg.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(",", pstrColumns.Select(Function(c) CStr(r.Cells(c).Value)))))
    End Function

    <Fact>
    Public Sub TelxonImportWritesAnOrderFilePerOrder()
        FreshWithDevice()
        objSettings.strColDevPort = "3"
        Dim main As New FrmDEWMain
        Dim strHeaders As String = "", strLines As String = "", strList As String = ""
        Dim ImportOrder = Sub(pstrOrder As String)
                              PlugIn()
                              Run(Sub() main.btnTelxon.PerformClick(),
                                  OnForm(Of DiaDEWTelxonImport)(Sub(f)
                                                                    Feed(pstrOrder)
                                                                    WaitFor(Function() f.BtnOpenClose.Text = "Open")
                                                                    strList &= String.Join("|", f.lbxCommMessages.Items.Cast(Of String))
                                                                    f.TabControl1.SelectedTab = f.TabPage2
                                                                    strHeaders &= Cells(f.dgOrdHdr, "Salesrep", "Customer") & ";"
                                                                    strLines &= Cells(f.dgOrdLines, "Item", "Quantity") & ";"
                                                                    f.OK_Button.PerformClick()
                                                                End Sub))
                          End Sub
        main.Show()
        ImportOrder(ORDER1)
        ' Two orders in one transmission.
        ImportOrder(ORDER2 & "^" & ORDER3)
        main.Close()
        Assert.Contains("|" & ORDER1 & "|", strList)
        Assert.Equal("12,1234;12,1234 12,5555;", strHeaders)
        Assert.Equal("472,5 14720-6,2;100,3 12345678901234,1;", strLines)
        ' One file per order, each with the header and the lines of its own order.
        Dim lstFiles = main.lstOrders.Items.Cast(Of String).OrderBy(Function(n) n).Select(Function(n) File.ReadAllLines(objSettings.strLocalExportPath & "\" & n)).ToList
        Assert.Equal({"H001234000001", "H001234000002", "H005555000003"}, main.lstOrders.Items.Cast(Of String).Select(Function(n) n.Substring(0, 13)).OrderBy(Function(n) n))
        Assert.Equal({"H12    00001234", "H12    00001234", "H12    00005555"}, lstFiles.Select(Function(l) l(1).Substring(0, 15)))
        Assert.Equal({"I000472       0005 0000000  ", "I14720-6      0002 0000000  "}, lstFiles(0).Skip(2))
        Assert.Equal({"I000100       0003 0000000  "}, lstFiles(1).Skip(2))
        ' An item longer than 13 characters keeps its first 13.
        Assert.Equal({"I12345678901230001 0000000  "}, lstFiles(2).Skip(2))
    End Sub

    <Fact>
    Public Sub CollectionDeviceTestForTelxonListsTheMessage()
        FreshWithDevice()
        Dim main As New FrmDEWMain
        Dim lstItems As New List(Of String)
        main.Show()
        Run(Sub() main.btnScanner.PerformClick(),
            OnForm(Of DiaDEWScanner)(Sub(f)
                                         f.btnEdit.PerformClick()
                                         f.cboScanTypes.SelectedIndex = 5
                                         f.txtCommPort.Text = "3"
                                         f.btnTest.PerformClick()
                                         Feed("xx" & ORDER1) ' noise before the # must not shift the message
                                         WaitFor(Function() Not f.Timer1.Enabled)
                                         lstItems.AddRange(f.lbxCommMessages.Items.Cast(Of String))
                                         f.btnCancel.PerformClick()
                                         f.btnCancel.PerformClick()
                                     End Sub))
        main.Close()
        Assert.Contains("COM3 Opened on ", String.Join("|", lstItems))
        Assert.Contains(ORDER1, lstItems)
    End Sub

    <Fact>
    Public Sub BluetoothListsPortsAndOpensTheChosenOne()
        FreshWithDevice()
        Dim main As New FrmDEWMain
        Dim lstPorts As New List(Of String), lstItems As New List(Of String)
        main.Show()
        Run(Sub() main.btnBluetooth.PerformClick(),
            OnForm(Of DiaDEWBluetooth)(Sub(f)
                                           lstPorts.AddRange(f.cbComPort.Items.Cast(Of String))
                                           f.cbComPort.Text = "COM3"
                                           f.btnTest.PerformClick()
                                           f.btnTest.PerformClick()
                                           lstItems.AddRange(f.lbxCommMessages.Items.Cast(Of String))
                                           f.Close()
                                       End Sub))
        main.Close()
        Assert.Equal(IO.Ports.SerialPort.GetPortNames, lstPorts)
        ' The first Test opened COM3, at the port's default 9600 baud (B9600 in c_cflag), and the second closed it.
        Dim termios(63) As Byte
        Assert.Equal(0, tcgetattr(mintSlave, termios))
        Assert.Equal(&HD, BitConverter.ToInt32(termios, 8) And &H100F)
        Assert.DoesNotContain(lstItems, Function(s) s.StartsWith("Connect error"))
        ' The port typed into the box is the one named.
        Assert.Contains("Connected to port COM3", lstItems)
        Assert.Contains("Disconnected from COM3", lstItems)
    End Sub
End Class
