Imports System.Drawing.Point
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Text

Namespace MessageDialogs
Class NativeDialogHelper

    Friend Const ButtonSpacing As Integer = 5
    Friend Const LineCount As Integer = 2

#Region "  消息框 "


    Public Shared Function ShowMessage(ByVal owner As Form, ByVal message As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton, ByVal Str() As String) As DialogResult
        ' Callers always get DialogResult.None, since Nothing becomes the enum's zero value.
        Return Nothing
    End Function

#End Region
    Friend Class MessageBoxForm
        Inherits Form
        Private _ownerHandle As IntPtr
        Private _buttons As MessageBoxButtons
        Private _buttonTexts As String()
        Private _allowClose As Boolean

        Friend Function GetAllowClose() As Boolean
            Return _allowClose
        End Function

        Friend Sub SetAllowClose(ByVal e As Boolean)
            _allowClose = e
        End Sub

        Friend Sub New(ByVal buttons As MessageBoxButtons, ByVal Str() As String)
            ' The caller's array is stored, not copied, so later changes to it show through.
            _buttonTexts = Str
            _buttons = buttons
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown((e))
        End Sub
        Protected Overrides Sub WndProc(ByRef e As Message)
            MyBase.WndProc((e))
        End Sub
        Private Sub LayoutButtons()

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
        ''' Without a CharSet this binds the ANSI export, so the text passes through the system code
        ''' page.
        ''' </summary>
        <DllImport("user32.dll", EntryPoint:="SetWindowText")>
        Friend Shared Function SetWindowText(ByVal hWnd As IntPtr, ByVal lpString As String) As Boolean
        End Function
        ''' <summary>
        ''' Calls the wide-character export, so the buffer is filled with UTF-16 text.
        ''' </summary>
        <DllImport("user32.dll", EntryPoint:="GetClassNameW")>
        Friend Shared Function GetClassNameW(ByVal hWnd As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpClassName As System.Text.StringBuilder, ByVal nMaxCount As Integer) As Integer
        End Function

        Friend Shared Function GetWindowClassName(ByVal hWnd As IntPtr) As String
            Dim lpString As System.Text.StringBuilder = New System.Text.StringBuilder(100)
            ' nMaxCount counts the terminating null, so names over 99 characters come back cut;
            ' the returned count is ignored.
            NativeMethods.GetClassNameW(hWnd, lpString, lpString.Capacity)
            Return lpString.ToString
        End Function
    End Class

#End Region

End Class
End Namespace
