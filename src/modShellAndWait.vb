#Region "Compiler directives"
Option Strict On
Option Explicit On
Option Infer Off
#End Region

Imports System.Runtime.InteropServices

''' <summary>
''' Runs an external command, waits for it to finish, and appends its run times to a log file.
''' </summary>
Module modShellAndWait

    'Adapted from: http://support.microsoft.com/kb/99661/en-us
#Region "Class-level constants"
    ''' <summary>
    ''' Used as the log size limit, in bytes, when lMaxSize is 0.
    ''' </summary>
    Private Const mclMaxDefault As Integer = 102400
    Private Const mclMillisecondsDefault As Integer = 1000  ' 1 second
    Private Const INFINITE As Long = &HFFFFFFFF
#End Region

    ''' <summary>
    ''' The caller fills sCommand, sArguments, lMilliseconds, bNoTerminate, bLogFile, sDesc,
    ''' sLogFile and lMaxSize. Because the structure is passed ByRef, the caller then sees the
    ''' times, flags and process set here.
    ''' </summary>
    Public Structure udtShellAndWait
        Dim sCommand As String
        Dim sArguments As String
        Dim bShellAndWaitRunning As Boolean
        Dim bNoTerminate As Boolean
        Dim lMilliseconds As Integer
        Dim bLogFile As Boolean
        Dim sDesc As String
        Dim sLogFile As String
        Dim lMaxSize As Integer
        Dim dStart As Date
        Dim dFinish As Date
        Dim dDiff As Date
        Dim lSeconds As Long
        Dim bTerminated As Boolean
        Dim dTerminated As Date
        Dim tProcess As PROCESS_INFORMATION
        Private tStart As STARTUPINFO
    End Structure

    Public Function ShellAndWait(ByRef tShellAndWait As udtShellAndWait) As Boolean
        '    Purpose:           Runs a shell command and waits until
        '                       the command is completed. 
        '    Arguments:         sCommand - defines a command, and sArguments 
        '                       optionaly its arguments.
        '                       lMilliseconds - defines the time delay for checking
        '                       if the process is completed.
        '    Returns:           True when sCommand has been run sucessfully
        '    Dependencies:      Proper shell command and arguments

        ' If any function raises an error, the function terminates
        tShellAndWait.dStart = Now()
        tShellAndWait.bTerminated = False

        ' Sets the polling interval: 0 or less becomes 1000 and 250 stays 250. With bNoTerminate
        ' it is -1, which makes WaitForExit wait until the process exits. In that case bTerminated
        ' is not rechecked before exit. The value used is written back.
        Dim lMilliseconds As Integer = tShellAndWait.lMilliseconds
        If lMilliseconds <= 0 Then lMilliseconds = mclMillisecondsDefault
        If tShellAndWait.bNoTerminate Then lMilliseconds = -1
        tShellAndWait.lMilliseconds = lMilliseconds

        Dim byRetVal As Boolean
        Dim tOutput As System.Threading.Tasks.Task(Of String) = Nothing

        ' ------------------------------------------------
        ' Set the Shell running status to True
        tShellAndWait.bShellAndWaitRunning = True

        ' ------------------------------------------------
        ' Launch the Shell Command
        With tShellAndWait.tProcess
            .pProcess = New System.Diagnostics.Process()

            ' Build a process and related info to start
            With .pProcess
                ' Arguments starting with "/c" also decide whether error output later goes to the
                ' log or to a message box.
                If Left(tShellAndWait.sArguments, 2) = "/c" Then
                    .StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden
                Else
                    .StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Minimized
                End If
                .EnableRaisingEvents = True
                ' Redirecting output requires UseShellExecute to be False.
                .StartInfo.RedirectStandardOutput = True
                .StartInfo.UseShellExecute = False
                .StartInfo.CreateNoWindow = True

                ' Get the command
                .StartInfo.FileName = tShellAndWait.sCommand

                ' Deal with arguments
                If Not String.IsNullOrEmpty(tShellAndWait.sArguments) Then
                    .StartInfo.Arguments = tShellAndWait.sArguments
                End If

                ' Run the program
                .Start()
                tOutput = .StandardOutput.ReadToEndAsync()

            End With

            ' ------------------------------------------------
            ' Loop for either process completion or terminating code
            byRetVal = True
            Do While byRetVal
                ' Waiting stops once bTerminated is set, which ShellAndWaitTerminate does.
                If tShellAndWait.bTerminated Then
                    byRetVal = False
                    Exit Do
                End If


                ' Wait one second and check if the process is done 
                ' before starting over. This will terminate the 
                ' loop if the process is completed
                If .pProcess.HasExited Then
                    byRetVal = False
                    Exit Do
                End If
                ' Returns at exit or after lMilliseconds, then the loop checks again.
                .pProcess.WaitForExit(lMilliseconds)
            Loop
        End With

        ' ------------------------------------------------
        ' Process is completed save result, clean up and return
        With tShellAndWait.tProcess
            ' Output is read while the command runs and collected after the wait ends. If it
            ' contains "UNABLE TO FIND FILE", the result is False and no timing line is written.
            Dim strOutput As String = tOutput.Result
            If strOutput.ToUpper.IndexOf("UNABLE TO FIND FILE") >= 0 Then
                If Left(tShellAndWait.sArguments, 2) = "/c" Then
                    WriteLogFile(tShellAndWait, strOutput)
                Else
                    MsgBox(strOutput)
                End If
                tShellAndWait.bShellAndWaitRunning = False
                Return False
            End If
        End With

        ' Cleared before logging. Only this path writes the timing line.
        tShellAndWait.bShellAndWaitRunning = False
        WriteLogFile(tShellAndWait)
        Return True
        ' Otherwise, exit returning True; "Successful!"

    End Function

    ''' <summary>
    ''' Acts only while a command is running and returns True only then. CloseMainWindow asks the
    ''' process to close; a process without a main window is ended. On an error, sCommand is replaced by the error text
    ''' so the log line records it.
    ''' </summary>
    Public Function ShellAndWaitTerminate(ByRef tShellAndWait As udtShellAndWait) As Boolean

        Try
            If tShellAndWait.bShellAndWaitRunning Then
                If Not tShellAndWait.tProcess.pProcess.CloseMainWindow() Then
                    tShellAndWait.tProcess.pProcess.Kill()
                End If

                tShellAndWait.bTerminated = True
                tShellAndWait.dTerminated = Now()
                WriteLogFileTerminated(tShellAndWait)
                Return True
            End If

        Catch
            Dim sCommand As String =
                        "Forced termination in function ShellAndWaitTerminate. " &
                        Err.Number & ", " & Err.Description

            ' Set parameters for logging.
            tShellAndWait.sCommand = sCommand
            tShellAndWait.bTerminated = True
            tShellAndWait.dTerminated = Now()
            WriteLogFile(tShellAndWait)
        End Try

    End Function

    ''' <summary>
    ''' dFinish, dDiff and lSeconds are set even when bLogFile is False. The line is written as
    ''' "desc, start, finish, HH:mm:ss, command". For example, a 90 second run shows 00:01:30.
    ''' HH:mm:ss wraps after 24 hours, but lSeconds keeps the full count. Returns True only when a
    ''' line was written.
    ''' </summary>
    Private Function WriteLogFile(ByRef tShellAndWait As udtShellAndWait) As Boolean

        On Error GoTo WriteLogFileErr

        tShellAndWait.dFinish = Now
        tShellAndWait.dDiff = Date.FromOADate(tShellAndWait.dFinish.ToOADate - tShellAndWait.dStart.ToOADate)
        tShellAndWait.lSeconds = CLng(DateDiff(DateInterval.Second, tShellAndWait.dStart, tShellAndWait.dFinish))

        With tShellAndWait
            If .bLogFile Then

                ' Get the log file size, delete it if it's too large
                KillLogFileIfTooBig(tShellAndWait)

                ' Open the file
                Dim hFileNum As Integer
                hFileNum = FreeFile()
                FileOpen(hFileNum, .sLogFile, OpenMode.Append)

                Print(hFileNum, .sDesc & ", ")
                Print(hFileNum, Format(.dStart, "general date") & ", ")
                Print(hFileNum, Format(.dFinish, "general date") & ", ")
                Print(hFileNum, Format(.dDiff, "HH:mm:ss"))
                Print(hFileNum, ", ")
                PrintLine(hFileNum, .sCommand)

                FileClose(hFileNum)
                Return True
            End If
        End With

