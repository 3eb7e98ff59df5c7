' Lets a user view and edit the mode settings held in the shared objSettings object, test the
' device connection, and activate the account. LoadUI copies objSettings into the controls and
' leaves the form read-only. Edit enables the groups, after an admin login unless
' objSettings.blnAdminMode is already set. SaveUI copies the controls back and, when asked,
' persists them through SaveModeSettings. Control change events raise two dirty flags, which only
' SetButtons(False) clears; load and a successful save both end with that call. The Cancel
' button's caption doubles as the form's state: "E&xit" means read-only and "&Cancel" means
' editing.
Imports System.IO

Public Class DiaDEWModeSettings
    ''' <summary>
    ''' Holds the last error text. Many handlers only store it here without showing it, and callers
    ''' of SaveUI rethrow it.
    ''' </summary>
    Private mstrError As String = ""
    Public mStatusBar As StatusStrip
    ''' <summary>
    ''' Raised by edits to the mode, customer number or salesman number. PerformSave offers the
    ''' customer file download only when it is set.
    ''' </summary>
    Private mblnModeChanged As Boolean = False
    ''' <summary>
    ''' Raised by the other tracked control changes. Together with mblnModeChanged it decides
    ''' whether Closing prompts to save.
    ''' </summary>
    Private mblnChanged As Boolean = False
    ''' <summary>
    ''' Set to True for the duration of LoadUI and back to False on both of its exits.
    ''' </summary>
    Private mblnInitialLoad As Boolean = True

    Private Sub DiaDEWModeSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            strMessage("")
            ' On failure LoadUI has already shown and stored its error; leaving here skips the
            ' success message.
            If Not LoadUI() Then Exit Sub
            strMessage("Mode settings loaded.")
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' After OK the settings are saved, and after Cancel edit mode is left. The close is cancelled
    ''' only when the save does not complete.
    ''' </summary>
    Private Sub DiaDEWModeSettings_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            strMessage("")
            If mblnChanged Or mblnModeChanged Then
                If MsgBox("Changes haven't been saved.  Click OK to save changes now.", MsgBoxStyle.OkCancel, "Save Changes?") = MsgBoxResult.Ok Then
                    PerformSave()
                    ' PerformSave catches its own errors, so a failed save shows up only as the
                    ' flags still being set. That keeps the form open.
                    If mblnChanged Or mblnModeChanged Then e.Cancel = True
                Else
                    ' Declining reloads the stored values instead of keeping the edits, because
                    ' some handlers copy edits into objSettings as they happen.
                    PerformCancel()
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try

    End Sub

    Private Function LoadUI() As Boolean
        Try
            strMessage("")
            mblnInitialLoad = True
            ' LoadModeCBO must fill the mode list before SelectedIndex is set, and
            ' LoadModeSettings must fill objSettings before any of its fields are read. If either
            ' one fails, the load aborts through the catch.
            If Not objSettings.LoadModeCBO(cboMode) Then Throw New Exception(objSettings.strError)
            If Not objSettings.LoadModeSettings() Then Throw New Exception(objSettings.strError)
            ' Assigning the controls fires their change handlers. These raise the dirty flags and
            ' write the same values back into objSettings, and SetButtons(False) at the end clears
            ' the flags again.
            cboMode.SelectedIndex = objSettings.intModeIndex
            txtCustNo.Text = objSettings.strCustNo
            txtSlsmnNo.Text = objSettings.strSlsmnNo
            chkAllowedCR.Checked = objSettings.blnAllowCR
            chkDefaultCreditToUM1.Checked = objSettings.blnDefaultCreditsToUM1
            'check if credit reason is set before loading it:
            lbxCreditReasons.DataSource = LoadCreditReasons(objSettings.strReasons.Trim())
            lbxCreditReasons.DisplayMember = "Reason"
            chkMultipleWarehouse.Checked = objSettings.blnMultipleWarehouse
            ' The warehouse list gets rows only when objSettings.blnMultipleWarehouse is set.
            lbxWarehouses.DataSource = LoadWarehouses(objSettings.strWarehouses.Trim())
            lbxWarehouses.DisplayMember = "Warehouse"
            chkAllowLabels.Checked = objSettings.blnAllowLabels
            chkAllowRetailInv.Checked = objSettings.blnAllowRetailInv
            chkAllowPrebooks.Checked = objSettings.blnAllowPrebooks
            chkAllowPriceChg.Checked = objSettings.blnAllowPriceChg
            chkAllowRoutes.Checked = objSettings.blnAllowRoutes
            chkAllowPO.Checked = objSettings.blnAllowPOs
            chkClearScanner.Checked = objSettings.blnClearScanner
            chkAutoUpdateFiles.Checked = objSettings.blnAutoUpdateFiles
            chkUnit1.Checked = objSettings.blnAllowUnit1
            chkUnit2.Checked = objSettings.blnAllowUnit2
            chkUnit3.Checked = objSettings.blnAllowUnit3
            chkUnit4.Checked = objSettings.blnAllowUnit4
            cboDevice.SelectedIndex = objSettings.intDeviceIndex
            ' CDec throws on blank or non-numeric text, and NumericUpDown throws when the value
            ' lies outside its Minimum..Maximum. Either error jumps to the catch and leaves the
            ' remaining controls unloaded.
            nudSeq.Value = CDec(objSettings.strRCVCode) 'changed from CInt
            ' DO reporting always starts unchecked; it is not read from objSettings.
            chkDOReporting.Checked = False
            chkLabelPrinting.Checked = objSettings.blnLabelPrinting
            txtSheets.Text = objSettings.strSheets
            txtVersions.Text = objSettings.strVersions
            chkAllowAutoLabels.Checked = objSettings.blnAllowAutoLabels
            strMessage(objSettings.strMessage)
            ' Returns the form to read-only and clears the dirty flags that the assignments above
            ' raised.
            SetButtons(False)
            mblnInitialLoad = False
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            ' The failure path also leaves the form read-only, with the Exit caption.
            SetButtons(False)
            mblnInitialLoad = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a one-column "Reason" table for the list box by splitting the comma-separated string;
    ''' for example, "DMG,SHORT" gives two rows, "DMG" and "SHORT". The pieces are not trimmed, and
    ''' ",," yields an empty row. No rows are added when blnAllowCR is false or the string is empty.
    ''' On an error, the partly filled table is returned and the error is kept in mstrError without
    ''' a message box.
    ''' </summary>
    Private Function LoadCreditReasons(ByVal pstrReasons As String) As DataTable
        Dim objTable As DataTable = New DataTable
        Dim objRow As DataRow
        Dim aryReasons As String()
        Dim i As Integer

        Try
            ' This is always true for the freshly created table.
            If objTable.Columns.Count = 0 Then
                objTable.Columns.Add("Reason")
            End If
            If objSettings.blnAllowCR Then
                'add reasons to table:
                If pstrReasons.Length > 0 Then
                    'check how many reasons exist:                
                    aryReasons = pstrReasons.Split(","c)
                    For i = 0 To aryReasons.Length - 1
                        objRow = objTable.Rows.Add
                        objRow.Item("Reason") = aryReasons(i)
                    Next
                End If
            End If

            LoadCreditReasons = objTable
        Catch ex As Exception
            mstrError = ex.Message
            Return objTable
        End Try
    End Function

    ''' <summary>
    ''' Works the same way as LoadCreditReasons, but with a "Warehouse" column, and it is gated by
    ''' objSettings.blnMultipleWarehouse instead.
    ''' </summary>
    Private Function LoadWarehouses(ByVal pstrWarehouses As String) As DataTable
        Dim objTable As DataTable = New DataTable
        Dim objRow As DataRow
        Dim aryWarehouses As String()
        Dim i As Integer

        Try
            If objTable.Columns.Count = 0 Then
                objTable.Columns.Add("Warehouse")
            End If
            If objSettings.blnMultipleWarehouse Then
                'add warehouses to table:
                If pstrWarehouses.Length > 0 Then
                    'check how many warehouses exist:
                    aryWarehouses = pstrWarehouses.Split(","c)
                    For i = 0 To aryWarehouses.Length - 1
                        objRow = objTable.Rows.Add
                        objRow.Item("Warehouse") = aryWarehouses(i)
                    Next
                End If
            End If

            LoadWarehouses = objTable
        Catch ex As Exception
            mstrError = ex.Message
            Return objTable
        End Try
    End Function

    ''' <summary>
    ''' True enters edit mode and False returns to read-only. In edit mode the mode group is
    ''' enabled; for anyone who is not a super admin, the restriction and units groups and cboMode
    ''' stay disabled inside it. False also clears both dirty flags, which is how loads and saves
    ''' mark the form clean.
    ''' </summary>
    Private Sub SetButtons(ByVal pblnChange As Boolean)
        Try
            If pblnChange Then
                grpMode.Enabled = True
                If objSettings.blnSuperAdmin Then
                    grpRestrict.Enabled = True
                    grpMode.Enabled = True
                    grpUnits.Enabled = True
                Else
                    grpRestrict.Enabled = False
                    cboMode.Enabled = False
                    grpUnits.Enabled = False
                End If
                btnEdit.Enabled = False
                btnSave.Enabled = True
                btnCancel.Enabled = True
                btnCancel.Text = "&Cancel"
            Else
                grpMode.Enabled = False
                grpRestrict.Enabled = False
                grpUnits.Enabled = False
                btnEdit.Enabled = True
                btnSave.Enabled = False
                btnCancel.Enabled = True
                ' PerformCancel tests this exact caption to tell read-only from edit mode, so the
                ' two texts must change together.
                btnCancel.Text = "E&xit"
                mblnModeChanged = False
                mblnChanged = False
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the selection into objSettings at once, before any save. Undoing it relies on
    ''' PerformCancel reloading the stored settings.
    ''' </summary>
    Private Sub cboMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMode.SelectedIndexChanged
        Try
            mblnModeChanged = True
            objSettings.intModeIndex = cboMode.SelectedIndex
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCustNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustNo.TextChanged
        Try
            mblnModeChanged = True
            objSettings.strCustNo = txtCustNo.Text
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub txtSlsmnNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSlsmnNo.TextChanged
        Try
            mblnModeChanged = True
            objSettings.strSlsmnNo = txtSlsmnNo.Text
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' These four order-type options also raise the shared blnOrderTypesChanged flag as well as
    ''' marking the form dirty. Errors here are stored without being shown.
    ''' </summary>
    Private Sub chkAllowedCR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowedCR.CheckedChanged
        Try
            mblnChanged = True
            blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowLabels_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowLabels.CheckedChanged
        Try
            mblnChanged = True
            blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowRetailInv_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowRetailInv.CheckedChanged
        Try
            mblnChanged = True
            blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowPrebooks_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowPrebooks.CheckedChanged
        Try
            mblnChanged = True
            blnOrderTypesChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' The remaining checkboxes only mark the form dirty. Their values reach objSettings later
    ''' through SaveUI.
    ''' </summary>
    Private Sub chkUnit1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUnit1.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkUnit2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUnit2.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkUnit3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUnit3.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkUnit4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUnit4.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowPriceChg_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowPriceChg.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowRoutes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowRoutes.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAllowPO_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowPO.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkMultipleWarehouse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMultipleWarehouse.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkClearScanner_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkClearScanner.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub chkAutoUpdateFiles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoUpdateFiles.CheckedChanged
        Try
            mblnChanged = True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the device index and its displayed text together, the same way SaveUI does.
    ''' </summary>
    Private Sub cboDevice_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDevice.SelectedIndexChanged
        Try
            mblnChanged = True
            objSettings.intDeviceIndex = cboDevice.SelectedIndex
            objSettings.strDeviceCode = cboDevice.Text
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub nudSeq_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSeq.ValueChanged
        Try
            mblnChanged = True
            ' The number is kept as text and turned back into a number with CDec in LoadUI.
            objSettings.strRCVCode = CStr(nudSeq.Value)
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub chkAllowAutoLabels_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowAutoLabels.CheckedChanged
        Try
            mblnChanged = True
            ' Unlike the other checkboxes, auto-labels is written straight into objSettings here,
            ' because SaveUI does not copy it.
            objSettings.blnAllowAutoLabels = chkAllowAutoLabels.Checked
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the on-screen values into objSettings without persisting them, so TestDeviceCnn runs
    ''' with what the user sees.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            strMessage("")
            Cursor = Cursors.WaitCursor
            If Not SaveUI(False) Then Throw New Exception(mstrError)
            If Not objSettings.TestDeviceCnn() Then Throw New Exception(objSettings.strError)
            strMessageBox("Test file sent.")
            Cursor = Cursors.Arrow
        Catch ex As Exception
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
        
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            PerformSave()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Persists the settings through SaveUI(True). A change to the mode, customer number or
    ''' salesman number offers a customer file import. Any failure is caught and shown here and
    ''' skips SetButtons(False), so the dirty flags stay set; Closing relies on this to keep the
    ''' form open.
    ''' </summary>
    Private Sub PerformSave()
        Try
            strMessage("")
            If Not SaveUI(True) Then Throw New Exception(mstrError)
            If mblnModeChanged Then
                If MsgBox("If you made changes to the customer or salesman number, you'll need to download a fresh customer file.  Would you like to download the customer file now?", MsgBoxStyle.YesNo, "Download Customer File?") = MsgBoxResult.Yes Then
                    If Not objSettings.ImportCustomerFile(False) Then Throw New Exception(objSettings.strError)
                End If
            End If
            strMessage(objSettings.strMessage)
            SetButtons(False)
            mblnModeChanged = False
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            PerformCancel()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    Private Sub PerformCancel()
        Try
            strMessage("")
            ' The caption set by SetButtons decides between closing the form (read-only) and
            ' discarding the edits (edit mode).
            If btnCancel.Text = "E&xit" Then
                Me.Close()
            Else
                ' This reloads the stored settings into objSettings and the controls, and leaves
                ' edit mode. The numbers were copied into objSettings as typed; they are blanked
                ' first so a number stored blank is not written back from the discarded edit.
                objSettings.strCustNo = ""
                objSettings.strSlsmnNo = ""
                LoadUI()
            End If
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the controls into objSettings and calls SaveModeSettings only when pblnSaveToRegistry
    ''' is true. Auto-labels, label printing, sheets, versions and the two list boxes are not copied
    ''' here. On failure it shows its own error box, returns False, and leaves mstrError set for
    ''' callers that rethrow it.
    ''' </summary>
    Private Function SaveUI(ByVal pblnSaveToRegistry As Boolean) As Boolean
        Try
            strMessage("")
            objSettings.intModeIndex = cboMode.SelectedIndex
            objSettings.strCustNo = txtCustNo.Text
            objSettings.strSlsmnNo = txtSlsmnNo.Text
            objSettings.blnAllowCR = chkAllowedCR.Checked
            objSettings.blnDefaultCreditsToUM1 = chkDefaultCreditToUM1.Checked
            objSettings.blnAllowLabels = chkAllowLabels.Checked
            objSettings.blnAllowRetailInv = chkAllowRetailInv.Checked
            objSettings.blnAllowPrebooks = chkAllowPrebooks.Checked
            objSettings.blnAllowPriceChg = chkAllowPriceChg.Checked
            objSettings.blnAllowRoutes = chkAllowRoutes.Checked
            objSettings.blnAllowPOs = chkAllowPO.Checked
            objSettings.blnMultipleWarehouse = chkMultipleWarehouse.Checked
            objSettings.blnClearScanner = chkClearScanner.Checked
            objSettings.blnAutoUpdateFiles = chkAutoUpdateFiles.Checked
            objSettings.blnAllowUnit1 = chkUnit1.Checked
            objSettings.blnAllowUnit2 = chkUnit2.Checked
            objSettings.blnAllowUnit3 = chkUnit3.Checked
            objSettings.blnAllowUnit4 = chkUnit4.Checked
            objSettings.intDeviceIndex = cboDevice.SelectedIndex
            objSettings.strDeviceCode = cboDevice.Text
            objSettings.strRCVCode = CStr(nudSeq.Value)

            If pblnSaveToRegistry Then
                If Not objSettings.SaveModeSettings() Then Throw New Exception(objSettings.strError)
            End If
            strMessage(objSettings.strMessage)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
            Return False
        End Try
    End Function

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Try
            strMessage("")
            ' Once a login succeeds, blnAdminMode stays set, so later edits skip the login dialog.
            If objSettings.blnAdminMode Then
                strMessage("Currently in Administrative mode.")
                SetButtons(True)
                Exit Sub
            End If
            If objSettings.blnAdminMode Then
                SetButtons(True)
            Else
                ' The Using block disposes the dialog. Only an OK result enters edit mode and
                ' records admin mode.
                Using objDiaLogin As New DiaDEWLogin
                    If objDiaLogin.ShowDialog() = DialogResult.OK Then
                        SetButtons(True)
                        objSettings.blnAdminMode = True
                    Else
                        SetButtons(False)
                    End If
                End Using
            End If
            cboMode.Focus()
        Catch ex As Exception
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Only logs. Non-blank text goes to objEvents.WriteToLog with 500 when pintColor is positive
    ''' and with 600 otherwise. Blank or whitespace text, which is passed throughout to clear the
    ''' message, writes nothing.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim objRed As Color = Color.Black
        Dim ObjBlack As Color = Color.Black

        If pintColor > 0 Then
            objRed = Color.Red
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
    ''' Shows and logs non-blank text. When pintColor is above 0, the box title is the app name plus
    ''' " - Error" and the log code is 500; otherwise the title ends in " - Message" and the code is
    ''' 600. Both boxes use the Information icon. Blank text does nothing, so an empty mstrError
    ''' shows no box.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim objRed As Color = Color.Black
        Dim ObjBlack As Color = Color.Black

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
    ''' Optionally resets the controls, persists the screen through SaveUI(True), and then calls
    ''' ActivateAccount and InitializeINI in that order. Each failure throws with its own text, and
    ''' only full success reloads the UI. The Finally block restores the cursor on every path,
    ''' including the Exit Sub.
    ''' </summary>
    Private Sub btnActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        Try
            strMessage("")
            Cursor = Cursors.WaitCursor
            'clearing the UI before saving is necessary, because if the user wants to clear the cbs stored in the registry, then we need to do that
            If chkClearExisting.Checked Then
                If Not ClearExisting() Then Throw New Exception("Couldn't clear existing settings, uncheck and try again")
            End If
            ' This runs after ClearExisting, so the cleared control values are what gets saved.
            If Not SaveUI(True) Then Throw New Exception(mstrError)
            If objSettings.ActivateAccount(False) Then
                strMessage("Account activated.")
            Else
                Throw New Exception("Problem activating account. " & objSettings.strError)
            End If
            If objSettings.InitializeINI(False) Then
                strMessageBox("Account activated and settings initialized.")
                LoadUI()
            Else
                Throw New Exception("Problem initializing your account, contact the distributor for options. " & objSettings.strError)
            End If
            Exit Sub
        Catch ex As Exception
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessageBox(mstrError, 1)

        Finally
            Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Resets the options on screen. Setting each checkbox fires its change handler, so the form
    ''' becomes dirty and the order-type flag is raised, and chkAllowAutoLabels also writes False
    ''' into objSettings at once. The only direct save is SaveHostConnectSettings, after the item
    ''' import file is set to "ITEMS". Returns False only when a step throws.
    ''' </summary>
    Private Function ClearExisting() As Boolean
        Try
            'these should match what the LoadUI method does when turning defaults:
            chkUnit1.Checked = False
            chkUnit2.Checked = False
            chkUnit3.Checked = False
            chkUnit4.Checked = False
            chkLabelPrinting.Checked = False
            chkAllowAutoLabels.Checked = False
            chkDOReporting.Checked = False
            txtSheets.Text = ""
            txtVersions.Text = ""
            chkAllowedCR.Checked = False 'set AllowedCR to 0
            'clearing existing also wipes out the credit reasons and warehouses
            lbxCreditReasons.DataSource = New DataTable
            chkDefaultCreditToUM1.Checked = False ' set DefaultCreditsToUM1 to 0
            chkMultipleWarehouse.Checked = False ' set Multiple Warehouse to 0
            lbxWarehouses.DataSource = New DataTable
            chkAllowPriceChg.Checked = False ' set AllowPriceChgs to 0
            chkAllowRoutes.Checked = False 'set AllowRoutes to 0
            chkAllowLabels.Checked = False 'set AllowLabels to 0
            chkAllowPO.Checked = False 'set AllowPOs to 0
            chkAllowPrebooks.Checked = False 'set AllowPrebooks to 0
            chkAllowRetailInv.Checked = False 'set AllowRetailInv to 0
            chkClearScanner.Checked = False 'set ClearScanner to 0
            chkAutoUpdateFiles.Checked = False 'set AutoUpdateFiles to 0
            objSettings.strImportItemFile = "ITEMS"
            objSettings.SaveHostConnectSettings()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' The path is joined without a separator, so strInstallPath must end with a backslash.
            Dim strFileName As String = objSettings.strInstallPath & "DEHelp\DEModeSettings.pdf"

            If File.Exists(strFileName) Then
                ' Redirect and display the file.
                System.Diagnostics.Process.Start(strFileName)
            Else
                ' A missing file is reported through the error box rather than left silent.
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessageBox(mstrError, 1)
        End Try


    End Sub

    Private Sub btnHelp_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        'set status bar to instructions
        Try
            ' Because strMessage only logs, this hint is written to the log, and the blank text
            ' sent on mouse leave writes nothing.
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")

        Catch ex As Exception
            strMessage("")
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        'clear instructions from status bar
        Try
            strMessage("")
        Catch ex As Exception
            strMessage("")
        End Try
    End Sub
End Class
