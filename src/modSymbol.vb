''' <summary>
''' Declarations of the Symbol CS1504 driver csp2.dll that clsSymbol calls. Strings are buffers
''' the driver fills; byte arguments are the first byte of a buffer.
''' </summary>
Module modSymbol
    ''' <summary>
    ''' Every function here returns the driver's Integer result, and Declare raises no error on a
    ''' failing value, so callers must check it themselves.
    ''' </summary>
    Public Declare Function csp2Init Lib "csp2.dll" (ByVal nComPort As Integer) As Integer
    Public Declare Function csp2Restore Lib "csp2.dll" () As Integer
    Public Declare Function csp2WakeUp Lib "csp2.dll" () As Integer
    Public Declare Function csp2DataAvailable Lib "csp2.dll" () As Integer
    Public Declare Function csp2ReadData Lib "csp2.dll" () As Integer
    Public Declare Function csp2ClearData Lib "csp2.dll" () As Integer
    Public Declare Function csp2PowerDown Lib "csp2.dll" () As Integer
    Public Declare Function csp2GetTime Lib "csp2.dll" (ByRef aTimeBuf As Byte) As Integer
    ''' <summary>
    ''' maxLength caps the bytes the driver writes, so the byte array whose first element is passed
    ''' must hold at least that many.
    ''' </summary>
    Public Declare Function csp2GetPacket Lib "csp2.dll" (ByRef stPacketData As Byte, ByVal lgBarcodeNumber As Integer, ByVal maxLength As Integer) As Integer
    Public Declare Function csp2GetDeviceId Lib "csp2.dll" (ByRef szDeviceId As Byte, ByVal nMaxLength As Integer) As Integer
    Public Declare Function csp2GetProtocol Lib "csp2.dll" () As Integer
    Public Declare Function csp2GetSystemStatus Lib "csp2.dll" () As Integer
    ''' <summary>
    ''' Declare with no Ansi or Unicode keyword marshals this String as ANSI, so it must be
    ''' pre-sized, for example with Space(nMaxLength).
    ''' </summary>
    Public Declare Function csp2GetSwVersion Lib "csp2.dll" (ByVal szSwVersion As String, ByVal nMaxLength As Integer) As Integer
    Public Declare Function csp2GetASCIIMode Lib "csp2.dll" () As Integer
    Public Declare Function csp2GetRTCMode Lib "csp2.dll" () As Integer
    Public Declare Function csp2SetDebugMode Lib "csp2.dll" (ByVal nOnOff As Integer) As Integer
    Public Declare Function csp2GetDllVersion Lib "csp2.dll" (ByVal szVersion As String, ByVal nMaxLength As Integer) As Integer
    Public Declare Function csp2GetCodeType Lib "csp2.dll" (ByVal CodeID As Integer, ByVal CodeType As String, ByVal nMaxLength As Integer) As Integer
    ''' <summary>
    ''' Stamp is a byte buffer like csp2GetTime's, and value is a pre-sized ANSI string like
    ''' csp2GetSwVersion's.
    ''' </summary>
    Public Declare Function csp2TimeStamp2Str Lib "csp2.dll" (ByRef Stamp As Byte, ByVal value As String, ByVal nMaxLength As Integer) As Integer
End Module
