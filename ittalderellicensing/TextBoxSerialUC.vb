''' <summary>
''' Edits a serial of up to 16 uppercase letters and digits, split over four four-character text
''' boxes and treated as one continuous string. Key presses are intercepted and turned into inserts
''' or deletes on the whole serial at a global position (box index times 4 plus caret). The Serial
''' setter then re-flows the result across the boxes, and updateCaretPosition puts the caret back.
''' The box texts hold the value, Serial's getter rebuilds it from them, and SerialChange reports it
''' on box text changes and after each reassignment.
''' </summary>
Public Class TextBoxSerialUC

    Public Event SerialChange(ByVal sender As TextBoxSerialUC, ByVal serial As String)

    Private _ForeColor As Color = Color.Black
    Private _BackColor As Color = Color.White
    Private _ReadOnly As Boolean = False

    Private _serial As String = ""
    Private _boxes As List(Of TextBox)

    ''' <summary>
    ''' Only these characters survive updateText, so anything else in a pasted serial, such as
    ''' dashes or spaces, is dropped.
    ''' </summary>
    Private charactersAllowed As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ1234567890"

    Private Sub TextBoxSerialUC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _boxes = New List(Of TextBox)
        _boxes.Add(TextBox1)
        _boxes.Add(TextBox2)
        _boxes.Add(TextBox3)
        _boxes.Add(TextBox4)
        Dim nullContextMenu As New ContextMenu()

        For Each tb As TextBox In _boxes
            tb.MaxLength = 4
            tb.BackColor = _BackColor
            tb.ForeColor = _ForeColor
            tb.CharacterCasing = CharacterCasing.Upper
            ' An empty context menu replaces the built-in right-click edit menu on every box.
            tb.ContextMenu = nullContextMenu
            tb.ReadOnly = _ReadOnly
            tb.Text = ""
            AddHandler tb.TextChanged, AddressOf tb_TextChanged
            AddHandler tb.KeyDown, AddressOf tb_KeyDown
            AddHandler tb.GotFocus, AddressOf tb_GotFocus
        Next

        ' Distributes any serial set before Load, when updateText could only normalise it.
        updateText()
    End Sub

    ''' <summary>
    ''' Clicking an empty box moves the caret to the end of the serial, so inserts land at
    ''' Serial.Length and not past it. For example, with serial ABCDE a click in the third box puts
    ''' the caret in the second box at offset 1.
    ''' </summary>
    Private Sub tb_GotFocus(ByVal sender As TextBox, ByVal e As System.EventArgs)
        If (_ReadOnly) Then
            ' In read-only mode focus is handed to the containing control, so no box keeps the
            ' caret.
            sender.Parent.Focus()
        End If
        If sender.Text = "" Then
            Me.updateCaretPosition(Me.Serial.Length)
        End If
    End Sub

    Private Sub tb_KeyDown(ByVal sender As TextBox, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim Pos As Integer
        Dim key As String
        Dim keyCode As Integer
        Dim currentTb As Integer = _boxes.IndexOf(sender)
        If _ReadOnly Then
            e.SuppressKeyPress = True
            Exit Sub
        End If

        ' Paste replaces the whole serial only from the first box or when the serial is empty, and
        ' the setter filters and truncates the clipboard text.
        If e.Control And e.KeyCode = Keys.V And Clipboard.ContainsText Then
            If currentTb = 0 OrElse Me.Serial = String.Empty Then
                e.SuppressKeyPress = True
                Me.Serial = Clipboard.GetText
                Exit Sub
            End If
        End If
        key = ""
        ' Letter and digit key codes equal their ASCII codes, so Convert.ToChar yields the
        ' character itself; for example, 65 gives A.
        If (((e.KeyCode >= 65) And (e.KeyCode <= 90)) Or ((e.KeyCode >= 48) And (e.KeyCode <= 57))) Then
            Try
                key = Convert.ToChar(e.KeyCode).ToString.ToUpper
            Catch ex As Exception
                Exit Try
            End Try
        End If                      'A-Z 1-9 0

        'Controllo i tasti del 10 tastiera
        If (((e.KeyCode >= 96) And (e.KeyCode <= 105))) Then
            ' Numeric keypad codes 96 to 105, minus 48, become the digit codes: NumPad5 is 101,
            ' giving 53, which is 5.
            keyCode = e.KeyCode - 48
            key = Convert.ToChar(keyCode).ToString
        End If    'A-Z 1-9 0

        If (e.Shift) And ((e.KeyCode >= 48) And (e.KeyCode <= 57)) Then
            'Sopprimo l'input dei caratteri speciali
            e.SuppressKeyPress = True
            Exit Sub
        End If      '! £ $ % & / ( )   SHIFT+1 A SHIFT+9

        If (key = "") And Not Me.isAllowedControlChar(e.KeyCode) Then
            e.SuppressKeyPress = True
            Exit Sub
        End If

        If (sender.SelectionStart = 0) And (e.KeyCode = Keys.Left) Then
            e.SuppressKeyPress = True
            Dim tb As TextBox = Me.getPrevTextBox(sender)
            If Not tb Is Nothing Then
                tb.Focus()
                tb.SelectionStart = tb.Text.Length
                tb.SelectionLength = 0
            End If
            Exit Sub
        End If


        If (sender.SelectionStart = sender.Text.Length) And (e.KeyCode = Keys.Right) Then
            Dim tb As TextBox = Me.getNextTextBox(sender)
            If Not tb Is Nothing Then
                tb.Focus()
            End If
            Exit Sub
        End If


        If (e.KeyCode = Keys.Delete) Then
            e.SuppressKeyPress = True
            ' Delete removes the character just after the caret.
            Pos = (currentTb * 4) + sender.SelectionStart
            Me.Serial = Me.deleteCharAt(Me.Serial, Pos)
            Me.updateCaretPosition(Pos)
            Exit Sub
        End If
        If (e.KeyCode = Keys.Back) Then
            e.SuppressKeyPress = True
            ' Backspace targets the character before the caret. At global position 0 this is -1,
            ' which deleteCharAt ignores and updateCaretPosition clamps to 0.
            Pos = (currentTb * 4) + sender.SelectionStart - 1
            Me.Serial = Me.deleteCharAt(Me.Serial, Pos)
            Me.updateCaretPosition(Pos)
            Exit Sub
        End If

        If (key <> "") Then
            e.SuppressKeyPress = True
            ' Example: with serial ABCDEFGH and the caret at offset 2 in the second box, Pos is 6.
            ' Typing X yields ABCDEFXGH, shown as ABCD, EFXG, H, and the caret moves to 7, right
            ' after X.
            Pos = ((4 * currentTb) + sender.SelectionStart)
            ' When the serial is already 16 long, the insert makes 17 characters and updateText
            ' drops the final one.
            Me.Serial = Me.insertChar(Me.Serial, Pos, key)
            Pos = Pos + 1
            Me.updateCaretPosition(Pos)
        End If

    End Sub

    Private Function isAllowedControlChar(ByVal keyCode As Integer) As Boolean

        Select Case keyCode
            Case Keys.Back
                Return True
            Case Keys.Delete
                Return True
            Case Keys.ShiftKey
                Return True
            ' Key codes 36 to 40 are Home and the four arrow keys.
            Case 36 To 40       'freccini
                Return True
            Case Else
                Return False
        End Select

        Return False
    End Function

    Private Sub updateCaretPosition(ByVal pos As Integer)

        If (pos < 0) Then pos = 0
        ' Position 16 is one past the last character, so the caret goes to the end of the fourth
        ' box.
        If (pos >= 16) Then
            'Mi metto alla fine del'ultima text box
            With _boxes(3)
                .SelectionStart = .Text.Length
                .SelectionLength = 0
            End With
            Exit Sub
        End If


        Dim boxPos As Integer
        Dim stringPos As Integer
        Dim tb As TextBox
        ' Example: position 9 gives box index 2 (the third box) and offset 1.
        boxPos = Math.Truncate(pos / 4)
        stringPos = pos - (4 * boxPos)
        tb = _boxes(boxPos)
        tb.Focus()
        tb.SelectionStart = stringPos
        tb.SelectionLength = 0
    End Sub

    Private Function deleteCharAt(ByVal str As String, ByVal pos As Integer) As String
        Dim sp1, sp2 As String
        ' Out-of-range positions return the string unchanged, which makes backspace at the start
        ' and delete at the end do nothing.
        If (pos < 0) Or (pos >= str.Length) Then
            Return str
        End If

        sp1 = str.Substring(0, pos)
        sp2 = str.Substring(pos + 1, str.Length - pos - 1)
        Return sp1 & sp2
    End Function
    Private Function insertChar(ByVal str As String, ByVal pos As Integer, ByVal fill As String) As String
        Dim sp1, sp2 As String
        If (pos > str.Length) Or (pos < 0) Then
            Return str
        End If

        If (pos = 0) Then Return fill & str
        If (pos = str.Length) Then Return str & fill

        sp1 = str.Substring(0, pos)
        sp2 = str.Substring(pos, str.Length - pos)
        Return sp1 & fill & sp2

    End Function

    Private Sub tb_TextChanged(ByVal sender As TextBox, ByVal e As System.EventArgs)
        ' Fires once per box whose text changes, so a single Serial assignment may raise
        ' SerialChange several times before updateText raises it again.
        RaiseEvent SerialChange(Me, readSerial)
    End Sub

    Private Function getPrevTextBox(ByVal tb As TextBox) As TextBox
        Dim Pos As Integer = _boxes.IndexOf(tb)
        If Pos = 0 Then Return Nothing
        Return _boxes(Pos - 1)
    End Function

    Private Function getNextTextBox(ByVal tb As TextBox) As TextBox
        Dim Pos As Integer = _boxes.IndexOf(tb)
        If Pos + 1 >= _boxes.Count Then Return Nothing
        Return _boxes(Pos + 1)
    End Function

    Private Sub updateText()
        Dim p1, p2 As Integer
        Dim p As Integer = 0
        ' Normalises first: uppercase, filter to charactersAllowed, then cut to 16, so ab-cd12
        ' becomes ABCD12.
        _serial = _serial.ToUpper
        Dim str1 As String = ""
        For p = 0 To _serial.Length - 1
            If charactersAllowed.IndexOf((_serial.Chars(p))) <> -1 Then
                str1 = str1 & _serial.Chars(p)
            End If
        Next
        _serial = str1
        If _serial.Length > 16 Then
            _serial = _serial.Substring(0, 16)
        End If

        ' Before Load the boxes do not exist yet, and the normalised value waits in _serial until
        ' Load calls this again.
        If _boxes Is Nothing Then
            Exit Sub
        End If

        For i As Integer = 0 To _boxes.Count - 1
            With _boxes(i)
                p1 = (i * 4)
                p2 = p1 + 4
                ' Boxes beyond the serial are blanked, and a box starting exactly at the end gets
                ' an empty Substring. For ABCDEF the boxes read ABCD, EF, then two empty boxes.
                If p1 > _serial.Length Then
                    .Text = ""
                ElseIf p2 > _serial.Length Then
                    Dim str As String = _serial.Substring(p1)
                    .Text = str
                Else
                    Dim str As String = _serial.Substring(p1, 4)
                    .Text = str
                End If
            End With
        Next

        RaiseEvent SerialChange(Me, readSerial)
    End Sub

    Private Function readSerial() As String
        Dim ret As String = ""
        If Not _boxes Is Nothing Then
            For Each box As TextBox In _boxes
                ret = ret & box.Text
            Next
        End If
        Return ret
    End Function

    Public Property Serial() As String
        Get
            ' The cached field is refreshed from the boxes on every read.
            _serial = readSerial()
            Return Me._serial
        End Get
        Set(ByVal value As String)
            Me._serial = value
            Me.updateText()
        End Set
    End Property

    Public Property TbBackColor() As Color
        Get
            Return Me._BackColor
        End Get
        Set(ByVal value As Color)
            ' Takes effect only at the next Load. Unlike TextColor, boxes that already exist are
            ' not recoloured.
            Me._BackColor = value
        End Set
    End Property

    Public Property TextColor() As Color
        Get
            Return Me._ForeColor
        End Get
        Set(ByVal value As Color)
            Me._ForeColor = value
            If Not _boxes Is Nothing Then
                For Each tb As TextBox In _boxes
                    tb.ForeColor = _ForeColor
                Next
            End If
        End Set
    End Property

    Public Property RO() As Boolean
        Get
            Return Me._ReadOnly
        End Get
        Set(ByVal value As Boolean)
            Me._ReadOnly = value

            If Not _boxes Is Nothing Then
                For Each tb As TextBox In _boxes
                    tb.ReadOnly = _ReadOnly
                Next
            End If

        End Set
    End Property

End Class
