Imports System.ComponentModel

''' <summary>
''' Picture button that picks a resource by suffix: imageName alone when idle, "_2" on hover, and
''' "_X" while pressed. A press falls back to "_2" when no "_X" image exists.
''' </summary>
Public Class ImageButton
    Private _imageName As String
    Private _status As String
    Private bmp As Bitmap

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _imageName = ""

        ' Transparent BackColor is only accepted once this style is on, so the order matters.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = Color.Transparent
        Me.BackgroundImageLayout = ImageLayout.None

    End Sub

    Private Sub ImageButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter, Me.MouseUp
        _status = "_2"
        Me.Cursor = Cursors.Hand
        loadBitmap()
    End Sub

    Private Sub ImageButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        _status = ""
        Me.Cursor = Cursors.Arrow
        loadBitmap()
    End Sub

    Private Sub ImageButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        _status = "_X"
        If (My.Resources.ResourceManager.GetObject(_imageName & _status) Is Nothing) Then
            _status = "_2"
        End If
        loadBitmap()
    End Sub

    ''' <summary>
    ''' The control resizes to every image it loads. An empty name with no suffix loads nothing, so
    ''' a resource must exist for every other name that can be built.
    ''' </summary>
    Private Sub loadBitmap()
        Dim resourceName As String
        resourceName = _imageName & _status
        If resourceName = "" Then
            Exit Sub
        End If
        Dim previous As Bitmap = bmp
        bmp = My.Resources.ResourceManager.GetObject(resourceName)
        Me.Width = bmp.Width
        Me.Height = bmp.Height
        Me.BackgroundImage = bmp
        If previous IsNot Nothing Then previous.Dispose()

    End Sub

    Public Property imageName() As String
        Get
            Return _imageName
        End Get
        Set(ByVal value As String)
            _imageName = value
        End Set
    End Property

    Private Sub ImageButton_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loadBitmap()
    End Sub

End Class
