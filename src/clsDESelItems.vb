' Keeps a list of selected item lines in an in-memory DataTable with eight columns: line number,
' warehouse, item number, unit, description, quantity, price and CR. The table is keyed on
' warehouse, item number and unit. Most members create the table when it is missing and, while it
' has no rows, call LoadItems, which only builds the empty columns and key. LoadItemLines instead
' fills the table from a clsCALRODOROrderLines set. Lookups and quantity edits build their key
' from the default warehouse in objSettings, padded to six characters, and the item number,
' zero-padded to six, so rows must hold that form to be found. The public functions catch their
' own exceptions and report failure as False or an empty clsDESelItem, usually leaving the message
' in strError.
Imports System
Imports System.Data
Imports System.IO
Imports RENNOFEN.modDACglobals

Public Class clsDESelItems

    ''' <summary>
    ''' Each value is a position both in the table's columns and in the two comma lists below, so
    ''' all three must keep the same order; inteColCount is the number of columns, not a column
    ''' itself.
    ''' </summary>
    Private Enum enumDTColumns
        inteColLine = 0
        inteColWhseCd = 1
        inteColItem = 2
        inteColUnit = 3
        inteColItemDesc = 4
        inteColQty = 5
        inteColPrice = 6
        inteColCR = 7
        inteColCount = 8
    End Enum

    ''' <summary>
    ''' Holds the last failure text; most methods overwrite it, while the Add methods append to it
    ''' with an "::Add-" prefix.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrMessage As String = ""

    ''' <summary>
    ''' Field initializers run in declaration order, so each comma list must be declared before the
    ''' Split that reads it.
    ''' </summary>
    Private mstrDTColumns As String = "Line,WhseCd,ItemNum,Unit,ItemDesc,Qty,Price,CR"
    Private mstrDTColumn() As String = mstrDTColumns.Split(CChar(","))
    ''' <summary>
    ''' Only the WhseCd and ItemNum widths, both 6, are read, to pad lookup keys; for example item
    ''' "123" becomes "000123" and warehouse "01" becomes "01" followed by four spaces.
    ''' </summary>
    Private mstrDTColumnLengths As String = "3,6,6,1,35,3,5,6"
    Private mstrDTColumnLength() As String = mstrDTColumnLengths.Split(CChar(","))

    Private mdtItems As DataTable

    Public Property strError() As String
        Get
            strError = mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    Public Property strMessage() As String
        Get
            strMessage = mstrMessage
        End Get
        Set(ByVal Value As String)
            mstrMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' On a fresh instance, reading this creates the table and builds its columns and key. The
    ''' setter replaces the table unchecked, and the key-based methods then need the new table to
    ''' have the same columns and primary key.
    ''' </summary>
    Public Property dtItems() As DataTable
        Get
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
                LoadItems()
            End If
            dtItems = mdtItems
        End Get
        Set(ByVal Value As DataTable)
            mdtItems = Value
        End Set
    End Property

    ''' <summary>
    ''' The row count is read without testing for Nothing, so an instance whose table was never
    ''' created returns 0 and records the resulting error.
    ''' </summary>
    Public ReadOnly Property intCount() As Integer
        Get
            Try
                intCount = mdtItems.Rows.Count
            Catch e As Exception
                mstrError = e.Message
                intCount = 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Builds only the empty schema and reads no data rows. The build runs only while the table has
    ''' no rows, so once rows exist this returns True without changing anything.
    ''' </summary>
    Public Function LoadItems() As Boolean
        Try
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                If InternalLoadItems() = False Then
                    ' Rethrowing with mstrError keeps the message set by InternalLoadItems and
                    ' sends it through the single catch below.
                    Throw New Exception(mstrError)
                End If
            End If
            LoadItems = True
        Catch e As Exception
            mstrError = e.Message
            LoadItems = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the given order lines only into an empty table; if rows are already present it returns
    ''' True and the lines are ignored.
    ''' </summary>
    Public Function LoadItemLines(ByVal pobjLines As clsCALRODOROrderLines) As Boolean
        Try
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                If InternalLoadItemLines(pobjLines) = False Then
                    Throw New Exception(mstrError)
                End If
            End If
            LoadItemLines = True
        Catch e As Exception
            mstrError = e.Message
            LoadItemLines = False
        End Try
    End Function

    ''' <summary>
    ''' pintIndex is zero-based into Rows; an index out of range is caught, its message stored, and
    ''' an empty clsDESelItem returned.
    ''' </summary>
    Public Function Item(ByVal pintIndex As Integer) As clsDESelItem
        Try
            Dim lobjItem As New clsDESelItem
            Dim lrowItem As DataRow
            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            lrowItem = mdtItems.Rows.Item(pintIndex)
            lobjItem.Fill(lrowItem)
            Item = lobjItem
        Catch e As Exception
            mstrError = e.Message
            Item = New clsDESelItem
        End Try
    End Function

    ''' <summary>
    ''' Looks up a row for the default warehouse, an item number and a unit. For example warehouse
    ''' "01", item "45" and unit "2" search for ("01    ", "000045", "2").
    ''' </summary>
    Public Function FindItemUnit(ByVal pstrItemNum As String, ByVal pstrUnit As String) As clsDESelItem
        Try
            Dim lobjitem As New clsDESelItem
            Dim lrowItem As DataRow
            Dim larrKey(2) As String

            larrKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            larrKey(1) = pstrItemNum.PadLeft(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColItem))), CChar("0"))
            larrKey(2) = pstrUnit

            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            lrowItem = mdtItems.Rows.Find(larrKey)
            ' A missing row is built with NewRow but never added, so the table stays unchanged;
            ' only warehouse, item number and description are set before FillNew, and the unit is
            ' not copied in.
            If lrowItem Is Nothing Then 'New Item
                lrowItem = mdtItems.NewRow
                lrowItem.Item(enumDTColumns.inteColWhseCd) = larrKey(0)
                lrowItem.Item(enumDTColumns.inteColItem) = larrKey(1)
                lrowItem.Item(enumDTColumns.inteColItemDesc) = "New Item Not in Item File"
                lobjitem.FillNew(lrowItem)
            Else
                lobjitem.Fill(lrowItem)
            End If
            FindItemUnit = lobjitem

        Catch e As Exception
            ' Any error returns an empty clsDESelItem and leaves strError untouched.
            FindItemUnit = New clsDESelItem
        End Try
    End Function

    ''' <summary>
    ''' Deletes the row for an item and unit, trying the zero-padded item number first and then the
    ''' number exactly as passed.
    ''' </summary>
    Public Function RemoveItemUnit(ByVal pstrItemNum As String, ByVal pstrUnit As String) As Boolean
        Try
            Dim lrowItem As DataRow
            Dim larrKey(2) As String

            larrKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            larrKey(1) = pstrItemNum.PadLeft(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColItem))), CChar("0"))
            larrKey(2) = pstrUnit

            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            ' Errors in this inner block are swallowed, including no row under either key, so the
            ' method returns True whether or not a row went; only failures outside it give False.
            Try
                lrowItem = mdtItems.Rows.Find(larrKey)
                If lrowItem Is Nothing Then
                    '2004-03-30 Change to account for new unit codes from ON.SPC file
                    larrKey(1) = pstrItemNum
                    lrowItem = mdtItems.Rows.Find(larrKey)
                    lrowItem.Delete()
                    '// end of Change
                End If
                lrowItem.Delete()
            Catch e As Exception
            End Try
            ' AcceptChanges commits the deletion so the row leaves Rows and the count drops.
            mdtItems.AcceptChanges()
            RemoveItemUnit = True
        Catch e As Exception
            RemoveItemUnit = False
        End Try
    End Function

    ''' <summary>
    ''' The table must already exist, since this overload does not create it; the new line number is
    ''' the current row count plus one. Warehouse and item number are stored as passed, so the
    ''' padded lookups elsewhere find the row only if they arrive already padded.
    ''' </summary>
    Public Function Add(ByVal pobj As clsDESelItem) As clsDESelItem
        Try
            Dim lobjItem As New clsDESelItem

            Dim lrowItem As DataRow
            lrowItem = mdtItems.NewRow
            lrowItem.Item(enumDTColumns.inteColLine) = mdtItems.Rows.Count + 1
            lrowItem.Item(enumDTColumns.inteColWhseCd) = pobj.strWarehouseCode
            lrowItem.Item(enumDTColumns.inteColItem) = pobj.strItemNum
            lrowItem.Item(enumDTColumns.inteColUnit) = pobj.strUnit
            ' A blank quantity becomes 1, and that value is also written back into pobj.
            If pobj.strQty = strNull Then
                pobj.strQty = 1
            End If
            lrowItem.Item(enumDTColumns.inteColQty) = pobj.strQty
            lrowItem.Item(enumDTColumns.inteColItemDesc) = pobj.strItemDesc
            lrowItem.Item(enumDTColumns.inteColPrice) = pobj.strPrice
            lrowItem.Item(enumDTColumns.inteColCR) = pobj.strCR
            ' A row whose warehouse, item and unit already exist breaks the primary key; the
            ' exception is caught and an empty item returned.
            mdtItems.Rows.Add(lrowItem)
            lobjItem.Fill(lrowItem)

            Add = lobjItem
        Catch e As Exception
            ' The message is appended, so errors from several calls build up until strError is
            ' reset.
            mstrError &= "::Add-" & e.Message
            Add = New clsDESelItem
        End Try
    End Function

    ''' <summary>
    ''' Takes the item from a clsDEItem with unit and quantity given separately; Price and CR are
    ''' left unset on the new row.
    ''' </summary>
    Public Function Add(ByVal pobj As clsDEItem, ByVal pstrUnit As String, ByVal pstrQty As String) As clsDESelItem
        Try
            Dim lobjItem As New clsDESelItem

            Dim lrowItem As DataRow
            lrowItem = mdtItems.NewRow
            lrowItem.Item(enumDTColumns.inteColLine) = mdtItems.Rows.Count + 1
            lrowItem.Item(enumDTColumns.inteColWhseCd) = pobj.strWarehouseCode
            lrowItem.Item(enumDTColumns.inteColItem) = pobj.strItemNum
            lrowItem.Item(enumDTColumns.inteColUnit) = pstrUnit
            lrowItem.Item(enumDTColumns.inteColQty) = pstrQty
            lrowItem.Item(enumDTColumns.inteColItemDesc) = pobj.strItemDesc
            mdtItems.Rows.Add(lrowItem)
            lobjItem.Fill(lrowItem)

            Add = lobjItem
        Catch e As Exception
            mstrError &= "::Add-" & e.Message
            Add = New clsDESelItem
        End Try
    End Function

    ''' <summary>
    ''' Adds a line for an item missing from the item file; the item number is stored exactly as
    ''' passed, not zero-padded, and the line number is the row count plus one.
    ''' </summary>
    Public Function AddNew(ByVal pstrItemNo As String, ByVal pstrUnit As String, ByVal pstrQty As String) As clsDESelItem
        Try
            Dim lobjItem As New clsDESelItem

            Dim lrowItem As DataRow
            lrowItem = mdtItems.NewRow
            lrowItem.Item(enumDTColumns.inteColLine) = mdtItems.Rows.Count + 1
            ' The default warehouse is stored padded to the column width, the form used by the
            ' padded lookups in FindItemUnit and the quantity methods.
            lrowItem.Item(enumDTColumns.inteColWhseCd) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            lrowItem.Item(enumDTColumns.inteColItem) = pstrItemNo
            lrowItem.Item(enumDTColumns.inteColUnit) = pstrUnit
            lrowItem.Item(enumDTColumns.inteColQty) = pstrQty
            lrowItem.Item(enumDTColumns.inteColPrice) = ""
            lrowItem.Item(enumDTColumns.inteColCR) = ""
            lrowItem.Item(enumDTColumns.inteColItemDesc) = "New Item Not in Item File"
            mdtItems.Rows.Add(lrowItem)
            lobjItem.Fill(lrowItem)

            AddNew = lobjItem
        Catch e As Exception
            mstrError &= "::Add-" & e.Message
            AddNew = New clsDESelItem
        End Try
    End Function

    '-161 updates the quantity if the item already exists
    Public Function UpdateQty(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pstrQty As String) As Boolean
        ' Adds pstrQty to the stored quantity through Val: stored "3" plus "2" gives 5, written
        ' back as "5" into the string column. Non-numeric text counts as 0.
        Try
            Dim lrowItem As DataRow
            Dim larrKey(2) As String

            larrKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            larrKey(1) = pstrItemNum.PadLeft(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColItem))), CChar("0"))
            larrKey(2) = pstrUnit

            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            lrowItem = mdtItems.Rows.Find(larrKey)
            ' Retry with the warehouse code unpadded.
            If lrowItem Is Nothing Then
                larrKey(0) = objSettings.strDefaultWarehouse
                larrKey(1) = pstrItemNum.PadLeft(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColItem))), CChar("0"))
                larrKey(2) = pstrUnit
                lrowItem = mdtItems.Rows.Find(larrKey)
                If lrowItem Is Nothing Then
                    Throw New Exception("not found")
                End If
                lrowItem.Item(enumDTColumns.inteColQty) = Val(lrowItem.Item(enumDTColumns.inteColQty)) + Val(pstrQty)
            Else
                lrowItem.Item(enumDTColumns.inteColQty) = Val(lrowItem.Item(enumDTColumns.inteColQty)) + Val(pstrQty)
            End If
            ' AcceptChanges commits every pending change in the table, including rows added by the
            ' Add methods, not only this edit.
            mdtItems.AcceptChanges()
            UpdateQty = True
        Catch e As Exception
            mstrError = e.Message
            UpdateQty = False
        End Try
    End Function

    ''' <summary>
    ''' Subtracts the quantity and drops the row when the result reaches zero or below; 3 minus 1
    ''' leaves 2, while 3 minus 3 or 3 minus 5 deletes the row. A missing row gives False.
    ''' </summary>
    Public Function RemoveQty(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pstrQty As String) As Boolean
        Try
            Dim lrowItem As DataRow
            Dim larrKey(2) As String

            larrKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            larrKey(1) = pstrItemNum.PadLeft(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColItem))), CChar("0"))
            larrKey(2) = pstrUnit

            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            lrowItem = mdtItems.Rows.Find(larrKey)

            If lrowItem Is Nothing Then
                Throw New Exception("Not found.")
            End If

            lrowItem.Item(enumDTColumns.inteColQty) = Val(lrowItem.Item(enumDTColumns.inteColQty)) - Val(pstrQty)
            ' The stored value is a string, so the comparison with 0 is late-bound and converts it
            ' to a number first.
            If lrowItem.Item(enumDTColumns.inteColQty) <= 0 Then lrowItem.Delete()
            mdtItems.AcceptChanges()
            RemoveQty = True
        Catch e As Exception
            mstrError = e.Message
            RemoveQty = False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites the quantity with Val(pstrQty); text that is not numeric becomes 0, and unlike
    ''' RemoveQty the row is kept.
    ''' </summary>
    Public Function ReplaceQty(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pstrQty As String) As Boolean
        Try
            Dim lrowItem As DataRow
            Dim larrKey(2) As String

            larrKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            larrKey(1) = pstrItemNum.PadLeft(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColItem))), CChar("0"))
            larrKey(2) = pstrUnit

            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            lrowItem = mdtItems.Rows.Find(larrKey)
            If lrowItem Is Nothing Then
                Throw New Exception("Not found.")
            End If

            lrowItem.Item(enumDTColumns.inteColQty) = Val(pstrQty)
            mdtItems.AcceptChanges()
            ReplaceQty = True
        Catch e As Exception
            mstrError = e.Message
            ReplaceQty = False
        End Try
    End Function

    ''' <summary>
    ''' Like ReplaceQty but also overwrites the price through Val, so "12.50" is stored as "12.5"
    ''' and "$12" as 0.
    ''' </summary>
    Public Function ReplaceQtyPrice(ByVal pstrItemNum As String, ByVal pstrUnit As String, ByVal pstrQty As String, ByVal pstrPrice As String) As Boolean
        Try
            Dim lrowItem As DataRow
            Dim larrKey(2) As String

            larrKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            larrKey(1) = pstrItemNum.PadLeft(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColItem))), CChar("0"))
            larrKey(2) = pstrUnit

            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            lrowItem = mdtItems.Rows.Find(larrKey)
            If lrowItem Is Nothing Then
                Throw New Exception("Not found.")
            End If

            lrowItem.Item(enumDTColumns.inteColQty) = Val(pstrQty)
            lrowItem.Item(enumDTColumns.inteColPrice) = Val(pstrPrice)
            mdtItems.AcceptChanges()
            ReplaceQtyPrice = True
        Catch e As Exception
            mstrError = e.Message
            ReplaceQtyPrice = False
        End Try
    End Function
    ''' <summary>
    ''' When the unit changes, the line moves to the new-unit key: the old row is deleted and its
    ''' description and line number are carried over. If the old-unit row is missing, the Nothing
    ''' row throws before anything is deleted and False is returned.
    ''' </summary>
    Public Function ReplaceQtyPriceCR(ByVal pstrItemNum As String, ByVal pstrOldUnit As String, ByVal pstrNewUnit As String, ByVal pstrQty As String, ByVal pstrPrice As String, ByVal pstrCR As String) As Boolean
        Try
            Dim lrowItem As DataRow
            Dim larrKey(2) As String
            Dim lstrDesc As String = ""
            Dim lintLine As Integer = 0

            If mdtItems Is Nothing Then
                mdtItems = New DataTable
            End If
            If mdtItems.Rows.Count = 0 Then
                LoadItems()
            End If
            If pstrOldUnit <> pstrNewUnit Then
                larrKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
                larrKey(1) = pstrItemNum.PadLeft(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColItem))), CChar("0"))
                larrKey(2) = pstrOldUnit
                lrowItem = mdtItems.Rows.Find(larrKey)
                lstrDesc = lrowItem.Item(enumDTColumns.inteColItemDesc)
                lintLine = lrowItem.Item(enumDTColumns.inteColLine)
                lrowItem.Delete()
            End If

            larrKey(0) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
            larrKey(1) = pstrItemNum.PadLeft(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColItem))), CChar("0"))
            larrKey(2) = pstrNewUnit
            lrowItem = mdtItems.Rows.Find(larrKey)
            ' A new row keeps the carried-over line number. With the unit unchanged nothing was
            ' carried, so the line becomes the row count plus one and the description is blank.
            If lrowItem Is Nothing Then
                lrowItem = mdtItems.NewRow
                If lintLine = 0 Then lintLine = mdtItems.Rows.Count + 1
                lrowItem.Item(enumDTColumns.inteColLine) = lintLine
                lrowItem.Item(enumDTColumns.inteColWhseCd) = larrKey(0)
                lrowItem.Item(enumDTColumns.inteColItem) = larrKey(1)
                lrowItem.Item(enumDTColumns.inteColUnit) = larrKey(2)
                lrowItem.Item(enumDTColumns.inteColQty) = Val(pstrQty)
                lrowItem.Item(enumDTColumns.inteColPrice) = Val(pstrPrice)
                lrowItem.Item(enumDTColumns.inteColCR) = pstrCR
                lrowItem.Item(enumDTColumns.inteColItemDesc) = lstrDesc
                mdtItems.Rows.Add(lrowItem)
            Else
                ' An existing new-unit row absorbs the moved quantity on a unit change, merging
                ' two lines: 2 moved onto 3 gives 5. With the same unit, the quantity is replaced.
                If pstrOldUnit <> pstrNewUnit Then
                    lrowItem.Item(enumDTColumns.inteColQty) += Val(pstrQty)
                Else
                    lrowItem.Item(enumDTColumns.inteColQty) = Val(pstrQty)
                End If
                lrowItem.Item(enumDTColumns.inteColPrice) = Val(pstrPrice)
                lrowItem.Item(enumDTColumns.inteColCR) = pstrCR
            End If
            ' This commit is also what removes the old-unit row marked deleted above.
            mdtItems.AcceptChanges()
            ReplaceQtyPriceCR = True
        Catch e As Exception
            mstrError = e.Message
            ReplaceQtyPriceCR = False
        End Try
    End Function

    ''' <summary>
    ''' Adds all eight columns, Line as Int32 and the rest as strings, then the key; no rows are
    ''' added. On a table that already has these columns the adds throw on duplicate names, caught
    ''' here as False.
    ''' </summary>
    Private Function InternalLoadItems() As Boolean
        Dim larrKey(3) As DataColumn
        Dim lintCol As Integer

        Try
            For lintCol = 0 To enumDTColumns.inteColCR
                If lintCol = enumDTColumns.inteColLine Then
                    mdtItems.Columns.Add(mstrDTColumn(lintCol), Type.GetType("System.Int32"))
                Else
                    mdtItems.Columns.Add(mstrDTColumn(lintCol))
                End If
            Next
        Catch e As Exception
            mstrError = "Error: InternalLoadItems - problem with columns. " & e.Message
            InternalLoadItems = False
            Exit Function
        End Try

        ' The key on WhseCd, ItemNum and Unit is what lets Rows.Find take the three-part arrays
        ' built in the other methods.
        Try
            larrKey(0) = mdtItems.Columns.Item(enumDTColumns.inteColWhseCd)
            larrKey(1) = mdtItems.Columns.Item(enumDTColumns.inteColItem)
            larrKey(2) = mdtItems.Columns.Item(enumDTColumns.inteColUnit)
            mdtItems.PrimaryKey = larrKey
        Catch e As Exception
            mstrError = "Error: InternalLoadItems - problem with items file. " & e.Message
            InternalLoadItems = False
            Exit Function
        End Try

        InternalLoadItems = True

    End Function

    ''' <summary>
    ''' Builds the same schema as InternalLoadItems, adds one row per order line, and sets the
    ''' primary key only after the rows are in.
    ''' </summary>
    Private Function InternalLoadItemLines(ByVal pobj As clsCALRODOROrderLines) As Boolean
        Dim larrKey(3) As DataColumn
        Dim lintCol As Integer

        Try
            For lintCol = 0 To enumDTColumns.inteColCR
                If lintCol = enumDTColumns.inteColLine Then
                    mdtItems.Columns.Add(mstrDTColumn(lintCol), Type.GetType("System.Int32"))
                Else
                    mdtItems.Columns.Add(mstrDTColumn(lintCol))
                End If
            Next
        Catch e As Exception
            mstrError = "Error: InternalLoadItemLines - problem with columns. " & e.Message
            InternalLoadItemLines = False
            Exit Function
        End Try

        Try
            Dim larrItemNum As String = ""
            Dim lintLine As Integer
            Dim lrowItem As DataRow

            ' Order lines are read by position from 1 to Count.
            For lintLine = 1 To pobj.Count()
                lrowItem = mdtItems.NewRow
                lrowItem.Item(enumDTColumns.inteColLine) = mdtItems.Rows.Count + 1
                ' The warehouse is padded the same way the lookup methods pad it, so these rows
                ' match their keys.
                lrowItem.Item(enumDTColumns.inteColWhseCd) = objSettings.strDefaultWarehouse.PadRight(CInt(Val(mstrDTColumnLength(enumDTColumns.inteColWhseCd))))
                ' The line's item number and its filler are joined to form the number used for the
                ' item lookup.
                larrItemNum = pobj.Item(lintLine).mstrItemNo & pobj.Item(lintLine).mstrFiller
                lrowItem.Item(enumDTColumns.inteColItem) = larrItemNum
                ' Unit passes through Val, so "02" is stored as "2", and unit values later given
                ' to the lookup methods must match that form.
                lrowItem.Item(enumDTColumns.inteColUnit) = Val(pobj.Item(lintLine).mstrUnit)
                lrowItem.Item(enumDTColumns.inteColQty) = Val(pobj.Item(lintLine).mstrQty)
                lrowItem.Item(enumDTColumns.inteColPrice) = Val(pobj.Item(lintLine).mstrPrice)
                lrowItem.Item(enumDTColumns.inteColCR) = pobj.Item(lintLine).mstrCReason
                Dim lobjitem As clsDEItem = objSettings.objItems.FindViaCALRODORLogic(larrItemNum, "None")
                ' A non-blank filler means the combined number is looked up and replaced by the
                ' item file's number when found; otherwise the bare item number is looked up in
                ' the default warehouse and kept as the line's item number.
                If pobj.Item(lintLine).mstrFiller.Trim.Length > 0 Then
                    lobjitem = objSettings.objItems.FindViaCALRODORLogic(larrItemNum, "None")
                    If lobjitem.strItemNum = strNull Then
                        lrowItem.Item(enumDTColumns.inteColItem) = larrItemNum
                    Else
                        lrowItem.Item(enumDTColumns.inteColItem) = lobjitem.strItemNum
                    End If
                Else
                    lrowItem.Item(enumDTColumns.inteColItem) = pobj.Item(lintLine).mstrItemNo
                    lobjitem = objSettings.objItems.FindWhseItem(objSettings.strDefaultWarehouse, pobj.Item(lintLine).mstrItemNo)
                End If
                ' Both branches leave a clsDEItem in lobjitem, whose blank description marks an
                ' item not found.
                If lobjitem.strItemDesc = strNull Then
                    lrowItem.Item(enumDTColumns.inteColItemDesc) = "New Item Not In File"
                Else
                    lrowItem.Item(enumDTColumns.inteColItemDesc) = lobjitem.strItemDesc
                End If
                mdtItems.Rows.Add(lrowItem)
            Next
        Catch e As Exception
            mstrError = "Error: InternalLoadItems - problem with Item.DAT file. " & e.Message
            InternalLoadItemLines = False
            Exit Function
        End Try

        ' A duplicate warehouse, item and unit among the order lines makes this assignment throw;
        ' the load then returns False with the rows still in the table.
        Try
            larrKey(0) = mdtItems.Columns.Item(enumDTColumns.inteColWhseCd)
            larrKey(1) = mdtItems.Columns.Item(enumDTColumns.inteColItem)
            larrKey(2) = mdtItems.Columns.Item(enumDTColumns.inteColUnit)
            mdtItems.PrimaryKey = larrKey
        Catch e As Exception
            mstrError = "Error: InternalLoadItems - problem with items file. " & e.Message
            InternalLoadItemLines = False
            Exit Function
        End Try

        InternalLoadItemLines = True
    End Function

End Class
