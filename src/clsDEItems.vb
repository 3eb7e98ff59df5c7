' Loads a fixed-width item master file into a DataTable and answers item lookups by warehouse and
' item number, or by a scanned barcode. The table is built lazily: the first read through dtItems,
' intCount, Item, FindItem or FindWhseItem calls LoadItems, which defines 29 text columns, turns
' each "IB" record line into a row, and keys the table on warehouse code plus item number. Lookups
' pad their inputs to the column widths so they match the stored fixed-width values, and a miss
' yields an item filled from a detached row rather than Nothing. Barcode resolution tries a series
' of reshapings of the code, chosen by its length and type, maps each through the shared scans
' collection to an item number, and stops at the first one the shared items collection knows. Most
' methods catch their own failures, keep the message in strError and return False, zero or an
' empty item.
Imports RENNOFEN.clsDACUPC


Public Class clsDEItems

    ''' <summary>
    ''' Holds the last failure message; methods overwrite it and never clear it, so check it only
    ''' after a call has returned False or an empty item.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    ''' <summary>
    ''' Read once when the object is created, so a later change to the settings path does not affect
    ''' this instance.
    ''' </summary>
    Private mstrItemsPathFile As String = objSettings.strItemPathFile

    ''' <summary>
    ''' Stays Nothing until the first lazy load; a table with no rows is treated as "not loaded yet"
    ''' by LoadItems, Item and the Find methods.
    ''' </summary>
    Private mdtItems As DataTable
    ''' <summary>
    ''' Result of the last Filter call; Nothing until Filter has run successfully.
    ''' </summary>
    Private mdrFilteredRows() As DataRow

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(ByVal value As String)
            mstrMessage = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this property triggers the load on first use. The result of LoadItems is ignored
    ''' here, so a failed load hands back an empty or partly filled table, with the reason left in
    ''' strError.
    ''' </summary>
    Public Property dtItems() As DataTable
        Get
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
                LoadItems()
            End If
            Return mdtItems
        End Get
        Set(ByVal value As DataTable)
            mdtItems = value
        End Set
    End Property

    ''' <summary>
    ''' Goes through dtItems, so asking for the count is enough to load the file.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                Return dtItems.Rows.Count
            Catch ex As Exception
                mstrError = ex.Message
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Applies a DataTable.Select filter expression to the loaded rows. It reads the backing field
    ''' directly and does not load anything; if nothing is loaded yet, the exception is caught, the
    ''' message is stored and False is returned.
    ''' </summary>
    Public Function Filter(ByVal pstrSelect As String) As Boolean

        Try
            Dim strSort As String = strIDTColumn(2) & " DESC"
            If True Then
                ' An empty sort string leaves the matching rows in the table's own order. An empty
                ' filter returns every row.
                mdrFilteredRows = mdtItems.Select(pstrSelect, "")
            Else
                mdrFilteredRows = mdtItems.Select(pstrSelect, strSort)
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Falls back to an unfiltered Filter("") on first use. If that fails, this still returns
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property objFilteredRows() As DataRow()
        Get
            If mdrFilteredRows Is Nothing Then
                Filter("")
            End If

            Return mdrFilteredRows
        End Get
    End Property

    ''' <summary>
    ''' Reads the file only when the table has no rows, so calling it again after a successful load
    ''' does nothing. A failure inside InternalLoadItems is rethrown only to reach the catch, which
    ''' keeps the message it already set.
    ''' </summary>
    Public Function LoadItems() As Boolean
        Try
            If mdtItems Is Nothing Then
                mdtItems = New DataTable()
            End If

            ' A table that loaded columns but no rows will try the whole load again, adding rows
            ' to the existing columns.
            If mdtItems.Rows.Count = 0 Then
                If InternalLoadItems() = False Then
                    Throw New Exception(mstrError)
                End If
            End If
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' pintIndex is a zero-based row position in file order among the kept "IB" lines, not an item
    ''' number.
    ''' </summary>
    Public Function Item(ByVal pintIndex As Integer) As clsDEItem
        'Purpose:       Returns a reference to a specific item object of row pintIndex.  
        Try
            Dim objDEItem As New clsDEItem
            Dim drItem As DataRow

            If mdtItems Is Nothing Then
                mdtItems = New DataTable()
            End If

            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If

            ' An index outside 0 to Count-1 throws here; the catch below turns that into an empty
            ' item with the message in strError.
            drItem = mdtItems.Rows(pintIndex)
            objDEItem.Fill(drItem)

            Return objDEItem

        Catch ex As Exception
            mstrError = ex.Message
            Return New clsDEItem()
        End Try
    End Function


    ''' <summary>
    ''' Looks up an item number in the default warehouse. A miss returns an item built by FillNew
    ''' from a row that is never added to the table, and any exception returns an empty item without
    ''' touching strError.
    ''' </summary>
    Public Function FindItem(ByVal pstrItemNum As String) As clsDEItem

        Try
            Dim objDEItem As New clsDEItem
            Dim drItem As DataRow
            Dim strFind(1) As String
            ' Builds the first key part to match the primary key set in InternalLoadItems. The
            ' default warehouse is trimmed and right-padded with spaces to the warehouse column
            ' width. The key is built before the load below, so it uses the default warehouse as
            ' it stood on entry, and the file load is what sets that default to the first
            ' warehouse code it reads.
            strFind(0) = objSettings.strDefaultWarehouse.Trim.PadRight(Val(strIDTColumnLength(enumIDTColumns.inteColWhseCd)))
            ' Left-pads the item number with zeros to the item column width; with a width of 6,
            ' "123" becomes "000123". An input longer than the width is left as is and will not
            ' match.
            strFind(1) = pstrItemNum.PadLeft(Val(strIDTColumnLength(enumIDTColumns.inteColItem)), "0")

            If mdtItems Is Nothing Then
                mdtItems = New DataTable()
            End If

            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If

            ' Find needs the two-column primary key; if the load failed before the key was set,
            ' this throws and the catch returns an empty item.
            drItem = mdtItems.Rows.Find(strFind)
            If drItem Is Nothing Then
                ' NewRow only takes the table's schema; the row is not added, so repeated misses
                ' do not grow the table.
                drItem = mdtItems.NewRow()
                drItem(1) = strFind(0)
                drItem(2) = strFind(1)
                drItem(3) = "New Item Not in Item File"
                objDEItem.FillNew(drItem)
            Else
                objDEItem.Fill(drItem)
            End If

            Return objDEItem

        Catch ex As Exception
            Return New clsDEItem()
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as FindItem, but for a caller-given warehouse. The warehouse code is padded
    ''' without trimming, so leading or trailing spaces in pstrWhseCd become part of the key.
    ''' </summary>
    Public Function FindWhseItem(ByVal pstrWhseCd As String, ByVal pstrItemNum As String) As clsDEItem

        Try
            Dim objDEItem As New clsDEItem
            Dim drItem As DataRow
            Dim strFind(1) As String
            ' Right-pads with spaces to the warehouse column width, so "A1" with a width of 3
            ' becomes "A1 ".
            strFind(0) = pstrWhseCd.PadRight(Val(strIDTColumnLength(enumIDTColumns.inteColWhseCd)))
            strFind(1) = pstrItemNum.PadLeft(Val(strIDTColumnLength(enumIDTColumns.inteColItem)), "0")

            If mdtItems Is Nothing Then
                mdtItems = New DataTable()
            End If

            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If

            drItem = mdtItems.Rows.Find(strFind)
            If drItem Is Nothing Then
                drItem = mdtItems.NewRow()
                drItem(1) = strFind(0)
                drItem(2) = strFind(1)
                drItem(3) = "New Item Not in Item File"
                objDEItem.FillNew(drItem)
            Else
                objDEItem.Fill(drItem)
            End If

            Return objDEItem

        Catch ex As Exception
            Return New clsDEItem()
        End Try
    End Function


    ''' <summary>
    ''' Resolves a scanned or typed code to an item. Every lookup goes through objSettings.objItems
    ''' and objSettings.objScans, not through this instance's own table. pstrBCType only matters for
    ''' 8-character codes and is compared in upper case, so the default "None" selects the "NONE"
    ''' branch.
    ''' </summary>
    Public Function FindViaCALRODORLogic(ByVal tstrBarcode As String, _
                                Optional ByVal pstrBCType As String = "None") As clsDEItem
        ' Purpose: This function takes a barcode string and performs detail
        '           checks normally graded for validity settings a corresponding
        '           item object
        Try

            ' Creates the shared collections on first use, because every step below calls into
            ' them.
            If objSettings.objItems Is Nothing Then
                objSettings.objItems = New clsDEItems
            End If

            ' Initialize the scans collection if it has not been set up.
            If objSettings.objScans Is Nothing Then
                objSettings.objScans = New clsCALRODORUpcs

            End If

            Dim strOriginalString As String = tstrBarcode

            ' The trimmed string becomes the baseline that later steps fall back to through
            ' strOriginalString.
            tstrBarcode = tstrBarcode.Trim

            strOriginalString = tstrBarcode
            ' Pad short barcodes to six characters
            If tstrBarcode.Length < 6 Then
                ' Codes of 1 to 5 characters become 6, so "123" becomes "000123"; from here on
                ' every code shorter than 6 is handled like a 6-character code.
                tstrBarcode = tstrBarcode.PadLeft(6, "0")
                strOriginalString = tstrBarcode
            End If

            ' Starts as an empty item, so a path that falls through with no lookup still has an
            ' object to flag as new at the end.
            Dim objReturnItem As New clsDEItem
            Dim objParsedUPC As New clsDACUPC

            'Deal with cases where bar code is pure
            'item number of 6 chars
            'Probably from enter item dialogue
            If tstrBarcode.Length = 6 Then
                'Do direct lookup of item id
                objReturnItem = objSettings.objItems.FindItem(tstrBarcode)
                ' A 6-character code is first tried as a raw item number in the default warehouse,
                ' then as a scan key through FindScan. On a miss it goes on to the length-6 case
                ' below.
                If Not objReturnItem.blnNewItem Then
                    Return objReturnItem
                Else
                    'Allow to drop down to see if there is a 
                    'conversion of the item number
                    'as in a code 39 bar code with a custom format
                    objReturnItem = FindScan(tstrBarcode)

                    ' FindScan flags the item as new both when no scan matches and when the mapped
                    ' item number is not in the item file.
                    If objReturnItem.blnNewItem Then
                        'drop through - more work to be done
                    Else
                        Return objReturnItem
                    End If

                End If
            Else
                'We try to expand - this is the new UPCExpand
                objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                ' Codes of any other length are first tried whole as a scan key. The code is left
                ' as the trimmed original afterwards, so the Select below still branches on its
                ' original length.
                If Not objParsedUPC.mstrItemNo = strNull Then
                    'Do direct lookup of this id
                    tstrBarcode = objParsedUPC.mstrItemNo
                    objReturnItem = objSettings.objItems.FindItem(tstrBarcode)
                    If Not objReturnItem.blnNewItem Then
                        Return objReturnItem
                    Else
                        'drop down - more work to be done
                        tstrBarcode = strOriginalString
                    End If
                End If
            End If


            ' Only lengths 6, 8, 11, 12, 13 and 14 get extra attempts; any other length goes
            ' straight to the not-found result after the whole-code try above.
            Select Case tstrBarcode.Length
                    'only process lengths from 6 to 14
                Case 6
                    'process if string length = 6
                    tstrBarcode = ExpandUPC(tstrBarcode)
                    If Not tstrBarcode.Length = 0 Then
                        objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                        If Not objParsedUPC.mstrItemNo = strNull Then
                            'Do direct lookup of this id
                            objReturnItem = objSettings.objItems.FindItem(objParsedUPC.mstrItemNo)
                            If Not objReturnItem.blnNewItem Then
                                Return objReturnItem
                            End If
                        End If
                        ' The expanded form is tried as a scan key first, then with a check digit
                        ' added, then as a 10-character slice of the check-digit form.
                        tstrBarcode = CalculateCheckDigit(tstrBarcode)
                        If Not tstrBarcode.Length = 0 Then
                            objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                            If Not objParsedUPC.mstrItemNo = strNull Then
                                'Do direct lookup of this id
                                objReturnItem = objSettings.objItems.FindItem(objParsedUPC.mstrItemNo)
                                If Not objReturnItem.blnNewItem Then
                                    Return objReturnItem
                                End If
                            End If
                            ' Drops the first character and keeps the next ten; a check-digit
                            ' result shorter than 11 characters throws, and the outer catch
                            ' returns an empty item.
                            tstrBarcode = tstrBarcode.Substring(1, 10)
                            If Not tstrBarcode.Length = 0 Then
                                objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                                If Not objParsedUPC.mstrItemNo = strNull Then
                                    tstrBarcode = objParsedUPC.mstrItemNo
                                    'Do direct lookup of this id
                                    objReturnItem = objSettings.objItems.FindItem(tstrBarcode)
                                    If Not objReturnItem.blnNewItem Then
                                        Return objReturnItem
                                    End If
                                End If
                            End If
                        End If
                    End If

                    'revert to original string for next section
                    tstrBarcode = strOriginalString

                Case 8

                    ' Eight-character codes branch on the declared barcode type; each branch
                    ' either returns or moves on to ParseTheCode.
                    Select Case pstrBCType.ToUpper
                        Case "EAN8", "EAN-8"
                            ' Tests the seventh character, index 6. When it is "0", the first six
                            ' characters are tried as an item number, and EAN-8 returns that
                            ' result whether it was found or not.
                            If tstrBarcode.Substring(6, 1) = "0" Then
                                'end with one or 2 trailing zeros
                                tstrBarcode = tstrBarcode.Substring(0, 6)
                                objReturnItem = objSettings.objItems.FindItem(tstrBarcode)

                                If Not objReturnItem.blnNewItem Then
                                    Return objReturnItem
                                Else
                                    'not found revert to original for rest
                                    tstrBarcode = strOriginalString
                                    Return objReturnItem
                                End If
                            Else
                                'not found revert to original for rest
                                tstrBarcode = strOriginalString
                                ' For an EAN-8 whose seventh character is not "0", no lookup is
                                ' attempted and the item is returned flagged as new.
                                objReturnItem.blnNewItem = True
                                Return objReturnItem
                            End If

                        Case "UPCE"
                            GoTo ParseTheCode
                        Case "NONE"
                            ' With no declared type, the same leading-six-characters try is made,
                            ' but a miss falls through to the UPC-E style parsing instead of
                            ' returning.
                            If tstrBarcode.Substring(6, 1) = "0" Then
                                'end with one or 2 trailing zeros
                                tstrBarcode = tstrBarcode.Substring(0, 6)
                                objReturnItem = objSettings.objItems.FindItem(tstrBarcode)

                                If Not objReturnItem.blnNewItem Then
                                    Return objReturnItem
                                End If
                            End If

                            GoTo ParseTheCode
                        Case Else
                            GoTo ParseTheCode
                    End Select

