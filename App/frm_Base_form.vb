''' <summary>
''' Base page for screens hosted inside frmPrincipale. The three enable_* properties store the state
''' and, when the page is parented by frmPrincipale, copy it straight onto the matching shared
''' navigation button. initControl applies font scaling once, and updateUI and reset are empty hooks
''' that derived pages override.
''' </summary>
Public Class frm_Base_form
    Private _enable_nextButton As Boolean = True
    Private _enable_previousButton As Boolean = True
    Private _enable_undoButton As Boolean = True

    ''' <summary>
    ''' Guards updateFont.refresh so that calling initControl again does not multiply the font sizes
    ''' a second time.
    ''' </summary>
    Private _bInit As Boolean = False

    Public Event form_ready(ByRef frm As frm_Base_form)

    Public Property enable_nextButton() As Boolean
        Get
            Return _enable_nextButton
        End Get
        Set(value As Boolean)
            ' When the page has no frmPrincipale parent, only the field changes, and the setter
            ' alone never pushes it to the button later.
            _enable_nextButton = value
            If Not Me.Parent Is Nothing AndAlso TypeOf Me.Parent Is frmPrincipale Then
                DirectCast(Me.Parent, frmPrincipale).cmdNext.Enabled = value
            End If
        End Set
    End Property

    Public Property enable_previousButton() As Boolean
        Get
            Return _enable_previousButton
        End Get
        Set(value As Boolean)
            _enable_previousButton = value
            If Not Me.Parent Is Nothing AndAlso TypeOf Me.Parent Is frmPrincipale Then
                DirectCast(Me.Parent, frmPrincipale).cmdPrevious.Enabled = value
            End If
        End Set
    End Property

    Public Property enable_undoButton() As Boolean
        Get
            Return _enable_undoButton
        End Get
        Set(value As Boolean)
            _enable_undoButton = value
            If Not Me.Parent Is Nothing AndAlso TypeOf Me.Parent Is frmPrincipale Then
                DirectCast(Me.Parent, frmPrincipale).cmdUndo.Enabled = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Overrides call MyBase.initControl first, as frm_choose_screen does, so the scaling happens
    ''' before their own layout.
    ''' </summary>
    Public Overridable Sub initControl()
        If Not _bInit Then
            updateFont.refresh(Me)
        End If
        _bInit = True
    End Sub

    ''' <summary>
    ''' Does nothing by default; pages override it to react to workflow events.
    ''' </summary>
    Public Overridable Sub updateUI(type As clsWorkflowManager.eEventType, args As Object)

    End Sub

    Public Overridable Sub reset()

    End Sub

    ''' <summary>
    ''' A page shown inside frmPrincipale keeps the location it is given: Mono would otherwise apply
    ''' the designer's StartPosition to an embedded form too and move it to the screen centre.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        If Not TopLevel Then StartPosition = FormStartPosition.Manual
        MyBase.OnLoad(e)
    End Sub
End Class
