Imports System.IO

Public Class DiaDEWOrderLine
    Dim mstrError As String = "", mstrMessage As String = ""
    ''' <summary>
    ''' Shared, so every open instance of this dialog reads and writes the same item.
    ''' </summary>
    Public Shared mobjItem As clsDESelItem
    Private mstrOrderType As String = ""
    Private mblnSAved As Boolean = False

#Region "Screen to load New / Edit Item"

    Public Sub Dialog_Load(ByVal pstrOrderType As String, ByRef pobjItem As clsDESelItem)
        'Load the Dialog to add/save inner pack to order
        Try
            Try
                ' A missing settings icon is tolerated and the designer icon stays.
                Me.Icon = objSettings.ico
            Catch ex As Exception
                mstrError = ex.Message
            End Try
            ' Clears the designer placeholder text.
            lblMessage.Text = ""
            lblPriceFormat.Text = ""
            mobjItem = pobjItem
            mstrOrderType = pstrOrderType

            ' LoadUI reports failure through mstrError, so rethrowing lands in the outer catch and
            ' the dialog is never shown.
            If LoadUI() = False Then Throw New Exception(mstrError)
            Dim strOrigQty As String = mobjItem.strQty
            Dim strOrigUnit As String = mobjItem.strUnit
            Dim strOrigPrice As String = mobjItem.strPrice
            Dim strOrigCR As String = mobjItem.strCR
            ' Blocks until PerformSave or Cancel closes the form.
            ShowDialog()

            If mblnSAved = True Then
                ' The caller's variable is only reassigned after Save; Cancel leaves it as passed.
                pobjItem = mobjItem
            Else
                mobjItem.strQty = strOrigQty
                mobjItem.strUnit = strOrigUnit
                mobjItem.strPrice = strOrigPrice
                mobjItem.strCR = strOrigCR
            End If

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Throw
        End Try
    End Sub

    Private Function LoadUI() As Boolean
        'Used to populate the user interface with data
        Try
            Dim dblTemp As Double

            'Set up the screen with the item's data
            txtQty.Text = CStr(Val(mobjItem.strQty))

            'Populate the alt units combo box
            If mstrOrderType = "C" Then
                ' Credits use the wider list, where units do not need the "Y" sell flag.
                PopulateUnitCBO(mobjItem, True) 'pass true for credit as alt units need to be reversed
            ElseIf mstrOrderType = "R" Then
                ' Order type R gets the same credit unit list as C, but only C shows the credit
                ' reason box.
                PopulateUnitCBO(mobjItem, True) 'pass true for credit as alt units need to be reversed
            Else
                PopulateUnitCBO(mobjItem, False)
            End If

            'Hide alt units box if nothing in it
            If cboUnit.Items.Count < 2 Then
                cboUnit.Visible = False
                lblUnit.Visible = False
            Else
                cboUnit.Visible = True
                lblUnit.Visible = True
            End If

            ' The text built below selects the entry of PopulateUnitCBO's "n-" plus untrimmed unit
            ' name that matches it exactly. A unit the list leaves out is kept as the box's text.
            dblTemp = Val(mobjItem.strUnit)
            If dblTemp = 1 Then
                cboUnit.Text = CStr(Val(mobjItem.strUnit)) & "-" & mobjItem.objDEItem.strUM1
            ElseIf dblTemp = 2 Then
                cboUnit.Text = CStr(Val(mobjItem.strUnit)) & "-" & mobjItem.objDEItem.strUM2
            ElseIf dblTemp = 3 Then
                cboUnit.Text = CStr(Val(mobjItem.strUnit)) & "-" & mobjItem.objDEItem.strUM3
            ElseIf dblTemp = 4 Then
                cboUnit.Text = CStr(Val(mobjItem.strUnit)) & "-" & mobjItem.objDEItem.strUM4
            Else
                ' Index 0 is "None", which Val turns into unit 0 when saved.
                cboUnit.SelectedIndex = 0
            End If

            'Show the distributor std sell unit for ref
            Select Case mobjItem.objDEItem.strStdSell
                ' strStdSell is matched as the exact string "1" to "4"; padded or other values
                ' show Unknown.
                Case CStr(1)
                    lblStdSellUnit.Text = mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM1
                Case CStr(2)
                    lblStdSellUnit.Text = mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM2
                Case CStr(3)
                    lblStdSellUnit.Text = mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM3
                Case CStr(4)
                    lblStdSellUnit.Text = mobjItem.objDEItem.strStdSell & "-" & mobjItem.objDEItem.strUM4
                Case Else
                    lblStdSellUnit.Text = "Unknown"
            End Select


            'Show price group if allowed
            If objSettings.blnAllowPriceChg = True Then
                grpPrice.Visible = True
                txtPrice.Text = CStr(Val(mobjItem.strPrice))
            Else
                grpPrice.Visible = False
            End If

            If mstrOrderType = "C" Then
                grpCR.Visible = True    'Show credit reason box
                ' strNull is compared as a marker value, so it is never shown in the box.
                If mobjItem.strCR = strNull Then
                    txtCR.Text = ""
                Else
                    txtCR.Text = mobjItem.strCR.Trim
                End If
            Else
                grpCR.Visible = False
            End If

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
            Return False
        End Try
    End Function

    Private Function PopulateUnitCBO(ByVal pobjItem As clsDESelItem, _
            Optional ByVal pblnCredit As Boolean = False) As Boolean
        'Populates the Units combo with the alternate units allowed for the item
        Try
            lblMessage.Text = ""


            'Add the Alt unit, No description if param unit 2 to 4 has one for this company / itemcode
            'This combo is sorted with Value datamember =  the unit no
            cboUnit.Items.Clear()
            ' Added first so it stays at index 0, which LoadUI relies on.
            cboUnit.Items.Add("None")


            'If on credit / against invoice then we can enter untis 1 to 4 (not disp)
            'as long as we exclude the pricing unit.
            If pblnCredit = True Then

                'Non disp are OK - so just exclude pricing units
                If pobjItem.objDEItem.strStdSell <> "1" Then
                    ' Units with a blank name are left out even when allowed.
                    If pobjItem.objDEItem.strUM1.Trim.Length > 0 Then
                        cboUnit.Items.Add("1-" & pobjItem.objDEItem.strUM1)
                    End If
                End If
                ' The distributor selling unit is always excluded, as it is shown separately in
                ' lblStdSellUnit.
                If pobjItem.objDEItem.strStdSell <> "2" Then
                    If pobjItem.objDEItem.strUM2.Trim.Length > 0 Then
                        cboUnit.Items.Add("2-" & pobjItem.objDEItem.strUM2)
                    End If
                End If
                If pobjItem.objDEItem.strStdSell <> "3" Then
                    If pobjItem.objDEItem.strUM3.Trim.Length > 0 Then
                        cboUnit.Items.Add("3-" & pobjItem.objDEItem.strUM3)
                    End If
                End If
                If pobjItem.objDEItem.strStdSell <> "4" Then
                    If pobjItem.objDEItem.strUM4.Trim.Length > 0 Then
                        cboUnit.Items.Add("4-" & pobjItem.objDEItem.strUM4)
                    End If
                End If

            Else 'Adding to invoice

                'Do not allow sellers to add on orders units 1 to 4 that are not disp (even with price)
                'Allow sellers to sell additional units if disp (only once priced)
                If pobjItem.objDEItem.strU1ss = "Y" Then
                    If pobjItem.objDEItem.strStdSell <> "1" Then
                        If pobjItem.objDEItem.strUM1.Trim.Length > 0 Then
                            cboUnit.Items.Add("1-" & pobjItem.objDEItem.strUM1)
                        End If
                    End If
                End If
                If pobjItem.objDEItem.strU2ss = "Y" Then
                    If pobjItem.objDEItem.strStdSell <> "2" Then
                        If pobjItem.objDEItem.strUM2.Trim.Length > 0 Then
                            cboUnit.Items.Add("2-" & pobjItem.objDEItem.strUM2)
                        End If
                    End If
                End If
                If pobjItem.objDEItem.strU3ss = "Y" Then
                    If pobjItem.objDEItem.strStdSell <> "3" Then
                        If pobjItem.objDEItem.strUM3.Trim.Length > 0 Then
                            cboUnit.Items.Add("3-" & pobjItem.objDEItem.strUM3)
                        End If
                    End If
                End If
                If pobjItem.objDEItem.strU4ss = "Y" Then
                    If pobjItem.objDEItem.strStdSell <> "4" Then
                        If pobjItem.objDEItem.strUM4.Trim.Length > 0 Then
                            cboUnit.Items.Add("4-" & pobjItem.objDEItem.strUM4)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Function

#End Region

#Region "Text change actions"

    Private Sub txtQty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty.KeyDown

        'Just need a long enter event to save if enterd - dont care error checking (happens at click event)
        Try
            Dim strText As String = txtQty.Text.Trim

            Select Case e.KeyCode
                Case Is = Keys.Enter
                    If strText.Length > 0 Then
                        ' Val("000") is 0, so all-zero input is refused just like "0"; empty text
                        ' does nothing.
                        If Val(strText) = 0 Then
                            Beep()
                            strMessage("Invalid quantity", 0)
                            txtQty.Focus()
                            txtQty.Select(0, strText.Length)
                        Else
                            ' Enter on a non-zero quantity saves and closes straight away,
                            ' skipping the Save button.
                            PerformSave()
                        End If

                    End If
                Case Else
                    mstrError = CStr(e.KeyCode)
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub txtQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress
        'Only allow numbers (purge the enter key) - only keypress event can supress inbound chars
        Try
            Dim strText As String = txtQty.Text.Trim
            Dim strMsg As String = "Quantity"
            Dim intLimit As Integer = 3


            Select Case e.KeyChar
                Case ChrW(Keys.Enter)
                    ' Enter is swallowed here because KeyDown has already acted on it.
                    e.Handled = True
                Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0"
                    ' The length is taken before the new digit is added, less any selected text it
                    ' replaces, so three remaining characters mean the fourth is refused and the
                    ' quantity tops out at 999.
                    If strText.Length - txtQty.SelectionLength >= intLimit Then 'exceeded text length so reject
                        Beep()
                        e.Handled = True
                        strMessage(strMsg & " cannot be greater than " & intLimit.ToString & " digits.")
                    End If
                Case ChrW(Keys.Back) 'allow numbers & bksp
                Case Else
                    'Not an inbound number - Not Numeric so reject
                    Beep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")")
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtQty_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.Validated
        Try
            lblMessage.Text = ""
            mobjItem.strQty = txtQty.Text

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub cboUnit_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnit.Validated
        Try
            lblMessage.Text = ""
            ' Val reads the leading unit number, so "2-BOX" saves "2" and "None" saves "0".
            mobjItem.strUnit = CStr(Val(cboUnit.Text))


        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub txtPrice_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPrice.KeyDown

        'Just need a long enter event to save if enterd - dont care error checking (happens at click event)
        Try
            Dim strText As String = txtPrice.Text.Trim

            Select Case e.KeyCode
                Case Is = Keys.Enter
                    If strText.Length > 0 Then
                        ' Unlike quantity, Enter here only checks for zero and never saves.
                        If Val(strText) = 0 Then
                            Beep()
                            strMessage("Invalid Price", 0)
                            txtPrice.Focus()
                            txtPrice.Select(0, strText.Length)
                        End If
                    End If
                Case Else
                    mstrError = CStr(e.KeyCode)
            End Select

        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub txtPrice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrice.KeyPress
        'Only allow numbers (purge the enter key) - only keypress event can supress inbound chars
        Try
            Dim strText As String = txtPrice.Text.Trim
            Dim strMsg As String = "Price"
            ' Five digits caps the price at 99999, which displays as 999.99.
            Dim intLimit As Integer = 5


            Select Case e.KeyChar
                Case ChrW(Keys.Enter)
                    e.Handled = True
                Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0"
                    If strText.Length - txtPrice.SelectionLength >= intLimit Then 'exceeded text length so reject
                        Beep()
                        e.Handled = True
                        strMessage(strMsg & " cannot be greater than " & intLimit.ToString & " digits.")
                    End If
                Case ChrW(Keys.Back) 'allow numbers & bksp
                Case Else
                    'Not an inbound number - Not Numeric so reject
                    Beep()
                    e.Handled = True
                    strMessage("Not a valid number (" & e.KeyChar & ")")
            End Select
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try
    End Sub

    Private Sub txtPrice_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.TextChanged
        'Format the entered price as user enters

        Try
            Dim strText As String = txtPrice.Text.Trim
            Dim strFormat As String = strText

            ' Price is typed as whole digits with an implied two decimal places, so "5" shows
            ' 0.05, "1234" shows 12.34 and "12345" shows 123.45.
            Select Case strText.Length
                Case 0
                    strFormat = "0.00"
                Case 1
                    strFormat = "0.0" & strText.Substring(0, 1)
                Case 2
                    strFormat = "0." & strText.Substring(0, 2)
                Case 3
                    strFormat = strText.Substring(0, 1) & "." & strText.Substring(1, 2)
                Case 4
                    strFormat = strText.Substring(0, 2) & "." & strText.Substring(2, 2)
                Case 5
                    strFormat = strText.Substring(0, 3) & "." & strText.Substring(3, 2)
                ' More than five characters can only arrive by pasting, since KeyPress stops at
                ' five, and shows 0.00.
                Case Else
                    strFormat = "0.00"
            End Select
            lblPriceFormat.Text = strFormat
        Catch ex As Exception
            'Nothing
        End Try

    End Sub

    Private Sub txtPrice_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrice.Validated
        Try
            lblMessage.Text = ""
            ' Stores the raw digits without a decimal point, e.g. "1234" for 12.34; only
            ' lblPriceFormat shows the formatted value.
            mobjItem.strPrice = txtPrice.Text

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

    Private Sub txtCR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCR.Validated
        Try
            lblMessage.Text = ""
            mobjItem.strCR = txtCR.Text.Trim

        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub

#End Region

#Region "Button events"

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            lblMessage.Text = ""
            ' Validated handlers may already have written edited fields into mobjItem; Dialog_Load
            ' puts the passed values back when this flag is False.
            mblnSAved = False
            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            PerformSave()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub


    Private Sub PerformSave()
        'Actions a save after all validation done
        Try
            lblMessage.Text = ""
            If Val(txtQty.Text.Trim) = 0 Then
                Beep()
                strMessage("Invalid quantity", 0)
                txtQty.Focus()
                txtQty.SelectAll()
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor

            ' Tells Dialog_Load to hand mobjItem back to the caller.
            mblnSAved = True

            mobjItem.strQty = txtQty.Text
            ' Same parsing as cboUnit_Validated; repeated here because Enter in txtQty saves
            ' without focus leaving the other controls.
            mobjItem.strUnit = CStr(Val(cboUnit.Text))
            mobjItem.strPrice = txtPrice.Text
            ' On non-credit orders the hidden box is empty, so this stores "".
            mobjItem.strCR = txtCR.Text.Trim

            Me.Cursor = Cursors.Arrow
            Me.Close()

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            lblMessage.Text = mstrError
        End Try
    End Sub


#End Region

#Region "Message popup"


    ''' <summary>
    ''' A colour above zero shows red and logs under 500; otherwise black and logged under 600.
    ''' Blank text only clears the label and is not logged.
    ''' </summary>
    Private Sub strMessage(ByVal pstrMessage As String, Optional ByVal pintColor As Integer = 0)
        Dim clrColor As Color = Color.Black
        'Display the message pintcolor 1 = red, else blk
        'Used instead of a label too
        If pintColor > 0 Then
            clrColor = Color.Red
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(500, "Message : " & pstrMessage)
            End If
        Else
            'Preview message
            If pstrMessage.Trim.Length > 0 Then
                objEvents.WriteToLog(600, "Message : " & pstrMessage)
            End If

        End If
        Try
            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = clrColor
        Catch ex As Exception
            lblMessage.Text = pstrMessage
            lblMessage.ForeColor = clrColor
        End Try

    End Sub
#End Region

#Region "Help"
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        'Displays the help PDF
        Try
            ' strInstallPath is joined without a separator, so it must already end with one.
            Dim strFLoc As String = objSettings.strInstallPath & "DEHelp\DELineEdit.pdf"
            If File.Exists(strFLoc) Then
                ' Opens the file with whatever program Windows associates with PDF files.
                System.Diagnostics.Process.Start(strFLoc)
            Else
                ' Thrown so the catch shows it in red and logs it.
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
            ' Shown in black and logged under 600 on every hover.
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

#End Region

    Private Sub frmCALRODOROrderLine_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
