''' <summary>
''' One item of the items file: a row of clsDEItems' table, in enumIDTColumns order. Fields not
''' filled hold strNull, which callers read as "not found".
''' </summary>
Public Class clsDEItem
    Public Property strWarehouseCode As String = strNull
    Public Property strItemNum As String = strNull
    Public Property strItemDesc As String = strNull
    Public Property strItemStatus As String = strNull
    Public Property strStdSell As String = strNull
    Public Property strUM1 As String = strNull
    Public Property strUM2 As String = strNull
    Public Property strUM3 As String = strNull
    Public Property strUM4 As String = strNull
    Public Property strU1ss As String = strNull
    Public Property strU2ss As String = strNull
    Public Property strU3ss As String = strNull
    Public Property strU4ss As String = strNull
    Public Property blnNewItem As Boolean = False

    ''' <summary>
    ''' Takes a row found in the items table. A DBNull column gives an empty string.
    ''' </summary>
    Public Function Fill(ByVal pdr As DataRow) As Boolean
        Try
            strWarehouseCode = pdr.Item(enumIDTColumns.inteColWhseCd).ToString
            strItemNum = pdr.Item(enumIDTColumns.inteColItem).ToString
            strItemDesc = pdr.Item(enumIDTColumns.inteColItemDesc).ToString
            strUM1 = pdr.Item(enumIDTColumns.inteColUM1).ToString
            strUM2 = pdr.Item(enumIDTColumns.inteColUM2).ToString
            strUM3 = pdr.Item(enumIDTColumns.inteColUM3).ToString
            strUM4 = pdr.Item(enumIDTColumns.inteColUM4).ToString
            strU1ss = pdr.Item(enumIDTColumns.inteColU1ss).ToString
            strU2ss = pdr.Item(enumIDTColumns.inteColU2ss).ToString
            strU3ss = pdr.Item(enumIDTColumns.inteColU3ss).ToString
            strU4ss = pdr.Item(enumIDTColumns.inteColU4ss).ToString
            strItemStatus = pdr.Item(enumIDTColumns.inteColItemStatus).ToString
            strStdSell = pdr.Item(enumIDTColumns.inteColStdSell).ToString
            blnNewItem = False
            Return True
        Catch excep As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as Fill for a row that is not in the items file, so the item is marked new.
    ''' </summary>
    Public Function FillNew(ByVal pdr As DataRow) As Boolean
        FillNew = Fill(pdr)
        blnNewItem = True
    End Function

    ''' <summary>
    ''' An item number that is not in the items file, in the default warehouse. The number is
    ''' zero-filled to the item column width, the form in which order lines are looked up.
    ''' </summary>
    Public Function FillNew(ByVal pstrItemNum As String) As Boolean
        strWarehouseCode = objSettings.strDefaultWarehouse
        strItemNum = pstrItemNum.PadLeft(Val(strIDTColumnLength(enumIDTColumns.inteColItem)), "0"c)
        strItemDesc = "New Item Not in Item File"
        strItemStatus = ""
        strStdSell = ""
        strUM1 = "" : strUM2 = "" : strUM3 = "" : strUM4 = ""
        strU1ss = "" : strU2ss = "" : strU3ss = "" : strU4ss = ""
        blnNewItem = True
        Return True
    End Function
End Class
