' A dialog whose button only closes it, and closing is cancelled in favour of hiding, so the same
' instance survives to be shown again.
Namespace hostsED
Public Class Form3
    Private Sub Form3_FormClosing(ByVal e As Object, ByVal r As EventArgs) Handles Me.FormClosing

        Me.Hide()
        ' Parameter e holds the sender, and cancelling keeps the form hidden rather than disposed.
        If ReferenceEquals(e, Me) Then
            DirectCast(r, FormClosingEventArgs).Cancel = True
        End If
    End Sub


    Private Sub Button1_Click(ByVal e As Object, ByVal r As EventArgs) Handles Button1.Click

        Me.Close()
    End Sub

    Private Sub ProgressBar1_Click(ByVal e As Object, ByVal r As EventArgs)

    End Sub

    Private Sub ProgressBar1_ParentChanged(ByVal e As Object, ByVal r As EventArgs) Handles ProgressBar1.ParentChanged

    End Sub
End Class
End Namespace
