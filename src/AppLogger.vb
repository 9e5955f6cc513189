Imports System.IO

''' <summary>
''' Writes dated lines to the day's log file in the documents folder, the folder that the send-log
''' action zips. Both workers and the UI thread write through one logger, so writes are locked.
''' </summary>
Public NotInheritable Class AppLogger
    Implements IDisposable

    Private ReadOnly writer As StreamWriter

    Public Sub New()
        Dim fileName As String = Path.Combine(AppDataPaths.EnsureDocumentsDirectory(), String.Format("synoTro_{0:yyyyMMdd}.log", DateTime.Now))
        writer = New StreamWriter(New FileStream(fileName, FileMode.Append, FileAccess.Write, FileShare.ReadWrite)) With {.AutoFlush = True}
    End Sub

    Private Sub Write(ByVal entry As LogEntry)
        SyncLock writer
            writer.WriteLine("{0:yyyy-MM-dd HH:mm:ss}" & vbTab & "{1}" & vbTab & "{2}", entry.GetTimestamp(), entry.GetCount(), entry.GetMessage())
        End SyncLock
    End Sub

    Public Sub Info(ByVal text As String)
        Write(New LogEntry(text))
    End Sub
    Public Sub Notice(ByVal text As String)
        Write(New LogEntry(text))
    End Sub
    Public Sub Warning(ByVal text As String)
        Write(New LogEntry(text))
    End Sub
    Public Sub Debug(ByVal text As String)
        Write(New LogEntry(text))
    End Sub
    Public Sub Trace(ByVal text As String)
        Write(New LogEntry(text))
    End Sub

    ''' <summary>
    ''' The text, then the whole exception when there is one.
    ''' </summary>
    Public Sub LogException(ByVal text As String, ByVal ex As Exception)
        Write(New LogEntry(If(ex Is Nothing, text, text & Environment.NewLine & ex.ToString())))
    End Sub

    ''' <summary>
    ''' The number goes into the line's count column.
    ''' </summary>
    Public Sub Log(ByVal text As String, ByVal count As Integer)
        Write(New LogEntry(text, count))
    End Sub

    ''' <summary>
    ''' Closes the session's part of the log with a separator line.
    ''' </summary>
    Public Sub EndSession()
        Write(New LogEntry(New String("-"c, 40)))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SyncLock writer
            writer.Dispose()
        End SyncLock
    End Sub
End Class
