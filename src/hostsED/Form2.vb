' Runs Form1.Rc off the UI thread from a button click and then dismisses this dialog, whose
' closing is turned into hiding so the instance can be shown again.
Imports System.ComponentModel

Namespace hostsED
Public Class Form2
    Private Sub Button1_Click(ByVal e As Object, ByVal r As EventArgs) Handles Button1.Click

        ' Form1.运行中 picks the launcher (a BackgroundWorker when set, a plain Thread otherwise),
        ' and either way Rc runs without blocking this handler.
        If Form1.运行中 Then
            Dim CBackgroundWorker As BackgroundWorker = New BackgroundWorker
            AddHandler CBackgroundWorker.DoWork, Sub(sender, args) Form1.Rc()
            CBackgroundWorker.RunWorkerAsync()
        Else
            Dim CThread As Threading.Thread = New Threading.Thread(AddressOf Form1.Rc)
            CThread.Start()
        End If
        Me.Close()
    End Sub
    Private Sub Form2_FormClosing(ByVal e As Object, ByVal r As EventArgs) Handles Me.FormClosing

        Me.Hide()
        ' Here e is the sender, so the close is cancelled when it comes from this form.
        If ReferenceEquals(e, Me) Then
            DirectCast(r, FormClosingEventArgs).Cancel = True
        End If
    End Sub

End Class
End Namespace
