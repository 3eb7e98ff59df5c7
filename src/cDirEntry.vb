' Holds one remote directory entry: its name and its last-write date.
#Region " Begin class cDirEntry "
Public Class cDirEntry
    Public stName As String
    Public dDate As Date
End Class
#End Region
