''' <summary>
''' Dialog for viewing, editing, testing and saving the host FTP connection and local import/export
''' settings that live in the shared objSettings object. On load it fills the download and upload
''' method lists and copies every setting into its control through LoadUI, and SetButtons leaves the
''' form read-only. Edit unlocks the controls, first through a login dialog unless admin mode is
''' already set. The test buttons call SaveUI(False) to push the on-screen values into objSettings
''' in memory before testing, while Save calls SaveUI(True), which also persists them through
''' SaveHostConnectSettings. Failures are kept in mstrError, rethrown to the caller's Catch and
''' shown and logged through StrMessageBox.
''' </summary>
Public Class DiaDEWHost

    Public mStatusBar As StatusStrip
    ''' <summary>
    ''' Starts as the application name when the form is created; Load replaces it with that name
    ''' plus " - Host Connection".
    ''' </summary>
    Public mstrTitle As String = gstrAppName
    ''' <summary>
    ''' Last error text. A helper that fails stores its message here and returns False, and its
    ''' caller throws a new Exception with this text so that its own Catch reports it.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Edit-mode flag, changed only by SetButtons. PerformSave clears it only after a successful
    ''' save, and the Closing handler relies on that.
    ''' </summary>
    Private mblnChanged As Boolean = False

    Private Sub DiaDEWHost_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            StrMessage("")

            'Load download methods
            objSettings.LoadDownloadMethodCBO(cboDownloadMethod)
            objSettings.LoadUploadMethodCBO(cboUploadMethod)
            ' A stored index outside the list range makes the SelectedIndex assignment throw, so
            ' the list falls back to its first entry. For example, a stored index of 4 with three
            ' items selects 0. When the index actually changes, SelectedIndexChanged fires, and
            ' its handler copies the new index back into objSettings.
            Try
                cboDownloadMethod.SelectedIndex = objSettings.intDownloadMethodIndex
            Catch ex As Exception
                mstrError = ex.Message
                cboDownloadMethod.SelectedIndex = 0
            End Try
            Try
                cboUploadMethod.SelectedIndex = objSettings.intUploadMethodIndex
            Catch ex As Exception
                mstrError = ex.Message
                cboUploadMethod.SelectedIndex = 0
            End Try

            'Set dialog name
            mstrTitle = gstrAppName & " - Host Connection"

            ' LoadUI shows its own error and returns False; rethrowing mstrError sends that text
            ' to this method's Catch.
            If LoadUI() = False Then
                Throw New Exception(mstrError)
            End If

            StrMessage("Host Connection settings loaded.")

        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        End Try

    End Sub

#Region "Save changes check"
    Private Sub DiaDEWHost_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Try
            StrMessage("")

            ' mblnChanged means the dialog is in edit mode, not that a field was edited. The
            ' prompt appears whenever the dialog closes after Edit was clicked. e.Cancel is set
            ' only when the save does not complete; otherwise the form closes whichever button is chosen.
            If mblnChanged = True Then
                If MsgBox("Changes haven't been saved", MsgBoxStyle.OkCancel, "Save Changes?") = MsgBoxResult.Ok Then
                    PerformSave()
                    ' SetButtons(False) runs inside PerformSave only after SaveUI(True) succeeds,
                    ' so a flag that is still True means the save failed and the form stays open
                    ' with the edits.
                    If mblnChanged = True Then
                        e.Cancel = True
                    End If
                Else
                    ' In edit mode the Cancel button reads "&Cancel", so PerformCancel only leaves
                    ' edit mode and the form goes on closing. No saved values are reloaded, so
                    ' anything a test button already copied into objSettings stays in memory.
                    PerformCancel()
                End If
            End If

        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        End Try

    End Sub
#End Region

#Region "Load / Save UI"

    ''' <summary>
    ''' Copies every setting into its control and ends in read-only mode. Returns False after
    ''' showing the error, leaving the message in mstrError for the caller.
    ''' </summary>
    Private Function LoadUI() As Boolean

        Try
            StrMessage("")

            chkWriteToLog.Checked = objSettings.blnWriteToLog
            chkTestCnnOnStart.Checked = objSettings.blnTestCnnOnStart

            txtFTPSite.Text = objSettings.strHostFTPSite
            txtFTPPort.Text = objSettings.strHostFTPPort
            txtCnnTimeout.Text = objSettings.strHostCnnTimeout
            txtCALRODORFolder.Text = objSettings.strHostCALRODORFolder
            txtUsername.Text = objSettings.strHostUsername
            txtPassword.Text = objSettings.strHostPassword
            chkUsePassive.Checked = objSettings.blnHostUsePassive
            chkUseBinary.Checked = objSettings.blnHostUseBinary
            chkKeepAlive.Checked = objSettings.blnHostKeepAlive
            chkEnableSSL.Checked = objSettings.blnHostEnableSSL

            txtAppName.Text = objSettings.strAppName
            txtLocalImportPath.Text = objSettings.strLocalImportPath
            txtItemFile.Text = objSettings.strImportItemFile
            txtItemFileExt.Text = objSettings.strImportItemFileExt
            txtCustFile.Text = objSettings.strImportCustFile
            txtCustFileExt.Text = objSettings.strImportCustFileExt
            txtUPCFile.Text = objSettings.strImportUPCFile
            txtUPCFileExt.Text = objSettings.strImportUPCFileExt
            txtLocalExportPath.Text = objSettings.strLocalExportPath
            txtLocalSavePath.Text = objSettings.strLocalSavePath

            ' These assignments also raise SelectedIndexChanged, whose handlers write the same
            ' index back into objSettings.
            cboDownloadMethod.SelectedIndex = objSettings.intDownloadMethodIndex
            cboUploadMethod.SelectedIndex = objSettings.intUploadMethodIndex

            ' The dialog always opens read-only, whatever state it was in before.
            SetButtons(False)

            ' Shows whatever message the settings object last left behind.
            StrMessage(objSettings.strMessage)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reverse of LoadUI: copies every control into objSettings. pblnSaveToRegistry chooses between
    ''' an in-memory update for testing and a persisted save.
    ''' </summary>
    Private Function SaveUI(ByVal pblnSaveToRegistry As Boolean) As Boolean

        Try
            StrMessage("")

            objSettings.blnWriteToLog = chkWriteToLog.Checked
            objSettings.blnTestCnnOnStart = chkTestCnnOnStart.Checked

            objSettings.strHostFTPSite = txtFTPSite.Text
            objSettings.strHostFTPPort = txtFTPPort.Text
            objSettings.strHostCnnTimeout = txtCnnTimeout.Text
            objSettings.strHostUsername = txtUsername.Text
            objSettings.strHostPassword = txtPassword.Text
            objSettings.strHostCALRODORFolder = txtCALRODORFolder.Text

            objSettings.blnHostUsePassive = chkUsePassive.Checked
            objSettings.blnHostUseBinary = chkUseBinary.Checked
            objSettings.blnHostKeepAlive = chkKeepAlive.Checked
            objSettings.blnHostEnableSSL = chkEnableSSL.Checked

            objSettings.strLocalExportPath = txtLocalExportPath.Text
            objSettings.strAppName = txtAppName.Text
            ' The global name changes at once, even on an unsaved test run, so later message box
            ' titles built from gstrAppName use the new text.
            gstrAppName = objSettings.strAppName
            objSettings.strLocalImportPath = txtLocalImportPath.Text
            objSettings.strLocalSavePath = txtLocalSavePath.Text
            objSettings.strImportItemFile = txtItemFile.Text
            objSettings.strImportItemFileExt = txtItemFileExt.Text
            objSettings.strImportCustFile = txtCustFile.Text
            objSettings.strImportCustFileExt = txtCustFileExt.Text
            objSettings.strImportUPCFile = txtUPCFile.Text
            objSettings.strImportUPCFileExt = txtUPCFileExt.Text

            ' SelectedIndex is -1 when nothing is selected, and that value would be stored as is.
            objSettings.intDownloadMethodIndex = cboDownloadMethod.SelectedIndex
            objSettings.intUploadMethodIndex = cboUploadMethod.SelectedIndex

            If pblnSaveToRegistry = True Then

                ' The settings object reports failure by returning False with its reason in
                ' strError; throwing here sends that reason to the Catch, so SaveUI returns False.
                If objSettings.SaveHostConnectSettings() = False Then
                    Throw New Exception(objSettings.strError)
                End If
                StrMessage(objSettings.strMessage)
            Else
                ' With False, the values exist only in objSettings in memory until Save persists
                ' them.
                StrMessage("Click the Save button to save your changes.")
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
            Return False
        End Try

    End Function

#End Region

#Region "System messages / changes"
    ''' <summary>
    ''' Single place that switches between view and edit mode. It sets the flag and the enabled and
    ''' visible state of the groups and buttons together, so they cannot drift apart.
    ''' </summary>
    Private Sub SetButtons(ByVal pblnChange As Boolean)
        Try
            mblnChanged = pblnChange

            If mblnChanged = True Then
                grpCALRODORServer.Enabled = True
                ' Even in edit mode, the import paths and the INI button are open only to a super
                ' administrator.
                If objSettings.blnSuperAdmin = True Then
                    grpImport.Enabled = True
                    btnIniAdd.Visible = True
                Else
                    grpImport.Enabled = False
                    btnIniAdd.Visible = False
                End If

                chkTestAll.Enabled = True
                btnEdit.Enabled = False
                btnSave.Enabled = True
                btnCancel.Enabled = True
                ' PerformCancel compares this caption against "E&xit" to decide between closing
                ' and leaving edit mode, so both captions must stay in step with that check.
                btnCancel.Text = "&Cancel"
            Else
                grpCALRODORServer.Enabled = False

                grpImport.Enabled = False
                btnIniAdd.Visible = False
                chkTestAll.Enabled = False
                btnEdit.Enabled = True
                btnSave.Enabled = False
                ' Cancel stays enabled in both modes because it doubles as the Exit button.
                btnCancel.Enabled = True
                btnCancel.Text = "E&xit"
            End If

        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        End Try
    End Sub
#End Region

#Region "System actions, save, exit etc"

    ''' <summary>
    ''' Each of the three test handlers follows the same sequence: copy the screen into objSettings
    ''' without saving, run one test, and show its message or throw its error.
    ''' </summary>
    Private Sub BtnTestCnn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestCnn.Click

        Try
            StrMessage("")
            Cursor = Windows.Forms.Cursors.WaitCursor

            ' The test reads its values from objSettings, so the current, possibly unsaved, screen
            ' values must be copied there first.
            If SaveUI(False) = False Then
                Throw New Exception(mstrError)
            End If

            If objSettings.TestFTPConnection(False) = False Then
                ' A failed connection test reports strError together with strMessage, while the
                ' upload and download tests add strMessageDetail instead.
                Throw New Exception(objSettings.strError & vbNewLine & objSettings.strMessage)
            Else
                StrMessage(objSettings.strMessage)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        Finally
            ' The cursor is restored on success and on failure alike.
            Cursor = Windows.Forms.Cursors.Arrow
        End Try

    End Sub

    Private Sub BtnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click

        Try
            StrMessage("")
            Cursor = Windows.Forms.Cursors.WaitCursor

            If SaveUI(False) = False Then
                Throw New Exception(mstrError)
            End If

            ' The False argument is passed through to the settings object, the same as in the
            ' other two tests.
            If objSettings.TestFTPUpload(False) = False Then
                Throw New Exception(objSettings.strError & vbNewLine & objSettings.strMessageDetail)
            Else
                StrMessage(objSettings.strMessage)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        Finally
            Cursor = Windows.Forms.Cursors.Arrow
        End Try
    End Sub

    Private Sub BtnTestDL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestDL.Click

        Try
            StrMessage("")
            Cursor = Windows.Forms.Cursors.WaitCursor

            If SaveUI(False) = False Then
                Throw New Exception(mstrError)
            End If

            If objSettings.TestFTPDownload(False) = False Then
                Throw New Exception(objSettings.strError & vbNewLine & objSettings.strMessageDetail)
            Else
                StrMessage(objSettings.strMessage)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        Finally
            Cursor = Windows.Forms.Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Unlocks editing. Admin mode is requested through a login dialog once; after that, the
    ''' blnAdminMode flag in objSettings skips the login on later clicks.
    ''' </summary>
    Private Sub BtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        Try
            StrMessage("")

            ' Already authenticated, so edit mode is entered at once and the focus step below is
            ' skipped.
            If objSettings.blnAdminMode = True Then
                StrMessage("Currently in Administrative mode.")
                SetButtons(True)
                Exit Sub
            End If

            If objSettings.blnAdminMode = True Then
                SetButtons(True)
            Else
                Using diaAdmin As New DiaDEWLogin
                    ' Only an OK result from the login dialog grants edit mode and sets admin
                    ' mode; any other result keeps the form read-only.
                    If diaAdmin.ShowDialog = Windows.Forms.DialogResult.OK Then
                        SetButtons(True)
                        objSettings.blnAdminMode = True
                    Else
                        SetButtons(False)
                    End If
                End Using
            End If

            ' Puts the cursor in the first host field with its text selected so it can be typed
            ' over. This also runs after a refused login.
            txtFTPSite.Focus()
            txtFTPSite.Select(0, txtFTPSite.Text.Length)

        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        End Try

    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            PerformSave()
        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the Save button and the Closing prompt. It persists through SaveUI(True) and
    ''' returns to view mode only when that succeeds.
    ''' </summary>
    Private Sub PerformSave()
        Try
            StrMessage("")
            Cursor = Windows.Forms.Cursors.WaitCursor

            If SaveUI(True) = False Then
                Throw New Exception(mstrError)
            End If

            StrMessage(objSettings.strMessage)

            ' Skipped when SaveUI fails, because the Throw jumps to the Catch; mblnChanged
            ' therefore stays True, which the Closing handler checks.
            SetButtons(False)

            ' An existing item collection is replaced by a new clsDEItems instance after a save;
            ' if none existed, it stays Nothing.
            If objSettings.objItems IsNot Nothing Then
                objSettings.objItems = Nothing
                objSettings.objItems = New clsDEItems
            End If

        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        Finally
            Cursor = Windows.Forms.Cursors.Arrow
        End Try
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            PerformCancel()
        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' The button caption decides the action: "E&amp;xit" in view mode closes the form, and any
    ''' other caption just drops back to view mode.
    ''' </summary>
    Private Sub PerformCancel()
        Try
            StrMessage("")
            If btnCancel.Text = "E&xit" Then
                Me.Close()
            Else
                SetButtons(False)
            End If
        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        End Try
    End Sub

   
    ''' <summary>
    ''' Writes non-blank messages to the event log, with code 500 when pintColor is above zero and
    ''' 600 otherwise. The frequent StrMessage("") calls therefore write nothing.
    ''' </summary>
    Private Sub StrMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim colBlack As Color = Color.Black

        If pintColor > 0 Then
            Dim colRed As Color = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Blank messages are ignored. A pintColor above zero gives an "Error" title and log code 500;
    ''' otherwise the title is "Message" and the code is 600. Both use the Information icon.
    ''' </summary>
    Private Sub StrMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim colBlack As Color = Color.Black
        If pstrMessage.Trim.Length = 0 Then Exit Sub

        If pintColor > 0 Then
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")

            objEvents.WriteToLog(500, "Message : " & pstrMessage)
        Else
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")

            objEvents.WriteToLog(600, "Message : " & pstrMessage)
        End If

    End Sub

    ''' <summary>
    ''' Asks the settings object to create a local INI file. Its False result becomes an exception
    ''' carrying strError, and on success its message is logged.
    ''' </summary>
    Private Sub BtnIniAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIniAdd.Click
        Try
            If objSettings.CreateLocalINIFile = False Then
                Throw New Exception(objSettings.strError)
            End If
            StrMessage(objSettings.strMessage)
        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the new index into objSettings on every change, including the changes made by code
    ''' during Load and LoadUI, without waiting for Save.
    ''' </summary>
    Private Sub CboDownloadMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDownloadMethod.SelectedIndexChanged
        Try
            objSettings.intDownloadMethodIndex = cboDownloadMethod.SelectedIndex
        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub LblUpdates_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblUpdates.LinkClicked
        Try
            ' Process.Start with a web address hands it to the system's default handler for such
            ' addresses.
            Diagnostics.Process.Start("http://support.example:2006/support/CALRODORExpressInstall.html")
        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        End Try
    End Sub


    ''' <summary>
    ''' Same immediate write-back as the download list, for the upload method index.
    ''' </summary>
    Private Sub CboUploadMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUploadMethod.SelectedIndexChanged

        Try
            objSettings.intUploadMethodIndex = cboUploadMethod.SelectedIndex
        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)
        End Try
    End Sub


    Private Sub BtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim strFullPath As String

        Try
            ' Plain string joining, so strInstallPath must already end with a backslash for this
            ' to form a valid path.
            strFullPath = objSettings.strInstallPath & "DEHelp\DEHostConnect.pdf"


            If System.IO.File.Exists(strFullPath) = True Then
                ' Opens the file with whatever program the system has registered for PDF files.
                System.Diagnostics.Process.Start(strFullPath)
            Else
                Throw New Exception("Help file has not been installed.")
            End If

        Catch ex As Exception
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            ' This goes through StrMessageBox, so a missing help file is shown in a box and logged.
            StrMessageBox(mstrError, 1)
        End Try


    End Sub

   
    ''' <summary>
    ''' Because StrMessage only logs, each hover writes this hint to the log.
    ''' </summary>
    Private Sub BtnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            StrMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            StrMessage("")
        End Try
    End Sub


    ''' <summary>
    ''' A blank message makes StrMessage do nothing.
    ''' </summary>
    Private Sub BtnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            StrMessage("")
        Catch ex As Exception
            StrMessage("")
        End Try
    End Sub

    ''' <summary>
    ''' Only super administrators may run the usage report. This permission check reads
    ''' gobjSettings, while the report itself runs on objSettings.
    ''' </summary>
    Private Sub BtnUsage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUsage.Click
        Try
            If gobjSettings.blnSuperAdmin = False Then
                Throw New Exception("You need to log on as Super Administrator to view the usage log.")
            End If

            If objSettings.UsageReport(False) = True Then
                ' The default pintColor of 0 shows success with the "Message" title and log code
                ' 600.
                StrMessageBox("Usage report created.")
            Else
                Throw New Exception("Problem obtaining usage report. " & objSettings.strError)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)


        End Try
    End Sub

    ''' <summary>
    ''' Same super administrator check and report pattern as BtnUsage_Click, for the device report.
    ''' </summary>
    Private Sub BtnDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDevice.Click
        Try
            If gobjSettings.blnSuperAdmin = False Then
                Throw New Exception("You need to log on as Super Administrator to view the usage log.")
            End If

            If objSettings.DeviceReport(False) = True Then
                StrMessageBox("Device report created.")
            Else
                Throw New Exception("Problem obtaining device report. " & objSettings.strError)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            StrMessageBox(mstrError, 1)

        End Try
    End Sub


    ''' <summary>
    ''' The log dialog receives objSettings.strMessageDetail before it is shown modally, and Using
    ''' disposes it once it closes. No Catch here, so an exception from this dialog is not routed
    ''' through StrMessageBox.
    ''' </summary>
    Private Sub BtnLogfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogfile.Click
        Using diagLog As New DiaDEWLog
            diagLog.dialog_load(objSettings.strMessageDetail)
            diagLog.ShowDialog()
        End Using

    End Sub

#End Region
End Class
