' Stand-in for the maker's RenleTro.Logger: the program's file log and the operator's activity log.
' Both files go to the "logs" folder beside the program (UnitMaster.log and Activity.log).
Namespace RenleTro.Logger
    Public Enum LogLevel
        Verbose
        Trace
        Debug
        Info
        Warn
        [Error]
        ERR = [Error]
        Exception
    End Enum

    Friend Module LogFiles
        Friend ReadOnly Folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "logs")

        Friend Sub Append(file As String, line As String)
            SyncLock Folder
                Directory.CreateDirectory(Folder)
                IO.File.AppendAllText(Path.Combine(Folder, file), Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & line & Environment.NewLine)
            End SyncLock
        End Sub
    End Module

    ''' <summary>
    ''' Writes the messages at or above its level to logs/UnitMaster.log.
    ''' </summary>
    Public Class FileLogger
        Public ReadOnly Level As LogLevel

        Public Sub New(level As LogLevel)
            Me.Level = level
        End Sub

        Public Sub Write(level As LogLevel, message As String)
            If level >= Me.Level Then Append("UnitMaster.log", "[" & level.ToString().ToUpper() & "] " & message)
        End Sub
    End Class

    Public Class AppLogger
        Private Shared ReadOnly _loggers As New List(Of FileLogger)

        Public Shared Sub Add(logger As FileLogger)
            SyncLock _loggers
                _loggers.Add(logger)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Formats the message; arguments that the format has no place for follow it.
        ''' </summary>
        Public Shared Sub LogMsg(level As LogLevel, format As String, ParamArray args As Object())
            Dim message = If(format.Contains("{"), String.Format(format, args), String.Join(" ", New Object() {format}.Concat(args)).Trim())
            SyncLock _loggers
                For Each fileLogger In _loggers
                    fileLogger.Write(level, message)
                Next
            End SyncLock
        End Sub

        Public Shared Sub LogException(message As String, ex As Exception)
            LogMsg(LogLevel.Exception, "{0} {1}", message, ex)
        End Sub
    End Class

    ''' <summary>
    ''' The operator's activity log, logs/Activity.log.
    ''' </summary>
    Public Class ActivityLogger
        Public Shared Sub Log(message As String)
            Append("Activity.log", message)
        End Sub
    End Class
End Namespace
