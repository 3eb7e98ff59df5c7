' Backs the order edit form's help button, print stubs, fixed-width string padding, route
' validation, order-sheet saving and audio feedback. The help PDF is chosen from
' mobjOrder.mstrOrderType, which txtRoute_Validating overwrites with the first character of the
' selected order type, so help follows the last validated type. Failures are shown through
' strMessage with level 1 after the text is copied into mstrError. Level 0 is used for hints,
' status text and clearing. Sounds play only while chkAudio is checked.
Imports System.Text
Imports System.IO

Partial Public Class DiaDEWOrderEdit
    Inherits System.Windows.Forms.Form

#Region " Variable Declarations "
    ''' <summary>
    ''' Members take the default values 0 through 7 in declaration order, so inserting or reordering
    ''' one shifts the number of every member after it.
    ''' </summary>
    Public Enum enumLineColumns
        inteLine
        inteWhse
        inteItem
        inteUnit
        inteItemDesc
        inteQty
        intePrice
        inteCR
    End Enum
#End Region

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' Open pdf file.
            Dim strAppPath As String = modDACglobals.objSettings.strInstallPath & "DEHelp\DENewOrderHdr.pdf"

            Select Case mobjOrder.mstrOrderType
                Case "O" ' Order
                    ' For orders, tab index 1 always opens the lines help. On any other tab, an
                    ' empty grid opens the new-order header help and a grid with at least one row
                    ' opens the order edit help. For example, with 3 rows and tab 0 the result is
                    ' DEOrderEdit.pdf.
                    If dgLines.Rows.Count = 0 Then
                        If ssTabs.SelectedIndex = 1 Then
                            strAppPath = modDACglobals.objSettings.strInstallPath & "DEHelp\DENewOrderLines.pdf"
                        Else
                            strAppPath = modDACglobals.objSettings.strInstallPath & "DEHelp\DENewOrderHdr.pdf"
                        End If
                    Else
                        If ssTabs.SelectedIndex = 1 Then
                            strAppPath = modDACglobals.objSettings.strInstallPath & "DEHelp\DENewOrderLines.pdf"
                        Else
                            strAppPath = modDACglobals.objSettings.strInstallPath & "DEHelp\DEOrderEdit.pdf"
                        End If
                    End If
                Case "C" ' Credit
                    strAppPath = modDACglobals.objSettings.strInstallPath & "DEHelp\DENewCredit.pdf"
                Case "R" ' Retail Invoice
                    strAppPath = modDACglobals.objSettings.strInstallPath & "DEHelp\DENewRetailInv.pdf"
                Case "L" ' Labels
                    strAppPath = modDACglobals.objSettings.strInstallPath & "DEHelp\DENewLabels.pdf"
                Case "A" ' Automatic Labels
                    strAppPath = modDACglobals.objSettings.strInstallPath & "DEHelp\DENewAutoLabels.pdf"
                Case "P" ' Prebook
                    strAppPath = modDACglobals.objSettings.strInstallPath & "DEHelp\DENewPrebook.pdf"
                Case Else
                    strAppPath = modDACglobals.objSettings.strInstallPath & "DEHelp\DENewOrderHdr.pdf"
            End Select

            ' A missing file is raised as an exception so it reaches the same error display as any
            ' failure from Process.Start.
            If IO.File.Exists(strAppPath) Then
                ' Passing a document path rather than an executable relies on the shell's
                ' association for .pdf files to pick the viewer.
                System.Diagnostics.Process.Start(strAppPath)
            Else
                Throw New Exception("Help file has not been installed.")
            End If

        Catch ex As Exception
            ' Restores the arrow cursor before the error is shown.
            Me.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub btnHelp_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseHover
        Try
            ' Level 0 shows the hint as plain status text, and MouseLeave clears it again.
            strMessage("Click to display help in PDF format.  Adobe reader will be needed to view the help file.", 0)
        Catch ex As Exception
            strMessage("", 0)
        End Try
    End Sub

    Private Sub btnHelp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.MouseLeave
        Try
            strMessage("", 0)
        Catch ex As Exception
            strMessage("", 0)
        End Try
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' Only a message box is shown; nothing is printed.
        MsgBox("Printing is not available in this version. Upgrade to the 2.20 version.")
    End Sub

    ''' <summary>
    ''' Trims the input, keeps at most pintMaxLen leftmost characters, then left-pads with zeros to
    ''' exactly pintMaxLen. For example, ("  42 ", 5) gives "00042" and ("123456", 4) gives "1234".
    ''' Any exception inside the Try returns "". A negative pintMaxLen makes the StringBuilder
    ''' constructor throw before the Try, so the caller receives that exception.
    ''' </summary>
    Private Function FormatFixedLenStringZF(ByVal pstr As String, ByVal pintMaxLen As Integer) As String
        Dim stbFixed As New StringBuilder(pintMaxLen, pintMaxLen)

        Try
            pstr = Trim(pstr)
            Dim i As Integer = pintMaxLen - Len(pstr)
            ' Make sure string is not longer than maxLen chars.
            If i < 0 Then
                pstr = Mid(pstr, 1, pintMaxLen)
                i = 0
            ElseIf i > pintMaxLen Then
                pstr = Mid(pstr, 0, pintMaxLen)
                i = pintMaxLen
            End If

            ' i is the shortfall in length. It is 0 once the text has been cut to pintMaxLen, so
            ' no zeros are added.
            Dim istr As String = New String("0"c, i)

            ' Build fill string.
            Try
                If i > 0 Then
                    ' The builder's maximum capacity equals pintMaxLen, and the padded text is
                    ' never longer than that.
                    stbFixed.Append(istr & pstr)
                Else
                    stbFixed.Append(pstr)
                End If
            Catch ex As Exception

            End Try

            FormatFixedLenStringZF = stbFixed.ToString
        Catch ex As Exception
            FormatFixedLenStringZF = ""
        End Try
    End Function

    ''' <summary>
    ''' Works like FormatFixedLenStringZF but pads with trailing spaces instead of leading zeros.
    ''' For example, ("AB", 4) gives "AB  " and ("ABCDE", 3) gives "ABC".
    ''' </summary>
    Private Function FormatFixedLenString(ByVal pstr As String, ByVal pintMaxLen As Integer) As String
        Dim stbFixed As New StringBuilder(pintMaxLen, pintMaxLen)

        Try
            pstr = Trim(pstr)
            Dim i As Integer = pintMaxLen - Len(pstr)
            ' Make sure string is not longer than maxLen chars.
            If i < 0 Then
                pstr = Mid(pstr, 1, pintMaxLen)
                i = 0
            ElseIf i > pintMaxLen Then
                pstr = Mid(pstr, 0, pintMaxLen)
                i = pintMaxLen
            End If

            Dim istr As String = New String(" "c, i)

            ' Build fill string.
            If i > 0 Then
                stbFixed.Append(pstr & istr)
            Else
                stbFixed.Append(pstr)
            End If

            FormatFixedLenString = stbFixed.ToString
        Catch ex As Exception

            FormatFixedLenString = ""

        End Try
    End Function

    ''' <summary>
    ''' Rejects the route "ALABEL" (any letter case) for every order type except "A". It shows a
    ''' type-specific message and clears the box. e.Cancel is never set, so focus moves on even
    ''' after a rejection.
    ''' </summary>
    Private Sub txtRoute_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRoute.Validating
        Try
            Dim strText As String

            ' A missing selection, or an empty item string, makes Substring throw. The exception
            ' is swallowed, so the order type stays unchanged and the route goes unchecked.
            strText = CStr(cboOrderType.SelectedItem)
            mobjOrder.mstrOrderType = strText.Substring(0, 1)

            If txtRoute.Text.ToUpper() = "ALABEL" Then
                Select Case mobjOrder.mstrOrderType

                    Case "O"
                        MsgBox("That is not a valid route for an order.")
                        txtRoute.Text = ""
                    Case "C"
                        MsgBox("That is not a valid reason for a credit.")
                        txtRoute.Text = ""
                    Case "P"
                        MsgBox("That is not a valid ship date for a prebook order.")
                        txtRoute.Text = ""
                    ' Automatic label orders accept "ALABEL" and keep it.
                    Case "A"
                    Case Else
                        MsgBox("That is not a valid route.")
                        txtRoute.Text = ""

                End Select
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkQtyEntry_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkQtyEntry.CheckedChanged
        ' The quantity box is editable only while quantity entry is checked.
        If chkQtyEntry.Checked = True Then
            txtQty.Enabled = True
        Else
            txtQty.Enabled = False
        End If
    End Sub

    Private Sub txtItemNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemNo.TextChanged

    End Sub

    Private Sub btnSaveAsOS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAsOS.Click
        Try
            ' Save order as order sheet.
            Call PerformSaveAsOrderSheet()
        Catch ex As Exception
            btnSave.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    ' Save order as order sheet.
    Private Function PerformSaveAsOrderSheet() As Boolean
        ' Returns True after the order object saves the grid lines as an order sheet. When
        ' SaveOrderAsOS returns False, the text in objSettings.strError is raised so it is shown
        ' as the error message and False is returned. The wait cursor is set on btnSave and reset
        ' on both paths.
        Try
            ' Clears any earlier message so a new error or success text is not mixed with stale
            ' status.
            strMessage("", 0)

            btnSave.Cursor = Cursors.WaitCursor

            'handle Save as OrderSheet in Order-object.
            If Not mobjOrder.SaveOrderAsOS(Me.dgLines) Then
                Throw New Exception(objSettings.strError)
            End If

            strMessage("Saved order sheet. ", 0)
            btnSave.Cursor = Cursors.Arrow
            Return True

        Catch ex As Exception
            btnSave.Cursor = Cursors.Arrow
            mstrError = ex.Message
            strMessage(mstrError, 1)
            Return False

        End Try
    End Function

    Private Sub btnPrintLabels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintLabels.Click
        Try
            ' As with btnPrint, only a message box is shown and no labels are printed.
            MsgBox("Printing is not available in this version. Upgrade to the 2.20 version.")
        Catch ex As Exception
            mstrError = ex.Message
            strMessage(mstrError, 1)
        End Try

    End Sub

    Private Sub btnScannerDump_ContextMenuStripChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnScannerDump.ContextMenuStripChanged

    End Sub

    Public Sub PlayBeep()
        Try
            Beep()

        Catch ex As Exception
            ' Any exception from Beep is shown directly in a message box rather than through
            ' strMessage.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a sound key to an embedded resource and plays it only when chkAudio is checked. Only
    ''' leading spaces are trimmed, so " 5" plays Five but "5 " falls to Case Else. "1" plays One
    ''' and "5" plays Five. Other digits up to "10" and unknown keys play QtyUpdated, and "Deleted"
    ''' shares the Break sound.
    ''' </summary>
    Public Sub PlaySound(ByVal pstrSound As String)
        Try

            If chkAudio.Checked Then
                Select Case LTrim(pstrSound)

                    Case "QtyUpdated"
                        ' WaitToComplete blocks the calling thread until the clip ends, so rapid
                        ' calls play one after another rather than overlapping.
                        My.Computer.Audio.Play(My.Resources.QtyUpdated, AudioPlayMode.WaitToComplete)
                    Case "1"
                        My.Computer.Audio.Play(My.Resources.One, AudioPlayMode.WaitToComplete)
                    Case "2"
                        My.Computer.Audio.Play(My.Resources.QtyUpdated, AudioPlayMode.WaitToComplete)
                    Case "3"
                        My.Computer.Audio.Play(My.Resources.QtyUpdated, AudioPlayMode.WaitToComplete)
                    Case "4"
                        My.Computer.Audio.Play(My.Resources.QtyUpdated, AudioPlayMode.WaitToComplete)
                    Case "5"
                        My.Computer.Audio.Play(My.Resources.Five, AudioPlayMode.WaitToComplete)
                    Case "6"
                        My.Computer.Audio.Play(My.Resources.QtyUpdated, AudioPlayMode.WaitToComplete)
                    Case "7"
                        My.Computer.Audio.Play(My.Resources.QtyUpdated, AudioPlayMode.WaitToComplete)
                    Case "8"
                        My.Computer.Audio.Play(My.Resources.QtyUpdated, AudioPlayMode.WaitToComplete)
                    Case "9"
                        My.Computer.Audio.Play(My.Resources.QtyUpdated, AudioPlayMode.WaitToComplete)
                    Case "10"
                        My.Computer.Audio.Play(My.Resources.QtyUpdated, AudioPlayMode.WaitToComplete)
                    Case "Click"
                        My.Computer.Audio.Play(My.Resources.KeyClick, AudioPlayMode.WaitToComplete)
                    Case "Enter"
                        My.Computer.Audio.Play(My.Resources.GoodScan, AudioPlayMode.WaitToComplete)
                    Case "Break"
                        My.Computer.Audio.Play(My.Resources.Break, AudioPlayMode.WaitToComplete)
                    Case "Deleted"
                        My.Computer.Audio.Play(My.Resources.Break, AudioPlayMode.WaitToComplete)
                    Case Else
                        My.Computer.Audio.Play(My.Resources.QtyUpdated, AudioPlayMode.WaitToComplete)

                End Select
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
