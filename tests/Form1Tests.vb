Imports System.Drawing
Imports System.Collections.Generic
Imports System.IO
Imports hostsED
Imports TextEditing

Public Class Form1Tests
    Private f As Form1

    Private Function Open(ByVal text As String) As HostsTextBox
        f = My.MyProject.Forms.Form1
        ' Set before Show, so Form1_Load reads and watches this temporary file instead of the
        ' hosts file.
        f.文件 = Path.GetTempFileName()
        File.WriteAllText(f.文件, text)
        f.Show()
        Return f.HostsTextBox1
    End Function

    <TearDown> Public Sub CloseForm()
        f.Close()
    End Sub

    <Test> Public Sub LoadsAndColoursTheFile()
        Dim t As HostsTextBox = Open("# c" & vbCrLf & "  127.0.0.1 localhost" & vbCrLf)
        Assert.AreEqual("# c" & vbLf & "  127.0.0.1 localhost" & vbLf, t.Text)
        ' The trailing LF makes an empty third line; the character count is 3+1+2+9+1+9+1 = 26.
        Assert.AreEqual({3, 26}, {HostsTextBox.LineTotal, HostsTextBox.CharTotal})
        Assert.AreEqual(3, f.ProgressBar1.Value)
        t.Select(0, 3)
        Assert.AreEqual(Color.Green, t.SelectionColor)
        ' Line two starts at 4, and its two leading spaces put the address at 6 through 14.
        t.Select(6, 9)
        Assert.AreEqual(Color.Blue, t.SelectionColor)
        ' This range covers the space before "localhost" plus the host itself.
        t.Select(15, 10)
        Assert.AreEqual(t.ForeColor, t.SelectionColor)
    End Sub

    <Test> Public Sub SavesTheText()
        Dim t As HostsTextBox = Open("127.0.0.1 localhost")
        t.AppendText(vbLf & "# new")
        f.保存ToolStripMenuItem.PerformClick()
        Assert.AreEqual("127.0.0.1 localhost" & vbLf & "# new", File.ReadAllText(f.文件))
        Dim asked As Boolean
        ' Any prompt within 1.5 s would set asked; none should come, because the save updated 原文.
        Using Answer(Sub(box)
                         asked = True
                         box.Controls.OfType(Of Button)().Last().PerformClick()
                     End Sub)
            Pump(1.5, Function() asked)
        End Using
        Assert.IsFalse(asked)
    End Sub

    <Test> Public Sub ReloadsAfterAnOutsideWrite()
        Dim t As HostsTextBox = Open("# old")
        ' The first button is 重新载入, so the watcher prompt reloads the file.
        Using Answer(Sub(box) box.Controls.OfType(Of Button)().First().PerformClick())
            File.WriteAllText(f.文件, "# new")
            Pump(5, Function() t.Text = "# new")
        End Using
        Assert.AreEqual("# new", t.Text)
        Assert.IsFalse(f.撤销ToolStripMenuItem.Enabled)
    End Sub

    Private Sub Type(ByVal t As HostsTextBox, ByVal at As Integer, ByVal text As String)
        t.Select(at, 0)
        t.SelectedText = text
    End Sub

    <Test> Public Sub UndoesAndRedoesLineWise()
        Dim t As HostsTextBox = Open("a" & vbLf & "b" & vbLf & "c")
        Type(t, 2, "1")
        Type(t, 3, "2")
        Type(t, 6, "3")
        Assert.AreEqual({True, False}, {f.撤销ToolStripMenuItem.Enabled, f.重做ToolStripMenuItem.Enabled})
        f.撤销ToolStripMenuItem.PerformClick()
        ' One undo reverts only the line-2 edit and puts the caret on that line; the next undo
        ' reverts both line-1 edits together.
        Assert.AreEqual("a" & vbLf & "12b" & vbLf & "c", t.Text)
        Assert.AreEqual(2, t.GetCaretLine())
        f.撤销ToolStripMenuItem.PerformClick()
        Assert.AreEqual("a" & vbLf & "b" & vbLf & "c", t.Text)
        Assert.AreEqual({False, True}, {f.撤销ToolStripMenuItem.Enabled, f.重做ToolStripMenuItem.Enabled})
        f.重做ToolStripMenuItem.PerformClick()
        Assert.AreEqual("a" & vbLf & "12b" & vbLf & "c", t.Text)
        ' A new edit after redo clears the redo history.
        Type(t, 0, "x")
        Assert.IsFalse(f.重做ToolStripMenuItem.Enabled)
        f.撤销ToolStripMenuItem.PerformClick()
        Assert.AreEqual("a" & vbLf & "12b" & vbLf & "c", t.Text)
    End Sub

    Private Function Marked(ByVal t As HostsTextBox, ByVal domains As String) As Integer()
        f.相关域名ToolStripMenuItem.PerformClick()
        My.MyProject.Forms.Form2.RichTextBox1.Text = domains
        My.MyProject.Forms.Form2.Button1.PerformClick()
        ' Rc waits in its first Invoke until this thread pumps.
        Do Until Form1.运行中
            Threading.Thread.Sleep(1)
        Loop
        Pump(5, Function() Not Form1.运行中)
        ' The selection is saved because probing each line's first character for bold moves it; it
        ' is restored afterwards.
        Dim p As Point = t.GetSelection(), lines As New List(Of Integer)
        For i As Integer = 0 To t.Lines.Length - 1
            t.Select(t.GetFirstCharIndexFromLine(i), 1)
            If t.Lines(i) <> "" AndAlso t.SelectionFont.Bold Then lines.Add(i)
        Next
        t.SetSelection(p)
        Return lines.ToArray()
    End Function

    <Test> Public Sub MarksLinesOfRelatedDomains()
        Dim t As HostsTextBox = Open("# a.example.com" & vbLf & "1.1.1.1 other.net" & vbLf & vbLf & "2.2.2.2 x.net A.Example.com # c" & vbLf & "3.3.3.3 notexample.com" & vbLf & "4.4.4.4 x.org")
        Assert.AreEqual({3, 5}, Marked(t, "example.com" & vbLf & vbLf & " x.org"))
        Assert.AreEqual(New Point(t.GetFirstCharIndexFromLine(3), t.Lines(3).Length), t.GetSelection())
        ' An empty domain list matches nothing and clears the earlier marks.
        Assert.IsEmpty(Marked(t, ""))
    End Sub
End Class
