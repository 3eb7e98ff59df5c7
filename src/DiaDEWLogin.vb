' A login dialog that checks the typed username and password against two fixed pairs and reports
' the outcome through DialogResult. A match sets OK and closes the form. Any mismatch is raised as
' an exception and shown in a message box. The shared objSettings object carries the super-admin
' flag and supplies the form icon.
Imports System.Windows.Forms

Public Class DiaDEWLogin
    Dim mstrError As String = ""

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Try
            ' Cleared on every attempt, so a failed or plain Admin login never keeps the flag from
            ' an earlier try.
            objSettings.blnSuperAdmin = False
            If UsernameTextBox.Text = "Admin" Then
                If PasswordTextBox.Text = "<ADMIN_PASSWORD>" Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Close()
                Else
                    Throw New Exception("Invalid Password")
                End If
            ElseIf UsernameTextBox.Text = "SAdmin" Then
                If PasswordTextBox.Text = "<SUPERADMIN_PASSWORD>" Then
                    ' Only this branch sets the flag, and it is set before OK is returned.
                    objSettings.blnSuperAdmin = True
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Close()
                Else
                    Throw New Exception("Invalid Password")
                End If
            Else
                Throw New Exception("Invalid Username")
            End If
        Catch ex As Exception
            ' Errors are shown without setting DialogResult or calling Close.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub frmCALRODORLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = objSettings.ico
        Catch ex As Exception
            ' An icon failure is stored rather than shown, so the form still loads.
            mstrError = ex.Message
        End Try
    End Sub
End Class
