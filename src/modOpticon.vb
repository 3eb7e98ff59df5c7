' Talks to a serial barcode reader through csp2 calls and turns what it reads into
' clsCALRODORBarCodes collections. Each real exchange starts with csp2.Init on a comm port before
' any other csp2 call. The test functions each run one call and return a status text.
' TestInitialize also records in mblnValidPort whether the port answered Interrogate. getBarcodes
' reads every stored packet and clearDevice erases them; both report their outcome through numeric
' codes rather than exceptions.
Imports Opticon

Module modOpticon

    ''' <summary>
    ''' Last status or error text from getTestBarcodes and getBarcodes; getBarcodes sets it from the
    ''' system status even when the read later fails.
    ''' </summary>
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Reset to False at the start of each TestInitialize and set True only when both Init and
    ''' Interrogate return 0.
    ''' </summary>
    Private mblnValidPort As Boolean = False
    Public Property blnValidPort() As Boolean
        Get
            Return mblnValidPort
        End Get
        Set(value As Boolean)
            mblnValidPort = value
        End Set
    End Property

#Region "Test functions"

    ''' <summary>
    ''' Builds four fixed records with symbology 1 and the current time, each code a 15-character
    ''' space-padded string. On an error the collection is returned as filled so far, and the
    ''' message is kept in mstrMessage.
    ''' </summary>
    Public Function getTestBarcodes() As clsCALRODORBarCodes
        Dim barcodes As New clsCALRODORBarCodes
        Dim barcode As clsCALRODORBarCode = Nothing
        Try
            barcodes = New clsCALRODORBarCodes
            'Testing data, if the data specified exists (in selected table)
            '... return error
            'UPC Code Data in external memory, Normal
            barcode = New clsCALRODORBarCode
            barcode.barCodeSymbology = 1
            barcode.readableSymbology = 1
            barcode.barCode = "UPCFORUNIT2X   "
            barcode.dateTime = Now()
            barcodes.barCodes.Add((barcode))

            'UPC Code Data in external memory, Normal
            barcode = New clsCALRODORBarCode
            barcode.barCodeSymbology = 1
            barcode.readableSymbology = 1
            barcode.barCode = "0000283235     "
            barcode.dateTime = Now()
            barcodes.barCodes.Add((barcode))

            'UPC Code Data in internal memory(659), Fewer
            barcode = New clsCALRODORBarCode
            barcode.barCodeSymbology = 1
            barcode.readableSymbology = 1
            barcode.barCode = "000125         "
            barcode.dateTime = Now()
            barcodes.barCodes.Add((barcode))

            barcode = New clsCALRODORBarCode
            barcode.barCodeSymbology = 1
            barcode.readableSymbology = 1
            barcode.barCode = "000201         "
            barcode.dateTime = Now()
            barcodes.barCodes.Add((barcode))

            Return barcodes
        Catch ex As Exception
            mstrMessage = ex.Message
            Return barcodes
        End Try
    End Function

    ''' <summary>
    ''' Tries csp2.Init up to three times, storing the result in an Integer, then an Integer, then a
    ''' Long; a later attempt runs only when the one before it throws. The first attempt that
    ''' returns jumps to its own check: 0 goes on to Interrogate, and any other value appends the
    ''' error and jumps to the end. If all three throw, the exception texts are shown and control
    ''' falls into CheckIResult with iResult still -1, so the text ends with error (-1).
    ''' </summary>
    Public Function TestInitialize(commPort As Integer) As String
        Dim strMessage As String = ""
        Dim intError As Integer = -1
        Dim iResult As Integer = -1
        Dim lngResult As Long = -1
        Try
            mblnValidPort = False
            strMessage = "Test Init"
            Try
                iResult = csp2.Init(Integer.Parse(commPort.ToString))
                GoTo CheckIResult
            Catch ex As Exception : strMessage &= ex.Message & vbNewLine : End Try
            Try
                intError = csp2.Init(Integer.Parse(commPort.ToString))
                GoTo CheckIntError
            Catch ex As Exception : strMessage &= ex.Message & vbNewLine : End Try
            Try
                lngResult = csp2.Init(CInt(Long.Parse(commPort.ToString)))
                GoTo CheckLngResult
            Catch ex As Exception : strMessage &= ex.Message & vbNewLine : End Try

            ' Reached only when all three Init attempts threw, since the GoTo in each Try skips
            ' past it.
            If strMessage.Trim.Length > 0 Then MsgBox(strMessage)

