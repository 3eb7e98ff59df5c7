''' <summary>
''' Pass-through (Customer Mode): scans from a text scan file become an X order that is saved and,
''' with Send checked, sent to the host's IN folder.
''' </summary>
Public Class PassthroughTests

    <Fact>
    Public Sub PassthroughSavesAndSendsScannedOrder()
        Fresh()
        ScanTests.WriteItems("100001Soap", "100002Towels")
        objSettings.strHostFTPPort = Environment.GetEnvironmentVariable("FTP_PORT")
        objSettings.strHostUsername = Environment.GetEnvironmentVariable("FTP_USER")
        objSettings.strHostPassword = Environment.GetEnvironmentVariable("FTP_PASS")
        objSettings.strCustNo = "001234"
        objSettings.intScanType = 1
        objSettings.SaveCollectionDeviceSettings()
        ' The host holds the device file of an activated customer.
        Dim strHost As String = Path.Combine(Environment.GetEnvironmentVariable("FTP_ROOT"), "QDLS", "CALRODORExp")
        File.WriteAllText(Path.Combine(strHost, "DEVICES", objSettings.strRCVDataFilename), "")
        ' Each line is an item scan and its quantity scan; 012345678905 is in no item file.
        File.WriteAllText(objSettings.strPathFileLoadText, "100001" & vbTab & "1" & vbLf & "012345678905" & vbTab & "2" & vbLf &
                          "100002 2" & vbLf & "100001" & vbTab & "3" & vbLf & "012345678905 1" & vbLf)
        Dim strCounts As String = ""
        ScanTests.FromMain(Function(m) m.btnPassthrough,
                           OnForm(Of DiaDEWPassthrough)(Sub(f)
                                                            f.btnGetLines.PerformClick()
                                                            strCounts = f.lblItemCnt.Text & " " & f.lblPieceCnt.Text & " " & f.lblSeqNo.Text
                                                            ' The next order takes the next number; a Code 39 item scanned
                                                            ' twice on the collector counts two pieces.
                                                            objSettings.intScanType = 0
                                                            ScanTests.OpticonScans("CODE 39,100002", "CODE 39,100002")
                                                            f.btnGetLines.PerformClick()
                                                            strCounts &= " " & f.lblPieceCnt.Text & " " & f.lblSeqNo.Text
                                                            ' A collector that can't be cleared fails the clear.
                                                            Environment.SetEnvironmentVariable("OPTICON_SCANS", Path.Combine(Root, "none.txt"))
                                                            strCounts &= " " & f.GetType.GetMethod("ClearData", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
                                                            objSettings.intScanType = 1
                                                            ' The scan file was cleared, so another retrieval finds nothing.
                                                            f.BeginInvoke(Sub()
                                                                              f.btnGetLines.PerformClick()
                                                                              f.Close()
                                                                          End Sub)
                                                        End Sub))
        Assert.Equal("3 9 1 2 2 False", strCounts)
        Assert.False(File.Exists(objSettings.strPathFileLoadText))
        Assert.Contains(Messages, Function(m) m.StartsWith("File NOT Found"))
        Dim strSaved As String = File.ReadAllText(Path.Combine(objSettings.strLocalSavePath, "S001234000001O00300009.ORD"))
        Dim strSent As String = File.ReadAllText(Path.Combine(strHost, "IN", "C001234A.100"))
        For Each strOrder As String In {strSaved, strSent}
            ' The unknown code keeps every digit as scanned.
            Assert.Equal({"I100001       004+ 0000000  ", "I012345678905 003+ 0000000  ", "I100002       002+ 0000000  "},
                         strOrder.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(s) s.StartsWith("I")))
        Next
        Assert.True(File.Exists(Path.Combine(objSettings.strLocalSavePath, "S001234000002O00100002.ORD")))
        Assert.Empty(Directory.GetFiles(objSettings.strLocalExportPath, "*.ORD"))
    End Sub
End Class
