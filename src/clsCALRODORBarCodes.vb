''' <summary>
''' The barcodes read from a scanner or a scan file, in the order read. barCodes is a 1-based
''' Visual Basic Collection: callers read barCodes(1) to barCodes(Count).
''' </summary>
Public Class clsCALRODORBarCodes
    Public Property barCodes As New Collection
End Class

''' <summary>
''' One barcode: its data, its symbology as a name and as the device's code, and when it was read.
''' </summary>
Public Class clsCALRODORBarCode
    Public Property barCode As String = ""
    Public Property readableSymbology As String = ""
    Public Property barCodeSymbology As Integer = 0
    Public Property dateTime As String = ""
End Class
