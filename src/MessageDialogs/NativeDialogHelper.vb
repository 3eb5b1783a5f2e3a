Imports System.Runtime.InteropServices
Imports System.Text

Namespace MessageDialogs
Class NativeDialogHelper

    ''' <summary>
    ''' Pixel gap between buttons; twice it is the margin under the button row.
    ''' </summary>
    Friend Const ButtonSpacing As Integer = 5
    Friend Const LineCount As Integer = 2

#Region "  消息框 "


    ''' <summary>
    ''' The constructor adds the buttons first, so they hold Controls indexes 0 onward, ahead of the
    ''' label and icon; the form is disposed when ShowDialog returns.
    ''' </summary>
    Public Shared Function ShowMessage(ByVal owner As Form, ByVal message As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton, ByVal buttonTexts() As String) As DialogResult
        Dim form As New MessageBoxForm(buttons, buttonTexts)
        Dim label As New Label With {.Text = message, .AutoSize = True, .Location = New Point(60, 20)}
        form.Controls.Add(label)
        ' Icon values step by 16 (Hand 16 to Asterisk 64), so icon \ 16 - 1 picks index 0 to 3;
        ' Question, 32, gives 1.
        If icon <> MessageBoxIcon.None Then form.Controls.Add(New PictureBox With {.Image = {SystemIcons.Hand, SystemIcons.Question, SystemIcons.Exclamation, SystemIcons.Asterisk}(icon \ 16 - 1).ToBitmap(), .Bounds = New Rectangle(15, 15, 32, 32)})
        form.Text = caption
        form.FormBorderStyle = FormBorderStyle.FixedDialog
        form.StartPosition = FormStartPosition.CenterParent
        ' Never narrower than 260; a label 300 wide gives 380. Bottom-right anchors carry the
        ' buttons along with this resize.
        form.ClientSize = New Size(Math.Max(label.PreferredWidth + 80, 260), label.PreferredHeight + 80)
        ' Default-button values step by 256, so Button2 (256) selects Controls(1), the second
        ' button.
        form.ActiveControl = form.Controls(defaultButton \ 256)
        Using form
            Return form.ShowDialog(owner)
        End Using
    End Function

#End Region
    Friend Class MessageBoxForm
        Inherits Form
        Private _ownerHandle As IntPtr
        Private _buttons As MessageBoxButtons
        Private _buttonTexts As String()
        ''' <summary>
        ''' Whether WM_CLOSE, such as the close box or Alt+F4, may end the dialog.
        ''' </summary>
        Private _allowClose As Boolean

        Friend Function GetAllowClose() As Boolean
            Return _allowClose
        End Function

        Friend Sub SetAllowClose(ByVal value As Boolean)
            _allowClose = value
        End Sub

        ''' <summary>
        ''' Buttons are placed here against the default client size; ShowMessage resizes the form
        ''' afterwards.
        ''' </summary>
        Friend Sub New(ByVal buttons As MessageBoxButtons, ByVal buttonTexts() As String)
            ' The caller's array is stored, not copied, so later changes to it show through.
            _buttonTexts = buttonTexts
            _buttons = buttons
            LayoutButtons()
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
        End Sub
        Protected Overrides Sub WndProc(ByRef e As Message)
            ' WM_CLOSE
            If e.Msg = &H10 Then
                ' Setting DialogResult ends the modal loop with that value; skipping the base call
                ' swallows the close when it is not allowed.
                If _allowClose Then DialogResult = If(_buttons = MessageBoxButtons.OK, DialogResult.OK, DialogResult.Cancel)
                Return
            End If
            MyBase.WndProc(e)
        End Sub
        Private Sub LayoutButtons()

            ' One DialogResult digit per button, indexed by the MessageBoxButtons value;
            ' YesNoCancel (3) gives "672": Yes, No, Cancel.
            Dim results As String = {"1", "12", "345", "672", "67", "42"}(_buttons)
            For i As Integer = 0 To results.Length - 1
                Dim result As DialogResult = Val(results(i))
                ' A caller text at the same index wins, else the built-in label for the result.
                ' With three buttons, index 0 sits at width minus 240 and index 2 at width minus
                ' 80.
                Controls.Add(New Button With {.Text = If(If(_buttonTexts, New String() {}).ElementAtOrDefault(i), {"", "确定", "取消", "中止", "重试", "忽略", "是", "否"}(result)), .DialogResult = result, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right,
                                              .Bounds = New Rectangle(ClientSize.Width - (results.Length - i) * (75 + ButtonSpacing), ClientSize.Height - 23 - 2 * ButtonSpacing, 75, 23)})
            Next
            ' Close is allowed when a Cancel button exists or OK stands alone, matching the result
            ' WndProc returns.
            _allowClose = results.Contains("2"c) OrElse _buttons = MessageBoxButtons.OK
        End Sub

    End Class
#Region " 汇编引用 "

    Friend Class NativeMethods
        <DllImport("user32.dll", EntryPoint:="SetWindowPos", CharSet:=CharSet.Auto)>
        Friend Shared Function SetWindowPos(ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Boolean
        End Function
        <DllImport("user32.dll", EntryPoint:="GetWindow")>
        Friend Shared Function GetWindow(ByVal hWnd As IntPtr, ByVal wCmd As Integer) As IntPtr
        End Function
        ''' <summary>
        ''' Binds the wide-character export, so the text keeps every Unicode character.
        ''' </summary>
        <DllImport("user32.dll", EntryPoint:="SetWindowText", CharSet:=CharSet.Unicode)>
        Friend Shared Function SetWindowText(ByVal hWnd As IntPtr, ByVal lpString As String) As Boolean
        End Function
        ''' <summary>
        ''' Calls the wide-character export, so the buffer is filled with UTF-16 text.
        ''' </summary>
        <DllImport("user32.dll", EntryPoint:="GetClassNameW")>
        Friend Shared Function GetClassNameW(ByVal hWnd As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpClassName As System.Text.StringBuilder, ByVal nMaxCount As Integer) As Integer
        End Function

        ''' <summary>
        ''' Returns the class name read into a 100-character buffer.
        ''' </summary>
        Friend Shared Function GetWindowClassName(ByVal hWnd As IntPtr) As String
            Dim className As New StringBuilder(100)
            ' nMaxCount counts the terminating null, so names over 99 characters come back cut;
            ' the returned count is ignored.
            GetClassNameW(hWnd, className, className.Capacity)
            Return className.ToString
        End Function
    End Class

#End Region

End Class
End Namespace
