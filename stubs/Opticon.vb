' Stand-in for the Opticon scanner driver wrapper (class Opticon.csp2), which cannot be had here.
' No device is reached: the scans the device would hold are the lines of the file named by the
' environment variable OPTICON_SCANS, one scan a line as "symbology,barcode" (for example
' "UPC-A,012345678905" or "CODE 39,Q5"). Init succeeds when that file exists; ClearData empties it.
Imports System.Collections.Generic
Imports System.IO

Namespace Opticon
    Public Class csp2
        Public Structure BarCodeDataPacket
            Public iId As Integer
            Public strId As String
            Public strBarData As String
            Public dtTimestamp As DateTime
        End Structure

        Private Shared mblnInit As Boolean = False
        Private Shared mlstPackets As New List(Of BarCodeDataPacket)

        Private Shared ReadOnly Property strScanFile As String
            Get
                Return Environment.GetEnvironmentVariable("OPTICON_SCANS")
            End Get
        End Property

        Private Shared Function ReadScans() As String()
            If Not mblnInit OrElse Not File.Exists(strScanFile) Then Return New String() {}
            Return Array.FindAll(File.ReadAllLines(strScanFile), Function(s) s.Trim.Length > 0)
        End Function

        ''' <summary>0 when the scan file exists, -1 (communications error) when it doesn't.</summary>
        Public Shared Function Init(ByVal nComPort As Integer) As Integer
            mblnInit = Not String.IsNullOrEmpty(strScanFile) AndAlso File.Exists(strScanFile)
            Return If(mblnInit, 0, -1)
        End Function

        Public Shared Function Interrogate() As Integer
            Return If(mblnInit, 0, -1)
        End Function

        Public Shared Function SetDebugMode(ByVal nOnOff As Integer) As Integer
            Return 0
        End Function

        Public Shared Function GetDllVersion(ByVal szVersion As System.Text.StringBuilder, ByVal nMaxLength As Integer) As Integer
            szVersion.Append("csp2 stand-in (scan file)")
            Return 0
        End Function

        Public Shared Function GetTime(ByRef dt As DateTime) As Integer
            If Not mblnInit Then Return -1
            dt = DateTime.Now
            Return 0
        End Function

        Public Shared Function SetTime(ByVal dt As DateTime) As Integer
            Return If(mblnInit, 0, -1)
        End Function

        Public Shared Function GetSystemStatus() As Integer
            Return If(mblnInit, 0, -1)
        End Function

        ''' <summary>1 when the device holds scans, else 0.</summary>
        Public Shared Function DataAvailable() As Integer
            Return If(ReadScans().Length > 0, 1, 0)
        End Function

        ''' <summary>Reads the scans into packets and returns their count.</summary>
        Public Shared Function ReadData() As Integer
            If Not mblnInit Then Return -1
            mlstPackets.Clear()
            Dim dtRead As DateTime = File.GetLastWriteTime(strScanFile)
            For Each strLine As String In ReadScans()
                Dim intComma As Integer = strLine.IndexOf(",")
                Dim objPacket As New BarCodeDataPacket
                objPacket.strId = If(intComma < 0, "", strLine.Substring(0, intComma).Trim)
                objPacket.strBarData = strLine.Substring(intComma + 1).Trim
                objPacket.dtTimestamp = dtRead
                mlstPackets.Add(objPacket)
            Next
            Return mlstPackets.Count
        End Function

        ''' <summary>Packet nIndex of the last ReadData; returns its data length, -2 for a bad index.</summary>
        Public Shared Function GetPacket(ByRef pPacket As BarCodeDataPacket, ByVal nIndex As Integer) As Integer
            If nIndex < 0 OrElse nIndex >= mlstPackets.Count Then Return -2
            pPacket = mlstPackets(nIndex)
            Return pPacket.strBarData.Length
        End Function

        Public Shared Function ClearData() As Integer
            If Not mblnInit Then Return -1
            File.WriteAllText(strScanFile, "")
            mlstPackets.Clear()
            Return 0
        End Function
    End Class
End Namespace
