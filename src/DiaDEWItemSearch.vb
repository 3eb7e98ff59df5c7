' Implements a modal item search dialog over an item collection and a selected-items collection,
' both supplied by the caller. Dialog_Load puts any passed search text into one criteria box,
' loads items when the collection is empty, runs an opening search and then blocks in ShowDialog.
' Enter in a criteria box or the Find button runs Find, which builds a filter string in
' FilterItems, applies it to the item collection and rebinds the grid from the filtered rows in
' RefreshGrid. Double-clicking a grid row adds that item to the selected items, or raises its
' quantity by one. Helpers report failure by setting mstrError and returning False, and strMessage
' shows and logs every message.
Imports Microsoft.VisualBasic

Public Class DiaDEWItemSearch

#Region "Variable Declartions"
  Public mStatusBar As StatusStrip
  ''' <summary>
  ''' Text passed by the caller; it decides which criteria box is pre-filled and whether a search
  ''' runs before the dialog appears.
  ''' </summary>
  Private mstrSearchData As String = ""
  ''' <summary>
  ''' Last failure message; helpers set it before returning False so that callers can rethrow or
  ''' display it.
  ''' </summary>
  Private mstrError As String = ""
  ''' <summary>
  ''' Collection that is searched; it comes from the caller or is created in LoadItems.
  ''' </summary>
  Private mobjItems As clsDEItems
  ''' <summary>
  ''' Selected-items collection from the caller; entries added or re-quantified on double-click go
  ''' into this same object.
  ''' </summary>
  Private mobjSelItems As clsDESelItems
  ''' <summary>
  ''' Unit stored with every item added here and used as part of the lookup key, so one item number
  ''' with a different unit is looked up separately.
  ''' </summary>
  Private mstrDefaultUnit As String = "0"

#End Region

  ''' <summary>
  ''' Setup entry point to call instead of Show; it blocks until the form closes because ShowDialog
  ''' is its last step, and if any earlier step throws, the catch only shows and logs the error and
  ''' the dialog is never shown.
  ''' </summary>
  Public Sub Dialog_Load(ByVal pobjItems As clsDEItems, ByRef pobjSelItems As clsDESelItems, _
      Optional ByVal pstrSearchData As String = "", _
      Optional ByVal pstrDefaultUnit As String = "0")

    Try

      'Set the forms icon
      Try

        ' A failing icon load is caught on its own and only recorded, so it does not stop the
        ' dialog.
        Me.Icon = objSettings.ico


      Catch ex As Exception

        mstrError = ex.Message

      End Try

      'Display a message
      strMessage("Enter search criteria and click Find.  Double-Click to select a Item.")


      'Record the search data passed in
      mstrSearchData = pstrSearchData

      'Record the default selling unit
      mstrDefaultUnit = pstrDefaultUnit

      'Load the incoming search text to a criteria box
      If mstrSearchData.Trim.Length > 0 Then

        ' Val returns 0 for text not starting with a number, so "BOLT" or "00000" goes to the
        ' description box, "12345" (nonzero, 5 characters) to the item number box, and
        ' "012345678905" (12 characters) to the UPC box.
        If Val(mstrSearchData) = 0 Then

          txtItem.Text = mstrSearchData

        ElseIf mstrSearchData.Trim.Length < 7 Then

          txtItemNo.Text = mstrSearchData

        Else

          txtUPC.Text = mstrSearchData

        End If

      End If

      'Display all active items
      txtStatus.Text = "A"

      'Load the items collection
      mobjItems = pobjItems
      mobjSelItems = pobjSelItems
      ' A failed load throws to the outer catch, which skips ShowDialog.
      If Not LoadItems() Then
        Throw New Exception(mstrError)
      End If

      'Display the  list 
      If mstrSearchData.Trim.Length > 0 Then
        ' A failed opening search is only reported; the dialog still opens.
        If Not Find() Then
          strMessage(mstrError, 1)
        End If
      End If


      Me.ShowDialog()

    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)

    End Try

  End Sub

  ''' <summary>
  ''' Enter in the description box runs the same search as the Find button.
  ''' </summary>
  Private Sub txtItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItem.KeyDown

    Try

      Dim strItem As String = txtItem.Text.Trim

      Select Case e.KeyCode

        Case Keys.Enter

          If Not Find() Then
            strMessage(mstrError, 1)
          End If


      End Select

    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)

    End Try

  End Sub

  ''' <summary>
  ''' Swallows the Enter character so it never reaches the text box; the search itself is started by
  ''' the KeyDown handler.
  ''' </summary>
  Private Sub txtItem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItem.KeyPress

    Try

      Dim strItemNo As String = txtItemNo.Text.Trim

      Select Case e.KeyChar

        Case ControlChars.Cr

          'Ignore it
          e.Handled = True

        Case ControlChars.Back

      End Select

    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)

    End Try

  End Sub

  Private Sub txtItemNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItemNo.KeyDown

    Try

      Select Case e.KeyCode

        Case Keys.Enter

          If Not Find() Then
            strMessage(mstrError, 1)
          End If

      End Select

    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)

    End Try

  End Sub

  ''' <summary>
  ''' Lets only digits into the item number box, up to 6; with "123456" already present, a further
  ''' digit is rejected with a beep and a message.
  ''' </summary>
  Private Sub txtItemNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItemNo.KeyPress

    Try

      Dim strItemNo As String = txtItemNo.Text.Trim
      Dim strValue As String = "Item#"
      Dim intMaxLength As Integer = 6

      Select Case e.KeyChar

        Case ControlChars.Cr

          'Ignore it
          e.Handled = True

        Case "0"c To "9"c

          'Numbers only
          If strItemNo.Length >= intMaxLength Then

            'Already at the max, no more
            Beep()
            e.Handled = True
            strMessage(strValue & " cannot be greater than " & intMaxLength.ToString & " digits.")

          End If

        ' Backspace is matched here with no action so it passes through instead of being rejected
        ' by Case Else.
        Case ControlChars.Back

        Case Else

          'Only numbers allowed
          Beep()
          e.Handled = True
          strMessage("Not a valid number (" & e.KeyChar & ")")

      End Select

    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)

    End Try

  End Sub

  ''' <summary>
  ''' Enter in the status box runs the search with the current criteria.
  ''' </summary>
  Private Sub txtStatus_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtStatus.KeyDown

    Try

      Select Case e.KeyCode

        Case Keys.Enter

          If Not Find() Then
            strMessage(mstrError, 1)
          End If

      End Select

    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)

    End Try

  End Sub

  ''' <summary>
  ''' Allows a single status character, and only A, I, D or a space.
  ''' </summary>
  Private Sub txtStatus_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStatus.KeyPress

    Try

      Dim strStatus As String = txtStatus.Text.Trim
      Dim strValue As String = "Status"
      Dim imaxLength As Integer = 1

      Select Case e.KeyChar

        Case ControlChars.Cr

          'Ignore it
          e.Handled = True

        ' Select Case on a Char is exact, so lowercase "a" falls to Case Else; a space is accepted
        ' but FilterItems trims it away, so it removes the status filter.
        Case "A"c, "I"c, "D"c, " "c

          'Valid status codes only
          If strStatus.Length >= imaxLength Then

            'Already at the max, no more
            Beep()
            e.Handled = True
            strMessage(strValue & " cannot be greater than " & imaxLength.ToString & " character.")

          End If

        Case ControlChars.Back

        Case Else

          'Not a valid status code
          Beep()
          e.Handled = True
          strMessage("Not a status, should be (A,D or I)")

      End Select

    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)

    End Try

  End Sub

  ''' <summary>
  ''' Enter in the UPC box runs the search.
  ''' </summary>
  Private Sub txtupc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUPC.KeyDown

    Try

      Select Case e.KeyCode

        Case Keys.Enter

          If Not Find() Then
            strMessage(mstrError, 1)
          End If

      End Select


    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)

    End Try

  End Sub

  ''' <summary>
  ''' Same digit-only rule as the item number box, with a limit of 15 digits.
  ''' </summary>
  Private Sub txtupc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUPC.KeyPress

    Try

      Dim strItemNo As String = txtUPC.Text.Trim
      Dim strValue As String = "UPC#"
      Dim intMaxLength As Integer = 15

      Select Case e.KeyChar

        Case ControlChars.Cr

          'Ignore it
          e.Handled = True

        Case "0"c To "9"c

          'Numbers only
          If strItemNo.Length >= intMaxLength Then

            'Already at the max, no more
            Beep()
            e.Handled = True
            strMessage(strValue & " cannot be greater than " & intMaxLength.ToString & " digits.")

          End If

        Case ControlChars.Back

        Case Else

          'Only numbers allowed
          Beep()
          e.Handled = True
          strMessage("Not a valid number (" & e.KeyChar & ")")

      End Select

    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)

    End Try

  End Sub

  ''' <summary>
  ''' Find has already shown any error; rethrowing here shows the message again and resets the
  ''' button cursor.
  ''' </summary>
  Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click

    Try

      If Not Find() Then
        Throw New Exception(mstrError)
      End If

    Catch ex As Exception

      'Display the error
      btnFind.Cursor = Cursors.Arrow
      mstrError = ex.Message
      strMessage(mstrError, 1)

    End Try

  End Sub

  ''' <summary>
  ''' Runs filter then grid refresh, and only on success clears the description, item number and UPC
  ''' boxes; the status box is kept, so the next search still filters on status.
  ''' </summary>
  Private Function Find() As Boolean

    Try

      'Reset the error info
      mstrError = ""

      'Display a clear message
      strMessage("Enter search criteria and click Find.  Double-Click to select a Item.")

      'Set the cursor to wait
      btnFind.Cursor = Cursors.WaitCursor

      'Filter items
      If Not FilterItems() Then
        ' FilterItems has already set mstrError; throwing routes control to the catch that
        ' restores the cursor.
        Throw New Exception(mstrError)
      End If

      'Update the grid
      If Not RefreshGrid() Then
        Throw New Exception(mstrError)
      End If

      'Clear the filters
      txtItem.Text = ""
      txtItemNo.Text = ""
      txtUPC.Text = ""

      'Reset the cursor
      btnFind.Cursor = Cursors.Arrow

      'Return success
      Find = True


    Catch ex As Exception

      'Display the error
      btnFind.Cursor = Cursors.Arrow
      mstrError = ex.Message
      strMessage(mstrError, 1)
      Find = False

    End Try

  End Function

  ''' <summary>
  ''' Creates the collection when the caller passed none, and loads from the source only when it
  ''' holds no items, so a collection the caller has already filled is reused without reloading.
  ''' </summary>
  Private Function LoadItems() As Boolean

    Try

      'Instantiate the Items object
      If mobjItems Is Nothing Then
        mobjItems = New clsDEItems
      End If


      If mobjItems.intCount = 0 Then
        strMessage("Loading all Items...")
        If Not mobjItems.LoadItems Then
          Throw New Exception("Could not load Items.")

        End If


      End If

      Return True


    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)
      Return False

    End Try

  End Function

  ''' <summary>
  ''' Builds a filter expression by AND-joining each non-empty criterion after uppercasing it; with
  ''' warehouse "01", item number "12", description "BOLT", status "A" and Contains unchecked, the
  ''' result is "WhseCd = '01' ", then " AND ItemNum like '12%' ", " AND ItemDesc like 'BOLT%' " and
  ''' " AND ItemStatus = 'A' " joined in that order.
  ''' </summary>
  Private Function FilterItems() As Boolean

    Try

      Dim strField As String = ""
      Dim strFilter As String = ""

      'Selling warehouse
      strField = objSettings.strDefaultWarehouse
      If strField.Length > 0 Then
        strField = strField.ToUpper
        If strFilter.Trim.Length > 0 Then
          strFilter &= " AND "
        End If
        strFilter &= "WhseCd = '" & strField & "' "

      End If

      'Item Number
      strField = txtItemNo.Text.Trim
      If strField.Length > 0 Then
        strField = strField.ToUpper
        ' Doubling apostrophes keeps a value such as O'NEIL inside its quoted literal as O''NEIL.
        strField = strField.Replace("'", "''")
        If strFilter.Trim.Length > 0 Then
          strFilter &= " AND "
        End If
        ' Checked means match anywhere ('%12%'); unchecked means prefix match ('12%'); the UPC
        ' criterion ignores this box and always matches anywhere.
        If chkContains.Checked Then
          strFilter &= "ItemNum like '%" & strField & "%' "
        Else
          strFilter &= "ItemNum like '" & strField & "%' "
        End If
      End If

      'Description
      strField = txtItem.Text.Trim
      If strField.Length > 0 Then
        strField = strField.ToUpper
        'Replace all apostrophes with double apostrophes
        strField = strField.Replace("'", "''")
        If strFilter.Trim.Length > 0 Then
          strFilter &= " AND "
        End If
        If chkContains.Checked Then
          strFilter &= "ItemDesc like '%" & strField & "%' "
        Else
          strFilter &= "ItemDesc like '" & strField & "%' "
        End If
      End If

      'Status
      strField = txtStatus.Text.Trim
      If strField.Length > 0 Then
        strField = strField.ToUpper
        strField = strField.Replace("'", "''")
        If strFilter.Trim.Length > 0 Then
          strFilter &= " AND "
        End If
        strFilter &= "ItemStatus = '" & strField & "' "
      End If

      'UPC
      strField = txtUPC.Text.Trim
      ' The digits are matched against all four UPC columns joined by OR, and the group is
      ' bracketed so the ORs do not mix with the preceding ANDs.
      If strField.Length > 0 Then
        strField = strField.ToUpper
        strField = strField.Replace("'", "''")
        If strFilter.Trim.Length > 0 Then
          strFilter &= " AND "
        End If
        'New UPC fields
        strFilter &= "( UPC1 like '%" & strField & "%' "
        strFilter &= " OR UPC2 like '%" & strField & "%' "
        strFilter &= " OR UPC3 like '%" & strField & "%' "
        strFilter &= " OR UPC4 like '%" & strField & "%' )"
      End If

      'Filter the collection
      If Not mobjItems.Filter(strFilter) Then
        ' The collection reports its own failure through strError, which is rethrown here.
        Throw New Exception(mobjItems.strError)
      End If


      'Retur success
      Return True


    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)
      Return False

    End Try

  End Function

  ''' <summary>
  ''' Binds a copied DataTable of the filtered rows, or clears the grid when none match, then hides
  ''' and sizes columns by position, so it depends on the column order of the item table; only item
  ''' number, description, the four columns at 16 to 19 and the two at 27 and 28 stay visible.
  ''' </summary>
  Private Function RefreshGrid() As Boolean

    Try

      'Load any filtered items
      If mobjItems.objFilteredRows.Count = 0 Then
        dgItems.DataSource = Nothing
      Else

        'Refresh the grid view
        dgItems.DataSource = mobjItems.objFilteredRows.CopyToDataTable()

        'Hide some columns
        Try

          ' Each column block has its own empty catch, so with a 20-column table, columns 0 to 15
          ' are hidden, Columns(20) throws and the rest of this block is skipped, yet the grid is
          ' still shown.
          dgItems.Columns(0).Visible = False
          dgItems.Columns(1).Visible = False
          dgItems.Columns(4).Visible = False
          dgItems.Columns(5).Visible = False
          dgItems.Columns(6).Visible = False
          dgItems.Columns(7).Visible = False
          dgItems.Columns(8).Visible = False
          dgItems.Columns(9).Visible = False
          dgItems.Columns(10).Visible = False
          dgItems.Columns(11).Visible = False
          dgItems.Columns(12).Visible = False
          dgItems.Columns(13).Visible = False
          dgItems.Columns(14).Visible = False
          dgItems.Columns(15).Visible = False
          dgItems.Columns(20).Visible = False
          dgItems.Columns(21).Visible = False
          dgItems.Columns(22).Visible = False
          dgItems.Columns(23).Visible = False
          dgItems.Columns(24).Visible = False
          dgItems.Columns(25).Visible = False
          dgItems.Columns(26).Visible = False


        Catch ex As Exception


        End Try

        'Set column widths
        Try

          ' In the same 20-column case, the widths of columns 2, 3 and 16 to 19 are set before
          ' Columns(27) throws.
          dgItems.Columns(2).Width = 60
          dgItems.Columns(3).Width = 200
          dgItems.Columns(16).Width = 90
          dgItems.Columns(17).Width = 90
          dgItems.Columns(18).Width = 90
          dgItems.Columns(19).Width = 90

          dgItems.Columns(27).Width = 40
          dgItems.Columns(28).Width = 40



        Catch ex As Exception


        End Try

      End If

      'Return success
      Return True


    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)
      Return False

    End Try

  End Function

  Private Sub dgItems_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgItems.MouseDoubleClick

    Try

      'If they were double-clicking the left button then
      If e.Button = Windows.Forms.MouseButtons.Left Then

        'Get the row being clicked on
        Dim rowData As DataGridView.HitTestInfo = dgItems.HitTest(e.X, e.Y)
        ' HitTest gives a RowIndex of -1 over headers or empty space; indexing Rows with it
        ' throws, and that message is shown. Cell 2 holds the item number.
        If dgItems.Rows(rowData.RowIndex).Cells(2).Value = "" Then
          Throw New Exception("Invalid item, double click on a valid item to select it")
        End If
        Dim clsItem As New clsDEItem
        Dim intItemIndex As Integer = rowData.RowIndex
        Dim strItemNo As String = dgItems.Rows(intItemIndex).Cells(2).Value

        AddItemLine(strItemNo)

      End If

    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)

    End Try

  End Sub

  ''' <summary>
  ''' Looks the item up in the selection by item number and default unit; if it is found, its
  ''' quantity rises by one (strQty "3" becomes 4, and a non-numeric quantity gives Val 0 and
  ''' becomes 1); otherwise a new entry with quantity 1 is added.
  ''' </summary>
  Private Sub AddItemLine(ByVal pstrItemNo As String)

    Try
      Dim newQty As Integer = 0
      Dim qtyInc As Integer = 0
      Dim dew As New clsDESelItem

      'Find out if the item is already being tracked
      dew = mobjSelItems.FindItemUnit(pstrItemNo, mstrDefaultUnit)
      'Could not find it, find it in the item class
      If dew.blnNewItem = False Then
        'Found it, increase qty
        Dim qty As Integer = Val(dew.strQty)
        qtyInc = 1
        newQty = qty + qtyInc
        mobjSelItems.ReplaceQty(pstrItemNo, mstrDefaultUnit, newQty)
        strMessage(dew.strItemNum & ":" & dew.strItemDesc.Trim & " (" & newQty & ").")
      Else

        ' Copies the item's details from the searched collection when it is there; otherwise a
        ' placeholder description is used so the chosen number is still recorded.
        Dim item As New clsDEItem
        item = mobjItems.FindItem(pstrItemNo)
        If item.blnNewItem = False Then
          qtyInc = 1
          dew.Copy(item)
          dew.strQty = qtyInc.ToString
          dew.strUnit = mstrDefaultUnit

        Else
          qtyInc = 1
          dew.strItemNum = pstrItemNo
          dew.strItemDesc = "Item not in Item File"
          dew.strQty = qtyInc.ToString
          dew.strUnit = mstrDefaultUnit
        End If
        'Add the item to the grid
        mobjSelItems.Add(dew)
        strMessage(dew.strItemNum & ":" & dew.strItemDesc.Trim & " added.")
      End If

    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)

    End Try

  End Sub

  ''' <summary>
  ''' Closing ends the ShowDialog call in Dialog_Load.
  ''' </summary>
  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

    Try

      'Close the form
      Me.Close()

    Catch ex As Exception

      'Display the error
      mstrError = ex.Message
      strMessage(mstrError, 1)

    End Try

  End Sub

  ''' <summary>
  ''' Shows a message and logs non-blank text with code 500 when pintcolor is above zero and 600
  ''' otherwise; only 1 paints it red, so 2 logs as 500 but shows black. Blank text updates the
  ''' label without logging. If logging throws, the catch still shows the text, in red.
  ''' </summary>
  Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintcolor As Integer = 0)

    Try

      Me.lblMessage.Text = pstrMessage
      If pintcolor > 0 Then
        If pstrMessage.Trim.Length > 0 Then
          objEvents.WriteToLog(500, "Message : " & pstrMessage)
        End If
      Else
        If pstrMessage.Trim.Length > 0 Then
          objEvents.WriteToLog(600, "Message : " & pstrMessage)
        End If
      End If

      If pintcolor = 1 Then
        'Error
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
      Else
        Me.lblMessage.ForeColor = System.Drawing.Color.Black
      End If

    Catch ex As Exception

      Me.lblMessage.Text = pstrMessage
      Me.lblMessage.ForeColor = System.Drawing.Color.Red

    End Try

  End Sub

  Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

    Try


      'Display the pdf file
      Dim strPDF = objSettings.strInstallPath & "DEHelp\DEItemSearch.pdf"
      If System.IO.File.Exists(strPDF) Then
        ' Process.Start opens the PDF with whatever program the system associates with it.
        System.Diagnostics.Process.Start(strPDF)
      Else
        Throw New Exception("Help file has not been installed.")

      End If


    Catch ex As Exception

      Me.Cursor = Cursors.Arrow
      mstrError = ex.Message
      strMessage(mstrError, 1)

    End Try

  End Sub

  Private Sub btnHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover

    Try

      ' Hint shown while the pointer is over Help; MouseLeave clears it.
      strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.")

    Catch ex As Exception

      strMessage("")

    End Try

  End Sub

  Private Sub btnHelp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave

    Try

      strMessage("")

    Catch ex As Exception

      strMessage("")

    End Try

  End Sub
  ''' <summary>
  ''' All setup happens in Dialog_Load before ShowDialog, so the Load event has nothing to do.
  ''' </summary>
  Private Sub frmCALRODORItemSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

  End Sub
End Class
