Public Class StartTests
    <Fact>
    Public Sub StartWithNothingStoredShowsInitialSettings()
        Fresh()
        ' Nothing stored is no failure: each setting takes its default.
        Assert.Equal("", objSettings.strError)
        Dim frm As New DiaDEWSettings
        Run(Sub()
                frm.Show()
                Application.DoEvents()
            End Sub)
        Assert.True(frm.Visible)
        Assert.False(Application.OpenForms.OfType(Of FrmDEWMain).Any)
        frm.Close()
    End Sub

    <Fact>
    Public Sub StartWithSettingsOpensMain()
        Fresh()
        objSettings.strHostFTPSite = "127.0.0.01"
        objSettings.strCustNo = "001234"
        Dim frm As New DiaDEWSettings
        Dim blnMain As Boolean = False
        Run(Sub() frm.Show(), OnForm(Of FrmDEWMain)(Sub(f)
                                                         blnMain = True
                                                         f.Close()
                                                     End Sub))
        Assert.True(blnMain)
        ' The start form closes with the main window, which ends the program.
        Assert.True(frm.IsDisposed)
    End Sub
End Class
