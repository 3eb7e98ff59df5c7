' Reads barcode text sent over a serial port by a handheld unit, using SerialPort from
' System.IO.Ports. GetPorts lists the available port names, and OpenCom configures and opens
' mobjserialport. ReadBarCode drains whatever the port has buffered into the caller's message, and
' CloseCom shuts the port. Status lines are appended to the ByRef pstrMessage, each ended by the
' caret in mstrCarrot instead of a line break. _bPortOpened and mblnDataTransmitted carry state
' between calls: OpenCom resets them, ReadBarCode starts keeping text once it sees a hash mark,
' and it closes the port itself on an exclamation mark.
Imports System.IO.Ports

Public Class clsTelxon
    ''' <summary>
    ''' Kept in step with OpenCom and CloseCom; isClosed reads this flag, not SerialPort.IsOpen.
    ''' </summary>
    Public _bPortOpened As Boolean = False
    Dim mstrCarrot As String = "^"
    Private WithEvents mobjserialport As SerialPort = New SerialPort()
    Dim mstrdata As String = ""
    Dim mstrError As String = ""
    Dim myPort As Array
    Dim mintVersion As Integer = 1
    ''' <summary>
    ''' Becomes True once a received chunk contains a hash mark and stays True until the next
    ''' OpenCom, so later ReadBarCode calls keep collecting.
    ''' </summary>
    Dim mblnDataTransmitted As Boolean = False

    Public Delegate Sub SetTextCallback(ByVal [text] As String)

    ''' <summary>
    ''' Builds a one-column table named Port with one row per name from SerialPort.GetPortNames. On
    ''' an exception the error text goes to mstrError and the rows added so far are returned.
    ''' </summary>
    Public Function GetPorts() As DataTable
        Dim objPortTable As DataTable = New DataTable
        Dim objRow As DataRow

        Try
            objPortTable.Columns.Add("Port")
            myPort = SerialPort.GetPortNames()

            For i As Integer = 0 To myPort.Length - 1

                objRow = objPortTable.NewRow()

                objRow("Port") = myPort.GetValue(i).ToString()

                objPortTable.Rows.Add(objRow)

            Next
            Return objPortTable

        Catch objException As Exception
            mstrError = objException.Message
            Return objPortTable

        End Try

    End Function

    Public Property intVersion() As Integer
        Get
            intVersion = mintVersion
        End Get
        Set(ByVal value As Integer)
            mintVersion = value
        End Set
    End Property

    Public Sub OpenCom(ByVal plngPort As Integer, ByRef pstrMessage As String)
        Try
            ' Any open port is closed first so PortName and the line settings can be changed; a
            ' failure here only goes to mstrError and does not stop the open.
            Try
                mobjserialport.Close()
            Catch objException As Exception
                mstrError = objException.Message
            End Try
            Me._bPortOpened = False
            mstrdata = ""

            ' Text is appended with +=, so the caller's earlier message is kept and each line ends
            ' with the caret.
            pstrMessage += "Opening the com port." & mstrCarrot

            mobjserialport.PortName = "COM" & plngPort.ToString
            mobjserialport.BaudRate = 1200

            ' This overrides whatever intVersion held, so the Select below always takes Case 2:
            ' odd parity, one stop bit and seven data bits at 1200 baud.
            mintVersion = 2


            ' Thirty settings in three blocks of ten by stop bits: 1-10 one, 11-20 one and a half,
            ' 21-30 two. Inside a block, parity runs Even, Odd, Even, Odd, Mark, Mark, Space,
            ' Space, None, None, with 7, 7, 8, 8, 7, 8, 7, 8, 7, 8 data bits. Case 14 is therefore
            ' odd parity, 1.5 stop bits and 8 data bits. A value outside 1 to 30 keeps the
            ' previous settings.
            Select Case mintVersion
                Case 1
                    mobjserialport.Parity = Parity.Even
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 7
                Case 2
                    mobjserialport.Parity = Parity.Odd
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 7
                Case 3
                    mobjserialport.Parity = Parity.Even
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 8
                Case 4
                    mobjserialport.Parity = Parity.Odd
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 8
                Case 5
                    mobjserialport.Parity = Parity.Mark
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 7
                Case 6
                    mobjserialport.Parity = Parity.Mark
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 8
                Case 7
                    mobjserialport.Parity = Parity.Space
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 7
                Case 8
                    mobjserialport.Parity = Parity.Space
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 8
                Case 9
                    mobjserialport.Parity = Parity.None
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 7
                Case 10
                    mobjserialport.Parity = Parity.None
                    mobjserialport.StopBits = StopBits.One
                    mobjserialport.DataBits = 8
                Case 11
                    mobjserialport.Parity = Parity.Even
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 7
                Case 12
                    mobjserialport.Parity = Parity.Odd
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 7
                Case 13
                    mobjserialport.Parity = Parity.Even
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 8
                Case 14
                    mobjserialport.Parity = Parity.Odd
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 8
                Case 15
                    mobjserialport.Parity = Parity.Mark
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 7
                Case 16
                    mobjserialport.Parity = Parity.Mark
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 8
                Case 17
                    mobjserialport.Parity = Parity.Space
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 7
                Case 18
                    mobjserialport.Parity = Parity.Space
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 8
                Case 19
                    mobjserialport.Parity = Parity.None
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 7
                Case 20
                    mobjserialport.Parity = Parity.None
                    mobjserialport.StopBits = StopBits.OnePointFive
                    mobjserialport.DataBits = 8
                Case 21
                    mobjserialport.Parity = Parity.Even
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 7
                Case 22
                    mobjserialport.Parity = Parity.Odd
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 7
                Case 23
                    mobjserialport.Parity = Parity.Even
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 8
                Case 24
                    mobjserialport.Parity = Parity.Odd
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 8
                Case 25
                    mobjserialport.Parity = Parity.Mark
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 7
                Case 26
                    mobjserialport.Parity = Parity.Mark
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 8
                Case 27
                    mobjserialport.Parity = Parity.Space
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 7
                Case 28
                    mobjserialport.Parity = Parity.Space
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 8
                Case 29
                    mobjserialport.Parity = Parity.None
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 7
                Case 30
                    mobjserialport.Parity = Parity.None
                    mobjserialport.StopBits = StopBits.Two
                    mobjserialport.DataBits = 8

            End Select

            ' If Open throws, _bPortOpened stays False, the exception text is appended and the
            ' Listening line is not added.
            mobjserialport.Open()

            Me._bPortOpened = True

            mblnDataTransmitted = False
            pstrMessage += "COM" & CStr(plngPort) & " Opened on " & Now & ". " & mstrCarrot
        Catch objException As Exception
            pstrMessage += objException.Message & mstrCarrot
            Exit Sub
        End Try

        pstrMessage += "Listening for telxon data on port: " & CStr(plngPort) & mstrCarrot

    End Sub

    Public Sub CloseCom(ByRef pstrMessage As String)
        Try
            pstrMessage += "Closing down the com port..." & mstrCarrot

            Try
                ' SerialPort raises here when the port is not open, so those errors are ignored
                ' and Close still runs.
                mobjserialport.DiscardInBuffer()
                mobjserialport.DiscardOutBuffer()
            Catch objException As Exception

            End Try

            mobjserialport.Close()

            ' The increment does not reach the next open, because OpenCom sets mintVersion back to
            ' 2.
            mintVersion = mintVersion + 1

            Me._bPortOpened = False
            pstrMessage += "COM Port Closed. " & mstrCarrot
        Catch objException As Exception
            pstrMessage += objException.Message & mstrCarrot

        End Try
    End Sub

    ''' <summary>
    ''' Returns the negation of _bPortOpened, so it mirrors what OpenCom and CloseCom last set
    ''' rather than the live port.
    ''' </summary>
    Public Function isClosed(ByRef pstrMessage As String) As Boolean
        Try
            If Me._bPortOpened Then
                Return False
            Else
                Return True
            End If

        Catch objException As Exception
            pstrMessage += objException.Message & mstrCarrot
            Return True

        End Try

    End Function

    ''' <summary>
    ''' ReadExisting returns what is already buffered without waiting, and the loop stops at the
    ''' first empty read, so one call collects only data that has already arrived.
    ''' </summary>
    Public Sub ReadBarCode(ByRef pstrMessage As String)
        Try

            Dim strReceived As String = ""


            If mobjserialport.IsOpen Then

                Do
                    strReceived = mobjserialport.ReadExisting()

                    If strReceived <> "" Then
                        ' The flag is set before the checks below, so the chunk holding the hash
                        ' mark is kept itself. With the flag False at the start, chunks xx, #12
                        ' and 34! add #12 and 34! while xx is dropped.
                        If strReceived.IndexOf("#") >= 0 Then
                            mblnDataTransmitted = True
                        End If
                        ' A chunk with an exclamation mark is appended even if no hash mark was
                        ' seen, and the port is then closed. The next ReadExisting on the closed
                        ' port raises, and the empty Catch ends the method.
                        If strReceived.IndexOf("!") >= 0 Then
                            pstrMessage += strReceived
                            CloseCom(pstrMessage)
                        Else
                            If mblnDataTransmitted Then
                                pstrMessage += strReceived
                            End If
                        End If
                    End If

                Loop Until strReceived = ""

            End If

        Catch objException As Exception
        End Try

    End Sub


End Class
