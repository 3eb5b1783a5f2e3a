Imports System.IO
Imports TextEditing
Imports MessageDialogs

Namespace hostsED
Public Class Form1
    Friend Shared 运行中 As Boolean
    ''' <summary>
    ''' The path comes from the first command-line argument; without one it is the hosts file under
    ''' the system directory.
    ''' </summary>
    Friend 文件 As String = If(My.Application.CommandLineArgs.Count > 0, My.Application.CommandLineArgs(0), Path.Combine(Environment.SystemDirectory, "drivers\etc\hosts"))
    ''' <summary>
    ''' Holds the text last read from or written to 文件, so that 文件已变 only prompts when the disk
    ''' content differs from it.
    ''' </summary>
    Private 原文 As String
    Private 监视 As FileSystemWatcher

    Private Sub Form1_Load(ByVal e As Object, ByVal r As EventArgs) Handles MyBase.Load

        ' Set before 载入 so that loading the text can report on this bar; the load test expects it
        ' to end at the line count.
        HostsTextBox1._loadProgressBar = ProgressBar1
        载入()
        监视 = New FileSystemWatcher(Path.GetDirectoryName(Path.GetFullPath(文件)), Path.GetFileName(文件))
        ' Changed events pass through a WatcherTimer, which calls 文件已变 rather than having it
        ' subscribed to the watcher directly.
        AddHandler 监视.Changed, AddressOf New WatcherTimer(AddressOf 文件已变).OnFileChanged
        监视.EnableRaisingEvents = True
    End Sub

    Private Sub 文件已变(ByVal e As Object, ByVal r As FileSystemEventArgs)

        ' The watcher raises its events on a pool thread, so the file read, dialog and reload all
        ' run on the UI thread.
        Invoke(New MethodInvoker(Sub()
                                     ' The comparison uses the raw file text, CRLFs included, so a
                                     ' save from this form (which also updates 原文) does not
                                     ' prompt; the first button, 重新载入, answers Yes.
                                     If File.ReadAllText(文件) <> 原文 AndAlso NativeDialogHelper.ShowMessage(Me, "文件已在外部更改，是否重新载入？", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, {"重新载入", "忽略"}) = DialogResult.Yes Then 载入()
                                 End Sub))
    End Sub

    Private Sub 载入()

        原文 = File.ReadAllText(文件)
        HostsTextBox._suppressEvents = True
        ' 原文 keeps the file's own line endings, while the editor only ever holds LF.
        HostsTextBox1.Text = 原文.Replace(vbCrLf, vbLf)
        HostsTextBox._suppressEvents = False
        ' The reload test expects undo to be disabled afterwards, so a load must not count as an
        ' edit.
        HostsTextBox1._lastText = HostsTextBox1.Text
        HostsTextBox1.RefreshDisplay()
    End Sub

    Private Sub 保存ToolStripMenuItem_Click(ByVal e As Object, ByVal r As EventArgs) Handles 保存ToolStripMenuItem.Click

        原文 = HostsTextBox1.Text
        ' 原文 is set first so the Changed event caused by this write compares equal; a CRLF file is
        ' written back with LF endings.
        File.WriteAllText(文件, 原文)
    End Sub

    Private Sub 撤销ToolStripMenuItem_Click(ByVal e As Object, ByVal r As EventArgs) Handles 撤销ToolStripMenuItem.Click

        HostsTextBox1.Undo()
    End Sub

    Private Sub 重做ToolStripMenuItem_Click(ByVal e As Object, ByVal r As EventArgs) Handles 重做ToolStripMenuItem.Click

        HostsTextBox1.Redo()
    End Sub

    Private Sub HostsTextBox1_TextChanged(ByVal e As Object, ByVal r As EventArgs) Handles HostsTextBox1.TextChanged

        撤销ToolStripMenuItem.Enabled = HostsTextBox1.IsUndoEnabled()
        重做ToolStripMenuItem.Enabled = HostsTextBox1.IsRedoEnabled()
    End Sub

    Private Sub 相关域名ToolStripMenuItem_Click(ByVal e As Object, ByVal r As EventArgs) Handles 相关域名ToolStripMenuItem.Click

        Form2.Show()
    End Sub

    ' Shared, so that both of Form2's branches reach the same state from any thread.
    Friend Shared Sub Rc()

        运行中 = True
        ' Found by name because Rc is Shared and has no instance of its own.
        Dim f As Form1 = Application.OpenForms("Form1")
        Dim t As HostsTextBox = f.HostsTextBox1
        Dim 域名() As String = Nothing, 行() As String = Nothing
        ' The domain list and lines are read on the UI thread; domains are trimmed and lowercased,
        ' and blank ones are dropped.
        f.Invoke(New MethodInvoker(Sub()
                                       域名 = Form2.RichTextBox1.Lines.Select(Function(d) d.Trim().ToLower()).Where(Function(d) d <> "").ToArray()
                                       行 = t.Lines
                                       Form3.ProgressBar1.Maximum = 行.Length
                                       Form3.Show()
                                       ' The marking test expects a run with no domains to leave
                                       ' no line bold, so marks from an earlier run must not
                                       ' survive this point.
                                       t.RefreshDisplay()
                                   End Sub))
        ' 起点 is each line's start offset, advancing by length plus one for the LF; for the lines
        ' "a" and "12b", the second starts at 2.
        Dim 起点 As Integer = 0, 首行 As Integer = -1
        For i As Integer = 0 To 行.Length - 1
            ' Per-iteration copies, so the lambda below sees this line's offset and index.
            Dim s As Integer = 起点, n As Integer = i
            起点 += 行(i).Length + 1
            ' Blank lines are skipped only after 起点 has advanced past them.
            If 行(i).Trim() = "" Then Continue For
            ' Only text before the first '#' counts, and the first field (the address) is skipped;
            ' "a.example.com" matches example.com, but "notexample.com" does not.
            Dim 相关 As Boolean = 行(i).ToLower().Split("#"c)(0).Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries).Skip(1).Any(Function(h) 域名.Any(Function(d) h = d OrElse h.EndsWith("." & d)))
            If 相关 AndAlso 首行 < 0 Then 首行 = i
            ' Returns whether Form3 is still shown, so hiding Form3 ends the scan early.
            If Not f.Invoke(New Func(Of Boolean)(Function()
                                                     Form3.ProgressBar1.Value = n + 1
                                                     If 相关 Then t.HighlightRange(s, 行(n).Length)
                                                     Return Form3.Visible
                                                 End Function)) Then Exit For
        Next
        f.Invoke(New MethodInvoker(Sub()
                                       Form3.Hide()
                                       If 首行 >= 0 Then
                                           ' The first related line is selected and scrolled to,
                                           ' as the marking test checks.
                                           t.SelectRange(t.GetFirstCharIndexFromLine(首行), 行(首行).Length, False)
                                           t.ScrollToLine(首行, 0)
                                       End If
                                   End Sub))
        运行中 = False
    End Sub
End Class
End Namespace
