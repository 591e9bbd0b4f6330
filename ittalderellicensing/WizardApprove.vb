' Shows the license text with an image scroll bar and lets the user accept or refuse it. Accepting
' passes a new WizardOnlineActivation page to the host through NextStep. Refusing or closing asks
' the host, through BackToStep, to go back to the WizardInsertSerial page. The arrow buttons only
' change the bar's value. The bar then raises ValueUpdated, and ScrollBarUpdated moves the text
' box caret so the text scrolls.
Imports System
Imports System.Windows.Forms

Public Class WizardApprove

    ''' <summary>
    ''' Assumed number of lines the license box shows at once; ScrollBarUpdated subtracts it from
    ''' the line count to get how far the view can travel.
    ''' </summary>
    Private Const VISIBLE_LINES = 10
    Private Const WM_VSCROLL As Int32 = &H115
    Private Const SB_LINEUP As Int32 = 0
    Private Const SB_LINELEFT As Int32 = 0
    Private Const SB_LINEDOWN As Int32 = 1
    Private Const EM_LINESCROLL As Int32 = &HB6
    Private Const EM_GETFIRSTVISIBLELINE As Int32 = &HCE

    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" ( _
         ByVal hwnd As IntPtr, ByVal wMsg As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Int32


    Private Sub WizardApprove_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Every value change the bar raises through ValueUpdated, including the arrow buttons'
        ' steps, goes to ScrollBarUpdated.
        AddHandler ImageScrollBar.ValueUpdated, AddressOf ScrollBarUpdated
    End Sub

    Private Sub ImageButtonAccetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageButtonAccetto.Click
        Dim nextPanel As WizardOnlineActivation = New WizardOnlineActivation()

        Me.OnNextStep(e, nextPanel)
    End Sub

    Private Sub ImageButtonNonAccetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageButtonNonAccetto.Click
        ' The page to return to is found by its full type name when the button is clicked, and the
        ' host decides how to show it.
        Me.onBackToStep(e, Type.GetType("it.talderel.licensing.WizardInsertSerial"))
    End Sub

    Private Sub ImageButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageButtonClose.Click
        Me.onBackToStep(e, Type.GetType("it.talderel.licensing.WizardInsertSerial"))
    End Sub

    Private Sub ImageButtonSu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageButtonSu.Click
        ' A fixed step of 0.2 in the bar's value; scrolling happens in ScrollBarUpdated.
        ImageScrollBar.value -= 0.2

    End Sub

    Private Sub ImageButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageButton1.Click
        ImageScrollBar.value += 0.2

    End Sub

    Private Sub scrollLine( _
             ByVal ctr As Control, _
             ByVal numLines As Integer)
        If numLines = 0 Then Exit Sub

        Dim increment As Integer = 1

        If numLines < 0 Then increment = -1

        For i As Integer = increment To numLines Step increment
            If numLines > 0 Then
                SendMessage(ctr.Handle, WM_VSCROLL, _
                    SB_LINEDOWN, IntPtr.Zero)
            Else
                SendMessage(ctr.Handle, WM_VSCROLL, _
                    SB_LINEUP, IntPtr.Zero)
            End If
        Next
    End Sub

    Private Sub scrollToLine( _
            ByVal tb As TextBox, _
            ByVal line As Integer)
        ' current line number

        Dim currentLine As Integer = _
            tb.GetLineFromCharIndex(tb.SelectionStart)

        ' scroll by the difference

        scrollLine(tb, line - currentLine)

        ' which character index does the 
        ' new line start at?

        Dim newStart As Integer = _
            tb.GetFirstCharIndexFromLine(line)

        ' set that character index
        ' as the selection start

        tb.SelectionStart = newStart

    End Sub

    Private Function totalLines( _
            ByVal tb As TextBox) As Integer
        ' save user selection

        Dim origStart As Integer = tb.SelectionStart

        ' set selection at end of text

        tb.SelectionStart = TextBoxLicense.TextLength

        'returns zero-based line count; Mono numbers the lines from 1, so the first character's line is
        'taken off

        Dim numLines As Integer = tb.GetLineFromCharIndex(TextBoxLicense.TextLength) - tb.GetLineFromCharIndex(0)


        ' restore user's selection

        tb.SelectionStart = origStart


        Return numLines
    End Function

    Private Sub ScrollBarUpdated(ByVal sender As ImageScrollBar, ByVal value As Single, ByVal oldValue As Single)
        Dim posChar As Integer
        Dim numLines As Integer = totalLines(TextBoxLicense)
        Dim numVisibleLines As Integer = numLines - VISIBLE_LINES
        Dim toScrollLine As Integer = 0

        If value > 0 Then
            If value > oldValue Then
                toScrollLine = (numVisibleLines * value) + VISIBLE_LINES
            ElseIf value < oldValue Then
                toScrollLine = (numVisibleLines * value)
            Else
                Exit Sub
            End If
        End If

        posChar = TextBoxLicense.GetFirstCharIndexFromLine(toScrollLine)

        If (posChar <> TextBoxLicense.SelectionStart) Then
            TextBoxLicense.SelectionStart = posChar
            TextBoxLicense.ScrollToCaret()
        End If


    End Sub

    Private Sub TextBoxLicense_MouseDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxLicense.MouseDown
        ' Focus moves to the down button, so a click in the text does not leave focus in the
        ' license box.
        ImageButton1.Focus()
    End Sub
End Class