WriteLogFileErr:
        Return False

    End Function

    ''' <summary>
    ''' Same timing updates as WriteLogFile, but writes tstr instead of the timing line.
    ''' </summary>
    Private Function WriteLogFile(ByRef tShellAndWait As udtShellAndWait, ByRef tstr As String) As Boolean

        On Error GoTo WriteLogFileErr

        tShellAndWait.dFinish = Now
        tShellAndWait.dDiff = Date.FromOADate(tShellAndWait.dFinish.ToOADate - tShellAndWait.dStart.ToOADate)
        tShellAndWait.lSeconds = CLng(DateDiff(DateInterval.Second, tShellAndWait.dStart, tShellAndWait.dFinish))

        With tShellAndWait
            If .bLogFile Then

                ' Get the log file size, delete it if it's too large
                KillLogFileIfTooBig(tShellAndWait)

                ' Open the file
                Dim hFileNum As Integer
                hFileNum = FreeFile()
                FileOpen(hFileNum, .sLogFile, OpenMode.Append)

                PrintLine(hFileNum, tstr)

                FileClose(hFileNum)
                Return True
            End If
        End With

WriteLogFileErr:
        Return False

    End Function

    ''' <summary>
    ''' Writes "desc, terminated time, Forced Termination". Returns False when nothing was written.
    ''' </summary>
    Private Function WriteLogFileTerminated(ByRef tShellAndWait As udtShellAndWait) As Boolean

        On Error GoTo WriteLogFileErr

        ' Reserved. May use this information later
        Dim iRowHeading As Integer
        iRowHeading = Len(Format(Now(), "general date")) + 2

        With tShellAndWait
            If .bLogFile Then

                ' Get the log file size, delete it if it's too large
                KillLogFileIfTooBig(tShellAndWait)

                ' Open the file
                Dim hFileNum As Integer
                hFileNum = FreeFile()
                FileOpen(hFileNum, .sLogFile, OpenMode.Append)
                Print(hFileNum, .sDesc & ", ")
                Print(hFileNum, Format(.dTerminated, "general date"))
                PrintLine(hFileNum, ", Forced Termination")
                FileClose(hFileNum)
                Return True
            End If
        End With

