''' <summary>
''' Checks the typed text against one fixed access code: leaving the text box with a match sets the
''' OK result, any mismatch shows a message box, and the Enter button only warns on a mismatch.
''' </summary>
Public Class DiaDEWAccessCode

    Private Sub TxtAccessCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccessCode.Validated
        Try
            If Me.txtAccessCode.Text = "<ACCESS_CODE>" Then
                ' Setting DialogResult closes the dialog when it is shown modally.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Throw New Exception("Invalid Code")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "CALRODOR Express")
        End Try
    End Sub

    Private Sub BtnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        Try
            If Me.txtAccessCode.Text <> "<ACCESS_CODE>" Then
                Throw New Exception("Please enter a valid access code before continuing.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "CALRODOR Express")
        End Try
    End Sub
End Class
