''' <summary>
''' Reads the comma-separated file at objSettings.strPathFileLoadCS3070 into a clsCALRODORBarCodes
''' collection, and deletes that file to clear the scanner. For each line, fields 0 and 1 are joined
''' as the timestamp (today if missing), field 3 is the barcode (empty if missing), and field 2
''' picks a symbology. "0A" gives EAN8 for an 8-character trimmed barcode and UPC-A otherwise, "0B"
''' and "01" give 3of9, and anything else gives NONE. So a,b,0A,12345678 yields EAN8, and lines
''' without a barcode are skipped. A read error returns the items gathered so far. clearScanner
''' records its outcome in mstrMessage and returns False if deletion throws or leaves the file.
''' </summary>
Module modMotorola

    Dim mstrMessage As String = ""

    Public Function getBarcodes() As clsCALRODORBarCodes
        Dim objBarCodes As New clsCALRODORBarCodes
        Dim strmLoad As System.IO.StreamReader = Nothing
        Dim strlines() As String

        Try
            objBarCodes = New clsCALRODORBarCodes
            strmLoad = System.IO.File.OpenText(objSettings.strPathFileLoadCS3070)

            Do While strmLoad.Peek <> -1
                Dim objBarCode As New clsCALRODORBarCode
                strlines = strmLoad.ReadLine.Split(CChar(","))

                Try
                    objBarCode.dateTime = strlines(0) & " " & strlines(1)
                Catch ex As Exception
                    objBarCode.dateTime = CStr(Today)
                End Try
                Try
                    objBarCode.barCode = strlines(3)
                Catch ex As Exception
                    objBarCode.barCode = ""
                End Try

                ' A line with fewer than three fields has no code, and no barcode either, so it
                ' is left out below and reading goes on.
                Select Case If(strlines.Length > 2, strlines(2), "")
                    Case "0A"
                        If objBarCode.barCode.Trim.Length = 8 Then
                            objBarCode.readableSymbology = "EAN8"
                        Else
                            objBarCode.readableSymbology = "UPC-A"
                        End If
                    Case "0B"
                        objBarCode.readableSymbology = "3of9"
                    Case "01"
                        objBarCode.readableSymbology = "3of9"
                    Case Else
                        objBarCode.readableSymbology = "NONE"
                End Select

                If objBarCode.barCode <> "" Then objBarCodes.barCodes.Add(objBarCode)
            Loop
            strmLoad.Close()
            getBarcodes = objBarCodes

        Catch ex As Exception
            Dim msg As String = ex.Message
            getBarcodes = objBarCodes
        Finally
            If strmLoad IsNot Nothing Then strmLoad.Close()
        End Try

    End Function

    Public Function clearScanner() As Boolean

        Try

            If System.IO.File.Exists(objSettings.strPathFileLoadCS3070) Then
                System.IO.File.Delete(objSettings.strPathFileLoadCS3070)
                If System.IO.File.Exists(objSettings.strPathFileLoadCS3070) Then
                    Throw New Exception("...could not clear scanner.")
                Else
                    mstrMessage = "...scanner cleared."
                End If
            Else
                mstrMessage = "...no data on the scanner."
            End If

            clearScanner = True
        Catch ex As Exception
            mstrMessage = ex.Message
            clearScanner = False
        End Try
    End Function

End Module
