''' <summary>
''' Plays a looping frame animation as the control's background. On Load it gathers resources named
''' ImageName followed by 1, 2, 3 and so on, sizes the control to the first frame, and starts a
''' timer whose ticks advance the frame index. ImageName and Interval (milliseconds) must be set
''' before Load. An empty name, a non-positive interval or no frames leave the control static with
''' no timer.
''' </summary>
Public Class ImageAnimated

    Private _ImageName As String
    Private _interval As Double
    Private WithEvents _timer As System.Windows.Forms.Timer

    Private _frames As List(Of Bitmap)
    Private _currentFrame As Integer

    Private Sub ImageAnimated_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = Color.Transparent
        ' An unset (Nothing) name also compares equal to String.Empty in Visual Basic.
        If (_ImageName = String.Empty) Then
            Exit Sub
        End If

        If (_interval <= 0) Then
            Exit Sub
        End If

        loadFrames()
        If _frames.Count = 0 Then Exit Sub
        _currentFrame = 0
        Me.BackgroundImage = _frames(_currentFrame)
        Me.Width = Me.BackgroundImage.Width
        Me.Height = Me.BackgroundImage.Height

        _timer = New Timer()
        _timer.Interval = CInt(_interval)
        _timer.Start()


    End Sub

    Private Sub loadFrames()
        _frames = New List(Of Bitmap)
        Dim bmp As Bitmap
        ' Stops at the first missing number: with Spin1 and Spin2 present and Spin3 absent, two
        ' frames load even if Spin4 exists.
        For i As Integer = 1 To Integer.MaxValue
            bmp = My.Resources.Resources.ResourceManager.GetObject(_ImageName & i.ToString)
            If (bmp Is Nothing) Then
                Exit Sub
            Else
                _frames.Add(bmp)
            End If
        Next
    End Sub

    Private Sub timer_tick() Handles _timer.Tick
        _currentFrame = _currentFrame + 1
        If (_currentFrame >= _frames.Count) Then _currentFrame = 0
        Me.BackgroundImage = _frames(_currentFrame)
    End Sub

    Private Sub ImageAnimated_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If _timer IsNot Nothing Then _timer.Dispose()
        If _frames IsNot Nothing Then _frames.ForEach(Sub(frame) frame.Dispose())
    End Sub

    Public Property ImageName() As String
        Get
            Return _ImageName
        End Get
        Set(ByVal value As String)
            _ImageName = value
        End Set
    End Property

    Public Property Interval() As Double
        Get
            Return _interval
        End Get
        Set(ByVal value As Double)
            _interval = value
        End Set
    End Property
End Class
