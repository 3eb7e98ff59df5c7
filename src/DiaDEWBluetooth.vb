' Lists the machine's serial ports in a combo box, opens or closes the chosen one on a button
' click, and logs activity to a list box. The port list is rebuilt on load and after each Test
' click, and it reselects the last chosen name kept in mstrPortName. Every handler shares the one
' SerialPort field. Its data, error and pin events are logged through AddMessage, which moves the
' write onto the UI thread. Closing the form closes the port.
Imports System.IO
Imports System.IO.Ports
Imports System.Threading


Public Class DiaDEWBluetooth

    ''' <summary>
    ''' WithEvents lets the Handles clauses below bind to this port's events. The same instance is
    ''' reused for every connect and disconnect.
    ''' </summary>
    Private WithEvents mserialPort As New SerialPort
    Private mstrRxData As String
    ''' <summary>
    ''' Starts empty so the first PopulateSerialPorts picks index 0. Afterwards it holds whatever
    ''' name cbComPort_SelectedIndexChanged last recorded.
    ''' </summary>
    Private mstrPortName As String = ""


    Private Sub frmBluetooth_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            PopulateSerialPorts()


        Catch ex As Exception

            lbxCommMessages.Items.Add("Form load error: " & ex.Message)

        End Try


    End Sub


    Private Sub frmBluetooth_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        mserialPort.Close()
    End Sub

    Private Sub PopulateSerialPorts()

        Try

            Dim mstrCommPortNames() As String = System.IO.Ports.SerialPort.GetPortNames

            ' Clearing first keeps names from being listed twice, since btnTest_Click calls this
            ' again after every Connect.
            cbComPort.Items.Clear()

            For Each comPortName As String In mstrCommPortNames
                cbComPort.Items.Add(comPortName)
            Next

            If cbComPort.Items.Count = 0 Then
                lbxCommMessages.Items.Add("No com ports found")
            Else   'got com names; set the selected item if not done already
                ' Setting the selection here raises cbComPort_SelectedIndexChanged, which writes
                ' the name back into mstrPortName.
                If mstrPortName.Trim.Length = 0 Then
                    cbComPort.SelectedIndex = 0
                Else
                    ' Example: if COM3 was picked earlier and is still listed, a refresh after
                    ' Test keeps COM3 selected instead of jumping back to the first port.
                    cbComPort.SelectedItem = mstrPortName
                End If
            End If

        Catch Ex As Exception
            lbxCommMessages.Items.Add("PopulateSerialPorts: " & Ex.Message)
        End Try

    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click


        Try

            ' Connect toggles the port, so a second click closes what the first opened. The IsOpen
            ' check below therefore logs only after an open.
            Connect()
            If mserialPort.IsOpen Then lbxCommMessages.Items.Add("Connected to port " & mserialPort.PortName)
            ' Refreshing here picks up ports that have appeared or gone since the form loaded.
            PopulateSerialPorts()

        Catch Ex As Exception
            lbxCommMessages.Items.Add("Problem with Test: " & Ex.Message)
        End Try

    End Sub

    Private Sub Connect()

        '---------------------------------------------------------------------------
        ' If connected port is open and user clicks connect button then
        '  disconnect and close the port
        ' If the port is not connected and user clicked connect button then
        '  set up properties to the correct selections and open the port
        ' Suss out problems with opening the port
        '---------------------------------------------------------------------------
        Try


            With mserialPort
                ' SerialPort rejects a PortName change while open, so the name is assigned only on
                ' the closed branch, just before Open.
                If .IsOpen = False Then
                    .PortName = cbComPort.Text
                    .Open()
                    lbxCommMessages.Items.Add("Connected to " & .PortName)
                Else    '-------- it was open; time to disconnect
                    .Close()
                    lbxCommMessages.Items.Add("Disconnected from " & .PortName)
                End If
            End With

        Catch ex As InvalidOperationException
            lbxCommMessages.Items.Add("Connect error: port already open. " & ex.Message)
        Catch ex As ArgumentOutOfRangeException
            lbxCommMessages.Items.Add("Connect error: invalid port setting. " & ex.Message)
        Catch ex As ArgumentException
            lbxCommMessages.Items.Add("Connect error: invalid port name or file type. " & ex.Message)
        Catch ex As IOException
            lbxCommMessages.Items.Add("Connect error: invalid port state or port setting. " & ex.Message)
        Catch ex As UnauthorizedAccessException
            lbxCommMessages.Items.Add("Connect error: access denied to specified port(" & mserialPort.PortName & ") " & ex.Message)
        Catch ex As Exception
            lbxCommMessages.Items.Add("Connect error: " & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' SerialPort raises this on a worker thread, not the UI thread. ReadExisting returns whatever
    ''' is buffered at that moment, so one message may be a fragment or hold several lines.
    ''' </summary>
    Private Sub mserialPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles mserialPort.DataReceived

        Try
            Dim msg As String = mserialPort.ReadExisting()
            ReceiveSerialData(msg)

        Catch ex As Exception
            AddMessage("error: mserialPort_DataReceived: " & ex.Message)
        End Try

    End Sub

    Sub ReceiveSerialData(ByVal msg As String)
        ' Called from mserialPort_DataReceived(); adds the received data to the message list.
        Try
            ' Hand the data to the UI thread
            AddMessage(msg)

        Catch ex As Exception
            AddMessage("error: ReceiveSerialData: " & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Off the UI thread, BeginInvoke queues this same method on the UI thread without waiting.
    ''' That queued call then takes the Else branch.
    ''' </summary>
    Private Sub AddMessage(ByVal msg As String)
        If lbxCommMessages.InvokeRequired Then
            lbxCommMessages.BeginInvoke(New Action(Of String)(AddressOf AddMessage), msg)
        Else
            lbxCommMessages.Items.Add(msg)
        End If
    End Sub

    Private Sub mserialPort_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mserialPort.Disposed
        Try
            lbxCommMessages.Items.Add("mserialPort_Disposed")
        Catch ex As Exception
            lbxCommMessages.Items.Add("mserialPort_Disposed " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Only the event name is logged; the error type in e is not read.
    ''' </summary>
    Private Sub mserialPort_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles mserialPort.ErrorReceived
        Try
            AddMessage("mserialPort_ErrorReceived")
        Catch ex As Exception
            AddMessage("mserialPort_ErrorReceived " & ex.Message)
        End Try

    End Sub

    Private Sub mserialPort_PinChanged(ByVal sender As Object, ByVal e As System.IO.Ports.SerialPinChangedEventArgs) Handles mserialPort.PinChanged
        Try
            AddMessage("mserialPort_PinChanged")
        Catch ex As Exception
            AddMessage("mserialPort_PinChanged " & ex.Message)
        End Try

    End Sub

    Private Sub cbComPort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbComPort.SelectedIndexChanged

        Try
            ' The name is captured on every selection change, including the ones
            ' PopulateSerialPorts triggers, so the next refresh can restore it.
            mstrPortName = cbComPort.Text
            lbxCommMessages.Items.Add("cbComPort_SelectedIndexChanged to " & mstrPortName)
        Catch ex As Exception
            lbxCommMessages.Items.Add("ERROR: cbComPort_SelectedIndexChanged " & ex.Message)
        End Try

    End Sub
End Class
