''' <summary>
''' Holds one batch entry as four strings plus a new-item flag, filled from the first four columns
''' of a DataRow or copied from another entry. Fill and FillNew differ only in the flag they set.
''' Every method reports failure by returning False and leaving the message in strError.
''' </summary>
Public Class clsDEBatch
    ' Class usage				Holds various file info.
    '-----------------------------------------------------------------------
    ' Declarations (constructors, properties, and methods)
    Private mstrError As String = ""
    Private mstrTopic As String = strNull
    Private mstrItemNumber As String = strNull
    Private mstrRtlPakDesc As String = strNull
    Private mstrPrice As String = strNull
    Private mblnNewItem As Boolean = False

    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    Public ReadOnly Property strTopic() As String
        Get
            Return mstrTopic
        End Get
    End Property

    Public ReadOnly Property strItemNum() As String
        Get
            Return mstrItemNumber
        End Get
    End Property

    Public ReadOnly Property strRtlPakDesc() As String
        Get
            Return mstrRtlPakDesc
        End Get
    End Property

    Public ReadOnly Property strPrice() As String
        Get
            Return mstrPrice
        End Get
    End Property

    Public Property blnNewItem() As Boolean
        Get
            Return mblnNewItem
        End Get
        Set(ByVal Value As Boolean)
            mblnNewItem = Value
        End Set
    End Property

    Public Function Fill(ByVal pdr As DataRow) As Boolean
        Try
            ' CType to String throws on a DBNull cell, and the catch returns False. Fields
            ' assigned before the failing column keep their new values, so the entry can end up
            ' half-filled.
            mstrTopic = CType(pdr.Item(0), String)
            mstrItemNumber = CType(pdr.Item(1), String)
            mstrRtlPakDesc = CType(pdr.Item(2), String)
            mstrPrice = CType(pdr.Item(3), String)
            mblnNewItem = False
            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try
    End Function

    Public Function FillNew(ByVal pdr As DataRow) As Boolean
        Try
            mstrTopic = CType(pdr.Item(0), String)
            mstrItemNumber = CType(pdr.Item(1), String)
            mstrRtlPakDesc = CType(pdr.Item(2), String)
            mstrPrice = CType(pdr.Item(3), String)
            ' This flag is the only difference from Fill, so it marks entries that came through
            ' FillNew.
            mblnNewItem = True
            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the source's private fields directly, which is allowed inside the same class. A
    ''' Nothing source throws on the first line and returns False. The copy is always marked not
    ''' new, even when the source was new.
    ''' </summary>
    Public Function Copy(ByVal pobjSrc As clsDEBatch) As Boolean
        Try
            mstrTopic = pobjSrc.mstrTopic
            mstrItemNumber = pobjSrc.strItemNum
            mstrRtlPakDesc = pobjSrc.mstrRtlPakDesc
            mstrPrice = pobjSrc.mstrPrice
            mblnNewItem = False
            Return True
        Catch excep As Exception
            mstrError = excep.Message
            Return False
        End Try
    End Function
End Class
