''' <summary>
''' Vertical scroll bar whose thumb, the ImageButtonCursor child, maps a value from 0 to 1 onto its
''' top offset within a track of Height minus thumb height. Dragging the thumb derives the value
''' from the mouse, and setting value moves the thumb. Both raise ValueUpdated with the new and
''' previous value.
''' </summary>
Public Class ImageScrollBar

    Public Event ValueUpdated(ByVal sender As ImageScrollBar, ByVal value As Single, ByVal oldValue As Single)

    Private _value As Single
    Private _oldValue As Single
    Private _dragging As Boolean
    Private _cursorMousePoint As Point
    Private _cursorPosition As Point

    Private Sub ImageScrollBar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = ImageButtonCursor.Width
        value = 0
    End Sub

    Private Sub ImageButtonCursor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButtonCursor.MouseDown
        _dragging = True
        ' Remembers where inside the thumb it was grabbed, so each move subtracts it and the thumb
        ' does not jump under the pointer.
        _cursorMousePoint.Y = ImageButtonCursor.PointToClient(MousePosition).Y

    End Sub

    Private Sub ImageButtonCursor_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButtonCursor.MouseUp
        _dragging = False
    End Sub

    ''' <summary>
    ''' Reached only through the thumb's MouseMove. Example: Height 200 and thumb 40 give a 160
    ''' track, and the mouse at 100 with grab offset 20 puts the thumb at 80, value 0.5.
    ''' </summary>
    Private Sub ImageScrollBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not _dragging Then Exit Sub
        _cursorPosition.Y = Me.PointToClient(MousePosition).Y
        _cursorPosition.Y = _cursorPosition.Y - _cursorMousePoint.Y
        If (_cursorPosition.Y < 0) Then
            _cursorPosition.Y = 0
        ElseIf (_cursorPosition.Y > (Me.Height - ImageButtonCursor.Height)) Then
            _cursorPosition.Y = (Me.Height - ImageButtonCursor.Height)
        End If
        _oldValue = _value
        _value = _cursorPosition.Y / (Me.Height - ImageButtonCursor.Height)
        ImageButtonCursor.Location = _cursorPosition

        RaiseEvent ValueUpdated(Me, _value, _oldValue)
    End Sub

    Private Sub ImageButtonCursor_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButtonCursor.MouseMove
        ImageScrollBar_MouseMove(sender, e)
    End Sub

    Private Sub updatePositionFromValue()
        ' The Single product is assigned to an Integer, so the offset is rounded: value 0.5 on a
        ' 160 track gives 80.
        _cursorPosition.Y = (Me.Height - ImageButtonCursor.Height) * _value
        ImageButtonCursor.Location = _cursorPosition
        RaiseEvent ValueUpdated(Me, _value, _oldValue)
    End Sub

    Public Property value() As Single
        Get
            Return _value
        End Get
        Set(ByVal newValue As Single)
            ' The previous value is kept before clamping, and the event fires even when the value
            ' is unchanged.
            _oldValue = _value
            _value = newValue
            If (_value < 0) Then
                _value = 0
            ElseIf (_value > 1) Then
                _value = 1
            End If
            updatePositionFromValue()
        End Set
    End Property

End Class
