''' <summary>
''' The files found in the host's COPY folder by the usage and device reports, one per user.
''' </summary>
Public Class clsDOUsers
    Private mcol As New Collection

    Public Function Add(ByVal pobj As clsDOUser) As clsDOUser
        mcol.Add(pobj)
        Return pobj
    End Function
End Class

Public Class clsDOUser
    Public mstrRCVFile As String = strNull
    Public mstrRaw As String = strNull
    Public mstrLastMod As String = strNull
End Class
