' Stand-in for the logging library: timestamped lines to a log file or (for the event log) standard error.
Imports System.IO

Namespace RenleTro.Logging

    Public Enum LogLevel
        [Error] = 1
        Info = 2
        Trace = 3
        All = 4
    End Enum

    Public MustInherit Class LogWriter
        Public Sub New(level As LogLevel)
            Me.Level = level
        End Sub

        Public ReadOnly Property Level As LogLevel

        Public MustOverride Sub Write(line As String)
    End Class

    Public Class FileLogger
        Inherits LogWriter

        Private _path As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CabineTRACKLabelPrinter.log")

        Public Sub New(level As LogLevel)
            MyBase.New(level)
        End Sub

        Public Overrides Sub Write(line As String)
            File.AppendAllText(_path, line & Environment.NewLine)
        End Sub
    End Class

    ' Stands in for the Windows event log.
    Public Class EventLogLogger
        Inherits LogWriter

        Public Sub New(level As LogLevel)
            MyBase.New(level)
        End Sub

        Public Overrides Sub Write(line As String)
            Console.Error.WriteLine(line)
        End Sub
    End Class

    Public NotInheritable Class Log
        Private Shared _lock As New Object()
        Private Shared _loggers As New List(Of LogWriter)
        Private Shared _lastError As String

        Public Shared Sub Initialize()
            SyncLock _lock
                _loggers.Clear()
                _lastError = Nothing
            End SyncLock
        End Sub

        Public Shared Sub AddLogger(logger As LogWriter)
            SyncLock _lock
                _loggers.Add(logger)
            End SyncLock
        End Sub

        Public Shared Sub WriteMessage(level As LogLevel, format As String, ParamArray args() As Object)
            Dim message As String
            If String.IsNullOrEmpty(format) Then
                message = String.Join(" ", args.Select(Function(a) If(a Is Nothing, "", a.ToString())))
            Else
                message = String.Format(format, args)
            End If
            Dim line = $"{DateTime.Now:yyyy-MM-dd HH:mm:ss.fff} {level} {message}"
            SyncLock _lock
                If level = LogLevel.Error Then _lastError = message
                For Each logger In _loggers
                    If logger.Level >= level Then logger.Write(line)
                Next
            End SyncLock
        End Sub

        Public Shared Sub DisplayException()
            Dim message As String
            SyncLock _lock
                message = _lastError
            End SyncLock
            If message IsNot Nothing Then
                MessageBox.Show(message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Sub
    End Class

End Namespace
