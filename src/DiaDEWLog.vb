''' <summary>
''' Displays a caller-supplied message in a rich text box.
''' </summary>
Public Class DiaDEWLog

    Private Sub diaDELog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Sub dialog_load(ByVal pstrMessage As String)
        Try
            Me.rtbMessage.Text = pstrMessage
        Catch ex As Exception
            ' On failure, the exception's message is shown instead.
            Me.rtbMessage.Text = ex.Message
        End Try
    End Sub
End Class