WriteLogFileErr:
        Exit Function

    End Function

    ''' <summary>
    ''' Deletes the log once it exceeds lMaxSize, or 102400 bytes when that is 0. For example, a
    ''' 150000 byte log is deleted and the next append starts a new file. A missing log makes the
    ''' Input open fail, so nothing is deleted and False is returned.
    ''' </summary>
    Private Function KillLogFileIfTooBig(ByRef tShellAndWait As udtShellAndWait) As Boolean

        Dim lFileSize As Long
        Dim lMaxSize As Long

        Dim hFileNum As Integer

        ' Get the MaxSize argument passed
        If tShellAndWait.bLogFile Then

            ' Get the max size
            If tShellAndWait.lMaxSize = 0 Then
                lMaxSize = mclMaxDefault
            Else
                lMaxSize = tShellAndWait.lMaxSize
            End If

            On Error GoTo KillLogFileIfTooBigErr

            ' Get the size of the current log file
            hFileNum = FreeFile()
            FileOpen(hFileNum, tShellAndWait.sLogFile, OpenMode.Input)
            lFileSize = LOF(hFileNum)
            FileClose(hFileNum)

            ' Delete if too big
            If lFileSize > lMaxSize Then
                Kill(tShellAndWait.sLogFile)
                Return True
            End If

        End If

KillLogFileIfTooBigErr:

    End Function

#Region "API structures"

    Public Structure PROCESS_INFORMATION
        Public pProcess As System.Diagnostics.Process
    End Structure

    Private Structure STARTUPINFO
        Private iDummy As Integer
    End Structure

#End Region

End Module
