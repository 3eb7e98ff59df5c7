' Drives a barcode unit through the csp2 functions imported from modSymbol and reports each step
' as text in the caller's ByRef pstrMessage rather than through return values. OpenCom opens the
' port with csp2Init and CloseCom releases it with csp2Restore. The read, clear and time methods
' talk to the unit in between. Several string buffers are pre-filled with spaces because the
' driver writes text into a string whose length is passed alongside it. Load, OpenCom, CloseCom
' and ClearBarcodes catch exceptions and put the exception text into pstrMessage.
Imports RENNOFEN.modSymbol

Public Class clsSymbol
    Const STATUS_OK As Integer = 0


    'These error codes are not really specific to the CSP2 driver.
    'They are general errors covering many types of embedded system
    'communication problems.
    Const COMMUNICATIONS_ERROR As Integer = -1 'Error reported by CE
    Const BAD_PARAM As Integer = -2            'Check parameter values and message lengths
    Const SETUP_ERROR As Integer = -3          'Serial not Init'd properly
    Const INVALID_COMMAND_NUMBER As Integer = -4
    Const COMMAND_LRC_ERROR As Integer = -7
    Const RECEIVED_CHARACTER_ERROR As Integer = -8
    Const GENERAL_ERROR As Integer = -9

    'These error codes are specific to the CSP2 communications driver.
    Const FILE_NOT_FOUND As Integer = 2
    Const ACCESS_DENIED As Integer = 5
    Const PARAM_OFF As Integer = 0
    Const PARAM_ON As Integer = 1
    Const DATA_AVAILABLE As Integer = 1
    Const DATA_NOT_AVAILABLE As Integer = 0
    Const DETERMINE_SIZE As Integer = 0
    ''' <summary>
    ''' Set only by CS1504InfoRefresh; no public member exposes it.
    ''' </summary>
    Dim mstrMessage As String = ""

    Dim mblnValidPort As Boolean = False

    Public Property blnValidPort() As Boolean
        Get
            blnValidPort = mblnValidPort
        End Get
        Set(ByVal value As Boolean)
            mblnValidPort = value
        End Set
    End Property

    ''' <summary>
    ''' Appends to pstrMessage instead of replacing it, and turns on driver debug logging before
    ''' asking for the DLL version.
    ''' </summary>
    Public Sub Load(ByRef pstrMessage As String)

        Dim nRetVal As Integer
        Dim mstrVersion As String
        Try

            pstrMessage += "Debug logging to DEBUG.TXT file" & vbCrLf
            Call csp2SetDebugMode(1)

            nRetVal = 0
            ' Thirty spaces reserve room for the version text; the driver is told this length
            ' through Len.
            mstrVersion = "                              "
            nRetVal = csp2GetDllVersion(mstrVersion, Len(mstrVersion))
            pstrMessage += "DLL Version: " & mstrVersion & vbCrLf
            ' Only a positive return is reported; zero or a negative value adds nothing to the
            ' message.
            If nRetVal > STATUS_OK Then
                pstrMessage += "***Returned Value: " & CStr(nRetVal) & vbCrLf
            End If
            Exit Sub
        Catch objException As Exception
            pstrMessage = objException.Message
            Exit Sub
        End Try
    End Sub

    Public Sub OpenCom(ByVal plngPort As Integer, ByRef pstrMessage As String)

        Dim nRetVal As Integer
        Dim nCom As Integer
        Try
            ' plngPort matches the COM name while csp2Init takes a zero-based index: port 3
            ' becomes nCom 2.
            nCom = plngPort - 1
            pstrMessage = "Opening the com port." & vbCrLf

            nRetVal = csp2Init(nCom)
            If nRetVal <> STATUS_OK Then
                pstrMessage += "Could Not Open COM" & CStr(plngPort) & vbCrLf
                Exit Sub
            Else
                pstrMessage += "COM" & CStr(plngPort) & " Opened on " & Now & ". " & vbCrLf
            End If
            Exit Sub
        Catch objException As Exception
            pstrMessage += objException.Message & vbCrLf
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Each assignment replaces pstrMessage, so after a normal close only the closed line remains
    ''' and the caller's earlier text is gone.
    ''' </summary>
    Public Sub CloseCom(ByRef pstrMessage As String)
        Try
            pstrMessage = "Closing down the com ports..." & vbCrLf
            Call csp2Restore()
            pstrMessage = "COM Port Closed. " & vbCrLf

            Exit Sub
        Catch objException As Exception
            pstrMessage = objException.Message & vbCrLf
            Exit Sub
        End Try
    End Sub

    Public Sub ClearBarcodes(ByRef pstrMessage As String)
        Try

            pstrMessage = "Clearing Barcodes on cs1504. " & vbCrLf
            If csp2ClearData() <> STATUS_OK Then
                pstrMessage += "Clear Failed! " & vbCrLf
            Else
                pstrMessage += "Barcodes on cs1504 cleared. " & vbCrLf
            End If
            Exit Sub

        Catch objException As Exception
            pstrMessage += objException.Message & vbCrLf
        End Try
    End Sub

    Public Sub ReadBarCode(ByRef pstrMessage As String)

        Dim nNumPackets As Integer = -1
        Dim i, j As Integer
        Dim PktData(100) As Byte
        Dim nPktLen As Integer = 0
        Dim mstrCode As String = "                              "
        Dim mstrTemp As String = "                                                  "

        ' This check only picks the message; csp2ReadData runs whether or not data was reported.
        If csp2DataAvailable() = DATA_AVAILABLE Then
            pstrMessage = "Data Available. " & vbCrLf
        Else
            pstrMessage = "No Data On Unit. " & vbCrLf
        End If

        nNumPackets = csp2ReadData()

        ' A count of zero or less ends the method, showing that value in parentheses.
        If nNumPackets > STATUS_OK Then
            pstrMessage += "Reading " & CStr(nNumPackets) & " Barcodes. " & vbCrLf
        Else
            pstrMessage += "No Barcodes to read (" & CStr(nNumPackets) & ") " & vbCrLf
            Exit Sub
        End If

        If csp2GetASCIIMode = PARAM_ON Then
            pstrMessage += "ASCII Mode ON. " & vbCrLf
        Else
            pstrMessage += "Binary Mode ON. " & vbCrLf
        End If


        Try
            For i = 0 To nNumPackets - 1
                ' Each packet is read into the 101-byte PktData with a limit of 100; packets whose
                ' length is zero or less are skipped without a message.
                nPktLen = csp2GetPacket(PktData(0), i, 100)
                If (nPktLen > STATUS_OK) Then

                    ' Byte 1 holds the code type, which the driver turns into text in the
                    ' 50-character mstrTemp.
                    csp2GetCodeType(PktData(1), mstrTemp, Len(mstrTemp))
                    pstrMessage += mstrTemp & vbCrLf

                    mstrCode = " "
                    ' Barcode characters run from byte 2 to nPktLen - 5 and the last four bytes
                    ' hold the timestamp: with nPktLen 12, bytes 2 to 7 give six characters and
                    ' bytes 8 to 11 the time. The single space set just above stays in front of
                    ' the code.
                    For j = 2 To nPktLen - 5
                        mstrCode = mstrCode & Chr(PktData(j))
                    Next
                    pstrMessage += mstrCode & vbCrLf
                    'Redefine 1504 date format for display
                    csp2TimeStamp2Str(PktData(nPktLen - 4), mstrTemp, Len(mstrTemp))
                    ' Only the first 20 characters of the 50-character buffer are shown.
                    pstrMessage += " " & Left(mstrTemp, 20)
                End If
            Next
        Catch objException As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Device id, protocol, status and software version results are not kept. Each later assignment
    ''' replaces mstrMessage, so it ends holding the RTC mode in hex, such as 0x1, or 0x???? for a
    ''' negative return.
    ''' </summary>
    Private Sub CS1504InfoRefresh()
        Dim Tempbuf(20) As Byte
        Dim mstrTemp As String = "          "
        Dim nRetVal As Integer = 0

        nRetVal = csp2GetDeviceId(Tempbuf(0), 10)
        nRetVal = csp2GetProtocol()

        nRetVal = csp2GetSystemStatus()

        nRetVal = csp2GetSwVersion(mstrTemp, Len(mstrTemp))

        If Len(mstrTemp) > 0 Then
            mstrMessage = mstrTemp
        Else
            mstrMessage = "????????"
        End If

        nRetVal = csp2GetASCIIMode()
        If nRetVal >= STATUS_OK Then
            mstrMessage = "0x" & Hex(nRetVal)
        Else
            mstrMessage = "0x????"
        End If

        nRetVal = csp2GetRTCMode()
        If nRetVal >= STATUS_OK Then
            mstrMessage = "0x" & Hex(nRetVal)
        Else
            mstrMessage = "0x????"
        End If
    End Sub

    ''' <summary>
    ''' Shows byte 4 / byte 3 / byte 5 plus 2000, then bytes 2:1:0. Because + binds tighter than
    ''' &amp;, the 2000 is added numerically before joining. Values are not zero-padded.
    ''' </summary>
    Public Sub GetTime(ByRef pstrMessage As String)
        Dim arrBuffer(6) As Byte

        csp2GetTime(arrBuffer(0))
        pstrMessage = "CS1504 Get Time: " & vbCrLf & arrBuffer(4) & "/" & arrBuffer(3) & "/" & arrBuffer(5) + 2000 & " " & arrBuffer(2) & ":" & arrBuffer(1) & ":" & arrBuffer(0)

    End Sub

    Private Sub PowerDown_Click()
        csp2PowerDown()
    End Sub

    Private Sub SetDefaults_Click()

    End Sub

    Private Sub SetParam()

    End Sub

    Private Sub WakeUp()
        csp2WakeUp()


    End Sub

End Class
