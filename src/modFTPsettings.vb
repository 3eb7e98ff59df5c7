' Keeps one FTPConnection from the EnterpriseDT library for the whole program. Whenever ftps is
' read while no LicenseOwner is set, the connection's license, host and login are filled in from
' objSettings. If setup fails, its message is stored in objSettings.strError.
Imports EnterpriseDT.Net
Imports EnterpriseDT.Net.Ftp


Module modFTPsettings
    'declare an FTP interface object
    Private WithEvents mftps As FTPConnection = New FTPConnection

    'create properties and set control properties
    Public ReadOnly Property ftps() As FTPConnection

        Get
            If mftps.LicenseOwner Is Nothing Then LoadFTPsControl()
            Return (mftps)
        End Get

    End Property

    Private Function LoadFTPsControl() As Boolean

        Try

            mftps = New FTPConnection
            mftps.LicenseOwner = "LICENSE_OWNER"
            mftps.LicenseKey = "LICENSE_KEY"

            mftps.ServerAddress = objSettings.strHostFTPSite
            mftps.UserName = objSettings.strHostUsername
            mftps.Password = objSettings.strHostPassword
            ' The string "0" leaves the library's default port in place; any other value must
            ' convert with CInt, or setup fails.
            If objSettings.strHostFTPPort <> "0" Then mftps.ServerPort = CInt(objSettings.strHostFTPPort)
            Return True

        Catch ex As Exception
            objSettings.strError = ex.Message
            Return (False)
        End Try
    End Function
End Module
