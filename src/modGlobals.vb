Module modGlobals
    ''' <summary>
    ''' The scan types that the order screen reads, by their index in modDACglobals' scan type list.
    ''' </summary>
    Public Class enumScanType
        Public Enum capiScanType As Integer
            direct = 0
            text = 1
            csv = 2
            opticon9728 = 6
            motorolaCS3070 = 7
        End Enum
    End Class
End Module
