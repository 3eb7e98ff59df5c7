' Lists the saved order files (*.ORD) from the local save folder in a grid, taking each column
' from fixed positions in the file name. From the grid the user can view, delete, delete all, or
' copy an order into the export folder under the next order number. Mouse clicks, arrow keys
' pressed on the buttons and SelectOrder all update four shared selection fields: row, column,
' order number and filename. Every action reads those fields, so a selection must be made before
' an action runs. Messages go to the log through strMessage, or to a message box and the log
' through strMessageBox.
Imports System.IO
Imports Chilkat

Public Class DiaDEWViewHistory
    '****************************************************************************************************************
    'PURPOSE:	View order history form
    'INPUT:		Form variables and option settings
    'OUTPUT:	Form variables
    'METHODS:	See function prototypes
    '
    '****************************************************************************************************************
    Public mStatusBar As StatusStrip
    ''' <summary>
    ''' Set True by both copy handlers before the new order number is worked out.
    ''' </summary>
    Private mblnCopy As Boolean = False
    ''' <summary>
    ''' Holds the text of the last caught error; SelectOrder and LoadGrid leave it here so callers
    ''' can rethrow it with Throw New Exception(mstrError).
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Filename cell of the selected row; delete, copy and view build their paths from it, so it
    ''' must be refreshed whenever the row changes.
    ''' </summary>
    Private mstrSelOrderFilename As String = ""
    ''' <summary>
    ''' Order number cell of the selected row, used only in status and log messages.
    ''' </summary>
    Private mstrSelOrderNo As String = ""
    ''' <summary>
    ''' Selected grid row, -1 when none. SelectOrder replaces any value outside 0 to Count-1 with
    ''' the last row index, and the key handlers clamp it to that range.
    ''' </summary>
    Private mintSelOrderRow As Integer = -1
    ''' <summary>
    ''' Column of the last mouse click; SelectOrder resets it to the order number column.
    ''' </summary>
    Private mintSelOrderCol As Integer = -1

    ''' <summary>
    ''' Cell indices into dgOrders, which must match the grid's column order; inteColCount (7)
    ''' equals the number of indexed columns.
    ''' </summary>
    Private Enum enumGridColumns
        inteColCustNo = 0
        inteColOrderNo
        inteColOrdered
        inteColType
        inteColLines
        inteColQty
        inteColFilename
        inteColCount
    End Enum

    ''' <summary>
    ''' Shows the instruction text and fills the grid; a failure is only logged, and the form still
    ''' opens.
    ''' </summary>
    Private Sub DiaDEWViewHistory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            '
            lblInst.Text = "Click on order to View, Delete or Copy."
            Call LoadGrid()
            '
        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the save folder, sorts it and reselects a row through SelectOrder. It
    ''' is called again after every view, copy and delete-all, so the grid always mirrors the
    ''' folder.
    ''' </summary>
    Private Function LoadGrid() As Boolean
        'Purpose: load grid based on view mode settings
        'Return:  Return success/failure
        '
        Try
            'Now import directory listing of files that arent processed
            '
            'import current order files in export
            '
            If Directory.Exists(objSettings.strLocalSavePath) = False Then Directory.CreateDirectory(objSettings.strLocalSavePath)
            ' The folder has just been created if it was missing, so GetFiles sees an empty folder
            ' instead of failing.
            Dim localDirectory As New DirectoryInfo(objSettings.strLocalSavePath)
            Dim arrFiles As FileInfo() = localDirectory.GetFiles("*.ORD")

            Dim i As Integer = 0
            ' All rows are created first and then filled by position, with i counting the file
            ' being handled.
            dgOrders.Rows.Clear()
            If arrFiles.Length > 0 Then
                dgOrders.Rows.Add(arrFiles.Count)

                '
                'Import order file information
                '
                Try
                    Dim orderFiles As FileInfo() = localDirectory.GetFiles("*.ORD")
                    Dim orderFile As FileInfo
                    For Each orderFile In orderFiles
                        Dim row As New DataGridViewRow
                        row = dgOrders.Rows.Item(i)
                        With row
                            ' The name layout is: character 0 a prefix, 1-6 customer, 7-12 order
                            ' number, 13 type, 14-16 line count and 17-21 quantity, so a name
                            ' needs at least 22 characters. A shorter name makes Substring throw,
                            ' which ends the loop at the inner Catch and leaves the remaining rows
                            ' blank.
                            .Cells.Item(enumGridColumns.inteColCustNo).Value = orderFile.Name.Substring(1, 6)
                            ' The file's creation time stands in as the order date.
                            .Cells.Item(enumGridColumns.inteColOrdered).Value = orderFile.CreationTime
                            .Cells.Item(enumGridColumns.inteColOrderNo).Value = orderFile.Name.Substring(7, 6)
                            .Cells.Item(enumGridColumns.inteColType).Value = orderFile.Name.Substring(13, 1)
                            .Cells.Item(enumGridColumns.inteColLines).Value = orderFile.Name.Substring(14, 3)
                            .Cells.Item(enumGridColumns.inteColQty).Value = orderFile.Name.Substring(17, 5)
                            .Cells.Item(enumGridColumns.inteColFilename).Value = orderFile.Name
                            '
                        End With
                        i += 1
                    Next
                Catch ex As Exception
                    ' Only recorded, not shown; the rows filled so far stay and loading carries on
                    ' to the sort.
                    mstrError = ex.Message
                End Try
            End If

            'Sort by order#
            dgOrders.Sort(dgOrders.Columns(enumGridColumns.inteColOrderNo), System.ComponentModel.ListSortDirection.Descending)

            ' The sort above orders the six-character order number text in descending order.
            ' SelectOrder then keeps the previous row index if it is still in range, or else falls
            ' back to the last row, the lowest order number after the sort.
            Call SelectOrder()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
            ' The error was already logged, so callers only need the False.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Focus rests on the buttons, so Up/Down (and numpad 8/2) move the grid selection from here.
    ''' Escape closes the form, but the rest of the handler still runs. Any other key just reselects
    ''' the current row. Example: with 5 rows and row 4 selected, Down gives 5, clamped back to 4;
    ''' from -1, Up gives -2, clamped to 0.
    ''' </summary>
    Private Sub btnDeleteAll_KeyDown(sender As Object, e As KeyEventArgs) Handles btnDeleteAll.KeyDown
        'Purpose: Handle key down logic
        Try
            If e.KeyCode = Keys.Escape Then Me.Close()

            If dgOrders.Rows.Count = 0 Then Exit Sub

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True

            ' Refreshes the order number and filename for the new row; a failure is shown in a
            ' message box.
            If SelectOrder() = False Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessageBox(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Same navigation as btnDeleteAll_KeyDown; a change to these rules must be made in all six key
    ''' handlers.
    ''' </summary>
    Private Sub BtnView_KeyDown(sender As Object, e As KeyEventArgs) Handles btnView.KeyDown
        'Purpose: Handle key down logic
        Try
            If e.KeyCode = Keys.Escape Then Me.Close()

            If dgOrders.Rows.Count = 0 Then Exit Sub

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True

            If SelectOrder() = False Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessageBox(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Same navigation as btnDeleteAll_KeyDown for the Delete button.
    ''' </summary>
    Private Sub BtnDelete_KeyDown(sender As Object, e As KeyEventArgs) Handles btnDelete.KeyDown
        'Purpose: Handle key down logic
        Try
            If e.KeyCode = Keys.Escape Then Me.Close()

            If dgOrders.Rows.Count = 0 Then Exit Sub

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True

            If SelectOrder() = False Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessageBox(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Same navigation as btnDeleteAll_KeyDown for the Copy button.
    ''' </summary>
    Private Sub BtnCopy_KeyDown(sender As Object, e As KeyEventArgs) Handles btnCopy.KeyDown
        'Purpose: Handle key down logic
        Try
            If e.KeyCode = Keys.Escape Then Me.Close()

            If dgOrders.Rows.Count = 0 Then Exit Sub

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True

            If SelectOrder() = False Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessageBox(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Same navigation as btnDeleteAll_KeyDown for the Cancel button.
    ''' </summary>
    Private Sub BtnCancel_KeyDown(sender As Object, e As KeyEventArgs) Handles btnCancel.KeyDown
        'Purpose: Handle key down logic
        Try
            If e.KeyCode = Keys.Escape Then Me.Close()

            If dgOrders.Rows.Count = 0 Then Exit Sub

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True

            If SelectOrder() = False Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessageBox(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Same navigation as btnDeleteAll_KeyDown for the Help button.
    ''' </summary>
    Private Sub BtnHelp_KeyDown(sender As Object, e As KeyEventArgs) Handles btnHelp.KeyDown
        'Purpose: Handle key down logic
        Try
            If e.KeyCode = Keys.Escape Then Me.Close()

            If dgOrders.Rows.Count = 0 Then Exit Sub

            Select Case e.KeyCode
                Case Keys.Up, Keys.NumPad8
                    mintSelOrderRow -= 1
                Case Keys.Down, Keys.NumPad2
                    mintSelOrderRow += 1
            End Select

            If mintSelOrderRow >= dgOrders.Rows.Count Then
                mintSelOrderRow = dgOrders.Rows.Count - 1
            ElseIf mintSelOrderRow < 0 Then
                mintSelOrderRow = 0
            End If
            dgOrders.Rows(mintSelOrderRow).Selected = True

            If SelectOrder() = False Then Throw New Exception(mstrError)

        Catch ex As Exception
            mstrError = ex.Message
            Call strMessageBox(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' When the grid takes focus with no row chosen (-1), SelectOrder picks the last row. On an
    ''' empty grid its "no orders" text comes up as an error box.
    ''' </summary>
    Private Sub dgOrders_Enter(sender As Object, e As EventArgs) Handles dgOrders.Enter
        Try
            Call strMessage("")

            If SelectOrder() = False Then Throw New Exception(mstrError)
        Catch ex As Exception
            mstrError = ex.Message
            Call strMessageBox(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Both buttons record the clicked row. A right click selects the row and opens the context
    ''' menu, while a left click runs SelectOrder, which keeps the clicked row and resets the
    ''' column.
    ''' </summary>
    Private Sub dgOrders_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgOrders.MouseUp
        Try
            Call strMessage("")
            If e.Button = System.Windows.Forms.MouseButtons.Right Or e.Button = System.Windows.Forms.MouseButtons.Left Then
                Dim htInfo As DataGridView.HitTestInfo
                htInfo = dgOrders.HitTest(e.X, e.Y)
                ' A click on a header or on empty space below the rows gives RowIndex -1 and
                ' clears the whole selection.
                If htInfo.RowIndex < 0 Then
                    mstrSelOrderNo = strNull
                    mstrSelOrderFilename = strNull
                    mintSelOrderRow = -1
                    mintSelOrderCol = -1
                    Exit Sub
                End If
                '
                mstrSelOrderNo = CStr(dgOrders.Rows(htInfo.RowIndex).Cells(enumGridColumns.inteColOrderNo).Value)
                mstrSelOrderFilename = CStr(dgOrders.Rows(htInfo.RowIndex).Cells(enumGridColumns.inteColFilename).Value)
                mintSelOrderRow = htInfo.RowIndex
                mintSelOrderCol = htInfo.ColumnIndex
                ' The menu opens only over a real cell, so the menu items can rely on the fields
                ' set just above.
                If e.Button = System.Windows.Forms.MouseButtons.Right Then
                    'Select row
                    dgOrders.Rows(mintSelOrderRow).Selected = True
                    '
                    If htInfo.Type = DataGridViewHitTestType.Cell And htInfo.ColumnIndex >= 0 Then
                        mnuOrders.Show(dgOrders, New Point(e.X, e.Y))
                    End If
                Else
                    Call SelectOrder()
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only from the context menu, which opens after a right click has set
    ''' mstrSelOrderFilename, so SelectOrder is not called here.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        'Purpose: Copy order in export folder
        Try
            Call strMessage("")
            '
            mblnCopy = True
            ' The next order number comes from the saved counter, not from the grid.
            Dim intNewOrderNo As Integer = objSettings.intLastOrderNumber + 1
            Dim strNewOrderNo As String = intNewOrderNo.ToString.PadLeft(6)
            strNewOrderNo = strNewOrderNo.Replace(" ", "0")
            '
            Dim strOldFilename As String = mstrSelOrderFilename
            ' Example: with intLastOrderNumber 41 the new number is "000042", and the sequence
            ' field (characters 7-12) of the name becomes "000042". The first character is
            ' then forced to "H" for the copy in the export folder.
            Dim strNewFileName As String = mstrSelOrderFilename.Remove(7, 6).Insert(7, strNewOrderNo)
            strNewFileName = "H" & strNewFileName.Substring(1, strNewFileName.Length - 1)
            '
            Dim sourceFileName As String = objSettings.strLocalSavePath & "\" & strOldFilename
            ' The copy lands in the export folder, not the save folder the grid lists. File.Copy
            ' without overwrite throws if that name already exists, and the counter is then left
            ' as it was.
            Dim destFileName As String = objSettings.strLocalExportPath & "\" & strNewFileName
            File.Copy(sourceFileName, destFileName)
            '
            Call strMessage("Copied order " & mstrSelOrderNo & " to " & strNewOrderNo)
            ' Reloading reads the save folder again before the form closes.
            Call LoadGrid()
            ' The counter is stored only after the copy succeeded, so a failed copy reuses the
            ' same number on the next try.
            objSettings.intLastOrderNumber = intNewOrderNo
            objSettings.SaveDACordSettings()
            '
            Me.Close()
            '
        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the file and removes only its grid row, without rebuilding the grid. File.Delete
    ''' does not throw when the file is already gone, so the row is still removed.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        Try
            Call strMessage("")
            '
            File.Delete(objSettings.strLocalSavePath & "\" & mstrSelOrderFilename)
            dgOrders.Rows.RemoveAt(mintSelOrderRow)
            Call strMessage("Deleted order " & mstrSelOrderNo)
            '
        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the order view for the right-clicked file through Dialog_Load, then reloads the grid
    ''' from disk.
    ''' </summary>
    Private Sub ViewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewToolStripMenuItem.Click
        'Purpose: View currently selected record
        Try
            Call strMessage("")
            '
            Dim frm As New DiaDEWOrderView
            Call frm.Dialog_Load(mstrSelOrderFilename)
            If LoadGrid() = False Then Throw New Exception(mstrError)
            '
        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' The inner Try turns the empty-grid case and other failures into a message box, and the outer
    ''' one only logs. Each file has its own Try, so one failed delete does not stop the rest. Only
    ''' the last such error stays in mstrError, and it is not shown.
    ''' </summary>
    Private Sub btnDeleteAll_Click(sender As Object, e As EventArgs) Handles btnDeleteAll.Click
        'Purpose: Delete all orders
        Dim i As Integer
        Try
            Call strMessage("")
            '
            Try
                'Delete all records
                If dgOrders.Rows.Count = 0 Then Throw New Exception("No orders to delete.")
                If MsgBox("Are you sure you want to delete ALL orders?  Click OK to delete all orders, cancel to return without deleting.", MsgBoxStyle.OkCancel, gstrAppName & " - Delete ALL Orders?") = MsgBoxResult.Ok Then
                    For i = 0 To dgOrders.Rows.Count - 1
                        ' Overwrites the selection field, so after the loop it holds the last
                        ' row's filename until LoadGrid reselects.
                        mstrSelOrderFilename = CStr(dgOrders.Rows(i).Cells(enumGridColumns.inteColFilename).Value)
                        'Delete file
                        Dim strFilename As String = objSettings.strLocalSavePath & "\" & mstrSelOrderFilename
                        Try
                            File.Delete(strFilename)
                        Catch ex As Exception
                            mstrError = ex.Message
                        End Try
                    Next
                    ' Rebuilding from disk leaves any file that could not be deleted in the grid.
                    Call LoadGrid()
                End If
                '
            Catch ex As Exception
                mstrError = ex.Message
                Call strMessageBox(mstrError, 1)
            End Try
            '
        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the menu item, calls SelectOrder first, so with nothing selected the last row is
    ''' deleted.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try
            Call strMessage("")
            '
            'Delete selected record
            If dgOrders.Rows.Count = 0 Then Throw New Exception("No orders to delete.")
            If SelectOrder() = False Then Throw New Exception(mstrError)
            'Delete file
            File.Delete(objSettings.strLocalSavePath & "\" & mstrSelOrderFilename)
            ' The row index is the one SelectOrder just checked, so it matches the deleted file.
            dgOrders.Rows.RemoveAt(mintSelOrderRow)
            Call strMessage("Deleted order " & mstrSelOrderNo)
            '
        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Same copy as the context menu item, but SelectOrder first confirms or defaults the row.
    ''' </summary>
    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        'Purpose: Copy order in export folder
        Try
            Call strMessage("")
            '
            If dgOrders.Rows.Count = 0 Then Throw New Exception("No orders to copy.")
            '
            If SelectOrder() = False Then Throw New Exception(mstrError)
            mblnCopy = True
            Dim intNewOrderNo As Integer = objSettings.intLastOrderNumber + 1
            Dim strNewOrderNo As String = intNewOrderNo.ToString.PadLeft(6)
            ' Example: counter 6 gives 7, PadLeft makes "     7", and replacing spaces gives
            ' "000007". A number longer than six digits is not padded, so the new name grows.
            strNewOrderNo = strNewOrderNo.Replace(" ", "0")
            '
            Dim strOldFilename As String = mstrSelOrderFilename
            Dim strNewFileName As String = mstrSelOrderFilename.Remove(7, 6).Insert(7, strNewOrderNo)
            ' The first character of the name is replaced with "H" in the export copy.
            strNewFileName = "H" & strNewFileName.Substring(1, strNewFileName.Length - 1)
            '
            Dim sourceFileName As String = objSettings.strLocalSavePath & "\" & strOldFilename
            Dim destFileName As String = objSettings.strLocalExportPath & "\" & strNewFileName
            File.Copy(sourceFileName, destFileName)
            '
            Call strMessage("Copied order " & mstrSelOrderNo & " to " & strNewOrderNo)
            Call LoadGrid()
            objSettings.intLastOrderNumber = intNewOrderNo
            objSettings.SaveDACordSettings()
            '
            Me.Close()
            '
        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Views the selected order, or the last row when none is selected, then reloads the grid.
    ''' </summary>
    Private Sub btnView_Click(sender As Object, e As EventArgs) Handles btnView.Click
        'Purpose: View currently selected record
        Try
            Call strMessage("")
            '
            If dgOrders.Rows.Count = 0 Then Throw New Exception("No orders to view.")
            If SelectOrder() = False Then Throw New Exception(mstrError)
            '
            Dim frm As New DiaDEWOrderView
            Call frm.Dialog_Load(mstrSelOrderFilename)
            If LoadGrid() = False Then Throw New Exception(mstrError)
            '
        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Validates mintSelOrderRow and loads the order number and filename from that row. Example:
    ''' with 3 rows and row -1, the row becomes 2. With 0 rows it becomes -1, and the method throws
    ''' "There are no orders to view.", which is caught and returned as False with the text in
    ''' mstrError.
    ''' </summary>
    Private Function SelectOrder() As Boolean
        'Purpose: select current order based on selected rowindex or defaulting to last row
        Try
            'Get selected order from grid
            If mintSelOrderRow < 0 Or mintSelOrderRow >= dgOrders.Rows.Count Then mintSelOrderRow = dgOrders.Rows.Count - 1
            Dim intRow As Integer = mintSelOrderRow
            If dgOrders.Rows.Count = 0 Then Throw New Exception("There are no orders to view.")
            If intRow < 0 Then Throw New Exception("Select an order to view.")
            If intRow >= 0 Then
                mintSelOrderRow = intRow
                mintSelOrderCol = enumGridColumns.inteColOrderNo
                mstrSelOrderNo = CStr(dgOrders.Rows(mintSelOrderRow).Cells(mintSelOrderCol).Value)
                mstrSelOrderFilename = CStr(dgOrders.Rows(mintSelOrderRow).Cells(enumGridColumns.inteColFilename).Value)
            End If

            ' Highlights the chosen row so the grid shows the row the actions will use.
            If mintSelOrderRow >= 0 And mintSelOrderRow < dgOrders.Rows.Count Then dgOrders.Rows(mintSelOrderRow).Selected = True
            '
            Return True
            '
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Closes the form without changing any files.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        'Purpose: Close form
        Try
            Call strMessage("")
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Writes only to the event log: code 500 when pintColor is above 0 and 600 otherwise. Blank or
    ''' whitespace text is not logged, so strMessage("") calls leave no trace.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim logMessage As Color = Color.Black
        If pintColor > 0 Then
            '  errors
            logMessage = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows a message box and logs it; blank text does nothing at all. Errors (pintColor above 0)
    ''' get the " - Error" title and log code 500, and others get " - Message" and 600.
    ''' </summary>
    Private Sub strMessageBox(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim logMessage As Color = Color.Black
        '
        If pstrMessage.Trim.Length = 0 Then Exit Sub
        '
        If pintColor > 0 Then
            '  errors
            logMessage = Color.Red
            '
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Error")
            objEvents.WriteToLog(500, "Message : " & pstrMessage)
        Else
            MsgBox(pstrMessage, MsgBoxStyle.Information, gstrAppName & " - Message")
            objEvents.WriteToLog(600, "Message : " & pstrMessage)
        End If
    End Sub

    ''' <summary>
    ''' The path is joined without a separator, so strInstallPath must end with a backslash.
    ''' Process.Start opens the PDF with whichever program the system associates with it.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            Dim strFilename As String = objSettings.strInstallPath & "DEHelp\DEViewHistory.pdf"
            '
            If File.Exists(strFilename) Then
                Process.Start(strFilename)
            Else
                Throw New Exception("Help file has not been installed.")
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            mstrError = ex.Message
            Call strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the hint text to the log only, through strMessage.
    ''' </summary>
    Private Sub btnHelp_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            Call strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")
        Catch ex As Exception
            Call strMessage("")
        End Try
    End Sub

    ''' <summary>
    ''' Passes empty text, which strMessage skips.
    ''' </summary>
    Private Sub btnHelp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            Call strMessage("")
        Catch ex As Exception
            Call strMessage("")
        End Try
    End Sub
End Class