CheckIResult:
            If iResult = 0 Then
                ' Would like INIT to return zero, but ...
                GoTo InterrogatePort
            Else
                strMessage &= "Port Initialization: Not a valid port. Error: (" & iResult.ToString & ")."
                GoTo EndOfExercise
            End If
CheckIntError:
            If intError = 0 Then
                ' Would like INIT to return zero, but ...
                GoTo InterrogatePort
            Else
                strMessage &= "Port Initialization: Not a valid port. Error: (" & intError.ToString & ")."
                GoTo EndOfExercise
            End If
CheckLngResult:
            ' On 0 this check falls straight through to InterrogatePort without a jump.
            If lngResult = 0 Then
                ' Would like INIT to return zero, but ...
            Else
                strMessage &= "Port Initialization: Not a valid port. Error: (" & lngResult.ToString & ")."
                GoTo EndOfExercise
            End If

InterrogatePort:
            '  
            ' Interrogate the serial port to see if it "feels like" the Opticon device?
            '  
            iResult = csp2.Interrogate()
            If iResult = 0 Then
                strMessage &= "Port Initialization: Connected. "
                mblnValidPort = True
            Else
                strMessage &= "Port Initialization: Not the port of the barcode scanner (" & iResult.ToString & ")."
            End If

EndOfExercise:

        Catch ex As Exception
            strMessage &= "Port Initialization: ERROR " & ex.Message
        End Try
        Return strMessage
    End Function

    Public Function TestDebugMode() As String
        Dim strMessage As String = ""
        Dim iResult As Integer = -1
        Try

            iResult = csp2.SetDebugMode(1)
            If iResult <> 0 Then
                strMessage &= "Debug Mode: Could not set (" & iResult.ToString & ")."
            Else
                strMessage &= "Debug Mode: set"
            End If
        Catch ex As Exception
            strMessage &= "Debug Mode: ERROR " & ex.Message & vbNewLine
        End Try
        Return strMessage
    End Function

    Public Function TestDLLVersion() As String
        Dim strMessage As String = ""
        Dim iResult As Integer = -1
        Try

            ' The buffer holds 256 characters but the call is given 100 as the size. Unlike the
            ' other tests, only a negative result counts as a failure here.
            Dim str As System.Text.StringBuilder = New System.Text.StringBuilder(256)
            iResult = csp2.GetDllVersion(str, 100)
            If iResult < 0 Then
                strMessage &= "DLL Version: Could not get (" & iResult.ToString & ")."
            Else
                strMessage &= "DLL Version: " & str.ToString
            End If
        Catch ex As Exception
            strMessage &= "DLL Version: ERROR " & ex.Message
        End Try
        Return strMessage
    End Function

    Public Function TestGetTime() As String
        Dim strMessage As String = ""
        Dim iResult As Integer = -1
        Try

            ' The current time with milliseconds dropped, because it is built from whole-second
            ' fields; the message prints dt after GetTime has used it.
            Dim dt As New DateTime(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second)

            iResult = csp2.GetTime(dt)
            If iResult <> 0 Then
                strMessage &= "Reader Time: Could not get (" & iResult.ToString & ")."
            Else
                strMessage &= "Reader Time: " & dt.ToString
            End If
        Catch ex As Exception
            strMessage &= "Reader Time: ERROR " & ex.Message
        End Try
        Return strMessage
    End Function

    Public Function TestSetTime() As String
        Dim strMessage As String = ""
        Dim iResult As Integer = -1
        Try

            ' The same whole-second copy of the PC clock is sent to the reader, and on success the
            ' message shows the value that was sent.
            Dim dt As New DateTime(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second)

            iResult = csp2.SetTime(dt)
            If iResult <> 0 Then
                strMessage &= "Time Set: Could not set (" & iResult.ToString & ")."
            Else
                strMessage &= "Time Set: " & dt.ToString
            End If
        Catch ex As Exception
            strMessage &= "Time Set: ERROR " & ex.Message
        End Try
        Return strMessage
    End Function

