''' <summary>
''' One line of the UPC file. The widths 15+6+1+8+3+1 total 34 characters, and clsCALRODORUpcs.getObjects
''' reads them in declaration order.
''' </summary>
Public Class clsDACUPC
    ' Class usage				Holds UPC information
    '-----------------------------------------------------------------------
    Public mstrUPCcode As String = strNull
    Public mintUPCcodeLength As Integer = 15

    Public mstrItemNo As String = strNull
    Public mintItemNoLength As Integer = 6

    Public mstrUnit As String = strNull
    Public mintUnitLength As Integer = 1

    Public mstrEffDate As String = strNull
    Public mintEffDateLength As Integer = 8

    Public mstrSeqNo As String = strNull
    Public mintSeqNoLength As Integer = 3

    Public mstrStatus As String = strNull
    Public mintStatusLength As Integer = 1

End Class
