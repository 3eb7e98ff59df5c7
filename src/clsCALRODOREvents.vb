''' <summary>
''' Writes messages to the Windows event log through one EventLog object, which is given the source
''' in mstrEventLog on first use. Both WriteToLog overloads write through objEventLog, so the source
''' is set before any entry is written. While blnWriteToLog is False, both overloads skip writing.
''' Failures are caught and kept in mstrError instead of being raised.
''' </summary>
Public Class clsCALRODOREvents
    Dim mstrError As String = ""
    Dim mstrEventLog As String = "CALRODORExpress"
    Dim mobjEventLog As New System.Diagnostics.EventLog
    Dim mblnWriteToLog As Boolean = True

    Public ReadOnly Property strEventLog() As String
        Get
            Return mstrEventLog
        End Get
    End Property
    ''' <summary>
    ''' Recreates the log object if it is Nothing, and assigns the source only when none is set yet,
    ''' so a source set elsewhere is kept.
    ''' </summary>
    Public ReadOnly Property objEventLog() As System.Diagnostics.EventLog
        Get
            If mobjEventLog Is Nothing Then
                mobjEventLog = New System.Diagnostics.EventLog()
            End If

            If mobjEventLog.Source.Length = 0 Then
                mobjEventLog.Source = mstrEventLog
            End If

            Return mobjEventLog
        End Get
    End Property
    Public Property blnWriteToLog() As Boolean
        Get
            Return mblnWriteToLog
        End Get
        Set(ByVal value As Boolean)
            mblnWriteToLog = value
        End Set
    End Property
    Public Function WriteToLog(ByVal pintEventID As Integer, ByVal pstrMessage As String, ByVal pintType As EventLogEntryType) As Boolean
        Try
            If mblnWriteToLog Then
                objEventLog.WriteEntry(pstrMessage, pintType, pintEventID)
            End If
            ' True is returned even when logging is switched off; if WriteEntry throws, the Catch
            ' ends without a Return, so the call yields the Boolean default, False.
            Return True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Function
    Public Function WriteToLog(ByVal pintEventID As Integer, ByVal pstrMessage As String) As Boolean
        Try
            If mblnWriteToLog Then
                ' The entry type is chosen from the event ID: 400 gives Warning, 500 gives Error,
                ' and any other ID, such as 200, is logged as Information.
                If pintEventID = 400 Then
                    objEventLog.WriteEntry(pstrMessage, EventLogEntryType.Warning, pintEventID)
                ElseIf pintEventID = 500 Then
                    objEventLog.WriteEntry(pstrMessage, EventLogEntryType.Error, pintEventID)
                Else
                    objEventLog.WriteEntry(pstrMessage, EventLogEntryType.Information, pintEventID)
                End If
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Function
End Class
