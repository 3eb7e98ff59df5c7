''' <summary>
''' One order line: a row of clsDESelItems' table (Line, WhseCd, ItemNum, Unit, ItemDesc, Qty,
''' Price, CR). The widths are those of the line record that clsCALRODOROrderLine reads back.
''' </summary>
Public Class clsDESelItem
    Public Property strWarehouseCode As String = strNull
    Public Property strItemNum As String = strNull
    Public Property strUnit As String = strNull
    Public Property strItemDesc As String = strNull
    Public Property strQty As String = strNull
    Public Property strPrice As String = strNull
    Public Property strCR As String = strNull
    Public Property blnNewItem As Boolean = False
    ''' <summary>The line's item in the items file.</summary>
    Public Property objDEItem As New clsDEItem

    Public ReadOnly Property intQtyLen As Integer = 3
    Public ReadOnly Property intUnitLen As Integer = 1
    Public ReadOnly Property intPriceLen As Integer = 5
    Public ReadOnly Property intCRLen As Integer = 1

    ''' <summary>
    ''' Takes a row of the lines table and looks its item up in the items file. A DBNull column
    ''' gives strNull.
    ''' </summary>
    Public Function Fill(ByVal pdr As DataRow) As Boolean
        Try
            strWarehouseCode = ColumnText(pdr, 1)
            strItemNum = ColumnText(pdr, 2)
            strUnit = ColumnText(pdr, 3)
            strItemDesc = ColumnText(pdr, 4)
            strQty = ColumnText(pdr, 5)
            strPrice = ColumnText(pdr, 6)
            strCR = ColumnText(pdr, 7)
            If objSettings.objItems Is Nothing Then objSettings.objItems = New clsDEItems
            objDEItem = objSettings.objItems.FindWhseItem(strWarehouseCode, strItemNum)
            blnNewItem = False
            Return True
        Catch excep As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as Fill for a line that is not yet on the order, so the line is marked new.
    ''' </summary>
    Public Function FillNew(ByVal pdr As DataRow) As Boolean
        FillNew = Fill(pdr)
        blnNewItem = True
    End Function

    ''' <summary>
    ''' Takes warehouse, item number, description and the item itself; the caller sets quantity,
    ''' unit, price and credit reason.
    ''' </summary>
    Public Function Copy(ByVal pobjItem As clsDEItem) As Boolean
        Try
            strWarehouseCode = pobjItem.strWarehouseCode
            strItemNum = pobjItem.strItemNum
            strItemDesc = pobjItem.strItemDesc
            objDEItem = pobjItem
            Return True
        Catch excep As Exception
            Return False
        End Try
    End Function

    Private Function ColumnText(ByVal pdr As DataRow, ByVal pintCol As Integer) As String
        If pdr.IsNull(pintCol) Then Return strNull
        Return pdr.Item(pintCol).ToString
    End Function
End Class
