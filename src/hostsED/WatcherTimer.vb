Imports System.Threading
Imports System.IO
Namespace hostsED
''' <summary>
''' Both FileSystemWatcher events and System.Threading.Timer callbacks arrive on thread-pool
''' threads, not the UI thread.
''' </summary>
Public Class WatcherTimer
    Private _timerInterval As Integer
    Private _watcher As FileSystemWatcher
    Private _timer As System.Threading.Timer
    Private _changedFiles As List(Of String)
    Private _watchHandler As FileSystemEventHandler

    ''' <summary>
    ''' Defaults to a 500 ms quiet period.
    ''' </summary>
    Public Sub New(ByVal watchHandler As FileSystemEventHandler)
        Me.New(watchHandler, 500)
    End Sub

    Public Sub New(ByVal watchHandler As FileSystemEventHandler, ByVal timerInterval As Integer)
        _watchHandler = watchHandler
        _timerInterval = timerInterval
        _changedFiles = New List(Of String)
        ' Created disarmed; OnFileChanged arms it.
        _timer = New System.Threading.Timer(AddressOf OnTimerElapsed, Nothing, Timeout.Infinite, Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Records each path once and restarts the one-shot timer, so a burst of events yields one call
    ''' per path after the last event: three events 100 ms apart with the 500 ms default fire once,
    ''' 500 ms after the third.
    ''' </summary>
    Public Sub OnFileChanged(ByVal sender As Object, ByVal e As FileSystemEventArgs)
        SyncLock _changedFiles
            If Not _changedFiles.Contains(e.FullPath) Then _changedFiles.Add(e.FullPath)
            _timer.Change(_timerInterval, Timeout.Infinite)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Has the TimerCallback signature.
    ''' </summary>
    Private Sub OnTimerElapsed(ByVal e As Object)
        ' The list is swapped out under the lock and the handler runs outside it, so paths
        ' arriving meanwhile wait for the next round; each is reported as Changed.
        Dim files() As String
        SyncLock _changedFiles
            files = _changedFiles.ToArray()
            _changedFiles.Clear()
        End SyncLock
        For Each file As String In files
            _watchHandler(Me, New FileSystemEventArgs(WatcherChangeTypes.Changed, Path.GetDirectoryName(file), Path.GetFileName(file)))
        Next
    End Sub
End Class
End Namespace
