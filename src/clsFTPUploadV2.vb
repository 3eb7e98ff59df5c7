' Starts a background upload with WebClient and gathers progress and outcome text in two shared
' strings common to every call. UploadFileInBackground resets them and returns once the transfer
' starts. The handlers later append each progress percentage and the server reply, and the
' completion handler shows the text in a message box.
Imports System.Net
Imports System.Text

Public Class clsFTPUploadV2
    Public Shared strMessage As String = ""
    Public Shared strError As String = ""

    Public Shared Sub UploadFileInBackground(ByVal address As String, ByVal fileName As String)
        Try
            strError = ""
            strMessage = "Start Upload:" & address & ":" & fileName & vbCrLf
            Dim client As New WebClient
            Dim url As New Uri(address)

            ' Specify that the UploadFileCallback2 method gets called 
            ' when the upload completes.
            AddHandler client.UploadFileCompleted, AddressOf UploadFileCallback2

            ' Specify a progress notification handler.
            AddHandler client.UploadProgressChanged, AddressOf UploadProgressCallback

            client.UploadFileAsync(url, "PUT", fileName)

            strMessage &= "File Upload started " & Now.ToString & vbCrLf

        Catch ex As Exception
            strError &= ex.Message & vbCrLf
        End Try
    End Sub

    Private Shared Sub UploadFileCallback2(ByVal sender As Object, ByVal e As UploadFileCompletedEventArgs)
        Try
            ' Reading Result throws when the upload failed or was cancelled, so that case reaches
            ' the Catch and the error text is shown instead.
            Dim msg As String = Encoding.UTF8.GetString(e.Result)
            strMessage &= msg & vbCrLf

            MsgBox(strMessage)

        Catch ex As Exception
            strError &= ex.Message & vbCrLf
            MsgBox(strError)
        End Try

    End Sub

    Private Shared Sub UploadProgressCallback(ByVal sender As Object, _
        ByVal e As UploadProgressChangedEventArgs)
        Try
            Dim msg As String = e.ProgressPercentage.ToString
            strMessage &= msg & vbCrLf
        Catch ex As Exception
            strError &= ex.Message & vbCrLf
        End Try

    End Sub

End Class
