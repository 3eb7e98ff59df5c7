''' <summary>
''' Holds one order line as fixed-width fields, each text value paired with its width in characters,
''' with no methods of its own. The widths 6+1+6+7+3+1+1+2+5+1+1 total 34 characters. Values start
''' as strNull and the error text as empty.
''' </summary>
Public Class clsCALRODOROrderLine
    ' Class usage				Holds order line information
    '-----------------------------------------------------------------------
    Public mstrError As String = ""
    Public mstrOrderNumber As String = strNull
    Public mintOrderNumberLength As Integer = 6

    Public mstrRcdType As String = strNull
    Public mintRcdTypeLength As Integer = 1

    Public mstrItemNo As String = strNull
    Public mintItemNoLength As Integer = 6

    Public mstrFiller As String = strNull
    Public mintFillerLength As Integer = 7

    Public mstrQty As String = strNull
    Public mintQtyLength As Integer = 3

    Public mstrSign As String = strNull
    Public mintSignLength As Integer = 1

    Public mstrUnit As String = strNull
    Public mintUnitLength As Integer = 1

    Public mstrZeroes As String = strNull
    Public mintZeroesLength As Integer = 2

    Public mstrPrice As String = strNull
    Public mintPriceLength As Integer = 5

    Public mstrBlank As String = strNull
    Public mintBlankLength As Integer = 1

    ''' <summary>
    ''' CReason is the last field; the 33 characters before it put it at character 34.
    ''' </summary>
    Public mstrCReason As String = strNull
    Public mintCReasonLength As Integer = 1
End Class
