' Configures and tests a barcode collection device from a settings dialog. On load, the stored
' settings are copied into the controls. Edit, Save and Cancel switch the form between view and
' edit mode through SetButtons, which is the only code that sets mblnChanged. Test and Clear pick
' a device routine by the scan-type combo index. The Opticon routines go through modOpticon and
' clearDevice, index 3 uses clsSymbol, index 5 uses clsTelxon polled by Timer1, and index 7 uses a
' file path held in objSettings. Every status or error text goes through strMessage, and the COM
' port is parsed again from txtCommPort by each routine that uses it.
Imports Opticon.Csp2
Imports System.IO.Ports
Imports System.IO

Public Class DiaDEWScanner
    ''' <summary>
    ''' Holds the last error text; every Catch block writes it, and LoadUI and SaveUI leave it set
    ''' when they return False, so their callers can rethrow it.
    ''' </summary>
    Private mstrError As String = ""
    Public mStatusBar As StatusStrip
    Private mclsBarCodes As clsCALRODORBarCodes
    ''' <summary>
    ''' Stays -1 until a device routine parses txtCommPort with Val. Val stops at the first
    ''' character that is not numeric, so "3" gives 3 but "COM3" gives 0.
    ''' </summary>
    Private mlngCommPort As Long = -1
    ''' <summary>
    ''' True while the form is in edit mode; it is read by the Closing handler to decide whether to
    ''' prompt.
    ''' </summary>
    Private mblnChanged As Boolean = False
    Private mintVersion As Int32 = 0

    ''' <summary>
    ''' The scan types must be loaded before LoadUI assigns SelectedIndex. A failure to load them is
    ''' only recorded in mstrError, and the load carries on.
    ''' </summary>
    Private Sub FrmCALRODORCollectDevice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            strMessage("")
            If Not LoadScanTypesCBO(cboScanTypes) Then _
                mstrError = "Could not load scan types."
            strMessage("")
            If Not LoadUI() Then Throw New Exception(mstrError)
            strMessage("Collection Device settings loaded.")
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub DiaDEWScanner_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            strMessage("")
            ' The close is cancelled only when the save does not complete. Cancel here only resets
            ' the buttons.
            If mblnChanged Then
                If MsgBox("Changes haven't been saved", MsgBoxStyle.OkCancel, "Save Changes?") = MsgBoxResult.Ok Then
                    PerformSave()
                    ' PerformSave catches its own errors. After a failed save, mblnChanged is the
                    ' only sign left, because the throw skips SetButtons(False).
                    If mblnChanged Then e.Cancel = True
                Else
                    PerformCancel()
                End If
            End If
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Function LoadUI() As Boolean
        ' Purpose : Load database information into the user interface
        '           using the data object
        ' Details : Database info will be in the named controls

        Try
            strMessage("")
            ' If the settings cannot be loaded, the exception carries objSettings.strError, and
            ' LoadUI returns False.
            If Not objSettings.LoadCollectionDeviceSettings() Then Throw New Exception(objSettings.strError)
            txtCommPort.Text = objSettings.strColDevPort
            ' Setting SelectedIndex raises cboScanTypes_SelectedIndexChanged, which fills
            ' txtFilename for that type and calls SetButtons(True).
            cboScanTypes.SelectedIndex = objSettings.intScanType
            txtFilename.Text = objSettings.strPathFileLoadCS3070 ' used if the select type is 7, Motorola CS3070.
            If mclsBarCodes Is Nothing Then mclsBarCodes = New clsCALRODORBarCodes
            strMessage(objSettings.strMessage)
            ' This must come after the SelectedIndex assignment so that the edit mode switched on
            ' by the change event is undone and the form opens in view mode.
            SetButtons(False)
            LoadUI = True
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
            LoadUI = False
        End Try

    End Function

    ''' <summary>
    ''' The Cancel button's caption doubles as the mode flag that PerformCancel reads: "&amp;Cancel"
    ''' in edit mode and "E&amp;xit" in view mode.
    ''' </summary>
    Private Sub SetButtons(ByVal pblnChange As Boolean)

        ' Purpose : This procedure sets navigation and CRUD button
        '           enable property status in a single point
        '           so code doesn't have to be repeated all over.

        Try
            mblnChanged = pblnChange
            If mblnChanged Then
                grpMethod.Enabled = True
                Select Case cboScanTypes.SelectedIndex
                    ' Scanner groups are enabled only for these indexes. For indexes 1, 2 and 4,
                    ' which cboScanTypes_SelectedIndexChanged maps to file paths, only grpMethod
                    ' is enabled; for example, index 2 leaves both scanner groups disabled.
                    Case 0, 3, 5, 6, 7
                        grpScannerSettings.Enabled = True
                        grpScannerDAta.Enabled = True
                    Case Else
                        grpScannerSettings.Enabled = False
                        grpScannerDAta.Enabled = False
                End Select
                btnEdit.Enabled = False
                btnSave.Enabled = True
                btnCancel.Enabled = True
                btnCancel.Text = "&Cancel"
            Else
                grpMethod.Enabled = False
                grpScannerSettings.Enabled = False
                grpScannerDAta.Enabled = False
                btnEdit.Enabled = True
                btnSave.Enabled = False
                btnCancel.Enabled = True
                btnCancel.Text = "E&xit"
            End If
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub btnDeviceMan_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles btnDeviceMan.Click
        ' Purpose: Load device manager to ccheck printers installed and 
        '          the Comm port numbers assigned.

        Try
            Dim strDeviceManagerPath As String

            strDeviceManagerPath = "C:\Windows\System32\devmgmt.msc"
            ' When the console file is not at this path, nothing is started and no message is
            ' shown.
            If File.Exists(strDeviceManagerPath) Then
                Dim process As System.Diagnostics.Process
                process = System.Diagnostics.Process.Start(strDeviceManagerPath)
            End If
        Catch excep As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            ' Purpose : The purpose of this method is to test comms.
            Me.Cursor = Cursors.WaitCursor
            strMessage("")
            ' Copies the control values into objSettings without saving them, so the routines
            ' below (for example ReceiveDataCS3070, which reads objSettings.strPathFileLoadCS3070)
            ' work with the unsaved edits.
            SaveUI(False)
            Select Case cboScanTypes.SelectedIndex
                Case 3
                    ReceiveDataCS1504()
                Case 5
                    ReceiveDataTelxon()
                Case 6
                    strMessage("Download version 1.1.38 to use this method. Contact Lakeside Tools at help@lakesidetools.example for more information.")
                Case 7
                    ReceiveDataCS3070()
                ' Indexes 0, 1, 2 and 4, and any other index, use the generic ReceiveData path.
                Case Else
                    ReceiveData()
            End Select
            Me.Cursor = Cursors.Arrow
        Catch excep As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles btnClear.Click
        Try
            ' Purpose : Clear the memory in the collection device

            Me.Cursor = Cursors.WaitCursor
            strMessage("")
            ' Unlike Test, this does not call SaveUI first. For index 7 the file that gets deleted
            ' is the path last stored in objSettings, not whatever is in the text box.
            Select Case cboScanTypes.SelectedIndex
                Case 3
                    ClearDataCS1504()
                Case 5
                    ClearDataTelxon()
                Case 6
                    strMessage("Download version 1.1.38 to use this method. Contact Lakeside Tools at help@lakesidetools.example for more information.")
                Case 7
                    ClearDataCS3070()
                Case Else
                    ClearData()
            End Select
            Me.Cursor = Cursors.Arrow
        Catch excep As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Runs a fixed sequence of diagnostic calls on the port, adding each result line to
    ''' lbxCommMessages, then reads the barcodes into mclsBarCodes.
    ''' </summary>
    Private Sub ReceiveData()
        Try
            ' Purpose : Receive the database structure
            Dim lngStatus As Long = -1

            Me.Cursor = Cursors.WaitCursor
            strMessage("")
            lbxCommMessages.Items.Clear()
            mlngCommPort = Val(txtCommPort.Text)
            lbxCommMessages.Items.Add(TestInitialize(CInt(mlngCommPort)))
            ' When blnValidPort is False, the list shows only the initialize result and the later
            ' tests are not run.
            If Not blnValidPort Then
                Exit Sub
            End If
            lbxCommMessages.Items.Add(TestDebugMode())
            lbxCommMessages.Items.Add(TestDLLVersion())
            lbxCommMessages.Items.Add(TestGetTime())
            lbxCommMessages.Items.Add(TestSetTime())
            ' lngStatus starts at -1, so if getBarcodes leaves it unchanged, the read is reported
            ' as "Could not read".
            mclsBarCodes = modOpticon.getBarcodes(CInt(mlngCommPort), lngStatus)
            ' Only 1, 2 and -1 are treated as failures. Any other status is taken as success and the
            ' barcode list is read.
            Select Case lngStatus
                Case 1
                    Beep()
                    strMessage("Could not initialize the device at comm port " & mlngCommPort)
                Case 2
                    Beep()
                    strMessage("No data was found on the device at comm port " & mlngCommPort)
                Case -1
                    Beep()
                    strMessage("Could not read the data on the device at comm port " & mlngCommPort)
                Case Else
                    ' The loop runs from 1 to Count. With zero barcodes nothing is listed, yet
                    ' "Test successful." is still shown.
                    For I As Integer = 1 To mclsBarCodes.barCodes.Count
                        lbxCommMessages.Items.Add(mclsBarCodes.barCodes.Item(I).barcode & "  " & mclsBarCodes.barCodes.Item(I).readableSymbology)
                    Next
                    strMessage("Test successful.")
            End Select
            Me.Cursor = Cursors.Arrow
        Catch excep As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub ClearData()

        Try
            Dim lngStatus As Long = -1

            strMessage("")
            Me.Cursor = Cursors.WaitCursor
            mlngCommPort = Val(txtCommPort.Text)
            ' A status of 0 is the only success. A status of 2 and any unknown status give the
            ' same "could not clear" message.
            lngStatus = clearDevice(mlngCommPort)
            Select Case lngStatus
                Case 0
                    strMessage("Data cleared successfully!")
                Case 1
                    strMessage("Could not initialize the device at comm port " & mlngCommPort)
                Case 2
                    strMessage("Could not clear the data on the device at comm port " & mlngCommPort)
                Case Else
                    strMessage("Could not clear the data on the device at comm port " & mlngCommPort)
            End Select
            Me.Cursor = Cursors.Arrow
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub ReceiveDataCS1504()
        Try
            ' Purpose : Receive the database structure 
            Try
                Me.Cursor = Cursors.WaitCursor
                strMessage("")
                lbxCommMessages.Items.Clear()
                mlngCommPort = Val(txtCommPort.Text)
                ' Initialize the CS1504
                Dim objSymbol As New clsSymbol
                Dim strMssg As String = ""

                ' The four calls run in a fixed order: Load, OpenCom, ReadBarCode, CloseCom. After
                ' each call, the text left in strMssg is added to the list.
                objSymbol.Load(strMssg)
                lbxCommMessages.Items.Add(strMssg)
                objSymbol.OpenCom(mlngCommPort, strMssg)
                lbxCommMessages.Items.Add(strMssg)
                objSymbol.ReadBarCode(strMssg)
                lbxCommMessages.Items.Add(strMssg)
                objSymbol.CloseCom(strMssg)
                lbxCommMessages.Items.Add(strMssg)
                Me.Cursor = Cursors.Arrow
            Catch excep As Exception
                Me.Cursor = Cursors.Arrow
                mstrError = excep.Message
                strMessage(mstrError, 1)
            End Try
        Catch excep As Exception
            mstrError = excep.Message
            lbxCommMessages.Items.Add(mstrError)
        End Try
    End Sub

    Private Sub ClearDataCS1504()
        Try
            strMessage("")
            Me.Cursor = Cursors.WaitCursor
            mlngCommPort = Val(txtCommPort.Text)
            ' Initialize the CS1504
            Dim objSymbol As New clsSymbol
            Dim strMssg As String = ""

            ' Same open and close sequence as ReceiveDataCS1504, but with ClearBarcodes. The list
            ' is not cleared first, so these lines are added after any earlier output.
            objSymbol.Load(strMssg)
            lbxCommMessages.Items.Add(strMssg)
            objSymbol.OpenCom(mlngCommPort, strMssg)
            lbxCommMessages.Items.Add(strMssg)
            objSymbol.ClearBarcodes(strMssg)
            lbxCommMessages.Items.Add(strMssg)
            objSymbol.CloseCom(strMssg)
            lbxCommMessages.Items.Add(strMssg)
            Me.Cursor = Cursors.Arrow
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Created with the form. Because it is declared WithEvents, it can raise events handled in
    ''' this class; ReceiveDataTelxon recreates it if it has been set to Nothing.
    ''' </summary>
    Private WithEvents mclsTelxon As New clsTelxon

    ''' <summary>
    ''' Only opens the port and starts Timer1. The barcode data arrives later, in timer1_Tick, so
    ''' this method returns before any data is read.
    ''' </summary>
    Private Sub ReceiveDataTelxon()
        Try
            ' Purpose : Receive the database structure 
            Me.Cursor = Cursors.WaitCursor
            strMessage("")
            lbxCommMessages.Items.Clear()
            ' Clears the buffer that timer1_Tick fills, so data from an earlier run is not parsed
            ' again.
            mstrTelxonData = ""
            mlngCommPort = Val(txtCommPort.Text)
            If mclsTelxon Is Nothing Then mclsTelxon = New clsTelxon
            Dim strMssg As String = ""

            mclsTelxon.intVersion += 1
            mclsTelxon.OpenCom(mlngCommPort, strMssg)
            ProcessTelxonMessage(strMssg)
            Timer1.Enabled = True
            Me.Cursor = Cursors.Arrow
        Catch excep As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub ClearDataTelxon()
        Try
            Dim strMssg As String = ""

            strMessage("You can't clear Telxon units via DE. You'll have to clear manually. Port will be closed.")
            ' The timer is stopped before the port is closed, so that no tick calls ReadBarCode on
            ' the port while it is being closed.
            Timer1.Enabled = False
            mclsTelxon.CloseCom(strMssg)
            ProcessTelxonMessage(strMssg)
            mstrTelxonData = ""
            strMessage("You can't clear Telxon units via DE. You'll have to clear manually. Port is closed.")
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Splits the text on "^" and adds each piece to the list. A piece that contains both "#" and
    ''' "!" is cut to the span from the first "#" to the first "!", both included, and a blank line
    ''' is added before it. For example, "ab#123!cd" is listed as "#123!".
    ''' </summary>
    Private Sub ProcessTelxonMessage(ByVal pstrMessage As String)
        Try
            Dim arsplit As String() = pstrMessage.Split("^")
            Dim strMssg As String = ""
            Dim StartPos As Integer = -1
            Dim EndPos As Integer = -1

            For k As Int16 = 0 To arsplit.Count - 1
                strMssg = arsplit(k)
                StartPos = strMssg.IndexOf("#")
                EndPos = strMssg.IndexOf("!")
                ' If "!" comes before "#", the length passed to Substring is negative and it
                ' throws. The empty Catch then drops the remaining pieces.
                If StartPos >= 0 And EndPos >= 0 Then
                    lbxCommMessages.Items.Add("")
                    lbxCommMessages.Items.Add(strMssg.Substring(StartPos, EndPos - StartPos + 1))
                Else
                    lbxCommMessages.Items.Add(strMssg)
                End If
            Next
        Catch excep As Exception
        End Try
    End Sub

    Private Sub ReceiveDataCS3070()
        Try
            ' Purpose : Receive the database structure 
            Try
                Me.Cursor = Cursors.WaitCursor
                strMessage("")
                lbxCommMessages.Items.Clear()
                lbxCommMessages.Items.Add("Motorola CS3070 Scanner Path: " & objSettings.strPathFileLoadCS3070)
                lbxCommMessages.Items.Add("...receiving data...")
                ' Takes no port; it reads from the device whose file path
                ' objSettings.strPathFileLoadCS3070 holds, and btnTest_Click has just refreshed
                ' that path from txtFilename.
                mclsBarCodes = modMotorola.getBarcodes()
                If (mclsBarCodes.barCodes.Count = 0) Then
                    lbxCommMessages.Items.Add("...no data on scanner. Unplug, scan some items and try again.")
                Else
                    For I As Integer = 1 To mclsBarCodes.barCodes.Count
                        lbxCommMessages.Items.Add(mclsBarCodes.barCodes.Item(I).barcode & "  " & mclsBarCodes.barCodes.Item(I).readableSymbology)
                    Next
                    lbxCommMessages.Items.Add("...data received.")
                End If
                Me.Cursor = Cursors.Arrow
            Catch excep As Exception
                Me.Cursor = Cursors.Arrow
                mstrError = excep.Message
                strMessage(mstrError, 1)
            End Try
        Catch excep As Exception
            mstrError = excep.Message
            lbxCommMessages.Items.Add(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing this device means deleting the file at the stored path. After File.Delete, the file
    ''' is checked again so that the message shows whether it is really gone.
    ''' </summary>
    Private Sub ClearDataCS3070()
        Try
            strMessage("")
            Me.Cursor = Cursors.WaitCursor
            lbxCommMessages.Items.Clear()
            lbxCommMessages.Items.Add("Motorola CS3070 Scanner Path: " & objSettings.strPathFileLoadCS3070)
            lbxCommMessages.Items.Add("...clearing data...")
            If File.Exists(objSettings.strPathFileLoadCS3070) Then
                File.Delete(objSettings.strPathFileLoadCS3070)
                If File.Exists(objSettings.strPathFileLoadCS3070) Then
                    lbxCommMessages.Items.Add("...could not clear scanner.")
                Else
                    lbxCommMessages.Items.Add("...scanner cleared.")
                End If
            Else
                lbxCommMessages.Items.Add("...no data on the scanner.")
            End If
            Me.Cursor = Cursors.Arrow
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub


    ''' <summary>
    ''' Buffer that ReadBarCode fills on each tick. It is parsed only after the port reports closed.
    ''' </summary>
    Dim mstrTelxonData As String = ""

    Private Sub timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            Dim strMssg As String = ""
            Dim intLen As Integer = -1

            ' Only index 5 does any polling; for every other index the tick does nothing.
            Select Case cboScanTypes.SelectedIndex
                Case 5
                    mclsTelxon.ReadBarCode(mstrTelxonData)
                    intLen = mstrTelxonData.Trim.Length
                    ' Once isClosed returns True, the timer stops, and the data gathered so far is
                    ' parsed one time by ProcessTelxonMessage.
                    If mclsTelxon.isClosed(strMssg) Then
                        lbxCommMessages.Items.Add(strMssg)
                        Timer1.Enabled = False
                        ProcessTelxonMessage(mstrTelxonData)
                    End If
                Case 6
            End Select
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnEdit.Click
        Try
            strMessage("")
            ' Every branch ends in SetButtons(True), so Edit always switches to edit mode whether
            ' or not blnAdminMode is set.
            If objSettings.blnAdminMode Then
                SetButtons(True)
                Exit Sub
            End If

            If objSettings.blnAdminMode Then
                SetButtons(True)
            Else
                SetButtons(True)
            End If
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            PerformSave()
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' On success, the form returns to view mode. On failure, SetButtons(False) is skipped, so the
    ''' form stays in edit mode with mblnChanged True, which DiaDEWScanner_Closing uses to cancel
    ''' the close.
    ''' </summary>
    Private Sub PerformSave()
        Try
            ' Purpose : Save data back to database and write to Registry
            strMessage("")
            If Not SaveUI(True) Then Throw New Exception(mstrError)
            strMessage(objSettings.strMessage)
            SetButtons(False)
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Function SaveUI(ByVal pblnSaveToRegistry As Boolean) As Boolean
        Try
            strMessage("")
            objSettings.strColDevPort = txtCommPort.Text
            objSettings.intScanType = cboScanTypes.SelectedIndex
            ' Only index 7 stores txtFilename. For other types, a path edited in the text box is
            ' dropped, and objSettings.strPathFileLoadText and strPathFileLoadCSV are never
            ' written here.
            If cboScanTypes.SelectedIndex = 7 Then   ' This is used for the Motorola CS3070, only.
                objSettings.strPathFileLoadCS3070 = txtFilename.Text
            End If
            If pblnSaveToRegistry Then                'Used to test without writing to the registry.
                If Not objSettings.SaveCollectionDeviceSettings() Then Throw New Exception(objSettings.strError)
                strMessage(objSettings.strMessage)
            End If
            SaveUI = True
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
            SaveUI = False
        End Try
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            PerformCancel()
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub PerformCancel()
        Try
            strMessage("")
            ' In view mode ("E&xit") the form closes, and because mblnChanged is then False the
            ' Closing handler does not prompt. In edit mode, only the buttons and groups are
            ' reset.
            If btnCancel.Text = "E&xit" Then Me.Close() Else SetButtons(False)
        Catch excep As Exception
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the message to the event log: event id 500 when pintColor is above 0 (the error
    ''' calls) and 600 otherwise. For example, strMessage("x", 1) logs "Message : x" under 500. An
    ''' empty or blank message logs nothing, so the strMessage("") calls have no effect.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim objNormalMessageColor As Color = Color.Black
        Dim objWarningMessageColor As Color = Color.Red

        If pintColor > 0 Then
            If pstrMessage.Trim.Length > 0 Then objEvents.WriteToLog(500, "Message : " & pstrMessage)
            Exit Sub
        End If

        If pstrMessage.Trim.Length > 0 Then objEvents.WriteToLog(600, "Message : " & pstrMessage)

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Purpose : Load Access help file to the screen
        Try
            ' Built by plain string concatenation, so strInstallPath must end with a path
            ' separator for the file to be found.
            Dim strAccessFilename As String = objSettings.strInstallPath & "DEHelp\DEColDevice.pdf"

            If File.Exists(strAccessFilename) Then
                Dim process As System.Diagnostics.Process
                process = System.Diagnostics.Process.Start(strAccessFilename)
            Else
                ' This message ends up in the event log through the Catch below, with id 500.
                Throw New Exception("Help file has not been installed.")
            End If
        Catch excep As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = excep.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            ' Because strMessage only logs, every hover adds a log entry with id 600.
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch excep As Exception
            strMessage("")
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("")
        Catch excep As Exception
            strMessage("")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the stored file path that belongs to the chosen type. Indexes 0, 3 and 5 get an empty
    ''' box.
    ''' </summary>
    Private Sub cboScanTypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboScanTypes.SelectedIndexChanged
        Try
            txtFilename.Enabled = True
            Select Case cboScanTypes.SelectedIndex
                Case 1, 4
                    txtFilename.Text = objSettings.strPathFileLoadText
                Case 2
                    txtFilename.Text = objSettings.strPathFileLoadCSV
                Case 6
                    txtFilename.Text = objSettings.strPathFileLoadOPL9728CSV
                Case 7  ' Motorola CS3070
                    txtFilename.Text = objSettings.strPathFileLoadCS3070
                    txtFilename.Enabled = True
                Case Else
                    txtFilename.Text = ""
            End Select
            ' Any change of selection, including the one LoadUI makes, puts the form into edit
            ' mode.
            SetButtons(True)
        Catch Excep As Exception
            ' Errors here are only recorded in mstrError; strMessage is not called, so nothing is
            ' logged.
            mstrError = Excep.Message
        End Try
    End Sub
End Class