#End Region

#Region "Read barcodes"

    ''' <summary>
    ''' theResult is 0 when records were read, 1 when Init failed, 2 when the device has no
    ''' data, and -1 when reading the records failed. Any failure returns the collection as filled so far.
    ''' </summary>
    Public Function getBarcodes(commPort As Integer, ByRef theResult As Long) As clsCALRODORBarCodes
        Dim lret As Long
        Dim index As Long
        Dim lcount As Long
        Dim pPacket As New csp2.BarCodeDataPacket()
        Dim strMessage As String
        Dim barcodes As New clsCALRODORBarCodes
        Dim barcode As clsCALRODORBarCode = Nothing
        Try
            barcodes = New clsCALRODORBarCodes
            theResult = 0

            'Initialize Port--- Note:Init function has to be called before any other function is called in the DLL
            lret = csp2.Init(commPort)

            ' Status is read right after Init and before lret is checked, so mstrMessage holds
            ' "System OK", "Low Battery" (status 22) or the raw code even when Init failed.
            Dim ret As Integer = csp2.GetSystemStatus()
            Select Case ret
                Case 0
                    mstrMessage = "System OK"
                Case 22
                    mstrMessage = "Low Battery"
                Case Else
                    mstrMessage = "Error: " & ret.ToString
            End Select

            If lret <> 0 Then
                theResult = 1
                Throw New Exception("Could not initialize device at given comm port")
            End If

            lret = csp2.DataAvailable()

            If lret = 0 Then
                theResult = 2
                Throw New Exception("Found device, but it has no data on it")
            End If

            ' ReadData gives the packet count, and packets are fetched by index from 0 to count-1,
            ' so a count of 3 reads packets 0, 1 and 2.
            lcount = csp2.ReadData()
            If lcount > 0 Then
                For index = 0 To lcount - 1
                    lret = csp2.GetPacket(pPacket, CInt(index))
                    ' A negative GetPacket result ends the loop, and the records already added
                    ' stay in the returned collection.
                    If lret < 0 Then
                        Throw New Exception("Could not read packet " & index.ToString & " (" & lret.ToString & ")")
                    End If
                    barcode = New clsCALRODORBarCode
                    barcode.barCodeSymbology = pPacket.iId
                    barcode.readableSymbology = pPacket.strId
                    barcode.barCode = pPacket.strBarData
                    barcode.dateTime = pPacket.dtTimestamp
                    barcodes.barCodes.Add(barcode)
                Next
            Else
                theResult = 2
                Throw New Exception("Found device, but it has no data on it")
            End If

            Return barcodes
        Catch ex As Exception
            strMessage = ex.Message
            ' Codes 1 and 2 set before a throw are kept; only a failure that leaves theResult at 0
            ' becomes -1.
            If theResult = 0 Then theResult = -1
            Return barcodes
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when Init and ClearData both return 0, 1 when Init fails and 2 when ClearData
    ''' fails. Exceptions are caught here, so the return value is the only sign of failure.
    ''' </summary>
    Public Function clearDevice(commPort As Long) As Long
        Dim lResult As Long = 0
        Dim strMessage As String
        Try
            lResult = 0
            'Initialize Port
            'now clear data 
            If csp2.Init(commPort) <> 0 Then
                lResult = 1
                Throw New Exception("Could not initialize device at given comm port.  ")
            End If
            If csp2.ClearData() <> 0 Then
                lResult = 2
                Throw New Exception("Could not clear data.  Data protected option on?  ")
            End If
            Return lResult
        Catch ex As Exception
            strMessage = ex.Message
            Return lResult
        End Try
    End Function

#End Region

End Module