ParseTheCode:
                    ' Takes the six characters between the first and the last of the 8-character
                    ' code, such as "234567" from "12345678", as the body to expand.
                    tstrBarcode = strOriginalString.Substring(1, 6)


                    tstrBarcode = ExpandUPC(tstrBarcode)
                    If Not tstrBarcode.Length = 0 Then
                        objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                        If Not objParsedUPC.mstrItemNo = strNull Then
                            'Do direct lookup of this id
                            objReturnItem = objSettings.objItems.FindItem(objParsedUPC.mstrItemNo)
                            If Not objReturnItem.blnNewItem Then
                                Return objReturnItem
                            End If
                        End If
                        ' Same sequence as the length-6 case, applied to the middle six
                        ' characters: expanded form, then with a check digit, then a 10-character
                        ' slice.
                        tstrBarcode = CalculateCheckDigit(tstrBarcode)
                        Dim strBadCheckDigit As String = ""
                        If Not tstrBarcode.Length = 0 Then
                            objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                            If Not objParsedUPC.mstrItemNo = strNull Then
                                ' Keeps the check-digit form because tstrBarcode is about to be
                                ' replaced by an item number.
                                strBadCheckDigit = tstrBarcode
                                tstrBarcode = objParsedUPC.mstrItemNo
                                'Do direct lookup of this id
                                objReturnItem = objSettings.objItems.FindItem(tstrBarcode)
                                If Not objReturnItem.blnNewItem Then
                                    Return objReturnItem
                                Else
                                    objReturnItem = New clsDEItem
                                    ' Restores the check-digit form so the 10-character slice
                                    ' below works on the barcode and not on the mapped item
                                    ' number. The reset item keeps a stale "not found" item from
                                    ' being returned by a later step.
                                    tstrBarcode = strBadCheckDigit
                                End If
                            End If
                        End If
                        tstrBarcode = tstrBarcode.Substring(1, 10)
                        If Not tstrBarcode.Length = 0 Then
                            objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                            If Not objParsedUPC.mstrItemNo = strNull Then
                                tstrBarcode = objParsedUPC.mstrItemNo
                                'Do direct lookup of this id
                                objReturnItem = objSettings.objItems.FindItem(tstrBarcode)
                                If Not objReturnItem.blnNewItem Then
                                    Return objReturnItem
                                End If
                            End If
                        End If
                    End If

                    'revert to original string for next section
                    tstrBarcode = strOriginalString
                    'Verify assumed -suppressed was not zero then attempt  pos 2-7
                    tstrBarcode = strOriginalString.Substring(1, 6)
                    ' Tries the middle six characters as a scan key without expanding them.
                    objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If Not objParsedUPC.mstrItemNo = strNull Then
                        tstrBarcode = objParsedUPC.mstrItemNo
                        'Do direct lookup of this id
                        objReturnItem = objSettings.objItems.FindItem(tstrBarcode)
                        If Not objReturnItem.blnNewItem Then
                            Return objReturnItem
                        End If
                    End If

                    'check if positions 1 - 6 are present as a scan
                    tstrBarcode = strOriginalString
                    ' Last try for 8-character codes: the leading six characters as a scan key. A
                    ' miss leaves the Select and ends in the not-found result.
                    tstrBarcode = tstrBarcode.Substring(0, 6)

                    objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If Not objParsedUPC.mstrItemNo = strNull Then
                        tstrBarcode = objParsedUPC.mstrItemNo
                        'Do direct lookup of this id
                        objReturnItem = objSettings.objItems.FindItem(tstrBarcode)
                        If Not objReturnItem.blnNewItem Then
                            Return objReturnItem
                        End If
                    End If

                Case 11
                    'remove the last number if 11
                    tstrBarcode = tstrBarcode.Substring(0, 10)
                    ' Tries the first ten of eleven characters, dropping the last, as a scan key;
                    ' "12345678901" gives "1234567890".
                    objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If Not objParsedUPC.mstrItemNo = strNull Then
                        tstrBarcode = objParsedUPC.mstrItemNo
                        'Do direct lookup of this id
                        objReturnItem = objSettings.objItems.FindItem(tstrBarcode)
                        If Not objReturnItem.blnNewItem Then
                            Return objReturnItem
                        End If
                    End If
                    'revert to original string for next section
                    tstrBarcode = strOriginalString

                    'add a check digit to the 11 digit string
                    tstrBarcode = CalculateCheckDigit(tstrBarcode)
                    ' Then tries the eleven characters with a check digit added, skipping that try
                    ' if the check digit routine returns an empty string.
                    If Not tstrBarcode.Length = 0 Then
                        objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                        If Not objParsedUPC.mstrItemNo = strNull Then
                            tstrBarcode = objParsedUPC.mstrItemNo
                            'Do direct lookup of this id
                            objReturnItem = objSettings.objItems.FindItem(tstrBarcode)
                            If Not objReturnItem.blnNewItem Then
                                Return objReturnItem
                            End If
                        End If
                    End If
                    tstrBarcode = strOriginalString

                Case 12
                    'dump the first number if string length is 12
                    tstrBarcode = tstrBarcode.Substring(1, 10)
                    ' Tries characters 2 to 11 of twelve, dropping both the first and the last;
                    ' "123456789012" gives "2345678901".
                    objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If Not objParsedUPC.mstrItemNo = strNull Then
                        tstrBarcode = objParsedUPC.mstrItemNo
                        'Do direct lookup of this id
                        objReturnItem = objSettings.objItems.FindItem(tstrBarcode)
                        If Not objReturnItem.blnNewItem Then
                            Return objReturnItem
                        End If
                    End If

                    ' Next tries the first eleven characters, dropping only the last.
                    tstrBarcode = strOriginalString.Substring(0, 11)
                    objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If Not objParsedUPC.mstrItemNo = strNull Then
                        tstrBarcode = objParsedUPC.mstrItemNo
                        'Do direct lookup of this id
                        objReturnItem = objSettings.objItems.FindItem(tstrBarcode)
                        If Not objReturnItem.blnNewItem Then
                            Return objReturnItem
                        End If
                    End If

                    'insert 00 before the input string
                    tstrBarcode = "00" + strOriginalString
                    ' Finally tries the twelve characters with two leading zeros, a 14-character
                    ' key.
                    objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If Not objParsedUPC.mstrItemNo = strNull Then
                        tstrBarcode = objParsedUPC.mstrItemNo
                        'Do direct lookup of this id
                        objReturnItem = objSettings.objItems.FindItem(tstrBarcode)
                        If Not objReturnItem.blnNewItem Then
                            Return objReturnItem
                        End If
                    End If

                Case 13
                    'dump first two numbers if string length is 13
                    tstrBarcode = tstrBarcode.Substring(2, 11)
                    ' Uses characters 3 to 13, the last eleven of thirteen, as the scan key.
                    objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If Not objParsedUPC.mstrItemNo = strNull Then
                        tstrBarcode = objParsedUPC.mstrItemNo
                        'Do direct lookup of this id
                        objReturnItem = objSettings.objItems.FindItem(tstrBarcode)
                        If Not objReturnItem.blnNewItem Then
                            Return objReturnItem
                        End If
                    End If

                Case 14
                    'dump first three numbers if string length is 14
                    tstrBarcode = tstrBarcode.Substring(3, 11)
                    ' Uses characters 4 to 14, the last eleven of fourteen, as the scan key.
                    objParsedUPC = objSettings.objScans.FindUPC(tstrBarcode)
                    If Not objParsedUPC.mstrItemNo = strNull Then
                        tstrBarcode = objParsedUPC.mstrItemNo
                        'Do direct lookup of this id
                        objReturnItem = objSettings.objItems.FindItem(tstrBarcode)
                        If Not objReturnItem.blnNewItem Then
                            Return objReturnItem
                        End If
                    End If
            End Select
            ' item not found
            objReturnItem.blnNewItem = True

            ' The flag set just above is applied to whatever item the last failed lookup left, or
            ' to the empty item from the start, so callers test blnNewItem rather than comparing
            ' with Nothing.
            Return objReturnItem
        Catch ex As Exception
            ' Any exception from padding, slicing or lookups ends the search; the message is kept
            ' and an empty item is returned.
            mstrError = ex.Message
            Return New clsDEItem
        End Try

    End Function
    ''' <summary>
    ''' Checks an 8-character code by rebuilding it. The middle six characters are expanded and
    ''' given a check digit, zero-suppressed again, prefixed with the input's first character and
    ''' given a check digit again. The code counts as valid only if the rebuilt string equals the
    ''' input's first eight characters, compared after trimming both.
    ''' </summary>
    Private Function checkForValidUPCE(ByVal pstr8DigitBC As String) As Boolean
        Try
            Dim str6DigitBC As String
            Dim strUPCECheck As String
            ' An input shorter than 7 characters throws here and yields False with the message in
            ' strError.
            str6DigitBC = pstr8DigitBC.Substring(1, 6)

            str6DigitBC = CalculateCheckDigit(ExpandUPC(str6DigitBC))

            str6DigitBC = ZeroSuppressUPC(str6DigitBC)
            strUPCECheck = CalculateCheckDigit(pstr8DigitBC.Substring(0, 1) & str6DigitBC)

            'check to see if they are equal
            If pstr8DigitBC.Substring(0, 8).Trim = strUPCECheck.Trim Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try

    End Function

    'Function to identify the formatting of scanned barcode.
    'Compares barcode imported in user entry box to valid barcode
    'formats found in barcode object.
    Private Function FindScan(ByVal pstrBarcode As String) As clsDEItem
        Try
            Dim objUPC As New clsDACUPC()
            Dim objItem As clsDEItem = New clsDEItem()
            Dim strItemNo As String = ""

            ' A match is signalled by mstrItemNo differing from strNull; the mapped number then
            ' goes through FindItem, so it is padded and looked up in the default warehouse.
            objUPC = objSettings.objScans.FindUPC(pstrBarcode)

            If Not objUPC.mstrItemNo = strNull Then
                strItemNo = objUPC.mstrItemNo
                objItem = objSettings.objItems.FindItem(strItemNo)
            Else
                ' must return some type of item object
                ' which could be new item
                objItem.blnNewItem = True
            End If

            Return objItem

        Catch ex As Exception
            mstrError = ex.Message
            Return New clsDEItem
        End Try
    End Function

    ''' <summary>
    ''' Prepares the table in three stages: columns, file rows, then the primary key. A file failure
    ''' does not stop the key being set, so lookups still work on any rows that were read before the
    ''' failure.
    ''' </summary>
    Private Function InternalLoadItems() As Boolean
        Try

            Dim intPos As Integer = 0

            'Set up table columns
            If mdtItems.Columns.Count = 0 Then
                ' Adds 29 columns, positions 0 to 28, which must line up with the 29 fields parsed
                ' per line in InternalLoadItemsFromFile. This is skipped when the table already
                ' has columns.
                For intPos = 0 To 28
                    mdtItems.Columns.Add(strIDTColumn(intPos))
                Next intPos
            End If

        Catch ex As Exception

            mstrError = "Error: InternalLoadItems - problem with columns. " & ex.Message
            Return False
        End Try

        Dim blnFileRead As Boolean = True
        Try
            ' Any message InternalLoadItemsFromFile stored is kept and given this prefix, so
            ' strError shows both.
            If Not InternalLoadItemsFromFile(mstrItemsPathFile) Then
                mstrError = "Error: InternalLoadItems - problem with Item.DAT file. " & mstrError
                blnFileRead = False
            End If

        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with Item.DAT file. " & ex.Message
            Return False
        End Try

        Try
            'set up primary key
            Dim dcPkey As DataColumn() = New DataColumn(2) {}
            ' The key is set after the rows are loaded; setting it checks existing rows, so two
            ' lines with the same warehouse and item pair make this stage fail and return False.
            dcPkey(0) = mdtItems.Columns.Item(enumIDTColumns.inteColWhseCd)
            dcPkey(1) = mdtItems.Columns.Item(enumIDTColumns.inteColItem)
            mdtItems.PrimaryKey = dcPkey


        Catch ex As Exception
            mstrError = "Error: InternalLoadItems - problem with items file. " & ex.Message
            Return False
        End Try

        ' True only when the file was read and the key set; a read failure still returns False
        ' here even though the key stage succeeded.
        Return blnFileRead
    End Function

    ''' <summary>
    ''' Parses each line as fixed-width fields, with widths taken from strIDTColumnLength in column
    ''' order, and adds one row per kept line. Rows go through dtItems, which does not reload here
    ''' because the table already exists when this runs.
    ''' </summary>
    Private Function InternalLoadItemsFromFile(ByVal pstrPathFile As String) As Boolean
        Try
            Dim readFile As System.IO.StreamReader
            Dim drItem As DataRow
            Dim strInput As String = ""
            Dim intPos As Integer = 0
            Dim strField As String = ""
            Dim intLength As Integer = 0
            Dim intRecCnt As Integer = 0
            ' A missing or unreadable file throws here, and the catch returns False with the
            ' message.
            readFile = System.IO.File.OpenText(pstrPathFile)

            Dim strWarehouseCode As String = ""

            ' Reads until Peek reports end of stream; each pass handles exactly one line.
            While (readFile.Peek <> -1)
                ' A row is created for every line but added only when the loop reaches the end of
                ' the field loop, so skipped lines leave nothing behind.
                drItem = dtItems.NewRow


                intPos = 0
                strInput = readFile.ReadLine()

                'Capture the initial item master file warehouse code
                'and set up the warehouse string.
                For i As Integer = 0 To 28
                    Try
                        If i = 0 Then
                            'handle the Transaction Header Code for IB record
                            Try
                                ' Field 0 starts at offset 0; each later field starts where the
                                ' previous one ended, because intPos grows by the previous field's
                                ' width.
                                intLength = Val(strIDTColumnLength(i))
                                strField = strInput.Substring(intPos, intLength)
                                drItem(i) = strField.PadLeft(intLength)
                                ' Only lines whose header field is "IB" become rows; Continue
                                ' While drops any other line before it is added.
                                If drItem(i) <> "IB" Then
                                    Continue While
                                End If
                                Continue For
                            Catch ex As Exception
                                ' A line too short to hold the header field, such as a blank line,
                                ' is skipped, and the load goes on with the next line.
                                Continue While
                            End Try
                        ElseIf i = 1 Then
                            Try
                                ' The warehouse field follows the header and tells which
                                ' warehouses the file holds.
                                intPos = intPos + intLength
                                intLength = Val(strIDTColumnLength(i))
                                strField = strInput.Substring(intPos, intLength)
                                drItem(i) = strField.PadLeft(intLength)

                                ' The first warehouse code read becomes both the list of
                                ' warehouses and the default that FindItem uses. After that, a
                                ' code is appended only when it differs from the previous line's
                                ' code, so lines in warehouses A, A, B, A give "A,B,A".
                                If strWarehouseCode = "" Then
                                    strWarehouseCode = drItem(i)
                                    objSettings.strWarehouses = strWarehouseCode
                                    objSettings.strDefaultWarehouse = strWarehouseCode
                                ElseIf strWarehouseCode = drItem(i) Then
                                    'do nothing - same one
                                Else
                                    strWarehouseCode = drItem(i)
                                    ' Appends with a comma separator.
                                    objSettings.strWarehouses &= "," & strWarehouseCode

                                End If

                                Continue For
                            Catch ex As Exception
                                strField = "?"
                                drItem(i) = strField.PadLeft(intLength)
                                Continue For
                            End Try
                        Else
                            Try

                                ' The offset moves forward even if the previous field failed, so
                                ' later fields stay aligned with their columns.
                                intPos = intPos + intLength
                                intLength = Val(strIDTColumnLength(i))
                                strField = strInput.Substring(intPos, intLength)
                                drItem(i) = strField.PadLeft(intLength)
                            Catch ex As Exception
                                ' A field that runs past the end of a short line is stored as "?"
                                ' right-aligned to its width, such as "   ?" for width 4, and
                                ' parsing goes on with the next field.
                                strField = "?"
                                drItem(i) = strField.PadLeft(intLength)
                                Continue For
                            End Try
                        End If

                    Catch ex As Exception
                        mstrError = ex.Message
                    End Try
                Next i

                ' Every kept line is added even if some fields were filled with "?", so short
                ' lines still produce rows.
                dtItems.Rows.Add(drItem)
                intRecCnt = intRecCnt + 1
            End While

            readFile.Close()
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    
End Class
