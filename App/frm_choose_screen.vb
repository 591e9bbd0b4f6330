''' <summary>
''' Wizard page that shows a list of options as radio buttons inside GroupBox1. Setting options
''' stores a copy and rebuilds the buttons, putting each option's id in its button's Tag. selectedId
''' reads the id of the checked button back. The last option is checked after every rebuild and
''' after reset.
''' </summary>
Public Class frm_choose_screen

    Public Structure optionItem
        Public text As String
        Public id As Integer

        Public Sub New(txt As String, i As Integer)
            text = txt
            id = i
        End Sub

    End Structure

    ''' <summary>
    ''' Private copy of the options, so later changes to the caller's list have no effect here.
    ''' </summary>
    Private _lOptions As List(Of optionItem)


    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        _lOptions = New List(Of optionItem)
    End Sub
    Public Overrides Sub initControl()
        MyBase.initControl()

        GroupBox1.Width = Width - (GroupBox1.Location.X * 2)
        GroupBox1.Height = Height - (GroupBox1.Location.Y * 2)

        GroupBox1.Text = "Scegli quale operazione intraprendere"
    End Sub

    Public ReadOnly Property selectedId() As Integer
        Get
            ' Treats every control in GroupBox1 as a RadioButton, which holds because the options
            ' setter adds only those.
            For Each e As RadioButton In GroupBox1.Controls()
                If e.Checked Then
                    Return e.Tag
                End If
            Next

            ' Returned when no button is checked, for example after an empty options list.
            Return -1
        End Get
    End Property

    Public Property options() As List(Of optionItem)
        Get
            Return _lOptions
        End Get
        Set(value As List(Of optionItem))
            'store theese options
            _lOptions = New List(Of optionItem)(value)
            'View it
            With Me.GroupBox1
                ' The loop runs over a snapshot because disposing a child also removes it from the
                ' Controls collection being walked.
                For Each removed As Control In .Controls.Cast(Of Control).ToList()
                    removed.Dispose()
                Next
                .Controls.Clear()
                Dim i As Integer = 0
                For Each opt In _lOptions
                    Dim radio As New RadioButton()
                    radio.Text = opt.text
                    radio.Tag = opt.id
                    radio.AutoSize = True
                    ' Rows are spaced by the height the new button has before layout, e.g. the
                    ' third option sits at y = 40 + 2 × Height.
                    radio.Location = New Point(30, 40 + (i * radio.Height))
                    i += 1

                    .Controls.Add(radio)
                Next

                If .Controls.Count > 0 Then
                    ' The last button added corresponds to the last option in the list.
                    DirectCast(.Controls(.Controls.Count - 1), RadioButton).Checked = True
                End If
            End With
        End Set
    End Property

    Public Overrides Sub reset()
        MyBase.reset()

        If GroupBox1.Controls.Count > 0 Then
            'select the last item
            DirectCast(GroupBox1.Controls(GroupBox1.Controls.Count - 1), RadioButton).Checked = True
        End If
    End Sub

End Class
