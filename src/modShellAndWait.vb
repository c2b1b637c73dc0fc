Module modShellAndWait

    ''' <summary>
    ''' Used only when lMaxSize is exactly 0.
    ''' </summary>
    Private Const mclMaxDefault As Integer = 102400 ' Bytes (100KB)
    Private Const mclMillisecondsDefault As Integer = 1000 ' Milliseconds (1 second)
    ''' <summary>
    ''' Passing -1 to Process.WaitForExit makes it wait with no time limit.
    ''' </summary>
    Private Const INFINITE As Long = -1

    ''' <summary>
    ''' Holds the state of one run. It is passed ByRef so the caller sees timestamps, flags and the
    ''' Process object.
    ''' </summary>
    Public Structure udtShellAndWait
        Public sCommand As String '              Name of the executable/batch file to run
        Public sArguments As String '            Arguments to program
        Public bShellAndWaitRunning As Boolean ' Used internally to track if ShellandWait Running
        Public bNoTerminate As Boolean '         To prevent the ShellAndWait being timed out by Windows
        Public lMilliseconds As Integer '        Time, in milliseconds, that ShellAndWait will wait for process to complete
        Public bLogFile As Boolean '             True if you wish to create a log file, starts copying at 100kb and then rolls back to start
        Public sDesc As String '                 Short description of batch to use in the log file
        Public sLogFile As String '              Name of the log file if bLogFile is true
        Public lMaxSize As Integer '             Maximum size of the logfile in bytes if bLogFile is set to true
        Public dStart As DateTime '              Start Date and Time of the process
        Public dFinish As DateTime '             Finish Date and Time of the process
        Public dDiff As DateTime '               Diff Date and Time of the process
        Public lSeconds As Long '                Time difference between dStart and dFinish
        Public bTerminated As Boolean '          Set to true if ShellandWait terminated
        Public dTerminated As DateTime '         Date and Time that the process was terminated if it was by a call to TerminateShellAndWiat
        Public tProcess As PROCESS_INFORMATION ' Internal structure to track the process information e.g. ProcessID, ThreadID as opened by Api
        Private tStart As STARTUPINFO '          Internal structure used by Api to state characteristics of the process
    End Structure

    ''' <summary>
    ''' Runs sCommand with sArguments and waits until it exits or bTerminated is set, then reads its
    ''' standard output. Returns False only when that output contains "UNABLE TO FIND FILE".
    ''' </summary>
    Public Function ShellAndWait(ByRef tShellAndWait As udtShellAndWait) As Boolean

        'Runs a command and waits for the command to end

        Dim lngCommandStatus As Integer
        Dim blnContinue As Boolean
        Dim str As String
        Dim outTask As System.Threading.Tasks.Task(Of String)

        tShellAndWait.dStart = Now
        tShellAndWait.bTerminated = False
        ' lMilliseconds is only the interval of each WaitForExit call. The loop keeps waiting
        ' until exit or termination, so this is not a total limit. Zero or negative becomes 1000
        ' ms, and bNoTerminate overrides it to wait without limit.
        lngCommandStatus = tShellAndWait.lMilliseconds
        If lngCommandStatus <= 0 Then
            lngCommandStatus = mclMillisecondsDefault
        End If
        If tShellAndWait.bNoTerminate Then
            lngCommandStatus = INFINITE
        End If
        ' Written back so the caller sees the interval that was actually used.
        tShellAndWait.lMilliseconds = lngCommandStatus
        ' ShellAndWaitTerminate does nothing unless this is True.
        tShellAndWait.bShellAndWaitRunning = True
        With tShellAndWait.tProcess
            .pProcess = New Process()
            With .pProcess
                ' The check is case-sensitive, so "/C" gets the Minimized style.
                If Left(tShellAndWait.sArguments, 2) = "/c" Then
                    .StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                Else
                    .StartInfo.WindowStyle = ProcessWindowStyle.Minimized
                End If
                .EnableRaisingEvents = True
                .StartInfo.RedirectStandardOutput = True
                ' UseShellExecute must be False for RedirectStandardOutput to be allowed.
                .StartInfo.UseShellExecute = False
                .StartInfo.CreateNoWindow = True

                .StartInfo.FileName = tShellAndWait.sCommand
                If Not String.IsNullOrEmpty(tShellAndWait.sArguments) Then
                    .StartInfo.Arguments = tShellAndWait.sArguments
                End If
                .Start()
                outTask = .StandardOutput.ReadToEndAsync()
                blnContinue = True
                Do While blnContinue
                    ' bTerminated is checked first on each pass, so it is only noticed between
                    ' waits.
                    If tShellAndWait.bTerminated Then
                        blnContinue = False
                        Exit Do
                    ElseIf .HasExited Then
                        blnContinue = False
                        Exit Do
                    Else
                        ' With INFINITE this single call blocks until the process exits, and
                        ' bTerminated is not read again in the meantime.
                        .WaitForExit(lngCommandStatus)
                    End If
                Loop
                ' Output is read while the process runs and collected after the wait loop ends.
                str = If(outTask.IsCompleted OrElse Not tShellAndWait.bTerminated, outTask.Result, "")
                ' IndexOf >= 0 means a match anywhere in the output, including the very start, counts.
                If str.ToUpper.IndexOf("UNABLE TO FIND FILE") >= 0 Then
                    ' Runs with "/c" have a hidden window, so the output goes to the log. Other
                    ' runs show it in a message box.
                    If Left(tShellAndWait.sArguments, 2) = "/c" Then
                        Call WriteLogFile(tShellAndWait, str)
                    Else
                        MsgBox(str)
                    End If
                    tShellAndWait.bShellAndWaitRunning = False
                    ShellAndWait = False
                Else
                    tShellAndWait.bShellAndWaitRunning = False
                    Call WriteLogFile(tShellAndWait)
                    ShellAndWait = True
                End If
            End With
        End With
    End Function

    ''' <summary>
    ''' Asks the process to close by calling CloseMainWindow, kills it if it does not exit, then marks it terminated and logs
    ''' it. Returns True when nothing is running. On an exception it returns False.
    ''' </summary>
    Public Function ShellAndWaitTerminate(ByRef tShellAndWait As udtShellAndWait) As Boolean
        'We force a termination by calling CloseMainWindow, if the process doesn't respond then we force the
        'issue by calling kill but this in turn leaves some resources open - use with caution

        Try
            If tShellAndWait.bShellAndWaitRunning Then
                If Not tShellAndWait.tProcess.pProcess.CloseMainWindow() OrElse Not tShellAndWait.tProcess.pProcess.WaitForExit(mclMillisecondsDefault) Then
                    tShellAndWait.tProcess.pProcess.Kill()
                End If
                tShellAndWait.bTerminated = True
                tShellAndWait.dTerminated = Now
                Call WriteLogFileTerminated(tShellAndWait)
                ShellAndWaitTerminate = True
            Else
                ShellAndWaitTerminate = True
            End If
        Catch
            Dim str As String
            str = "Forced termination in function ShellAndWaitTerminate. " & Err.Number & ", " & Err.Description
            ' sCommand is overwritten so the error text lands in the command column of the normal
            ' log line.
            tShellAndWait.sCommand = str
            tShellAndWait.bTerminated = True
            tShellAndWait.dTerminated = Now
            Call WriteLogFile(tShellAndWait)
            ShellAndWaitTerminate = False
        End Try
    End Function

    ''' <summary>
    ''' Appends one line: "desc, start, finish, HH:mm:ss, command". Returns False when logging is
    ''' off or on any error, and errors are silently swallowed.
    ''' </summary>
    Private Function WriteLogFile(ByRef tShellAndWait As udtShellAndWait) As Boolean
        Dim intFileNumber As Integer
        Dim intOutputLen As Integer

        On Error GoTo Err_Handler
        tShellAndWait.dFinish = Now
        ' OADate values are days. Example: a 0.5-day gap becomes FromOADate(0.5) and prints as
        ' 12:00:00. Only the time part is printed, so runs of 24 hours or more wrap around.
        tShellAndWait.dDiff = DateTime.FromOADate(tShellAndWait.dFinish.ToOADate - tShellAndWait.dStart.ToOADate)
        ' The week arguments have no effect for DateInterval.Second.
        tShellAndWait.lSeconds = DateDiff(DateInterval.Second, tShellAndWait.dStart, tShellAndWait.dFinish, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        If tShellAndWait.bLogFile Then
            ' The size check runs before the append, so an oversized log is deleted and the new
            ' entry starts a fresh file.
            Call KillLogFileIfTooBig(tShellAndWait)
            intFileNumber = FreeFile()
            FileOpen(intFileNumber, tShellAndWait.sLogFile, OpenMode.Append, , , -1)
            Print(intFileNumber, tShellAndWait.sDesc & ", ")
            Print(intFileNumber, Format(tShellAndWait.dStart, "general date") & ", ")
            Print(intFileNumber, Format(tShellAndWait.dFinish, "general date") & ", ")
            Print(intFileNumber, Format(tShellAndWait.dDiff, "HH:mm:ss"))
            Print(intFileNumber, ", ")
            PrintLine(intFileNumber, tShellAndWait.sCommand)
            FileClose(intFileNumber)
            WriteLogFile = True
        End If

        Exit Function
Err_Handler:
        Exit Function
    End Function

    ''' <summary>
    ''' Writes the given text as it is, with no description or timestamps, but still updates
    ''' dFinish, dDiff and lSeconds.
    ''' </summary>
    Private Function WriteLogFile(ByRef tShellAndWait As udtShellAndWait, ByRef tstr As String) As Boolean
        Dim intFileNumber As Integer

        On Error GoTo Err_Handler
        tShellAndWait.dFinish = Now
        tShellAndWait.dDiff = DateTime.FromOADate(tShellAndWait.dFinish.ToOADate - tShellAndWait.dStart.ToOADate)
        tShellAndWait.lSeconds = DateDiff(DateInterval.Second, tShellAndWait.dStart, tShellAndWait.dFinish, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        If tShellAndWait.bLogFile Then
            Call KillLogFileIfTooBig(tShellAndWait)
            intFileNumber = FreeFile()
            FileOpen(intFileNumber, tShellAndWait.sLogFile, OpenMode.Append, , , -1)
            PrintLine(intFileNumber, tstr)
            FileClose(intFileNumber)
            WriteLogFile = True
        End If

        Exit Function
Err_Handler:
        Exit Function
    End Function

    ''' <summary>
    ''' Appends "desc, time terminated, Forced Termination".
    ''' </summary>
    Private Function WriteLogFileTerminated(ByRef tShellAndWait As udtShellAndWait) As Boolean
        Dim intFileNumber As Integer
        Dim intOutputLen As Integer

        On Error GoTo Err_Handler
        intOutputLen = Len(Format(Now, "general date")) + 2
        If tShellAndWait.bLogFile Then
            Call KillLogFileIfTooBig(tShellAndWait)
            intFileNumber = FreeFile()
            FileOpen(intFileNumber, tShellAndWait.sLogFile, OpenMode.Append, , , -1)
            Print(intFileNumber, tShellAndWait.sDesc & ", ")
            Print(intFileNumber, Format(tShellAndWait.dTerminated, "general date"))
            PrintLine(intFileNumber, ", Forced Termination")
            FileClose(intFileNumber)
            WriteLogFileTerminated = True
        End If

        Exit Function
Err_Handler:
        Exit Function
    End Function

    ''' <summary>
    ''' Deletes the log when it is strictly larger than the limit. Example: with the default limit,
    ''' 102401 bytes is deleted and 102400 is kept. Returns True only when the file was deleted.
    ''' </summary>
    Private Function KillLogFileIfTooBig(ByRef tShellAndWait As udtShellAndWait) As Boolean
        Dim intFileNumber As Integer
        Dim lngFileSize As Long
        Dim lngMaxSize As Long

        If tShellAndWait.bLogFile Then
            If tShellAndWait.lMaxSize = 0 Then
                lngMaxSize = mclMaxDefault
            Else
                lngMaxSize = tShellAndWait.lMaxSize
            End If
            ' A missing log file makes FileOpen fail and jumps here quietly, so the first write
            ' creates the file.
            On Error GoTo Err_Handler
            intFileNumber = FreeFile()
            FileOpen(intFileNumber, tShellAndWait.sLogFile, OpenMode.Input, , , -1)
            lngFileSize = LOF(intFileNumber)
            FileClose(intFileNumber)
            If lngFileSize > lngMaxSize Then
                Kill(tShellAndWait.sLogFile)
                KillLogFileIfTooBig = True
            End If
        End If

        Exit Function
Err_Handler:
        Exit Function
    End Function

    Private Structure STARTUPINFO
        Private iDummy As Integer
    End Structure

    ''' <summary>
    ''' Carries the Process object so ShellAndWaitTerminate can reach the running process.
    ''' </summary>
    Public Structure PROCESS_INFORMATION
        Dim pProcess As Process
    End Structure
End Module
