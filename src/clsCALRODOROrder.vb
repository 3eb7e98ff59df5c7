Imports Opticon.csp2.net.csp2constants

Public Class clsCALRODOROrder
    ''' <summary>
    ''' Holds the text of the last caught failure, while the methods themselves return False or an
    ''' "ERROR: " string; some Catch blocks append with &amp;= instead of replacing, so it can hold
    ''' several messages.
    ''' </summary>
    Public mstrError As String = ""
    ''' <summary>
    ''' Name, without folder, of the file this order was loaded from; the SaveOrder overloads delete
    ''' that file from the export folder when the new name differs, and the default strNull means
    ''' there is nothing to delete.
    ''' </summary>
    Public mstrOldFileName As String = strNull
    ''' <summary>
    ''' First character of every order file name; the load methods take it from the name and
    ''' CreateNewOrderFilename puts it back in front.
    ''' </summary>
    Public mstrExportStatus As String = "H"
    Public mstrOrderNumber As String = strNull
    Public mstrOrderType As String = "O" 'O Order, C Credit, L Labels, R Retail Inventory, A Auto Labels, P Prebook
    ''' <summary>
    ''' Item and piece counts for the file name; while they equal strNull CreateNewOrderFilename
    ''' fills them from objLines, and once set they are reused as they stand on later saves of the
    ''' same instance.
    ''' </summary>
    Public mstrOrderItemCnt As String = strNull
    Public mstrOrderPieceCnt As String = strNull
    Public mstrNewFileName As String = strNull
    Public mstrWarehouse As String = strNull
    Public mstrRcdType As String = strNull
    ''' <summary>
    ''' Each Length field is the column width of the header field declared just before it;
    ''' InternalLoadHeader reads and CreateHeaderRecord writes the columns in the same order with
    ''' these widths, so changing one moves every later column in both.
    ''' </summary>
    Public mintRcdTypeLength As Integer = 1
    Public mstrSlsmnNo As String = strNull
    Public mintSlsmnNoLength As Integer = 6
    Public mstrZeroes As String = strNull
    Public mintZeroesLength As Integer = 2
    Public mstrCustNumber As String = strNull
    Public mintCustNumberLength As Integer = 6
    Public mstrShipTo As String = strNull
    Public mintShipToLength As Integer = 2
    Public mstrMessage As String = strNull
    Public mintMessageLength As Integer = 23
    Public mstrCreateDate As String = strNull
    Public mintCreateDateLength As Integer = 6
    Public mstrRoute As String = strNull
    Public mintRouteLength As Integer = 6
    Public mstrPONumber As String = strNull
    Public mintPONumberLength As Integer = 22
    ''' <summary>
    ''' Written as the last column of each H record; InternalLoadHeader stops after the PO number
    ''' and does not read it back.
    ''' </summary>
    Public mstrSource As String = "D"
    Public mintSourceLength As Integer = 1

    Private mobjLines As clsCALRODOROrderLines
    Public Property objLines() As clsCALRODOROrderLines
        Get
            ' Created empty on first read, so callers never get Nothing; assigning Nothing only
            ' makes the next read start a fresh collection.
            If mobjLines Is Nothing Then
                mobjLines = New clsCALRODOROrderLines
            End If
            Return mobjLines
        End Get
        Set(value As clsCALRODOROrderLines)
            mobjLines = value
        End Set
    End Property

    ''' <summary>
    ''' Loads an order from the local save folder. The name needs at least 14 characters in the
    ''' layout CreateNewOrderFilename builds, e.g. "H001234000012O00300012.ORD" gives status "H",
    ''' customer "001234", order "000012" and type "O". A shorter name makes Substring throw, which
    ''' ends in False with the message in mstrError.
    ''' </summary>
    Public Function LoadSavedOrder(ByVal pstrFilename As String) As Boolean
        Try
            mstrMessage = ""
            mstrOldFileName = pstrFilename
            Dim strPath As String = objSettings.strLocalSavePath
            Dim strFile As String = strPath & "\" & pstrFilename
            ' Creating a missing folder lets the existence check below report the order as missing
            ' instead of failing on the folder.
            If Not System.IO.Directory.Exists(strPath) Then
                System.IO.Directory.CreateDirectory(strPath)
            End If
            If Not System.IO.File.Exists(strFile) Then
                Throw New System.Exception("Order doesn't exist, can't load it.")
            End If
            ' These values are set before the file is read; InternalLoadHeader then overwrites the
            ' customer from the H record and may turn the type into "C", or back to "O" when the
            ' record is too short to reach the route.
            mstrExportStatus = pstrFilename.Substring(0, 1)
            mstrCustNumber = pstrFilename.Substring(1, 6)
            mstrOrderNumber = pstrFilename.Substring(7, 6)
            mstrOrderType = pstrFilename.Substring(13, 1)
            ' objLines is not cleared first, so the file's item lines are added to whatever the
            ' instance already holds.
            If Not InternalLoadFromFile(strFile) Then
                Throw New System.Exception("Order failed to load. " & mstrError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same steps as LoadSavedOrder, but reads from the local export folder, the folder SaveOrder
    ''' writes to and SaveToRCVFile reads from.
    ''' </summary>
    Public Function LoadOrder(ByVal pstrFilename As String) As Boolean
        Try
            mstrMessage = ""
            mstrOldFileName = pstrFilename
            Dim strPath As String = objSettings.strLocalExportPath
            Dim strFile As String = strPath & "\" & pstrFilename
            If Not System.IO.Directory.Exists(strPath) Then
                System.IO.Directory.CreateDirectory(strPath)
            End If
            If Not System.IO.File.Exists(strFile) Then
                Throw New System.Exception("Order doesn't exist, can't load it.")
            End If
            mstrExportStatus = pstrFilename.Substring(0, 1)
            mstrCustNumber = pstrFilename.Substring(1, 6)
            mstrOrderNumber = pstrFilename.Substring(7, 6)
            mstrOrderType = pstrFilename.Substring(13, 1)
            If Not InternalLoadFromFile(strFile) Then
                Throw New System.Exception("Order failed to load. " & mstrError)
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the file line by line and hands each line to the parser for its record type. An
    ''' exception while handling a line, such as Substring on an empty line, stops reading at that
    ''' line; lines already parsed are kept and True is still returned. False comes only when
    ''' opening, reading or closing the file throws.
    ''' </summary>
    Private Function InternalLoadFromFile(ByVal pstrPathFile As String) As Boolean
        Try
            Dim POrderFile As System.IO.StreamReader
            Dim strLine As String = ""
            Dim intPos As Integer = 0
            Dim strValue As String = ""
            POrderFile = System.IO.File.OpenText(pstrPathFile)
            Do While POrderFile.Peek <> -1
                intPos = 0
                strLine = POrderFile.ReadLine
                Try
                    strValue = strLine.Substring(intPos, mintRcdTypeLength)
                    mstrRcdType = strValue.PadLeft(mintRcdTypeLength)
                    ' The parsers' own Boolean results are ignored; a parser that fails leaves its
                    ' message in mstrError and reading goes on.
                    If mstrRcdType = "H" Then
                        InternalLoadHeader(strLine)
                    ElseIf mstrRcdType = "I" Then
                        InternalLoadItemLine(strLine)
                    ElseIf mstrRcdType = "W" Then
                        InternalLoadWarehouse(strLine)
                    End If
                Catch innerex As Exception
                    Exit Do
                End Try
            Loop
            POrderFile.Close()
            Return True
        Catch ex As Exception
            mstrError = "InternalLoadFromFile-" & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores everything after the leading "W" as the global default warehouse, so loading an order
    ''' changes objSettings for the whole program and CreateWarehouseRecord later writes that value
    ''' back; a bare "W" line stores an empty string. The inner Try catches every failure, so this
    ''' returns True.
    ''' </summary>
    Private Function InternalLoadWarehouse(ByVal pstrLine As String) As Boolean
        Try
            Try
                objSettings.strDefaultWarehouse = pstrLine.Substring(1, pstrLine.Length - 1)
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            Return True
        Catch ex As Exception
            mstrError &= "InternalLoadWarehouse-" & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Splits an H record into the header fields. intSource is advanced before each read, so a
    ''' field that fails still moves the offset and later fields keep their columns: with the
    ''' default widths the salesman starts at 1, zeroes at 7, customer at 9, ship-to at 15, message
    ''' at 17, create date at 40, route at 46 and PO number at 52 through 73. Each field has its own
    ''' Try, so a short line fills the fields it reaches and the rest take the Catch defaults.
    ''' </summary>
    Private Function InternalLoadHeader(ByVal pstrLine As String) As Boolean
        Try
            Dim intSource As Integer = 0
            Dim strValue As String = ""
            Try
                intSource += mintRcdTypeLength
                strValue = pstrLine.Substring(intSource, mintSlsmnNoLength)
                strValue = strValue.PadLeft(mintSlsmnNoLength)
                strValue = strValue.Replace(" ", "0")
                mstrSlsmnNo = strValue
            Catch ex As Exception
                mstrSlsmnNo = "      "
            End Try
            Try
                intSource += mintSlsmnNoLength
                strValue = pstrLine.Substring(intSource, mintZeroesLength)
                strValue = strValue.PadLeft(mintZeroesLength)
                strValue = strValue.Replace(" ", "0")
                mstrZeroes = strValue
            Catch ex As Exception
                mstrZeroes = "00"
            End Try
            Try
                intSource += mintZeroesLength
                strValue = pstrLine.Substring(intSource, mintCustNumberLength)
                strValue = strValue.PadLeft(mintCustNumberLength)
                ' Spaces in the numeric columns become zeros, e.g. a customer column of "  1234"
                ' is stored as "001234".
                strValue = strValue.Replace(" ", "0")
                mstrCustNumber = strValue
            Catch ex As Exception
                mstrCustNumber = "000000"
            End Try
            Try
                intSource += mintCustNumberLength
                strValue = pstrLine.Substring(intSource, mintShipToLength)
                mstrShipTo = strValue
            Catch ex As Exception
                mstrShipTo = " "
            End Try
            Try
                intSource += mintShipToLength
                strValue = pstrLine.Substring(intSource, mintMessageLength)
                strValue = strValue.PadRight(mintMessageLength)
                mstrMessage = strValue
            Catch ex As Exception
                mstrMessage = "                      "
            End Try
            Try
                intSource += mintMessageLength
                strValue = pstrLine.Substring(intSource, mintCreateDateLength)
                strValue = strValue.PadRight(mintCreateDateLength)
                mstrCreateDate = strValue
            Catch ex As Exception
                mstrCreateDate = "      "
            End Try
            Try
                intSource += mintCreateDateLength
                strValue = pstrLine.Substring(intSource, mintRouteLength)
                strValue = strValue.PadRight(mintRouteLength)
                mstrRoute = strValue
                ' A route starting with "CR" marks a credit; CreateHeaderRecord adds this prefix
                ' to credit routes, so a credit keeps its type when it is saved and loaded again.
                If mstrRoute.Substring(0, 2) = "CR" Then
                    mstrOrderType = "C"
                End If
            Catch ex As Exception
                ' A line too short to reach the route also resets the type to plain order,
                ' overriding the type taken from the file name.
                mstrRoute = "      "
                mstrOrderType = "O"
            End Try
            Try
                intSource += mintRouteLength
                strValue = pstrLine.Substring(intSource, mintPONumberLength)
                strValue = strValue.PadRight(mintPONumberLength)
                mstrPONumber = strValue
            Catch ex As Exception
                mstrPONumber = "                     "
            End Try
            Return True
        Catch ex As Exception
            mstrError &= "InternalLoadHeader-" & ex.Message
            Return False
        End Try
    End Function

    Private Function InternalLoadItemLine(ByVal pstrLine As String) As Boolean
        Try
            Dim objLine As New clsCALRODOROrderLine
            Dim intSource As Integer = 0
            Dim strValue As String = ""
            Try
                intSource += objLine.mintRcdTypeLength
                ' The item column is read 13 wide and normalised by ValidateItem, and only its
                ' first six characters are kept; the filler is read separately from the offset
                ' after mintItemNoLength.
                strValue = pstrLine.Substring(intSource, 13)
                objLine.mstrItemNo = ValidateItem(strValue, 13)
                objLine.mstrItemNo = objLine.mstrItemNo.Substring(0, 6)
            Catch ex As Exception
                objLine.mstrItemNo = "000000"
            End Try
            Try
                intSource += objLine.mintItemNoLength
                strValue = pstrLine.Substring(intSource, objLine.mintFillerLength)
                strValue = strValue.PadRight(objLine.mintFillerLength)
                objLine.mstrFiller = strValue
            Catch ex As Exception
                objLine.mstrFiller = "       "
            End Try
            Try
                intSource += objLine.mintFillerLength
                strValue = pstrLine.Substring(intSource, objLine.mintQtyLength)
                objLine.mstrQty = ValidateQty(strValue, objLine.mintQtyLength, objLine.mstrItemNo)
            Catch ex As Exception
                objLine.mstrQty = "001"
            End Try
            Try
                intSource += objLine.mintQtyLength
                ' ValidateSign gives "-" only for "Credit" or "C", so a "-" read here is stored as
                ' "+"; the sign written out later comes from the order type in CreateDetailRecord,
                ' not from this field.
                strValue = pstrLine.Substring(intSource, objLine.mintSignLength)
                objLine.mstrSign = ValidateSign(strValue, objLine.mintSignLength, objLine.mstrItemNo)
            Catch ex As Exception
                objLine.mstrSign = "+"
            End Try
            Try
                intSource += objLine.mintSignLength
                strValue = pstrLine.Substring(intSource, objLine.mintUnitLength)
                objLine.mstrUnit = ValidateUnit(strValue, objLine.mintUnitLength, objLine.mstrItemNo)
            Catch ex As Exception
                objLine.mstrUnit = " "
            End Try
            Try
                intSource += objLine.mintUnitLength
                ' The column is read only to check the line reaches it: ValidateZeroes ignores the
                ' text and returns zeros, and a short line gets the same "00" from the Catch.
                strValue = pstrLine.Substring(intSource, objLine.mintZeroesLength)
                objLine.mstrZeroes = ValidateZeroes(objLine.mintZeroesLength)
            Catch ex As Exception
                objLine.mstrZeroes = "00"
            End Try
            Try
                intSource += objLine.mintZeroesLength
                strValue = pstrLine.Substring(intSource, objLine.mintPriceLength)
                objLine.mstrPrice = ValidatePrice(strValue, objLine.mintPriceLength, objLine.mstrItemNo)
            Catch ex As Exception
                objLine.mstrPrice = "00000"
            End Try
            Try
                intSource += objLine.mintPriceLength
                ' Same length check as the zeroes column; ValidateBlanks returns spaces whatever
                ' the column holds.
                strValue = pstrLine.Substring(intSource, objLine.mintBlankLength)
                objLine.mstrBlank = ValidateBlanks(objLine.mintBlankLength)
            Catch ex As Exception
                objLine.mstrBlank = " "
            End Try
            Try
                intSource += objLine.mintBlankLength
                strValue = pstrLine.Substring(intSource, objLine.mintCReasonLength)
                ' The padding depends on mstrOrderType, which the H record sets, so a credit's
                ' lines are treated as credit lines only when its H line comes before them.
                objLine.mstrCReason = ValidateCreditReason2(strValue, objLine.mintCReasonLength, objLine.mstrItemNo, mstrOrderType)
            Catch ex As Exception
                objLine.mstrCReason = " "
            End Try
            objLines.Add(objLine)
            Return True
        Catch ex As Exception
            mstrError &= "InternalLoadItem-" & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Splits a receive file holding several orders, as SaveToRCVFile builds it, into separate
    ''' order files in the export folder. Each H line starts a new order; the pending order is saved
    ''' when the next H arrives, and the last one after the loop. intHCount counts headers seen and
    ''' intSaveCount orders saved, so they differ exactly while an order is pending. Order numbers
    ''' run on from objSettings.intLastOrderNumber.
    ''' </summary>
    Public Function ExtractOrderFromRCVFile(ByVal pstrPathFile As String) As Boolean
        Try
            Dim POrderFile As System.IO.StreamReader
            Dim strLine As String = ""
            Dim intPos As Integer = 0
            Dim strValue As String = ""
            Dim intHCount As Int16 = 0
            Dim intSaveCount As Int16 = 0
            Dim strFileName As String = ""
            POrderFile = System.IO.File.OpenText(pstrPathFile)
            ' E.g. with intLastOrderNumber 10 the first order gets 11; after it is saved i becomes
            ' 12 and 12 is stored in the settings.
            Dim i As Integer = objSettings.intLastOrderNumber + 1
            mstrOrderNumber = i
            Do While POrderFile.Peek <> -1
                intPos = 0
                strLine = POrderFile.ReadLine
                Try
                    strValue = strLine.Substring(intPos, mintRcdTypeLength)
                    mstrRcdType = strValue.PadLeft(mintRcdTypeLength)
                    If mstrRcdType = "H" Then
                        ' Equal counts mean no order is pending, as for the first H in the file,
                        ' so nothing is saved yet.
                        If intHCount = intSaveCount Then
                        Else
                            ' Padded to three here and to six by CreateNewOrderFilename, e.g. 11
                            ' becomes "011" and then "000011" in the name.
                            mstrOrderNumber = i.ToString.PadLeft(3, "0")
                            ' A literal stops CreateNewOrderFilename from counting objLines;
                            ' "00000" is wider than the three-column item-count slot and goes into
                            ' the name unchanged, since PadLeft never shortens.
                            mstrOrderItemCnt = "00000"
                            mstrOrderPieceCnt = "00000"
                            strFileName = CreateNewOrderFilename()
                            ' The header fields still hold the previous order's H record here,
                            ' because InternalLoadHeader for the new H line runs only after this
                            ' save.
                            SaveOrder(strFileName, objLines)
                            objLines = Nothing
                            ' A fresh collection keeps the next order's lines out of the one just
                            ' saved.
                            objLines = New clsCALRODOROrderLines
                            intSaveCount += 1
                            i += 1
                            objSettings.intLastOrderNumber = i
                            ' Saved after every order, so the counter is already stored for orders
                            ' written before a later failure.
                            objSettings.SaveSettings()
                        End If
                        ' Each order starts as a plain order, and InternalLoadHeader makes it a
                        ' credit when its route starts with "CR".
                        mstrOrderType = "O"
                        InternalLoadHeader(strLine)
                        intHCount += 1
                    ElseIf mstrRcdType = "I" Then
                        InternalLoadItemLine(strLine)
                    ElseIf mstrRcdType = "W" Then
                        InternalLoadWarehouse(strLine)
                    End If
                Catch innerex As Exception
                    ' A line too short for the record type, such as the empty line SaveToRCVFile
                    ' writes after each order, is skipped and reading goes on.
                    Continue Do
                End Try
            Loop
            If intHCount = intSaveCount Then
            Else
                mstrOrderNumber = i.ToString.PadLeft(3, "0")
                mstrOrderItemCnt = "00000"
                mstrOrderPieceCnt = "00000"
                strFileName = CreateNewOrderFilename()
                SaveOrder(strFileName, objLines)
                objLines = Nothing
                objLines = New clsCALRODOROrderLines
                intSaveCount += 1
                i += 1
                objSettings.intLastOrderNumber = i
                objSettings.SaveSettings()
            End If

            POrderFile.Close()
            Return True
        Catch ex As Exception
            mstrError = "ExtractOrderFromRCVFile-" & ex.Message
            Return False
        End Try
    End Function

    Public Function SaveOrder(ByRef pobjItems As clsDESelItems) As Boolean
        Try
            mstrNewFileName = CreateNewOrderFilename()
            Dim strPath As String = objSettings.strLocalExportPath
            Dim strFile As String = strPath & "\" & mstrNewFileName
            Dim strInfo As String = ""
            If Not System.IO.Directory.Exists(strPath) Then
                System.IO.Directory.CreateDirectory(strPath)
            End If
            If System.IO.File.Exists(strFile) Then
                System.IO.File.Delete(strFile)
            End If
            strInfo = CreateWarehouseRecord()
            strInfo &= CreateHeaderRecord()
            strInfo &= CreateDetailRecord(pobjItems)
            If strInfo.Length = 0 Then
                mstrMessage = "Order could not be created."
            Else
                System.IO.File.WriteAllText(strFile, strInfo)
                mstrMessage = "Order was saved but not sent."
            End If
            ' The name carries status, type and counts, so editing an order can change it; the
            ' file it was loaded from is then deleted, and mstrOldFileName follows the new name
            ' only when that delete happened.
            If mstrOldFileName <> mstrNewFileName Then
                If Not mstrOldFileName = strNull Then
                    If System.IO.File.Exists(strPath & "\" & mstrOldFileName) Then
                        System.IO.File.Delete(strPath & "\" & mstrOldFileName)
                        mstrOldFileName = mstrNewFileName
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            mstrMessage = mstrError
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the lines under the given name in the export folder, replacing any file of that name.
    ''' Unlike the other overload it leaves mstrOldFileName unchanged, so each call deletes that
    ''' same old file if it still exists under a different name, and on failure it sets only
    ''' mstrError.
    ''' </summary>
    Public Function SaveOrder(ByVal pstrFilename As String, ByRef pobjLines As clsCALRODOROrderLines) As Boolean
        Try
            mstrNewFileName = pstrFilename
            Dim strPath As String = objSettings.strLocalExportPath
            Dim strFile As String = strPath & "\" & mstrNewFileName
            Dim strInfo As String = ""
            If Not System.IO.Directory.Exists(strPath) Then
                System.IO.Directory.CreateDirectory(strPath)
            End If
            If System.IO.File.Exists(strFile) Then
                System.IO.File.Delete(strFile)
            End If
            strInfo = CreateWarehouseRecord()
            strInfo &= CreateHeaderRecord()
            strInfo &= CreateDetailRecord(pobjLines)
            If strInfo.Length = 0 Then
                mstrMessage = "Order could not be created."
            Else
                System.IO.File.WriteAllText(strFile, strInfo)
                mstrMessage = "Order was saved but not sent."
            End If
            If mstrOldFileName <> mstrNewFileName Then
                If Not mstrOldFileName = strNull Then
                    If System.IO.File.Exists(strPath & "\" & mstrOldFileName) Then
                        System.IO.File.Delete(strPath & "\" & mstrOldFileName)
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the order file name: status, six-digit customer, six-digit order number,
    ''' one-character type, three-digit item count, five-digit piece count and ".ORD". Short numbers
    ''' get leading zeros, e.g. status "H", customer "1234", order "12", type "O", 3 lines and 12
    ''' pieces give "H001234000012O00300012.ORD". If anything throws, the part built so far is
    ''' returned and mstrError is set.
    ''' </summary>
    Private Function CreateNewOrderFilename() As String
        Dim strName As String = ""
        Dim strValue As String = ""
        Try
            strName &= mstrExportStatus  'status
            ' An unset customer is taken from the settings and stored, so the H record written
            ' next carries the same number.
            If mstrCustNumber = strNull Then
                mstrCustNumber = objSettings.strCustNo
            End If
            strValue = mstrCustNumber
            If strValue.Trim.Length = 6 Then
                strName &= strValue
            Else
                strValue = strValue.PadLeft(6)
                strValue = strValue.Replace(" ", "0")
                strName &= strValue
            End If
            strValue = mstrOrderNumber
            If strValue.Trim.Length = 6 Then
                strName &= strValue
            Else
                strValue = strValue.PadLeft(6)
                strValue = strValue.Replace(" ", "0")
                strName &= strValue
            End If
            strValue = mstrOrderType
            ' A longer type keeps only its first letter, e.g. "Credit" becomes "C" and "Pre-book"
            ' "P", the same letters CreateHeaderRecord accepts; an empty type throws and ends the
            ' name here.
            If strValue.Trim.Length = 1 Then
                strName &= strValue
            Else
                strValue = strValue.Substring(0, 1)
                strName &= strValue
            End If
            If mstrOrderItemCnt = strNull Then
                mstrOrderItemCnt = objLines.Count
            End If
            strValue = mstrOrderItemCnt
            If strValue.Trim.Length = 3 Then
                strName &= strValue
            Else
                strValue = strValue.PadLeft(3)
                strValue = strValue.Replace(" ", "0")
                strName &= strValue
            End If
            If mstrOrderPieceCnt = strNull Then
                Dim intTmp As Integer = 0
                ' Reading objLines first makes sure mobjLines exists before it is indexed from 1.
                ' Quantities are summed with Val, e.g. "002" and "010" give 12, written as
                ' "00012".
                For i As Integer = 1 To objLines.Count
                    If Not mobjLines.Item(i).mstrQty Is DBNull.Value Then
                        intTmp += Val(mobjLines.Item(i).mstrQty)
                    End If
                Next
                mstrOrderPieceCnt = intTmp
            End If
            strValue = mstrOrderPieceCnt
            If strValue.Trim.Length = 5 Then
                strName &= strValue
            Else
                strValue = strValue.PadLeft(5)
                strValue = strValue.Replace(" ", "0")
                strName &= strValue
            End If
            strName &= ".ORD"
            Return strName
        Catch ex As Exception
            mstrError = ex.Message
            Return strName
        End Try
    End Function

    Private Function CreateWarehouseRecord() As String
        Try
            ' The W record carries the global default warehouse as it stands at save time, not a
            ' value kept on the order.
            Dim strRecord As String = "W" & objSettings.strDefaultWarehouse & vbCrLf
            Return strRecord
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the fixed-width H record in the column order InternalLoadHeader reads. Several blocks
    ''' write their defaults back into the fields and the route is rewritten by order type, so the
    ''' object changes as well as the record. A second call on the same object gives the same
    ''' record, since the "CR" and "SHIP " prefixes are not added again.
    ''' </summary>
    Private Function CreateHeaderRecord() As String
        Try
            Dim strValue As String = ""
            Dim strRecord As String = "H"
            Try
                ' Outside salesman mode the salesman column is always blank, even for an order
                ' loaded with a number in it; in salesman mode an unset number comes from the
                ' settings.
                If objSettings.blnSalesmanMode Then
                    If mstrSlsmnNo = strNull Then
                        mstrSlsmnNo = objSettings.strSlsmnNo
                    End If
                Else
                    mstrSlsmnNo = ""
                End If
                strValue = mstrSlsmnNo
                strValue = strValue.PadRight(mintSlsmnNoLength)
                strRecord &= strValue
            Catch ex As Exception
                strRecord &= "      "
            End Try
            Try
                If mstrZeroes = strNull Then
                    mstrZeroes = "00"
                End If
                strValue = mstrZeroes
                strValue = strValue.PadLeft(mintZeroesLength)
                strValue = strValue.Replace(" ", "0")
                strRecord &= strValue
            Catch ex As Exception
                strRecord &= "00"
            End Try
            Try
                If mstrCustNumber = strNull Then
                    mstrCustNumber = objSettings.strCustNo
                End If
                strValue = mstrCustNumber
                ' E.g. customer "1234" is written as "001234".
                strValue = strValue.PadLeft(mintCustNumberLength)
                strValue = strValue.Replace(" ", "0")
                strRecord &= strValue
            Catch ex As Exception
                strRecord &= "000000"
            End Try
            Try
                If mstrShipTo = strNull Then
                    mstrShipTo = "  "
                End If
                strValue = mstrShipTo
                strValue = strValue.PadRight(mintShipToLength)
                strRecord &= strValue
            Catch ex As Exception
                strRecord &= "  "
            End Try
            Try
                If mstrMessage = strNull Then
                    mstrMessage = "  "
                End If
                ' Both the full type names and their letters are accepted; only a prebook changes
                ' the message.
                Select Case mstrOrderType
                    Case "Order", "O"
                    Case "Credit", "C"
                    Case "Pre-book", "P"
                        ' This block runs before the route block below, so the "SHIP " prefix
                        ' carries the route as it stood before it is replaced by "PREBOK". The
                        ' prefix plus six route characters take 11 of the 23 message columns,
                        ' leaving 12 for the text before the cut below. A message that already
                        ' starts with the prefix, as a reloaded prebook's does, keeps it as it is.
                        If Not mstrMessage.IndexOf("SHIP ") = 0 Then
                            mstrMessage = "SHIP " & mstrRoute.PadRight(6) & mstrMessage
                        End If
                    Case "Labels", "L"
                    Case "Auto Labels", "A"
                    Case "Retail Inventory", "R"
                End Select
                ' Longer messages are cut to mintMessageLength and shorter ones padded with
                ' spaces, so the column keeps its width.
                If mstrMessage.Length > mintMessageLength Then
                    strValue = mstrMessage.Substring(0, mintMessageLength)
                Else
                    strValue = mstrMessage
                End If
                strValue = strValue.PadRight(mintMessageLength)
                strRecord &= strValue
            Catch ex As Exception
                strRecord &= "                      "
            End Try
            Try
                If mstrCreateDate = strNull Then
                    mstrCreateDate = "  "
                End If
                strValue = mstrCreateDate
                strValue = strValue.PadRight(mintCreateDateLength)
                strRecord &= strValue
            Catch ex As Exception
                strRecord &= "  "
            End Try
            Try
                If mstrRoute = strNull Then
                    mstrRoute = ""
                End If
                ' Credit routes get the "CR" prefix that InternalLoadHeader uses to spot credits,
                ' and are then cut to six, e.g. "ABCDEF" becomes "CRABCDEF" and is written as
                ' "CRABCD". Label, retail-inventory and prebook orders replace the route with a
                ' fixed code; plain orders keep it.
                Select Case mstrOrderType
                    Case "Order", "O"
                    Case "Credit", "C"
                        If mstrRoute.Length < 2 Then
                            mstrRoute = "CR" & mstrRoute
                        ElseIf mstrRoute.Substring(0, 2) = "CR" Then
                        Else
                            mstrRoute = "CR" & mstrRoute
                        End If
                    Case "Labels", "L"
                        mstrRoute = "LABEL"
                    Case "Auto Labels", "A"
                        mstrRoute = "ALABEL"
                    Case "Retail Inventory", "R"
                        mstrRoute = "RTLINV"
                    Case "Pre-book", "P"
                        mstrRoute = "PREBOK"
                End Select
                If mstrRoute.Length > mintRouteLength Then
                    strValue = mstrRoute.Substring(0, mintRouteLength)
                Else
                    strValue = mstrRoute
                End If
                strValue = strValue.PadRight(mintRouteLength)
                strRecord &= strValue
            Catch ex As Exception
                strRecord &= "      "
            End Try
            Try
                If mstrPONumber = strNull Then
                    mstrPONumber = "  "
                End If
                ' Cut to the PO width and then padded, as with the message.
                If mstrPONumber.Length > mintPONumberLength Then
                    strValue = mstrPONumber.Substring(0, mintPONumberLength)
                Else
                    strValue = mstrPONumber
                End If
                strValue = strValue.PadRight(mintPONumberLength)
                strRecord &= strValue
            Catch ex As Exception
                strRecord &= "                      "
            End Try
            strRecord &= mstrSource
            strRecord &= vbCrLf
            Return strRecord
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function

    Private Function CreateDetailRecord(ByVal pobjItems As clsDESelItems) As String
        Try
            Dim strValue As String = ""
            Dim strRecord As String = ""
            Dim intLen As Integer = 0
            For i As Integer = 0 To pobjItems.intCount - 1
                ' Each record is "I", the 13-column item, quantity, sign, unit, two zeros, price,
                ' one blank and the credit reason, ending with CRLF.
                strRecord &= "I"
                intLen = 13
                strValue = ValidateItem(pobjItems.Item(i).strItemNum, intLen)
                If strValue.Substring(0, 3) = "ERR" Then
                    strRecord &= "000000"
                    strRecord &= "       "
                Else
                    strRecord &= strValue
                End If
                strValue = ValidateQty(pobjItems.Item(i).strQty, pobjItems.Item(i).intQtyLen, pobjItems.Item(i).strItemNum)
                If strValue.Substring(0, 3) = "ERR" Then
                    strRecord &= "000"
                Else
                    strRecord &= strValue
                End If
                ' The sign follows the order type, not the item: every line of a credit order gets
                ' "-", every other order "+".
                strValue = ValidateSign(mstrOrderType, 1, pobjItems.Item(i).strItemNum)
                If strValue.Substring(0, 1) = "E" Then
                    strRecord &= "+"
                Else
                    strRecord &= strValue
                End If
                strValue = ValidateUnit(pobjItems.Item(i).strUnit, pobjItems.Item(i).intUnitLen, pobjItems.Item(i).strItemNum)
                If strValue.Substring(0, 1) = "E" Then
                    strRecord &= " "
                Else
                    strRecord &= strValue
                End If
                'This is just to provide the zeroes------
                strValue = ValidateZeroes(2)
                If strValue.Substring(0, 2) = "ER" Then
                    strRecord &= "00"
                Else
                    strRecord &= strValue
                End If
                '----------------------------------------
                strValue = ValidatePrice(pobjItems.Item(i).strPrice, pobjItems.Item(i).intPriceLen, pobjItems.Item(i).strItemNum)
                If strValue.Substring(0, 3) = "ERR" Then
                    strRecord &= "00000"
                Else
                    strRecord &= strValue
                End If
                'This is just to provide 1 blank between price and cr Reason------------------------------
                strValue = ValidateBlanks(1)
                If strValue.Substring(0, 1) = "E" Then
                    strRecord &= " "
                Else
                    strRecord &= strValue
                End If
                'This is to actually provide the cr Reason
                strValue = ValidateCreditReason(pobjItems.Item(i).strCR, pobjItems.Item(i).intCRLen, pobjItems.Item(i).strItemNum)
                If strValue.Substring(0, 1) = "E" Then
                    strRecord &= " "
                Else
                    strRecord &= strValue
                End If
                strRecord &= vbCrLf
            Next
            Return strRecord
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Same record layout as the other overload, but widths come from each line's own Length fields
    ''' and the collection is walked from 1 to Count.
    ''' </summary>
    Private Function CreateDetailRecord(ByVal pobjLines As clsCALRODOROrderLines) As String
        Try
            Dim strValue As String = ""
            Dim strRecord As String = ""
            For i As Long = 1 To pobjLines.Count
                strRecord &= "I"
                ' A non-blank filler is joined to the item number and validated at the combined
                ' width, so both stored parts reach the file; otherwise ValidateItem pads the
                ' number with spaces.
                If pobjLines.Item(i).mstrFiller.Trim.Length = 0 Then
                    strValue = ValidateItem(pobjLines.Item(i).mstrItemNo, pobjLines.Item(i).mintItemNoLength)
                Else
                    strValue = ValidateItem(pobjLines.Item(i).mstrItemNo & pobjLines.Item(i).mstrFiller, pobjLines.Item(i).mintItemNoLength + pobjLines.Item(i).mintFillerLength)
                End If
                If strValue.Substring(0, 3) = "ERR" Then
                    strRecord &= "000000"
                    strRecord &= "       "
                Else
                    strRecord &= strValue
                End If
                strValue = ValidateQty(pobjLines.Item(i).mstrQty, pobjLines.Item(i).mintQtyLength, pobjLines.Item(i).mstrItemNo)
                If strValue.Substring(0, 3) = "ERR" Then
                    strRecord &= "000"
                Else
                    strRecord &= strValue
                End If
                strValue = ValidateSign(mstrOrderType, pobjLines.Item(i).mintSignLength, pobjLines.Item(i).mstrItemNo)
                If strValue.Substring(0, 1) = "E" Then
                    strRecord &= "+"
                Else
                    strRecord &= strValue
                End If
                strValue = ValidateUnit(pobjLines.Item(i).mstrUnit, pobjLines.Item(i).mintUnitLength, pobjLines.Item(i).mstrItemNo)
                If strValue.Substring(0, 1) = "E" Then
                    strRecord &= " "
                Else
                    strRecord &= strValue
                End If
                'This is just to provide the zeroes------
                strValue = ValidateZeroes(pobjLines.Item(i).mintZeroesLength)
                If strValue.Substring(0, 2) = "ER" Then
                    strRecord &= "00"
                Else
                    strRecord &= strValue
                End If
                '----------------------------------------
                strValue = ValidatePrice(pobjLines.Item(i).mstrPrice, pobjLines.Item(i).mintPriceLength, pobjLines.Item(i).mstrItemNo)
                If strValue.Substring(0, 3) = "ERR" Then
                    strRecord &= "00000"
                Else
                    strRecord &= strValue
                End If
                'This is just to provide 1 blank between price and cr Reason-----------------------------
                strValue = ValidateBlanks(pobjLines.Item(i).mintBlankLength)
                If strValue.Substring(0, 1) = "E" Then
                    strRecord &= " "
                Else
                    strRecord &= strValue
                End If
                'This is to actually provide the cr Reason
                strValue = ValidateCreditReason(pobjLines.Item(i).mstrCReason, pobjLines.Item(i).mintCReasonLength, pobjLines.Item(i).mstrItemNo)
                If strValue.Substring(0, 1) = "E" Then
                    strRecord &= " "
                Else
                    strRecord &= strValue
                End If
                strRecord &= vbCrLf
            Next
            Return strRecord
        Catch ex As Exception
            mstrError = ex.Message
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Normalises an item number to 13 columns. Val reads only the leading number: 0 or less gives
    ''' "000000" and seven spaces, and a number with more than pintLen digits keeps its first
    ''' pintLen digits; otherwise the original text stays. Six characters or fewer become six digits
    ''' with leading zeros plus seven spaces, anything shorter than 13 is padded with spaces. E.g.
    ''' "12345" gives "012345" plus seven spaces, "123456ABC" gives "123456ABC" plus four spaces.
    ''' </summary>
    Private Function ValidateItem(ByRef pstrValue As String, ByVal pintLen As Integer) As String
        Try
            Dim strReturn As String = ""
            Dim strZero As String = "0".PadLeft(6, "0")
            Dim strSpace As String = " ".PadRight(7, " ")
            Dim strNine As String = "9".PadLeft(pintLen, "9")
            ' pstrValue is ByRef, so an unset value is also replaced in the caller's variable.
            If pstrValue = strNull Then
                pstrValue = strZero & strSpace
            End If
            strReturn = pstrValue
            Dim intTmp As Long = Val(strReturn)
            If intTmp < 1 Then
                strReturn = strZero & strSpace
            ElseIf intTmp.ToString.Length > pintLen Then
                strReturn = intTmp.ToString.Substring(0, pintLen)
            End If
            If strReturn.Length < 6 Then
                strReturn = strReturn.PadLeft(6, "0")
                strReturn &= strSpace
            ElseIf strReturn.Length = 6 Then
                strReturn &= strSpace
            ElseIf strReturn.Length < 13 Then
                strReturn = strReturn.PadRight(13, " ")
            ElseIf strReturn.Length = 13 Then
            Else
                ' Text longer than 13 columns drops its first character and keeps the next pintLen
                ' characters.
                strReturn = strReturn.Substring(1, pintLen)
            End If
            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function

    ''' <summary>
    ''' Turns a quantity into digits padded with leading zeros to pintLen, e.g. "7" at width 3 gives
    ''' "007". Values below 1 or above 999, including text with no leading number, give "000", which
    ''' callers write as it is. An unset value becomes "001", also in the caller's variable since
    ''' pstrValue is ByRef. A number too large for an Integer throws in the conversion and returns
    ''' "ERROR: ".
    ''' </summary>
    Private Function ValidateQty(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strReturn As String = ""
            If pstrValue = strNull Then
                pstrValue = "001"
            End If
            strReturn = pstrValue
            Dim intTmp As Integer = Val(strReturn)
            If intTmp < 1 Then
                strReturn = "000"
            ElseIf intTmp > 999 Then
                strReturn = "000"
            Else
                strReturn = intTmp.ToString
                strReturn = strReturn.PadLeft(pintLen, "0")
            End If
            ' A result longer than three characters is cut to its first three and noted in
            ' mstrError.
            If strReturn.Length < 3 Then
                strReturn = strReturn.PadLeft(pintLen, "0")
            ElseIf strReturn.Length = 3 Then
                strReturn = strReturn.Replace(" ", "0")
            ElseIf strReturn.Length > 3 Then
                mstrError = "Invalid Quantity for item " & pstrItem
                strReturn = strReturn.Substring(0, 3)
                strReturn = strReturn.Replace(" ", "0")
            End If
            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function

    ''' <summary>
    ''' Accepts only a unit code from 1 to 4 and returns it as one digit; anything else, including
    ''' an unset value, gives one space. Val reads the leading number, so "2" and "2X" give "2",
    ''' while "7" and "A" give " ".
    ''' </summary>
    Private Function ValidateUnit(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strReturn As String = ""
            If pstrValue = strNull Then
                pstrValue = " "
            End If
            strReturn = pstrValue
            Dim intTmp As Integer = Val(strReturn)
            If intTmp < 1 Then
                strReturn = " "
            ElseIf intTmp > 4 Then
                strReturn = " "
            Else
                strReturn = intTmp.ToString
            End If
            If strReturn.Length = 1 Then
                strReturn = strReturn
            Else
                strReturn = " "
            End If
            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function

    ''' <summary>
    ''' Turns a price into a whole number padded with leading zeros to pintLen, e.g. "125" at width
    ''' 5 gives "00125". Val returns a Double that is rounded when stored in the Integer, so "1.25"
    ''' gives "00001". Values below 1 or above 99999 become "00000".
    ''' </summary>
    Private Function ValidatePrice(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strReturn As String = ""
            If pstrValue = strNull Then
                pstrValue = "00000"
            End If
            strReturn = pstrValue
            Dim intTmp As Integer = Val(strReturn)
            If intTmp < 1 Then
                strReturn = "00000"
            ElseIf intTmp > 99999 Then
                strReturn = "00000"
            Else
                strReturn = intTmp.ToString.PadLeft(pintLen, "0")
            End If
            ' Shorter than pintLen can only be the "00000" fallback in a wider column, which keeps
            ' "00000" and records a message; longer, as a five-digit price in a narrower column,
            ' keeps the first pintLen characters and records a message.
            If strReturn.Length < pintLen Then
                mstrError = "Invalid Price for item " & pstrItem & "(" & strReturn & "). Price not changed. "
                strReturn = "00000"
            ElseIf strReturn.Length = pintLen Then
                strReturn = strReturn.Replace(" ", "0")
            Else
                mstrError = "Invalid Price for item " & pstrItem
                strReturn = strReturn.Substring(0, pintLen)
                strReturn = strReturn.Replace(" ", "0")
            End If
            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function

    ''' <summary>
    ''' Maps an order type to a line sign: "-" for "Credit" or "C", "+" for anything else.
    ''' </summary>
    Private Function ValidateSign(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strReturn As String = "+"
            If pstrValue = "Credit" Or pstrValue = "C" Then
                strReturn = "-"
            Else
                strReturn = "+"
            End If
            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function

    ''' <summary>
    ''' Returns pintLen zeros, never fewer than one, since PadLeft does not shorten the starting
    ''' "0"; a negative width throws and returns "ERROR: ".
    ''' </summary>
    Private Function ValidateZeroes(ByVal pintLen As Integer) As String
        Try
            Dim strReturn As String = "0"
            If pintLen = 1 Then
            Else
                strReturn = strReturn.PadLeft(pintLen, "0")
            End If
            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function

    ''' <summary>
    ''' Returns pintLen spaces, never fewer than one, for the same reason as ValidateZeroes.
    ''' </summary>
    Private Function ValidateBlanks(ByVal pintLen As Integer) As String
        Try
            Dim strReturn As String = " "
            If pintLen = 1 Then
            Else
                strReturn = strReturn.PadRight(pintLen, " ")
            End If
            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function

    ''' <summary>
    ''' Passes the reason through, turning an unset value into one space; a single character is
    ''' kept, anything else is padded with spaces to pintLen, and PadRight leaves a longer value at
    ''' its full length.
    ''' </summary>
    Private Function ValidateCreditReason(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String) As String
        Try
            Dim strReturn As String = " "
            If pstrValue = strNull Then
                pstrValue = " "
            End If
            strReturn = pstrValue
            If strReturn.Length = 1 Then
            Else
                strReturn = strReturn.PadRight(pintLen, " ")
            End If
            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function

    ''' <summary>
    ''' Used when loading: for credit orders it behaves like ValidateCreditReason, for any other
    ''' type even a single character is padded to pintLen.
    ''' </summary>
    Private Function ValidateCreditReason2(ByRef pstrValue As String, ByVal pintLen As Integer, ByVal pstrItem As String, ByVal pstrOrderType As String) As String
        Try
            Dim strReturn As String = " "
            If pstrValue = strNull Then
                pstrValue = " "
            End If
            strReturn = pstrValue
            If pstrOrderType = "C" Then
                If strReturn.Length = 1 Then
                Else
                    strReturn = strReturn.PadRight(pintLen, " ")
                End If
            Else
                strReturn = strReturn.PadRight(pintLen, " ")
            End If
            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return "ERROR: " & mstrError
        End Try
    End Function

    ''' <summary>
    ''' Appends one saved order to the receive file. The order is first loaded from the export
    ''' folder and saved again under the same name, so the file is rewritten by SaveOrder before it
    ''' is copied. Every line but the W record is then appended, followed by an empty line that
    ''' closes the block and that ExtractOrderFromRCVFile skips. If either file is missing, nothing
    ''' is appended and True is still returned.
    ''' </summary>
    Public Function SaveToRCVFile(ByVal pstrORDFilename As String, ByVal pstrRCVFilename As String) As Boolean
        Try
            mstrMessage = ""
            Dim strPath As String = objSettings.strLocalExportPath
            Dim strORDFile As String = pstrORDFilename
            Dim strRCVFile As String = pstrRCVFilename
            Dim strData As String = ""
            Dim strORDFileTemp As String = ""
            Dim strReader As IO.StreamReader
            ' The bare name is the full path with the export folder removed and the leading
            ' separator dropped, e.g. "C:\Exp" and "C:\Exp\H001234000012O00300012.ORD" give
            ' "H001234000012O00300012.ORD"; this holds only for files inside that folder.
            strORDFileTemp = strORDFile.Replace(strPath, "")
            strORDFileTemp = strORDFileTemp.Substring(1, strORDFileTemp.Length - 1)
            mstrMessage = ""
            Dim strLine As String = ""
            If Not System.IO.Directory.Exists(strPath) Then
                System.IO.Directory.CreateDirectory(strPath)
            End If
            If System.IO.File.Exists(strORDFile) Then
                If Not LoadOrder(strORDFileTemp) Then
                    mstrError = "Can't load file."
                    Throw New Exception(mstrError)
                End If
                ' The name is unchanged and matches mstrOldFileName set by LoadOrder, so SaveOrder
                ' rewrites the same file and deletes nothing.
                If Not SaveOrder(strORDFileTemp, objLines) Then
                    mstrError = "Can't Save file."
                    Throw New Exception(mstrError)
                End If
                If System.IO.File.Exists(strRCVFile) Then
                    strReader = System.IO.File.OpenText(strORDFile)
                    strData = ""
                    Do While strReader.Peek <> -1
                        strLine = strReader.ReadLine
                        ' W lines are left out, so orders extracted later get the warehouse
                        ' configured at that time, written by CreateWarehouseRecord.
                        If strLine.Substring(0, 1) <> "W" Then
                            strData &= strLine
                            strData &= vbCrLf
                        End If
                    Loop
                    strData &= vbCrLf
                    strReader.Close()
                    System.IO.File.AppendAllText(strRCVFile, strData)
                End If
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the grid's data as a comma-separated order sheet named after the configured RCV INI
    ''' file with ".INI" replaced by ".OS1"; Replace is case-sensitive, so a lowercase ".ini" name
    ''' is used unchanged. The name is left in mstrNewFileName, which WriteToFileCSV uses for the
    ''' path.
    ''' </summary>
    Public Function SaveOrderAsOS(ByVal pdg As DataGridView) As Boolean
        Try
            mstrNewFileName = objSettings.strRCVINIFilename.Replace(".INI", ".OS1")
            WriteToFileCSV(mstrNewFileName, pdg)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            mstrMessage = mstrError
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the grid's DataSource into the order sheet folder under mstrNewFileName, deleting any
    ''' file of that name first. The DataSource must be a DataTable; anything else fails the
    ''' conversion and returns False. Errors inside DataTable2CSV are caught there and do not turn
    ''' this result into False.
    ''' </summary>
    Public Function WriteToFileCSV(ByVal pstrFile As String, ByVal dg As DataGridView) As Boolean
        Try
            Dim strPath As String = objSettings.strOrderSheetPath
            Dim strFile As String = strPath & "\" & mstrNewFileName
            If Not System.IO.Directory.Exists(strPath) Then
                System.IO.Directory.CreateDirectory(strPath)
            End If
            If System.IO.File.Exists(strFile) Then
                System.IO.File.Delete(strFile)
            End If
            DataTable2CSV(dg.DataSource, strFile, ",")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes a line of column names and then one line per row, values joined by sepChar in column
    ''' order; Append writes a DBNull cell as an empty field. A failure partway keeps the lines
    ''' already written, records the message in mstrError and still closes the writer; only a
    ''' failure to open the file reaches the caller.
    ''' </summary>
    Sub DataTable2CSV(ByVal table As DataTable, ByVal filename As String, ByVal sepChar As String)
        Dim writer As System.IO.StreamWriter
        writer = New System.IO.StreamWriter(filename)

        Try
            ' first write a line with the columns name
            Dim sep As String = ""
            Dim builder As New System.Text.StringBuilder
            For Each col As DataColumn In table.Columns
                builder.Append(sep).Append(col.ColumnName)
                sep = sepChar
            Next
            writer.WriteLine(builder.ToString())

            ' then write all the rows
            For Each row As DataRow In table.Rows
                sep = ""
                builder = New System.Text.StringBuilder

                For Each col As DataColumn In table.Columns
                    builder.Append(sep).Append(row(col.ColumnName))
                    sep = sepChar
                Next
                writer.WriteLine(builder.ToString())
            Next
        Catch ex As Exception
            mstrError = ex.Message
        End Try
        writer.Close()
    End Sub
End Class
