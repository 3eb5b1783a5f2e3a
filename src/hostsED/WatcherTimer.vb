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

    Public Sub New(ByVal watchHandler As FileSystemEventHandler)

    End Sub

    Public Sub New(ByVal watchHandler As FileSystemEventHandler, ByVal timerInterval As Integer)

    End Sub

    Public Sub OnFileChanged(ByVal sender As Object, ByVal e As FileSystemEventArgs)

    End Sub

    ''' <summary>
    ''' Has the TimerCallback signature.
    ''' </summary>
    Private Sub OnTimerElapsed(ByVal e As Object)

    End Sub
End Class
End Namespace
