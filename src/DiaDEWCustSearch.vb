' Shows a modal search over a customer list and hands the chosen customer back to the caller.
' Dialog_Load stores the list and the customer reference, then runs LoadCustomers, which reads the
' list from objSettings.strCustomerPathFile when it is empty, filters it and fills dgCustomers. It
' then blocks in ShowDialog. The Find button and Enter in the search boxes run FillCustomerGrid,
' which repeats the filter and the grid rebuild. A double-click copies the row into the shared
' customer object and closes the dialog. Errors are kept in mstrError and shown in red through
' strMessage rather than raised to the caller.
Imports System.IO
Imports ChilkatDotNet2

Public Class DiaDEWCustSearch

    Public mStatusBar As StatusStrip
    Private mstrError As String = ""
    Private mblnAllCustomers As Boolean = False
    ''' <summary>
    ''' Full customer list. It starts as the caller's object, but FilterCustomers replaces it with a
    ''' fresh load whenever the salesman box differs from objSettings.strSlsmnNo.
    ''' </summary>
    Private mobjCustomers As clsCALRODORCustomers
    ''' <summary>
    ''' Customers matching the current search. It is rebuilt from scratch on each FilterCustomers
    ''' call and read 1-based by RefreshGrid.
    ''' </summary>
    Private mobjFilteredCustomers As clsCALRODORCustomers
    ''' <summary>
    ''' The caller's customer reference. The double-click handler fills it in place, or creates one
    ''' when the caller passed Nothing, and Dialog_Load hands it back after the dialog closes.
    ''' </summary>
    Private mobjSelCustomer As clsCALRODORCustomer
    Private mstrSelCustNo As String = ""
    ''' <summary>
    ''' Grid row and column of the last valid double-click, or -1 when nothing valid was hit.
    ''' </summary>
    Private mintSelCustRow As Integer = -1
    Private mintSelCustCol As Integer = -1

#Region "Grid declarations"
    ''' <summary>
    ''' These values are used directly as cell indexes, so their order must match the column order
    ''' of dgCustomers. Inserting a member shifts every column after it.
    ''' </summary>
    Public Enum enumGridColumns
        inteIndex
        inteSlsrep
        inteCustNo
        inteCustomer
        inteState
        inteCity
        inteAddress
        inteWhse
    End Enum
#End Region

    ''' <summary>
    ''' pobjCustomers may be Nothing or empty; in either case the list is read from the customer
    ''' file before the first search.
    ''' </summary>
    Public Sub Dialog_Load(ByVal pobjCustomers As clsCALRODORCustomers, ByRef pobjSelCustomer As clsCALRODORCustomer)

        Try

            Try
                ' A failure here is recorded in mstrError but not shown, and loading continues.
                Me.Icon = objSettings.ico
            Catch ex As Exception
                mstrError = ex.Message
                'don't quit, just live with the malformed icon
            End Try

            strMessage("Enter search criteria and click Find.  Double-Click to select a customer.")

            ' Prefills the salesman filter, so the first search is limited to the configured
            ' salesman. FilterCustomers compares against this same setting to decide whether to
            ' reload.
            txtSlsrep.Text = objSettings.strSlsmnNo

            mobjCustomers = pobjCustomers
            mobjSelCustomer = pobjSelCustomer

            If Not LoadCustomers() Then
                Throw New Exception(mstrError)
            End If

            ' Blocks until the dialog is closed by a double-click, Cancel or the window's close
            ' box. The selection is read only after this returns.
            Me.ShowDialog()
            ' Because the parameter is ByRef, a customer created by the double-click handler
            ' reaches the caller. On Cancel the reference goes back unchanged.
            pobjSelCustomer = mobjSelCustomer

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

#Region "Load functions"
    Private Function LoadCustomers() As Boolean

        Try

            ' A Nothing argument is replaced by an empty list, so the Count check below triggers a
            ' file load.
            If mobjCustomers Is Nothing Then
                mobjCustomers = New clsCALRODORCustomers
            End If

            ' A non-empty list from the caller is used as is, and the file is not read.
            If mobjCustomers.Count = 0 Then
                strMessage("Loading all customers...")
                If Not mobjCustomers.getObjects(objSettings.strCustomerPathFile) Then
                    Throw New Exception("Could not load customers.")
                End If
            End If

            ' Filter and grid errors are shown in the label by those functions themselves. Their
            ' results are not checked here, so LoadCustomers still returns True after them.
            FilterCustomers()

            RefreshGrid()

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns False with mstrError set when every search box is blank or a reload fails. On
    ''' success mobjFilteredCustomers holds the matches in list order.
    ''' </summary>
    Private Function FilterCustomers() As Boolean

        Try
            Dim lstrSearch As String = ""

            strMessage("Enter search criteria and click Find.  Double-Click to select a Customer.")

            'If all search fields are blank then don't perform the search, 
            'show the user the warning message. This keeps from loading
            'thousands of customers into the grid.
            If _
            txtSlsrep.Text.Trim.Length = 0 AndAlso txtCustNo.Text.Trim.Length = 0 AndAlso txtCustName.Text.Trim.Length = 0 AndAlso _
            txtCity.Text.Trim.Length = 0 AndAlso txtState.Text.Trim.Length = 0 Then
                Throw New Exception("Restrict your search further by entering a partial customer name.")
            End If

            ' Any change to the salesman box reloads the whole file on every search, and this
            ' compare is untrimmed, so clearing the box or adding a space counts as a change.
            ' After a reload the dialog no longer uses the caller's list, and other salesmen's
            ' customers can match.
            If txtSlsrep.Text <> objSettings.strSlsmnNo Then
                mobjCustomers = Nothing
                mobjCustomers = New clsCALRODORCustomers
                strMessage("Loading all customers...")
                If Not mobjCustomers.getObjects(objSettings.strCustomerPathFile) Then
                    Throw New Exception("Could not load customers.")
                End If
            End If

            If Not mobjFilteredCustomers Is Nothing Then
                mobjFilteredCustomers = Nothing
            End If

            ' Criteria are combined with AND: a customer is kept only if each non-blank box is a
            ' case-insensitive prefix of its field. For example, name box "ac" keeps "Acme Supply"
            ' (IndexOf gives 0) but skips "Black Acme" (gives 6) and names without it (gives -1).
            mobjFilteredCustomers = New clsCALRODORCustomers
            ' The collection is indexed from 1 to Count.
            For intIdx As Integer = 1 To CInt(mobjCustomers.Count)
                lstrSearch = txtCustNo.Text.Trim
                If lstrSearch.Length > 0 Then
                    lstrSearch = lstrSearch.ToUpper
                    If mobjCustomers.Item(intIdx).mstrCustNumber.ToUpper.IndexOf(lstrSearch) <> 0 Then
                        Continue For
                    End If
                End If

                lstrSearch = txtCustName.Text.Trim
                If lstrSearch.Length > 0 Then
                    lstrSearch = lstrSearch.ToUpper
                    If mobjCustomers.Item(intIdx).mstrCustomer.ToUpper.IndexOf(lstrSearch) <> 0 Then
                        Continue For
                    End If
                End If

                ' The salesman number is also a prefix match, so "1" keeps salesmen "1", "12" and
                ' "105".
                lstrSearch = txtSlsrep.Text.Trim
                If lstrSearch.Length > 0 Then
                    lstrSearch = lstrSearch.ToUpper
                    If mobjCustomers.Item(intIdx).mstrSlsmnNo.ToUpper.IndexOf(lstrSearch) <> 0 Then
                        Continue For
                    End If
                End If

                lstrSearch = txtCity.Text.Trim
                If lstrSearch.Length > 0 Then
                    lstrSearch = lstrSearch.ToUpper
                    If mobjCustomers.Item(intIdx).mstrCity.ToUpper.IndexOf(lstrSearch) <> 0 Then
                        Continue For
                    End If
                End If

                lstrSearch = txtState.Text.Trim
                If lstrSearch.Length > 0 Then
                    lstrSearch = lstrSearch.ToUpper
                    If mobjCustomers.Item(intIdx).mstrState.ToUpper.IndexOf(lstrSearch) <> 0 Then
                        Continue For
                    End If
                End If

                ' Reached only when no non-blank criterion skipped this customer.
                mobjFilteredCustomers.Add(mobjCustomers.Item(intIdx))
            Next

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    Private Function RefreshGrid() As Boolean
        'attaches mobjFilteredCustomers to the DataGridView dgCustomers.
        Try
            ' Rows are cleared first, so an empty result leaves an empty grid.
            dgCustomers.Rows.Clear()
            Dim intRowCount As Integer = CInt(mobjFilteredCustomers.Count)
            Dim intIdx As Integer = 0
            Dim intColorCount As Integer = 0

            If intRowCount <= 0 Then
                Return True
            End If

            ' All rows are created up front as blanks and filled in place below. Grid rows are
            ' 0-based while the collection is 1-based, hence intIdx = intIndex + 1.
            dgCustomers.Rows.Add(intRowCount)
            For intIndex As Integer = 0 To intRowCount - 1
                Try
                    intIdx = intIndex + 1
                    Dim dgrow As New DataGridViewRow
                    If dgCustomers.Rows.Count = 0 Then
                        Try
                            dgCustomers.Rows.Add(intRowCount + 1)
                            Dim intRows As Integer = dgCustomers.Rows.Count - 1
                        Catch ex As Exception
                            mstrError = ex.Message
                        End Try
                    End If
                    With dgCustomers.Rows(intIndex)
                        ' Stores the 0-based position in the filtered list, not the position in
                        ' the full list.
                        .Cells(enumGridColumns.inteIndex).Value = intIndex
                        .Cells(enumGridColumns.inteSlsrep).Value = mobjFilteredCustomers.Item(intIdx).mstrSlsmnNo
                        .Cells(enumGridColumns.inteCustNo).Value = mobjFilteredCustomers.Item(intIdx).mstrCustNumber
                        .Cells(enumGridColumns.inteCustomer).Value = mobjFilteredCustomers.Item(intIdx).mstrCustomer
                        .Cells(enumGridColumns.inteState).Value = mobjFilteredCustomers.Item(intIdx).mstrState
                        .Cells(enumGridColumns.inteCity).Value = mobjFilteredCustomers.Item(intIdx).mstrCity
                        .Cells(enumGridColumns.inteAddress).Value = mobjFilteredCustomers.Item(intIdx).mstrAddress1
                        .Cells(enumGridColumns.inteWhse).Value = mobjFilteredCustomers.Item(intIdx).mstrBranchCode
                    End With
                    ' Counts rows since the last prompt and passes 100 on the 101st row, so 250
                    ' matches prompt after rows 101 and 202.
                    intColorCount = intColorCount + 1

                    If intColorCount > 100 Then
                        If MsgBox("This could take a while, continue loading customers? Select No to cancel and refine your search.", vbYesNo, gstrAppName & " - Message") = vbYes Then
                            intColorCount = 0
                        Else
                            intColorCount = 0
                            ' Stopping here leaves the remaining pre-created rows empty. Their
                            ' customer number cell holds Nothing, which the double-click handler
                            ' rejects.
                            Exit For
                        End If
                    End If

                Catch ex As Exception
                    mstrError = ex.Message
                    strMessage(mstrError, 1)
                    ' A row error ends filling, but the sort below still runs and RefreshGrid
                    ' returns True.
                    Exit For
                End Try
            Next

            ' Sorting by customer number descending happens after filling, so grid order no longer
            ' follows the inteIndex values.
            dgCustomers.Sort(dgCustomers.Columns(enumGridColumns.inteCustNo), System.ComponentModel.ListSortDirection.Descending)

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

    Private Sub txtSlsrep_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSlsrep.KeyDown
        Try

            strMessage("")

            ' Only Enter starts a search; any other key just clears the message label.
            Select Case e.KeyCode
                Case Keys.Enter
                    If Not FillCustomerGrid() Then
                        Throw New Exception(mstrError)
                    End If
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtSlsrep_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSlsrep.KeyPress
        Try

            'Supress the beep when the user presses enter
            If e.KeyChar = Chr(13) Then
                e.Handled = True
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCustName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCustName.KeyDown
        Try

            strMessage("")

            Select Case e.KeyCode
                Case Keys.Enter
                    If Not FillCustomerGrid() Then
                        Throw New Exception(mstrError)
                    End If
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCustName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustName.KeyPress
        Try

            'Supress the beep when the user presses enter
            If e.KeyChar = Chr(13) Then
                e.Handled = True
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCustNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCustNo.KeyDown
        Try

            strMessage("")

            Select Case e.KeyCode
                Case Keys.Enter
                    If Not FillCustomerGrid() Then
                        Throw New Exception(mstrError)
                    End If
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCustNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustNo.KeyPress
        Try

            'Supress the beep when the user presses enter
            If e.KeyChar = Chr(13) Then
                e.Handled = True
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCitySt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCity.KeyDown
        Try

            strMessage("")

            Select Case e.KeyCode
                Case Keys.Enter
                    If Not FillCustomerGrid() Then
                        Throw New Exception(mstrError)
                    End If
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtCitySt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCity.KeyPress
        Try

            'Supress the beep when the user presses enter
            If e.KeyChar = Chr(13) Then
                e.Handled = True
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try

            ' The Find button runs the same filter and rebuild as Enter in the search boxes.
            strMessage("Enter search criteria and click Find.  Double-Click to select a customer.")

            If Not FillCustomerGrid() Then
                Throw New Exception(mstrError)
            End If

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the wait cursor while the filter and the grid rebuild run. The cursor is set back to
    ''' the arrow when both steps finish or when either one fails.
    ''' </summary>
    Private Function FillCustomerGrid() As Boolean

        Try

            Me.Cursor = Cursors.WaitCursor

            If Not FilterCustomers() Then
                Throw New Exception(mstrError)
            End If

            If Not RefreshGrid() Then
                Throw New Exception(mstrError)
            End If

            Me.Cursor = Cursors.Arrow

            Return True

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Selecting a customer both records it and closes the dialog, which lets ShowDialog in
    ''' Dialog_Load return.
    ''' </summary>
    Private Sub dgCustomers_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgCustomers.MouseDoubleClick
        Try

            ' Any other button skips the selection and goes straight to Close, so the dialog
            ' closes with the selection unchanged.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim objHT As DataGridView.HitTestInfo = dgCustomers.HitTest(e.X, e.Y)
                ' A hit on a header, or below the last row, clears the selection and returns
                ' without closing.
                If objHT.RowIndex < 0 Then
                    mstrSelCustNo = strNull
                    mintSelCustRow = -1
                    mintSelCustCol = -1
                    Exit Sub
                End If

                ' This late-bound compare treats a Value of Nothing as equal to "". Blank rows
                ' left by a stopped load therefore land here, and the dialog stays open.
                If dgCustomers.Rows(objHT.RowIndex).Cells(enumGridColumns.inteCustNo).Value = "" Then
                    mstrSelCustNo = strNull
                    mintSelCustRow = -1
                    mintSelCustCol = -1
                    Throw New Exception("Invalid customer, double click on a valid customer to select it")
                End If

                mstrSelCustNo = CStr(dgCustomers.Rows(objHT.RowIndex).Cells(enumGridColumns.inteCustNo).Value)
                mintSelCustRow = objHT.RowIndex
                mintSelCustCol = objHT.ColumnIndex

                If mobjSelCustomer Is Nothing Then
                    mobjSelCustomer = New clsCALRODORCustomer
                End If

                ' Only the seven grid columns are copied. Any other field of a caller-supplied
                ' object keeps its earlier value.
                mobjSelCustomer.mstrCustNumber = CStr(dgCustomers.Rows(objHT.RowIndex).Cells(enumGridColumns.inteCustNo).Value)
                mobjSelCustomer.mstrCustomer = CStr(dgCustomers.Rows(objHT.RowIndex).Cells(enumGridColumns.inteCustomer).Value)
                mobjSelCustomer.mstrSlsmnNo = CStr(dgCustomers.Rows(objHT.RowIndex).Cells(enumGridColumns.inteSlsrep).Value)
                mobjSelCustomer.mstrAddress1 = CStr(dgCustomers.Rows(objHT.RowIndex).Cells(enumGridColumns.inteAddress).Value)
                mobjSelCustomer.mstrCity = CStr(dgCustomers.Rows(objHT.RowIndex).Cells(enumGridColumns.inteCity).Value)
                mobjSelCustomer.mstrState = CStr(dgCustomers.Rows(objHT.RowIndex).Cells(enumGridColumns.inteState).Value)
                mobjSelCustomer.mstrBranchCode = CStr(dgCustomers.Rows(objHT.RowIndex).Cells(enumGridColumns.inteWhse).Value)

            End If

            Me.Close()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

#Region "Message and errors"
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)

        Dim lclrColor As System.Drawing.Color = Drawing.Color.Black
        ' A positive pintColor marks an error: red text, logged with code 500. Otherwise the text
        ' is black and logged with code 600. Blank messages only clear the label and are not
        ' logged.
        If pintColor > 0 Then
            lclrColor = Drawing.Color.Red
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            End If
        Else
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If
        End If

        Try

            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = lclrColor

        Catch ex As Exception
            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = lclrColor
        End Try

    End Sub
#End Region

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try

            Me.Close()

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' strInstallPath is joined without a separator, so it must end with a backslash for
            ' this path to resolve.
            Dim lstrHelpFile As String = objSettings.strInstallPath & "DEHelp\DECustSearch.pdf"
            If File.Exists(lstrHelpFile) Then
                ' Opens the PDF with whatever program the shell associates with that file type.
                System.Diagnostics.Process.Start(lstrHelpFile)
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

    Private Sub dgCustomers_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCustomers.CellContentClick

    End Sub
End Class
