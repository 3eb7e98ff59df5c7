''' <summary>
''' A settings dialog that loads its fields from the shared objSettings object, lets the user edit
''' them, and writes them back through SaveUI. Test, Activate and Initialize each check the inputs,
''' then call SaveUI(False), which updates objSettings in memory, and then call the matching
''' objSettings method. OK calls SaveUI(True), which also runs the objSettings save methods, and
''' then either closes the dialog or opens the main window. On load, a dialog not opened from the
''' main window skips straight to the main window when the stored settings already look complete.
''' Messages go to lblMessage and are also appended to a running text log.
''' </summary>
Public Class DiaDEWSettings
    ''' <summary>
    ''' Passed as the debug flag to TestFTPConnection, ActivateAccount and InitializeINI. A failed
    ''' test sets it back to False, and a failed activation or initialization sets it to True, so
    ''' the next attempt runs with the new value.
    ''' </summary>
    Dim mblnDebug As Boolean = False
    ''' <summary>
    ''' Holds the most recent error text. SaveUI fills it when it fails, and its callers rethrow it
    ''' as their own exception message.
    ''' </summary>
    Dim mstrError As String = ""
    ''' <summary>
    ''' Text log that only grows: each message adds a line, and it is cleared only by the load
    ''' header call.
    ''' </summary>
    Dim mstrLog As String = ""
    ''' <summary>
    ''' Read by LoadUI and OK_Button_Click, so it must be set before the form loads. When True, the
    ''' automatic jump to the main window is skipped, and OK closes the dialog instead of opening
    ''' the main window.
    ''' </summary>
    Public mblnComingFromMain As Boolean = False

    ''' <summary>
    ''' Whitespace-only messages are dropped, but a clear request is still applied first, which is
    ''' how Load resets the log. A Nothing message makes Trim throw, and the catch then shows that
    ''' exception text in the label instead.
    ''' </summary>
    Private Sub AddToLog(ByVal pstrMessage As String, Optional ByVal pblnClear As Boolean = False)
        Try
            If pblnClear Then mstrLog = ""
            If pstrMessage.Trim.Length > 0 Then
                mstrLog &= pstrMessage & vbCrLf
                Me.lblMessage.Text = pstrMessage
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Me.lblMessage.Text = mstrError
        End Try
    End Sub

    ''' <summary>
    ''' Any positive pintColor is treated as an error and only changes the prefix and the title.
    ''' Both branches use the Information icon, and a blank message returns before anything is
    ''' logged or shown.
    ''' </summary>
    Private Sub StrMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim clrMessage As Color = Color.Black
        If pstrMessage.Trim.Length = 0 Then Exit Sub

        If pintColor > 0 Then
            mstrError = "Error : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
        Else
            mstrError = "Message : " & pstrMessage
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
        End If
        mstrLog &= mstrError & vbCrLf
        Me.lblMessage.Text = mstrError
    End Sub

    ''' <summary>
    ''' Resets the log with a header line before the controls are filled.
    ''' </summary>
    Private Sub DiaDEWSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call AddToLog("DEW - Log", True)
            ' The icon is set in its own Try so that a missing or bad icon cannot stop LoadUI from
            ' running.
            Try
                Me.Icon = objSettings.ico
            Catch ex As Exception
                'Do nothing
            End Try
            Call LoadUI()
        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(mstrError)
            MsgBox(mstrError, MsgBoxStyle.Information, gstrAppName & " - Message")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once every control is filled. Any exception along the way leaves the remaining
    ''' controls at their designer defaults and returns False.
    ''' </summary>
    Private Function LoadUI() As Boolean
        Try
            Me.lblMessage.Text = ""
            If mblnComingFromMain = False Then
                If objSettings.blnNewVersion = False Then
                    ' VB's And evaluates both sides, so a Nothing host throws here and lands in
                    ' the catch.
                    If objSettings.strHostFTPSite.Length > 0 And objSettings.strHostFTPSite <> "0.0.0.0" Then
                        If objSettings.strCustNo.Length > 0 And objSettings.strCustNo <> "000000" Then
                            LoadMain()
                        ElseIf objSettings.strSlsmnNo.Length > 0 And objSettings.strSlsmnNo <> "None" Then
                            LoadMain()
                        End If
                    End If
                End If
            End If
            Me.txtFTPSite.Text = objSettings.strHostFTPSite
            Me.chkUsePassive.Checked = objSettings.blnHostUsePassive
            Try
                ' Assigning a value outside the control's Minimum..Maximum throws, so a stored
                ' index out of range falls back to 0.
                Me.nudMethod.Value = objSettings.intDownloadMethodIndex
            Catch ex As Exception
                Me.nudMethod.Value = 0
            End Try
            ' "000000" and "None" are the stored placeholders for blank fields. They are shown as
            ' empty boxes here, and SaveUI turns empty boxes back into these values.
            If objSettings.strCustNo = "000000" Then
                Me.txtCustNo.Text = ""
            Else
                Me.txtCustNo.Text = objSettings.strCustNo
            End If
            If objSettings.strSlsmnNo = "None" Then
                Me.txtSRNo.Text = ""
            Else
                Me.txtSRNo.Text = objSettings.strSlsmnNo
            End If

            ' A stored index outside the combo's item range throws. The catch then reports it, and
            ' the COM port box is left unset.
            Me.cboDevice.SelectedIndex = objSettings.intDeviceIndex
            Me.txtCommPort.Text = objSettings.strColDevPort
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(mstrError)
            MsgBox(mstrError, MsgBoxStyle.Information, gstrAppName & " - Message")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the main window modally and, whatever it returns, closes this dialog with an OK
    ''' result. If creating or showing the main window throws, this dialog stays open, which
    ''' OK_Button_Click detects through IsDisposed.
    ''' </summary>
    Private Sub LoadMain()
        Try
            Dim dialog As New FrmDEWMain
            dialog.ShowDialog()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(mstrError)
            MsgBox(mstrError, MsgBoxStyle.Information, gstrAppName & " - Message")
        End Try
    End Sub

    Private Sub TxtFTPSite_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFTPSite.MouseHover
        Try
            Me.lblMessage.Text = "Enter the domain name of your CALRODOR Server FTP site (ftp.Distributor.com or 203.0.113.55)."
        Catch ex As Exception
            Me.lblMessage.Text = ""
        End Try
    End Sub

    Private Sub TxtFTPSite_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFTPSite.MouseLeave
        Try
            Me.lblMessage.Text = ""
        Catch ex As Exception
            Me.lblMessage.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' The length check uses the whole trimmed current text, not the selection. With "00123" a
    ''' sixth digit is accepted, and any further digit is beeped and rejected, even when text is
    ''' selected to be replaced.
    ''' </summary>
    Private Sub TxtCustNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustNo.KeyPress
        Try
            Dim strNumber As String = Me.txtCustNo.Text.Trim
            Dim strDescrip As String = "Customer Number"
            Dim intNumber As Integer = 6
            Select Case e.KeyChar
                ' Enter is swallowed so that it does not reach the box. Backspace falls through
                ' unhandled so that deletion works.
                Case ChrW(Keys.Return)
                    e.Handled = True
                Case "0"c To "9"c
                    If strNumber.Length >= intNumber Then
                        ' A full box holding the "000000" placeholder gets its own hint to clear
                        ' it first.
                        If strNumber = "000000" Then
                            Beep() : e.Handled = True : Me.lblMessage.Text = "Delete before entering in more numbers."
                        Else
                            Beep() : e.Handled = True : Me.lblMessage.Text = strDescrip & " cannot be greater than " & intNumber.ToString & " numbers."
                        End If
                    End If
                Case ChrW(Keys.Back)
                Case Else
                    Beep() : e.Handled = True : Me.lblMessage.Text = "Not a valid number (" & e.KeyChar & ")"
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkOnly, gstrAppName & " - Error")
        End Try
    End Sub

    Private Sub TxtCustNo_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.MouseHover
        Try
            Me.lblMessage.Text = "Enter your customer number (6 digits, such as 001234)."
        Catch ex As Exception
            Me.lblMessage.Text = ""
        End Try
    End Sub

    Private Sub TxtCustNo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.MouseLeave
        Try
            Me.lblMessage.Text = ""
        Catch ex As Exception
            Me.lblMessage.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the customer box, any character is accepted here. Only Enter is swallowed, and input
    ''' is blocked once the trimmed text reaches 6 characters.
    ''' </summary>
    Private Sub TxtSRNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSRNo.KeyPress
        Try
            Dim strNumber As String = Me.txtSRNo.Text.Trim
            Dim strDescrip As String = "Salesrep Code"
            Dim intNumber As Integer = 6
            Select Case e.KeyChar
                Case ChrW(Keys.Back)
                Case ChrW(Keys.Return)
                    e.Handled = True
                Case Else
                    If strNumber.Length >= intNumber Then
                        Beep() : e.Handled = True : Me.lblMessage.Text = strDescrip & " cannot be greater than " & intNumber.ToString & " characters."
                    End If
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            MsgBox(mstrError, MsgBoxStyle.OkOnly, gstrAppName & " - Error")
        End Try
    End Sub

    Private Sub TxtSRNo_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSRNo.MouseHover
        Try
            Me.lblMessage.Text = "Enter your employee code for sales representative installations (6 characters)."
        Catch ex As Exception
            Me.lblMessage.Text = ""
        End Try
    End Sub

    Private Sub TxtSRNo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSRNo.MouseLeave
        Try
            Me.lblMessage.Text = ""
        Catch ex As Exception
            Me.lblMessage.Text = ""
        End Try
    End Sub

    Private Sub CboDevice_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDevice.MouseHover
        Try
            Me.lblMessage.Text = "Enter the device code assigned by your CALRODOR distributor (A-Z or 0-9)."
        Catch ex As Exception
            Me.lblMessage.Text = ""
        End Try
    End Sub

    Private Sub CboDevice_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDevice.MouseLeave
        Try
            Me.lblMessage.Text = ""
        Catch ex As Exception
            Me.lblMessage.Text = ""
        End Try
    End Sub

