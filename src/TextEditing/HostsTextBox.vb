Imports System.Runtime.InteropServices
Imports System.Drawing
Namespace TextEditing
''' <summary>
''' RichTextBox for hosts-style text: comment lines turn green, the first token of other lines blue,
''' with its own line-grouped undo and redo.
''' </summary>
Friend Class HostsTextBox
    Inherits RichTextBox
    ''' <summary>
    ''' Used as a stack: Undo takes the last element.
    ''' </summary>
    Private _undoList As List(Of UndoEntry)
    Private _redoStack As Stack(Of UndoEntry)
    ''' <summary>
    ''' True while ApplyHighlighting recolours, so OnTextChanged records no undo step for formatting
    ''' changes.
    ''' </summary>
    Friend _isHighlighting As Boolean
    Private _currentEntry As UndoEntry
    Private _lastPosition As Integer
    ''' <summary>
    ''' Text before the latest change, which becomes the OldText of the next undo entry.
    ''' </summary>
    Friend _lastText As String
    ''' <summary>
    ''' Must be set before ApplyHighlighting, which drives its Maximum and Value.
    ''' </summary>
    Friend _loadProgressBar As ProgressBar

    Private _isBusy As Boolean


    ''' <summary>
    ''' Shared: one value for every HostsTextBox instance.
    ''' </summary>
    Friend Shared _suppressEvents As Boolean
    Friend Shared LineTotal As Integer
    Friend Shared CharTotal As Integer
    Private _progressForm As hostsED.Form3
    Private Const ScrollStep As Integer = 15
    ''' <summary>
    ''' BeginUpdate saves the first visible character here and the selection in _selection;
    ''' EndUpdate restores both.
    ''' </summary>
    Private _scrollPosition As Integer
    Private _isUpdating As Boolean
    Private _selection As Point
    Friend Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hWnd As IntPtr) As Integer
    Private Declare Function GetScrollPos Lib "user32" (ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer
    ''' <summary>
    ''' lp goes by reference, so the window gets a pointer to a two-integer POINT and can write
    ''' results back.
    ''' </summary>
    Public Declare Function SendMessageW Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As Integer, ByRef lp As Point) As Integer

    Public Sub New()

        _undoList = New List(Of UndoEntry)
        _redoStack = New Stack(Of UndoEntry)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        If Not _suppressEvents AndAlso Not _isHighlighting Then UpdateUndoHistory()
        MyBase.OnTextChanged(e)
    End Sub
    Friend Sub SetScrollPos(ByVal charIndex As Integer)

        Dim p As Point = GetSelection()
        Me.Select(charIndex, 0)
        Me.ScrollToCaret()
        SetSelection(p)
    End Sub
    Friend Function GetCaretLine() As Integer
        Return Me.GetLineFromCharIndex(Me.SelectionStart)
    End Function
    Friend Sub ApplyHighlighting()
        _isHighlighting = True
        Dim lines() As String = Me.Lines
        LineTotal = lines.Length
        CharTotal = Me.TextLength
        _loadProgressBar.Maximum = LineTotal
        ' Resets the whole text to the default colour before recolouring.
        Me.SelectAll()
        Me.SelectionColor = Me.ForeColor
        Dim start As Integer = 0
        For i As Integer = 0 To lines.Length - 1
            Dim entry As String = lines(i).TrimStart()
            If entry.StartsWith("#") Then
                Me.Select(start, lines(i).Length)
                Me.SelectionColor = Color.Green
            ElseIf entry <> "" Then
                ' Skips the leading whitespace and colours only the first token up to a space or
                ' tab; for "  a<tab>b" the range starts at start + 2 and is 1 long.
                Me.Select(start + lines(i).Length - entry.Length, entry.Split(" "c, vbTab(0))(0).Length)
                Me.SelectionColor = Color.Blue
            End If
            ' Steps past the line and one line-break character to reach the next line's first
            ' index.
            start += lines(i).Length + 1
            _loadProgressBar.Value = i + 1
        Next
        _isHighlighting = False
    End Sub
    Friend Function IsUndoEnabled() As Boolean
        Return _undoList.Count > 0
    End Function
    Friend Function IsRedoEnabled() As Boolean
        Return _redoStack.Count > 0
    End Function
    ''' <summary>
    ''' Needs a non-empty undo list (IsUndoEnabled); the current text goes to redo under the same
    ''' line number, so Redo returns to it.
    ''' </summary>
    Friend Sub Undo()

        Dim entry As UndoEntry = _undoList(_undoList.Count - 1)
        _undoList.RemoveAt(_undoList.Count - 1)
        _redoStack.Push(New UndoEntry(Me.Text, entry.LineNumber))
        Restore(entry)
    End Sub
    ''' <summary>
    ''' Needs a non-empty redo stack (IsRedoEnabled).
    ''' </summary>
    Friend Sub Redo()
        Dim entry As UndoEntry = _redoStack.Pop()
        _undoList.Add(New UndoEntry(Me.Text, entry.LineNumber))
        Restore(entry)
    End Sub
    ''' <summary>
    ''' Events are suppressed so the restore records no undo step; clearing _currentEntry makes the
    ''' next edit open a fresh entry.
    ''' </summary>
    Private Sub Restore(ByVal entry As UndoEntry)
        _suppressEvents = True
        Me.Text = entry.OldText
        _suppressEvents = False
        _lastText = Me.Text
        _currentEntry = Nothing
        RefreshDisplay()
        Me.SelectionStart = Me.GetFirstCharIndexFromLine(Math.Min(entry.LineNumber, Me.GetLineFromCharIndex(Me.TextLength)))
    End Sub
    Private Sub UpdateUndoHistory()

        If _currentEntry Is Nothing OrElse GetCaretLine() <> _lastPosition Then
            _lastPosition = GetCaretLine()
            _currentEntry = New UndoEntry(_lastText, _lastPosition)
            _undoList.Add(_currentEntry)
        End If
        _lastText = Me.Text
        _redoStack.Clear()
    End Sub
    Friend Sub SelectRange(ByVal start As Integer, ByVal length As Integer, Optional ByVal scroll As Boolean = True)

        Me.Select(start, length)
        If scroll Then Me.ScrollToCaret()
    End Sub
    Friend Sub ScrollToLine(ByVal line As Integer, ByVal offset As Integer)
        SetScrollPos(Me.GetFirstCharIndexFromLine(line) + offset)
    End Sub
    ''' <summary>
    ''' Highlighting moves the selection, so BeginUpdate saves it and the scroll position first and
    ''' EndUpdate restores them.
    ''' </summary>
    Friend Sub RefreshDisplay(Optional ByVal clear As Boolean = True)

        BeginUpdate()
        If clear Then ClearHighlighting()
        ApplyHighlighting()
        EndUpdate()
    End Sub

    Private Sub ClearHighlighting()

        HighlightRange(0, Me.TextLength, False)
    End Sub
    ''' <summary>
    ''' Leaves the range selected; RefreshDisplay restores the selection afterwards.
    ''' </summary>
    Friend Sub HighlightRange(ByVal start As Integer, ByVal length As Integer, Optional ByVal bold As Boolean = True)

        Me.Select(start, length)
        Me.SelectionFont = New Font(Me.Font, If(bold, FontStyle.Bold, FontStyle.Regular))
    End Sub
    Friend Sub BeginUpdate()
        _selection = GetSelection()
        ' The character at the client's top-left corner is the first visible one.
        _scrollPosition = Me.GetCharIndexFromPosition(New Point(0, 0))
    End Sub

    Friend Sub EndUpdate()
        SetSelection(_selection)
        SetScrollPos(_scrollPosition)
    End Sub


    Protected Overrides Sub WndProc(ByRef e As Message)
        MyBase.WndProc(e)
    End Sub
    ''' <summary>
    ''' X carries SelectionStart and Y SelectionLength.
    ''' </summary>
    Public Function GetSelection() As Point
        Return New Point(Me.SelectionStart, Me.SelectionLength)
    End Function
    ''' <summary>
    ''' Start is set before length, so the length counts from the new start; Point(10, 4) selects
    ''' characters 10 to 13.
    ''' </summary>
    Public Sub SetSelection(ByVal value As Point)
        Me.SelectionStart = value.X
        Me.SelectionLength = value.Y
    End Sub

    ''' <summary>
    ''' Text before an edit group and the caret line it happened on.
    ''' </summary>
    Private Class UndoEntry
        ''' <summary>
        ''' ReadOnly, so these can only be set in the constructor.
        ''' </summary>
        Friend ReadOnly LineNumber As Integer
        Friend ReadOnly OldText As String
        Friend Sub New(ByVal value As String, ByVal row As Integer)
            OldText = value
            LineNumber = row
        End Sub
    End Class
End Class
End Namespace
