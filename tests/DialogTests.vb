Imports System.Collections.Generic
Imports System.IO
Imports hostsED
Imports MessageDialogs

Friend Module Answering
    ' At each tick of a timer on this thread, runs the next step on the open message box.
    Function Answer(ByVal ParamArray steps() As Action(Of Form)) As Timer
        ' k counts the steps already used; it is shared by every tick.
        Dim k As Integer, timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   ' Each tick looks for an open message box, so a step runs only
                                   ' while ShowMessage's modal loop is pumping this timer.
                                   Dim box As Form = Application.OpenForms.OfType(Of NativeDialogHelper.MessageBoxForm)().FirstOrDefault()
                                   ' Once all steps are used, further ticks do nothing; the caller
                                   ' stops the timer by disposing it at the end of its Using
                                   ' block.
                                   If box IsNot Nothing AndAlso k < steps.Length Then
                                       k += 1
                                       steps(k - 1)(box)
                                   End If
                               End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>
    ''' Runs the message loop so that timers and Invoke calls can run; it returns at the deadline
    ''' even if done is still false, and callers assert afterwards.
    ''' </summary>
    Sub Pump(ByVal seconds As Double, ByVal done As Func(Of Boolean))
        Dim deadline As Date = Now.AddSeconds(seconds)
        Do Until done() OrElse Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Function Labels(ByVal box As Form) As String
        ' For example, "重新载入,忽略:忽略" means those two buttons, with focus on the second.
        Return String.Join(",", box.Controls.OfType(Of Button)().Select(Function(b) b.Text)) & ":" & box.ActiveControl.Text
    End Function
End Module

Public Class DialogTests
    <Test> Public Sub WatcherTimerCallsOncePerFileAfterTheBurst()
        Dim calls As New List(Of String)
        ' The delay is 1000 ms; the four events span about 200 ms, so none may be delivered yet.
        Dim w As New WatcherTimer(Sub(s, e) calls.Add(e.FullPath), 1000)
        For Each name As String In {"a", "b", "a", "a"}
            w.OnFileChanged(Nothing, New FileSystemEventArgs(WatcherChangeTypes.Changed, "/tmp", name))
            Threading.Thread.Sleep(50)
        Next
        Assert.IsEmpty(calls)
        Threading.Thread.Sleep(1500)
        ' After the burst, each distinct path is reported once, even though "a" changed three
        ' times.
        CollectionAssert.AreEquivalent({"/tmp/a", "/tmp/b"}, calls)
    End Sub

    <Test> Public Sub YesNoShowsTheCallersTextsAndIgnoresAClose()
        Dim seen As String = Nothing
        ' The first step closes the box; the second, on a later tick, can only find a box if the
        ' close was ignored, and its click on the last button gives No.
        Using Answer(Sub(box)
                         seen = Labels(box)
                         box.Close()
                     End Sub, Sub(box) box.Controls.OfType(Of Button)().Last().PerformClick())
            Assert.AreEqual(DialogResult.No, NativeDialogHelper.ShowMessage(Nothing, "m", "c", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, {"重新载入", "忽略"}))
        End Using
        ' The caller's texts replace Yes/No, and Button2 as the default puts the focus on 忽略.
        Assert.AreEqual("重新载入,忽略:忽略", seen)
    End Sub

    <Test> Public Sub OKCancelReturnsCancelOnAClose()
        Dim seen As String = Nothing
        ' Only one label is given, so the second button falls back to 取消, and closing the box
        ' yields Cancel.
        Using Answer(Sub(box)
                         seen = Labels(box)
                         box.Close()
                     End Sub)
            Assert.AreEqual(DialogResult.Cancel, NativeDialogHelper.ShowMessage(Nothing, "m", "c", MessageBoxButtons.OKCancel, MessageBoxIcon.None, MessageBoxDefaultButton.Button1, {"好"}))
        End Using
        Assert.AreEqual("好,取消:好", seen)
    End Sub
End Class