#Region "Help Buttons"


    ''' <summary>
    ''' The file name is appended directly to strInstallPath, so that path must already end with a
    ''' backslash. A missing file is reported only in the label, not in a message box.
    ''' </summary>
    Private Sub BtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            Dim strPath As String = objSettings.strInstallPath & "DEHelp\DEActivate.pdf"
            If IO.File.Exists(strPath) Then
                Process.Start(strPath)
            Else
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            Me.lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub BtnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            Me.lblMessage.Text = "Click to display help in PDF format.  Adobe reader will be needed to view the help file."
        Catch ex As Exception
            Me.lblMessage.Text = ""
        End Try
    End Sub

    Private Sub BtnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            Me.lblMessage.Text = ""
        Catch ex As Exception
            Me.lblMessage.Text = ""
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Checks the host box, pushes the form values into objSettings without saving them, and tests
    ''' the connection. On failure it raises the timeout and retries once.
    ''' </summary>
    Private Sub BtnTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            Me.lblMessage.Text = ""
            Me.Cursor = Cursors.WaitCursor

            Dim strFTPSite As String = Me.txtFTPSite.Text.Trim
            If strFTPSite.Length = 0 Then
                Throw New Exception("Enter the domain or FTP IP address before testing the connection.")
            ElseIf strFTPSite = "0.0.0.0" Then
                Throw New Exception("Enter a valid domain or FTP IP address.")
            End If

            ' SaveUI must run before the test because TestFTPConnection reads its host, passive
            ' and credential values from objSettings.
            If Not Me.SaveUI(False) Then Throw New Exception("Could not save. " & mstrError)
            If objSettings.TestFTPConnection(mblnDebug) Then
                Me.lblMessage.Text = "Connection established."
            Else
                ' The retry uses a "20000" timeout and debug off. If it also fails, the timeout is
                ' left at "30000" in objSettings for later calls.
                objSettings.strHostCnnTimeout = "20000"
                If objSettings.TestFTPConnection(False) Then
                    Me.lblMessage.Text = "Connection established (2nd try)."
                Else
                    objSettings.strHostCnnTimeout = "30000"
                    Throw New Exception("Problem with connection: Click the Use Passive check box, and try again. Error:" & objSettings.strError)
                End If
            End If
        Catch ex As Exception
            ' Debug is switched off after a failure, so the next test starts quietly.
            mblnDebug = False
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            Call AddToLog(mstrError)
            MsgBox(mstrError, MsgBoxStyle.Information, gstrAppName & " - Message")
        Finally
            Me.Cursor = Cursors.Arrow
            ' grpMode is enabled whether the test passed or failed.
            Me.grpMode.Enabled = True
        End Try
    End Sub


    ''' <summary>
    ''' The host box can hold "name:password" text, so it is masked with '*' unless show-private is
    ''' checked. ChrW(0) removes the mask.
    ''' </summary>
    Private Sub ChkShowPrivate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowPrivate.CheckedChanged
        If Me.chkShowPrivate.Checked Then
            Me.txtFTPSite.PasswordChar = ChrW(0)
        Else
            Me.txtFTPSite.PasswordChar = "*"c
        End If
    End Sub

    Private Sub BtnActivate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        Try
            Me.lblMessage.Text = ""
            Me.Cursor = Cursors.WaitCursor
            Dim strSrNo As String = Me.txtSRNo.Text.Trim
            Dim strCustNo As String = Me.txtCustNo.Text.Trim

            ' Exactly one of the two must be filled: customer only, salesrep only, or else an
            ' error. Both filled or both empty stops here.
            If (strSrNo.Length > 0 And strCustNo.Length > 0) Then
                Throw New Exception("Leave customer number blank for sales rep installations.")
            ElseIf (strSrNo.Length = 0 And strCustNo.Length = 0) Then
                Throw New Exception("Enter customer number or salesrep code before activating.")
            End If

            ' SaveUI(False) only updates objSettings in memory, and ActivateAccount then reads
            ' those values.
            If Not Me.SaveUI(False) Then Throw New Exception(mstrError)
            If objSettings.ActivateAccount(mblnDebug) Then
                ' If the app name is empty, a generic wording is used.
                If gstrAppName.Length = 0 Then
                    Me.lblMessage.Text = "Account has been activated."
                Else
                    Me.lblMessage.Text = gstrAppName & " has been activated."
                End If
            Else
                ' After a failed activation the timeout is raised to "30000". The catch then turns
                ' on debug, so the next attempt runs with debug output.
                objSettings.strHostCnnTimeout = "30000"
                Throw New Exception("Problem activating account.  Make sure your customer and device code are correct and try again. Adjust your method to 3 if passive mode is used. Error:" & objSettings.strError)
            End If
        Catch ex As Exception
            mblnDebug = True
            mstrError = ex.Message
            Call AddToLog(mstrError)
            MsgBox(mstrError, MsgBoxStyle.Information, gstrAppName & " - Message")
        Finally
            Me.Cursor = Cursors.Arrow
            ' Initialize is unlocked after any activation attempt, whether it succeeded or failed.
            Me.btnInitialize.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same one-of-two rule as Activate and then asks objSettings to initialize its
    ''' settings. OK is enabled afterward, whatever the outcome.
    ''' </summary>
    Private Sub BtnInitialize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInitialize.Click
        Try
            Me.lblMessage.Text = ""
            Me.Cursor = Cursors.WaitCursor
            Dim strSrNo As String = Me.txtSRNo.Text.Trim
            Dim strCustNo As String = Me.txtCustNo.Text.Trim
            If (strSrNo.Length > 0 And strCustNo.Length > 0) Then
                Throw New Exception("Leave customer number blank for sales rep installations.")
            ElseIf (strSrNo.Length = 0 And strCustNo.Length = 0) Then
                Throw New Exception("Enter customer number or salesrep code before activating.")
            End If

            If Not Me.SaveUI(False) Then Throw New Exception(mstrError)
            If objSettings.InitializeINI(mblnDebug) Then
                Me.lblMessage.Text = gstrAppName & " has been initialized."
            Else
                objSettings.strHostCnnTimeout = "30000"
                Throw New Exception("Could not initialize settings, try again or defaults will be used. " & objSettings.strError)
            End If
        Catch ex As Exception
            ' A failed initialization turns on debug for the next Test, Activate or Initialize
            ' call.
            mblnDebug = True
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            Call AddToLog(mstrError, False)
            MsgBox(mstrError, MsgBoxStyle.Information, gstrAppName & " - Message")
        Finally
            Me.Cursor = Cursors.Arrow
            Me.OK_Button.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Windows Device Manager console only if it exists at this fixed path. Otherwise it
    ''' does nothing and shows no message.
    ''' </summary>
    Private Sub BtnDeviceMan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeviceMan.Click
        Try
            Dim strPath As String = "C:\Windows\System32\devmgmt.msc"
            If IO.File.Exists(strPath) Then Process.Start(strPath)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            Call AddToLog(mstrError)
            Me.lblMessage.Text = mstrError
        End Try
    End Sub
    Private Sub BtnDeviceMan_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeviceMan.MouseHover
        Me.lblMessage.Text = "Connect your scanner, click and expand the Ports section to find the port used by your scanner."
    End Sub

    Private Sub BtnDeviceMan_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeviceMan.MouseLeave
        Me.lblMessage.Text = ""

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' These checks use the raw text, so leading or trailing spaces get past the
            ' placeholder comparisons, and a space-only box counts as filled.
            If Me.txtFTPSite.Text = "0.0.0.0" Then Throw New Exception("Enter your FTP Site information before saving.")
            If Me.txtCustNo.Text = "000000" Then Throw New Exception("Enter your customer or sales number before saving.")
            If Me.txtCustNo.TextLength = 0 And Me.txtSRNo.TextLength = 0 Then Throw New Exception("Enter your customer or sales number before saving.")
            ' SaveUI(True) persists the values. If it fails, it has already shown its own message
            ' before this exception is raised.
            If Not Me.SaveUI(True) Then Throw New Exception(mstrError)
            ' Opened from the main window, the dialog just closes. Otherwise it hides while the
            ' main window runs modally; LoadMain closes it when the main window returns, and it
            ' shows again only if the main window could not open.
            If mblnComingFromMain Then
                Me.Close()
            Else
                Me.Hide()
                LoadMain()
                If Not Me.IsDisposed Then Me.Show()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(mstrError)
            MsgBox(mstrError, MsgBoxStyle.Information, gstrAppName & " - Message")
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Copies every control into objSettings and returns True. When pblnSaveToRegistry is True, it
    ''' also clears blnNewVersion and runs the four objSettings save methods. On any failure it sets
    ''' mstrError, logs it, shows it and returns False.
    ''' </summary>
    Private Function SaveUI(ByVal pblnSaveToRegistry As Boolean) As Boolean
        Try

            objSettings.strHostFTPSite = Me.txtFTPSite.Text
            Try
                ' The host box may hold "name:password". A first part of 9 characters selects the
                ' first fixed host and folder and the SL local paths. A first part of 7 characters
                ' selects the second host and the CALRODOR paths. Text with no colon, or any other
                ' length, keeps the text as the host name.
                Dim strFtpSplit() As String = objSettings.strHostFTPSite.Split(":"c)
                ' Example: "abcdefghi:pw" has a 9-character first part, so it gives the first
                ' fixed host, user "abcdefghi" and password "pw". "abc:pw" matches neither length,
                ' so the whole text, colon included, is kept as the host. Only the first two parts
                ' are read.
                If strFtpSplit.Length > 1 AndAlso strFtpSplit(0).Trim.Length = 9 Then
                    objSettings.strHostFTPSite = "ftp1.example"
                    ' Only the 9-character branch sets the folder. The 7-character branch keeps
                    ' whatever folder objSettings already holds.
                    objSettings.strHostCALRODORFolder = "/SLExpress"
                    objSettings.strHostUsername = strFtpSplit(0).Trim
                    objSettings.strHostPassword = strFtpSplit(1).Trim
                    objSettings.strLocalExportPath = "C:\SL\OrdersToExport"
                    objSettings.strLocalImportPath = "C:\SL\FilesToImport"
                    objSettings.strLocalSavePath = "C:\SL\SavedOrders"
                    ' The host connection settings are saved here even when pblnSaveToRegistry is
                    ' False, so Test and Activate also store these credentials. The return value
                    ' is ignored.
                    objSettings.SaveHostConnectSettings()
                ElseIf strFtpSplit.Length > 1 AndAlso strFtpSplit(0).Trim.Length = 7 Then
                    objSettings.strHostFTPSite = "ftp2.example"
                    objSettings.strHostUsername = strFtpSplit(0).Trim
                    objSettings.strHostPassword = strFtpSplit(1).Trim
                    objSettings.strLocalExportPath = "C:\CALRODOR\OrdersToExport"
                    objSettings.strLocalImportPath = "C:\CALRODOR\FilesToImport"
                    objSettings.strLocalSavePath = "C:\CALRODOR\SavedOrders"
                    objSettings.SaveHostConnectSettings()
                End If
            Catch ex As Exception

            End Try
            ' The spin box value is Decimal, and CInt converts it to the stored index.
            objSettings.intDownloadMethodIndex = CInt(Me.nudMethod.Value)
            ' Empty boxes become the placeholders LoadUI recognizes. The comparison is on the
            ' untrimmed text, so spaces are stored as entered.
            If Me.txtCustNo.Text = "" Then
                objSettings.strCustNo = "000000"
            Else
                objSettings.strCustNo = Me.txtCustNo.Text
            End If
            If Me.txtSRNo.Text = "" Then
                objSettings.strSlsmnNo = "None"
            Else
                objSettings.strSlsmnNo = Me.txtSRNo.Text
            End If

            objSettings.intDeviceIndex = Me.cboDevice.SelectedIndex
            objSettings.blnHostUsePassive = Me.chkUsePassive.Checked
            objSettings.strColDevPort = Me.txtCommPort.Text
            If pblnSaveToRegistry Then
                ' Clearing the new-version flag lets the next load of this dialog go straight to
                ' the main window.
                objSettings.blnNewVersion = False
                ' The saves run in this order, and the first one that reports failure throws, so
                ' the later ones are skipped.
                If Not objSettings.SaveHostConnectSettings Then Throw New Exception(objSettings.strError)
                If Not objSettings.SaveModeSettings Then Throw New Exception(objSettings.strError)
                If Not objSettings.SaveLibrarySettings Then Throw New Exception(objSettings.strError)
                If Not objSettings.SaveCollectionDeviceSettings Then Throw New Exception(objSettings.strError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(mstrError)
            MsgBox(mstrError, MsgBoxStyle.Information, gstrAppName & " - Message")
            Return False
        End Try
    End Function

  
End Class
