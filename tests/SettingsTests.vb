Imports System.Reflection

''' <summary>
''' The settings screens, each opened the way the program opens it, and what they keep in the
''' registry between two starts (a start here: gobjSettings = Nothing, then objSettings again).
''' </summary>
Public Class SettingsTests

    ''' <summary>A step that acts on the window once its step has returned, so the action may open modal windows.</summary>
    Private Shared Function Later(Of T As Form)(ByVal pAct As Action(Of T)) As [Step]
        ' BeginInvoke queues pAct on the form's message loop and returns at once, so the step has
        ' finished before pAct runs. A modal window that pAct opens then blocks only pAct, and the
        ' following steps can answer it.
        Return OnForm(Of T)(Sub(f) f.BeginInvoke(Sub() pAct(f)))
    End Function

    ''' <summary>Types a key into a box as a user does: the box's KeyPress handlers may refuse it.</summary>
    Private Shared Sub Keys(ByVal txt As TextBox, ByVal pstrKeys As String)
        For Each ch As Char In pstrKeys
            Dim e As New KeyPressEventArgs(ch)
            ' A KeyPressEventArgs is built for each character and the protected Control.OnKeyPress
            ' is called through reflection, which raises KeyPress for the box's handlers.
            GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(txt, {e})
            ' A handler refuses a key by setting Handled, and only accepted keys are added at the
            ' end of the text, so typing "12a" in the customer number box leaves "12".
            If Not e.Handled Then txt.AppendText(ch)
        Next
    End Sub

    Private Shared Sub Login(ByVal l As DiaDEWLogin, ByVal pstrUser As String, ByVal pstrPassword As String)
        l.UsernameTextBox.Text = pstrUser
        l.PasswordTextBox.Text = pstrPassword
        ' Both boxes are filled before OK is pressed. A refused login shows its message and leaves
        ' the dialog open, as the wrong-login test shows.
        l.OK.PerformClick()
    End Sub

    Private Shared Function Admin() As [Step]
        ' The log file here is opened with the Admin login. The tests that press INI Add or edit
        ' Mode Settings answer with SuperAdmin instead.
        Return OnForm(Of DiaDEWLogin)(Sub(l) Login(l, "Admin", "<ADMIN_PASSWORD>"))
    End Function

    Private Shared Function SuperAdmin() As [Step]
        Return OnForm(Of DiaDEWLogin)(Sub(l) Login(l, "SAdmin", "<SUPERADMIN_PASSWORD>"))
    End Function

    ''' <summary>The main window, as the program shows it once it is set up.</summary>
    Private Shared Function ShowMain() As FrmDEWMain
        Dim main As New FrmDEWMain
        ' The window is shown without Run, so it stays open through several Run calls, and each
        ' caller closes it at the end.
        main.Show()
        Return main
    End Function

    ''' <summary>A new start of the program: the settings are read again from the registry.</summary>
    Private Shared Sub Restart()
        gobjSettings = Nothing
        ' gstrAppName is cleared along with the settings, so none of the previous start's globals
        ' carry into the next one.
        gstrAppName = ""
    End Sub

    <Fact>
    Public Sub InitialSettingsSaveOpensMainAndNextStartGoesStraightThere()
        Fresh()
        Dim frm As New DiaDEWSettings
        Dim blnMain As Boolean = False
        Dim strMessage As String = ""
        Run(Sub()
                frm.Show()
                ' Test, Activate and Initialize (FTP jobs) unlock the number boxes and Save.
                frm.grpMode.Enabled = True
                frm.OK_Button.Enabled = True
                ' The "a" is refused, and lblMessage names it as "Not a valid number (a)".
                Keys(frm.txtCustNo, "12a")
                strMessage = frm.lblMessage.Text
                Assert.Equal("12", frm.txtCustNo.Text)
                frm.txtCustNo.Text = ""
                ' Seven digits are typed but six are kept, just as "AB-12345" gives "AB-123", so
                ' the stored number is 001234.
                Keys(frm.txtCustNo, "0012345")
                Keys(frm.txtSRNo, "AB-12345")
                Assert.Equal("AB-123", frm.txtSRNo.Text)
                ' The sales rep box is left empty, and it is stored as "None".
                frm.txtSRNo.Text = ""
                ' The first OK, with no FTP site, only shows the FTP site message, which
                ' OnMessage("OK") answers. The second OK saves, disposes this form and opens the
                ' main window.
                frm.OK_Button.PerformClick()
                frm.txtFTPSite.Text = "127.0.0.01"
                frm.OK_Button.PerformClick()
            End Sub, OnMessage("OK"), OnForm(Of FrmDEWMain)(Sub(f)
                                                                blnMain = True
                                                                f.Close()
                                                            End Sub))
        Assert.Equal("Not a valid number (a)", strMessage)
        Assert.True(blnMain)
        ' The one message box is the FTP site warning, because the refused key was reported in the
        ' label and not in a message box.
        Assert.Equal({"CALRODOR Express - Message: Enter your FTP Site information before saving."}, Messages)
        Assert.True(frm.IsDisposed)

        Restart()
        Assert.Equal("001234", objSettings.strCustNo)
        Assert.Equal("None", objSettings.strSlsmnNo)
        Dim frm2 As New DiaDEWSettings
        Dim strTitle As String = ""
        ' On the next start the settings screen opens the main window at once, with the plain
        ' application title.
        Run(Sub() frm2.Show(), OnForm(Of FrmDEWMain)(Sub(f)
                                                         strTitle = f.Text
                                                         f.Close()
                                                     End Sub))
        Assert.Equal("CALRODOR Express", strTitle)
    End Sub

    <Fact>
    Public Sub HostConnectionEditSaveCloseAndMessages()
        Fresh()
        objSettings.strMessageDetail = "Upload File To CALRODOR" ' the log a transfer leaves
        Dim main = ShowMain()
        Dim blnLocked, blnServer, blnImport, blnIniAdd As Boolean
        Dim strLog As String = ""
        Dim intMessages As Integer = -1
        ' The steps follow the windows in the order they open: the host screen, then the login
        ' that Log File asks for, then the log, then the Save Changes question raised by closing
        ' with an unsaved edit.
        Run(Sub() main.btnHost.PerformClick(),
            Later(Of DiaDEWHost)(Sub(h)
                                     ' Before Edit is pressed, the server group and Save are both
                                     ' off.
                                     blnLocked = Not h.grpCALRODORServer.Enabled And Not h.btnSave.Enabled
                                     h.btnEdit.PerformClick()
                                     blnServer = h.grpCALRODORServer.Enabled
                                     blnImport = h.grpImport.Enabled
                                     ' Import and INI Add stay off here, where the only login is
                                     ' Admin. Under SAdmin in the INI Add test, Import is on.
                                     blnIniAdd = h.btnIniAdd.Visible
                                     h.txtFTPSite.Text = "127.0.0.1"
                                     h.txtFTPPort.Text = "2199"
                                     h.txtUsername.Text = "user1"
                                     h.txtPassword.Text = "pass1"
                                     h.cboDownloadMethod.SelectedIndex = 3
                                     h.cboUploadMethod.SelectedIndex = 1
                                     h.btnSave.PerformClick()
                                     h.btnEdit.PerformClick()
                                     h.txtCALRODORFolder.Text = "/Cancelled"
                                     ' Cancel drops "/Cancelled" without any message, so the count
                                     ' stays 0.
                                     h.btnCancel.PerformClick()
                                     intMessages = Messages.Count
                                     h.btnLogfile.PerformClick()
                                     h.btnEdit.PerformClick()
                                     h.txtCALRODORFolder.Text = "/Other"
                                     ' Closing with "/Other" unsaved asks "Save Changes?". The OK
                                     ' answer saves it, so after the restart the folder is
                                     ' "/Other".
                                     h.Close()
                                 End Sub),
            Admin(),
            OnForm(Of DiaDEWLog)(Sub(l)
                                     strLog = l.rtbMessage.Text
                                     l.Close()
                                 End Sub),
            OnMessage("OK"))
        main.Close()
        Assert.True(blnLocked)
        Assert.True(blnServer)
        Assert.False(blnImport Or blnIniAdd)
        Assert.Equal(0, intMessages)
        Assert.Equal("Upload File To CALRODOR", strLog)
        Assert.Equal({"Save Changes?: Changes haven't been saved"}, Messages)

        Restart()
        ' Each value typed before Save comes back after the restart, and the two method combos are
        ' kept as indexes.
        Assert.Equal("127.0.0.1", objSettings.strHostFTPSite)
        Assert.Equal("2199", objSettings.strHostFTPPort)
        Assert.Equal("user1", objSettings.strHostUsername)
        Assert.Equal("pass1", objSettings.strHostPassword)
        Assert.Equal(3, objSettings.intDownloadMethodIndex)
        Assert.Equal(1, objSettings.intUploadMethodIndex)
        Assert.Equal("/Other", objSettings.strHostCALRODORFolder)
    End Sub

    ''' <summary>INI Add (super admin only) writes the device INI inside the data root.</summary>
    <Fact>
    Public Sub IniAddWritesTheDeviceIniInTheDataRoot()
        Fresh()
        objSettings.strCustNo = "001234"
        Dim main = ShowMain()
        Dim blnImport As Boolean
        Run(Sub() main.btnHost.PerformClick(),
            Later(Of DiaDEWHost)(Sub(h)
                                     h.btnEdit.PerformClick()
                                     blnImport = h.grpImport.Enabled
                                     ' INI Add writes C001234A.INI in Root, named from the
                                     ' customer number, with key^value lines such as
                                     ' CustNo^001234.
                                     h.btnIniAdd.PerformClick()
                                     h.btnCancel.PerformClick()
                                     h.btnCancel.PerformClick()
                                 End Sub),
            SuperAdmin())
        main.Close()
        Assert.True(blnImport)
        Dim strIni As String = Path.Combine(Root, "C001234A.INI")
        ' If the file is missing, the failure message lists the files that Root does hold.
        Assert.True(File.Exists(strIni), "No INI in " & Root & ": " & String.Join(",", Directory.GetFiles(Root)))
        Assert.Contains("CustNo^001234", File.ReadAllText(strIni))
    End Sub

    <Fact>
    Public Sub WrongLoginKeepsTheScreenLocked()
        Fresh()
        Dim main = ShowMain()
        Dim blnOpen As Boolean
        Dim blnLocked As Boolean
        Run(Sub() main.btnModeSettings.PerformClick(),
            Later(Of DiaDEWModeSettings)(Sub(m)
                                             m.btnEdit.PerformClick()
                                             ' The Edit press opened the login, which the next
                                             ' step refuses and cancels. Back here the mode group
                                             ' and Save stay off, while Edit stays on.
                                             blnLocked = Not m.grpMode.Enabled And Not m.btnSave.Enabled And m.btnEdit.Enabled
                                             m.btnCancel.PerformClick()
                                         End Sub),
            Later(Of DiaDEWLogin)(Sub(l)
                                      ' A wrong password and then an unknown user each give their
                                      ' own message and leave the dialog open.
                                      Login(l, "Admin", "wrong")
                                      Login(l, "Guest", "<ADMIN_PASSWORD>")
                                      blnOpen = l.Visible
                                      ' Cancel ends the login without turning admin mode on.
                                      l.Cancel.PerformClick()
                                  End Sub))
        main.Close()
        Assert.True(blnOpen)
        Assert.True(blnLocked)
        Assert.False(objSettings.blnAdminMode)
        Assert.Equal(2, Messages.Count)
        Assert.EndsWith(": Invalid Password", Messages(0))
        Assert.EndsWith(": Invalid Username", Messages(1))
    End Sub

    <Fact>
    Public Sub ModeSettingsSaveKeepsModeAndOrderTypesAndClearExisting()
        Fresh()
        Dim main = ShowMain()
        Run(Sub() main.btnModeSettings.PerformClick(),
            Later(Of DiaDEWModeSettings)(Sub(m)
                                             m.btnEdit.PerformClick()
                                             ' Mode index 0 is saved with these four permissions.
                                             ' Labels and Unit 1 are left unchecked and read back
                                             ' as False.
                                             m.cboMode.SelectedIndex = 0
                                             m.txtSlsmnNo.Text = "SR0042"
                                             m.chkAllowedCR.Checked = True
                                             m.chkAllowPrebooks.Checked = True
                                             m.chkAllowPriceChg.Checked = True
                                             m.chkUnit2.Checked = True
                                             m.btnSave.PerformClick()
                                             ' A cancelled edit is not kept.
                                             m.btnEdit.PerformClick()
                                             m.txtCustNo.Text = "009999"
                                             ' The edited 009999 is dropped by Cancel and is never
                                             ' stored.
                                             m.btnCancel.PerformClick()
                                             m.btnCancel.PerformClick()
                                         End Sub),
            SuperAdmin(), OnMessage("No"))
        ' The only question in this run is "Download Customer File?", and the step answers it No.
        Assert.Equal(1, Messages.Count)
        Assert.StartsWith("Download Customer File?", Messages(0))

        ' Blank, as stored.
        Assert.Equal("000000", objSettings.strCustNo)
        Restart()
        Assert.Equal(0, objSettings.intModeIndex)
        Assert.Equal("SR0042", objSettings.strSlsmnNo)
        Assert.Equal("000000", objSettings.strCustNo)
        Assert.True(objSettings.blnAllowCR And objSettings.blnAllowPrebooks And objSettings.blnAllowPriceChg And objSettings.blnAllowUnit2)
        Assert.False(objSettings.blnAllowLabels Or objSettings.blnAllowUnit1)
        Dim cboTypes As New ComboBox ' as the order screen fills its order types
        ' The order types follow the permissions, giving Order, Credit (from AllowCR) and Pre-book
        ' (from AllowPrebooks) here.
        LoadOrderTypesCBO(cboTypes, "")
        Dim strTypes As String = String.Join(",", cboTypes.Items.Cast(Of String))
        Assert.Equal("Order,Credit,Pre-book", strTypes)

        ' Clear Existing is saved before Activate reaches the host.
        objSettings.strHostFTPSite = "127.0.0.1"
        ' The FTP port comes from the environment, yet activation still reports a problem.
        objSettings.strHostFTPPort = Environment.GetEnvironmentVariable("FTP_PORT")
        Dim blnShown As Boolean
        Run(Sub() main.btnModeSettings.PerformClick(),
            Later(Of DiaDEWModeSettings)(Sub(m)
                                             ' The screen opens showing the values saved before
                                             ' the restart.
                                             blnShown = m.chkAllowedCR.Checked And m.txtSlsmnNo.Text = "SR0042"
                                             m.btnEdit.PerformClick()
                                             m.chkClearExisting.Checked = True
                                             m.btnActivate.PerformClick()
                                             m.Close()
                                         End Sub),
            SuperAdmin(), OnMessage("OK"), OnMessage("Cancel"))
        main.Close()
        Assert.True(blnShown)
        Assert.StartsWith("CALRODOR Express - Error: Problem activating account.", Messages(1))
        Restart()
        Assert.Equal(0, objSettings.intModeIndex)
        ' Clear Existing was saved before the failed activation and turned the four permissions
        ' off, while the mode index stays 0.
        Assert.False(objSettings.blnAllowCR Or objSettings.blnAllowPrebooks Or objSettings.blnAllowPriceChg Or objSettings.blnAllowUnit2)
    End Sub

    <Fact>
    Public Sub CollectionDeviceEditSaveKeepsScanTypePortAndFile()
        Fresh()
        Dim strFile As String = Path.Combine(Root, "Barcodes.txt")
        Dim main = ShowMain()
        Dim blnLocked As Boolean
        Run(Sub() main.btnScanner.PerformClick(),
            Later(Of DiaDEWScanner)(Sub(s)
                                        blnLocked = Not s.grpMethod.Enabled And Not s.btnSave.Enabled
                                        s.btnEdit.PerformClick()
                                        ' Index 7 is shown as Motorola CS3070. The port is kept
                                        ' exactly as typed, "COM3", and the file path as given.
                                        s.cboScanTypes.SelectedIndex = 7
                                        s.txtCommPort.Text = "COM3"
                                        s.txtFilename.Text = strFile
                                        s.btnSave.PerformClick()
                                        ' Cancel after Save closes the screen without a Save
                                        ' Changes question, so Messages stays empty.
                                        s.btnCancel.PerformClick()
                                    End Sub))
        Restart()
        Dim strShown As String = ""
        Run(Sub() main.btnScanner.PerformClick(),
            OnForm(Of DiaDEWScanner)(Sub(s)
                                         ' After the restart the screen shows the saved type by
                                         ' name, together with the port and the path.
                                         strShown = s.cboScanTypes.Text & "|" & s.txtCommPort.Text & "|" & s.txtFilename.Text
                                         s.Close()
                                     End Sub))
        main.Close()
        Assert.True(blnLocked)
        Assert.Equal(7, objSettings.intScanType)
        Assert.Equal("COM3", objSettings.strColDevPort)
        Assert.Equal(strFile, objSettings.strPathFileLoadCS3070)
        Assert.Equal("Motorola CS3070|COM3|" & strFile, strShown)
        Assert.Empty(Messages)
    End Sub

    ''' <summary>The main window opens the Initial Settings again only after the access code.</summary>
    <Fact>
    Public Sub InitialSettingsFromMainOnlyBehindTheAccessCode()
        Fresh()
        objSettings.strHostFTPSite = "127.0.0.01"
        objSettings.strCustNo = "001234"
        Dim main = ShowMain()
        Run(Sub() main.btnSettings.PerformClick(),
            Later(Of DiaDEWAccessCode)(Sub(a)
                                           ' Focus moves into the box and then to Enter before the
                                           ' click, as it would for a user. A wrong code gives the
                                           ' valid access code message and no timeout.
                                           a.txtAccessCode.Focus()
                                           a.txtAccessCode.Text = "guess"
                                           a.btnEnter.Focus()
                                           a.btnEnter.PerformClick()
                                           a.Close()
                                       End Sub))
        Assert.DoesNotContain("Timed out", Messages)
        Assert.Contains("CALRODOR Express: Please enter a valid access code before continuing.", Messages)
        ' Messages is cleared so the second run's messages can be checked as empty.
        Messages.Clear()
        Dim intMains As Integer = 0
        Dim strCustNo As String = ""
        Run(Sub() main.btnSettings.PerformClick(),
            Later(Of DiaDEWAccessCode)(Sub(a)
                                           a.txtAccessCode.Focus()
                                           a.txtAccessCode.Text = "<ACCESS_CODE>"
                                           a.btnEnter.Focus()
                                           a.btnEnter.PerformClick()
                                       End Sub),
            OnForm(Of DiaDEWSettings)(Sub(s)
                                          ' Only one main window is open while the settings screen
                                          ' shows, so the existing window is used and no second
                                          ' one is opened.
                                          intMains = Application.OpenForms.OfType(Of FrmDEWMain).Count
                                          ' The settings screen opens with the stored number
                                          ' 001234.
                                          strCustNo = s.txtCustNo.Text
                                          s.txtCustNo.Text = "005678"
                                          s.OK_Button.Enabled = True ' Initialize (an FTP job) unlocks Save
                                          s.OK_Button.PerformClick()
                                      End Sub))
        ' The main window is still shown after the settings are saved, no message appears, and the
        ' new number 005678 is stored.
        Assert.True(main.Visible)
        main.Close()
        Assert.Equal(1, intMains)
        Assert.Equal("001234", strCustNo)
        Assert.Empty(Messages)
        Restart()
        Assert.Equal("005678", objSettings.strCustNo)
    End Sub
End Class
