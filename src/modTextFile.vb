''' <summary>
''' Loads pairs of values from a text file and turns each line into two 15-character records.
''' getBarcodesViaText reads tab- or space-separated lines, and getBarcodesViaCSV reads
''' comma-separated lines. Each public function builds the path, checks that the file exists and
''' passes a new collection to its private loader. plngResult records how far the public function
''' got, and mstrError keeps the last error text.
''' </summary>
Module modTextFile

    Private mstrError As String = ""

#Region "Text file functions"

    ''' <summary>
    ''' plngResult is raised before each step, so a caught failure leaves 1 for a missing file and 2
    ''' for a failed load. If creating the directory throws, it stays 0. A missing directory is
    ''' created, so it is reported as a missing file.
    ''' </summary>
    Public Function getBarcodesViaText(pstrPath As String, pstrFile As String, ByRef plngResult As Long) As clsCALRODORBarCodes
        Dim pstrPathFile As String
        Dim barcodes As clsCALRODORBarCodes
        Try
            plngResult = 0
            If IO.Directory.Exists(pstrPath) = False Then IO.Directory.CreateDirectory(pstrPath)
            pstrPathFile = String.Concat(pstrPath, "\", pstrFile)
            plngResult = 1
            If IO.File.Exists(pstrPathFile) = False Then Throw New Exception(pstrFile & " doesn't exist in " & pstrPath & ".")
            barcodes = New clsCALRODORBarCodes
            plngResult = 2
            If InternalLoadFromFile(pstrPathFile, barcodes) = False Then Throw New Exception("No data exist in " & pstrPathFile & ".")
            plngResult = 0
        Catch ex As Exception
            mstrError = ex.Message
            ' The partly filled collection is replaced with an empty one, so only plngResult tells
            ' a failure from an empty file, which returns 0.
            barcodes = New clsCALRODORBarCodes
        End Try
        Return barcodes
    End Function

    Private Function InternalLoadFromFile(pstrPathFile As String, ByRef pbarcodes As clsCALRODORBarCodes) As Boolean
        Dim objRead As IO.StreamReader = Nothing
        Dim strLine As String = ""
        Dim strWord As String = ""
        Dim strWord2 As String = ""
        Dim barcode As clsCALRODORBarCode
        Try
            objRead = IO.File.OpenText(pstrPathFile)
            Do While objRead.Peek <> -1
                strLine = objRead.ReadLine()
                Try
                    If strLine.Trim.Length < 2 Then Continue Do
                    Try
                        ' A line with no tab makes index 1 throw, which switches to the space form
                        ' below.
                        strWord = strLine.Split(vbTab)(0)
                        strWord2 = strLine.Split(vbTab)(1)
                    Catch ex As Exception
                        strWord = strLine.Split(Space(1))(0)
                        ' Everything after the first space goes through Val, so "1234 00567" gives
                        ' "1234" and "567", and non-numeric text becomes "0". A line with no space
                        ' makes Substring throw, which reaches the outer Catch.
                        strWord2 = Val(strLine.Substring(strWord.Length + 1, strLine.Length - strWord.Length - 1))
                    End Try
                    'Employee #
                    barcode = New clsCALRODORBarCode
                    barcode.barCodeSymbology = 1
                    barcode.readableSymbology = 1
                    barcode.barCode = strWord.PadRight(15, Space(1))
                    barcode.dateTime = Now
                    pbarcodes.barCodes.Add((barcode))
                    'Order
                    barcode = New clsCALRODORBarCode
                    barcode.barCodeSymbology = 1
                    barcode.readableSymbology = "CODE 39"
                    ' "Q" plus the value padded to 14 gives 15 characters, for example "Q567" and
                    ' 11 spaces. PadRight never shortens a longer value.
                    barcode.barCode = "Q" & strWord2.PadRight(14, Space(1))
                    barcode.dateTime = Now
                    pbarcodes.barCodes.Add((barcode))
                    'Ignore the rest
                Catch
                    ' An error on any line ends the reading, yet the function still returns True
                    ' with the records added so far.
                    Exit Do
                End Try
            Loop
            objRead.Close()
            Return True
        Catch ex As Exception
            mstrError = "InternalLoadFromFile-" & ex.Message
            Return False
        Finally
            If objRead IsNot Nothing Then objRead.Close()
        End Try
    End Function


    Public Function getBarcodesViaCSV(pstrPath As String, pstrFile As String, ByRef plngResult As Long) As clsCALRODORBarCodes
        Dim pstrPathFile As String
        Dim barcodes As clsCALRODORBarCodes
        Try
            plngResult = 0
            If IO.Directory.Exists(pstrPath) = False Then IO.Directory.CreateDirectory(pstrPath)
            pstrPathFile = String.Concat(pstrPath, "\", pstrFile)
            plngResult = 1
            If IO.File.Exists(pstrPathFile) = False Then Throw New Exception(pstrFile & " doesn't exist in " & pstrPath & ".")
            barcodes = New clsCALRODORBarCodes
            plngResult = 2
            If InternalLoadFromCSVFile(pstrPathFile, barcodes) = False Then Throw New Exception("No data exist in " & pstrPathFile & ".")
            plngResult = 0
        Catch ex As Exception
            mstrError = ex.Message
            barcodes = New clsCALRODORBarCodes
        End Try
        Return barcodes
    End Function

    Private Function InternalLoadFromCSVFile(pstrPathFile As String, ByRef pbarcodes As clsCALRODORBarCodes) As Boolean
        Dim objRead As IO.StreamReader = Nothing
        Dim strLine As String = ""
        Dim strWord As String = ""
        Dim strWord2 As String = ""
        Dim barcode As clsCALRODORBarCode
        Try
            objRead = IO.File.OpenText(pstrPathFile)
            Do While objRead.Peek <> -1
                strLine = objRead.ReadLine()
                Try
                    If strLine.Trim.Length < 2 Then Continue Do
                    ' Only the first two comma fields are used, and a line with no comma throws at
                    ' index 1 and stops the reading. Values are taken as they are, so leading
                    ' zeros survive here, unlike in the space form of the text loader.
                    strWord = strLine.Split(",")(0)
                    strWord2 = strLine.Split(",")(1)
                    'Employee #
                    barcode = New clsCALRODORBarCode
                    barcode.barCodeSymbology = 1
                    barcode.readableSymbology = 1
                    barcode.barCode = strWord.PadRight(15, Space(1))
                    barcode.dateTime = Now
                    pbarcodes.barCodes.Add((barcode))
                    'Order
                    barcode = New clsCALRODORBarCode
                    barcode.barCodeSymbology = 1
                    barcode.readableSymbology = "CODE 39"
                    barcode.barCode = "Q" & strWord2.PadRight(14, Space(1))
                    barcode.dateTime = Now
                    pbarcodes.barCodes.Add((barcode))
                    'Ignore the rest
                Catch
                    Exit Do
                End Try
            Loop
            objRead.Close()
            Return True
        Catch ex As Exception
            mstrError = "InternalLoadFromCSVFile-" & ex.Message
            Return False
        Finally
            If objRead IsNot Nothing Then objRead.Close()
        End Try
    End Function

#End Region

End Module
