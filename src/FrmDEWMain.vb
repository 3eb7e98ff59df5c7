''' <summary>
''' The main window: opens each screen and runs the transfer jobs. Closing it ends the program.
''' </summary>
Public Class FrmDEWMain

    Private Sub FrmDEWMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = objSettings.ico
        Catch ex As Exception
            'Keep the designer icon
        End Try
        Me.Text = gstrAppName
        LoadOrders()
        If objSettings.blnTestCnnOnStart Then
            picConnection.Load(If(objSettings.TestFTPConnection(), objSettings.strGreenDot, objSettings.strRedDot))
        End If
        If objSettings.blnAutoUpdateFiles Then UpdateFiles()
    End Sub

    ''' <summary>
    ''' Lists the pending orders: the X (export) and H (hold) order files in the export folder.
    ''' </summary>
    Private Sub LoadOrders()
        lstOrders.Items.Clear()
        Dim dirExport As New IO.DirectoryInfo(objSettings.strLocalExportPath)
        If Not dirExport.Exists Then Exit Sub
        For Each strPattern As String In {"X*.ORD", "H*.ORD"}
            For Each objFile As IO.FileInfo In dirExport.GetFiles(strPattern)
                lstOrders.Items.Add(objFile.Name)
            Next
        Next
    End Sub

    Private Sub BtnNewOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewOrder.Click
        Dim dialog As New DiaDEWOrderEdit
        dialog.Dialog_Load("", "")
        LoadOrders()
    End Sub

    Private Sub BtnEditOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditOrder.Click, lstOrders.DoubleClick
        If lstOrders.SelectedItem Is Nothing Then
            lblStatus.Text = "Select an order to edit."
            Exit Sub
        End If
        ' The order number stands after the status letter and the six-digit customer number.
        Dim strFile As String = lstOrders.SelectedItem
        Dim dialog As New DiaDEWOrderEdit
        dialog.Dialog_Load(strFile.Substring(7, 6), strFile)
        LoadOrders()
    End Sub

    Private Sub OpenDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHistory.Click, btnPassthrough.Click, btnTelxon.Click, btnScanner.Click, btnBluetooth.Click, btnHost.Click, btnModeSettings.Click
        Dim dialog As Form
        If sender Is btnHistory Then
            dialog = New DiaDEWViewHistory With {.mStatusBar = ssMain}
        ElseIf sender Is btnPassthrough Then
            dialog = New DiaDEWPassthrough With {.mStatusBar = ssMain}
        ElseIf sender Is btnTelxon Then
            dialog = New DiaDEWTelxonImport
        ElseIf sender Is btnScanner Then
            dialog = New DiaDEWScanner With {.mStatusBar = ssMain}
        ElseIf sender Is btnBluetooth Then
            dialog = New DiaDEWBluetooth
        ElseIf sender Is btnHost Then
            dialog = New DiaDEWHost With {.mStatusBar = ssMain}
        Else
            dialog = New DiaDEWModeSettings With {.mStatusBar = ssMain}
        End If
        dialog.ShowDialog(Me)
        LoadOrders()
    End Sub

    ''' <summary>
    ''' The Initial Settings open again only behind the access code.
    ''' </summary>
    Private Sub BtnSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettings.Click
        If New DiaDEWAccessCode().ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim dialog As New DiaDEWSettings With {.mblnComingFromMain = True}
        dialog.ShowDialog(Me)
    End Sub

    Private Sub BtnSendOrders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendOrders.Click
        Me.Cursor = Cursors.WaitCursor
        If objSettings.ExportOrders() Then
            ' As in Pass-through, the receive file's code advances after a successful export.
            objSettings.strRCVCode = Val(objSettings.strRCVCode) + 1
            objSettings.SaveModeSettings()
            lblStatus.Text = "Orders sent."
        Else
            lblStatus.Text = "Orders not sent: " & objSettings.strError
        End If
        Me.Cursor = Cursors.Default
        LoadOrders()
    End Sub

    Private Sub BtnUpdateFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateFiles.Click
        UpdateFiles()
    End Sub

    ''' <summary>
    ''' Downloads the item, UPC and customer files and reports each result.
    ''' </summary>
    Private Sub UpdateFiles()
        Me.Cursor = Cursors.WaitCursor
        lblStatus.Text = ImportResult("Items", objSettings.ImportItemFile()) & ImportResult("UPCs", objSettings.ImportUPCFile()) & ImportResult("Customers", objSettings.ImportCustomerFile())
        Me.Cursor = Cursors.Default
    End Sub

    Private Function ImportResult(ByVal pstrFile As String, ByVal pblnDone As Boolean) As String
        Return pstrFile & If(pblnDone, " updated. ", " not updated: " & objSettings.strError & " ")
    End Function
End Class
