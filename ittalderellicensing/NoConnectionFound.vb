''' <summary>
''' Panel shown when no internet connection is found. It leaves each choice to the host step by
''' raising Retry, DoOffline and ButtonClose, and its only direct action is opening the Internet
''' options applet. When the license manager allows offline handling, Load appends a sentence and
''' styles the LINK_PHONE phrase as a blue underlined link. It stores that phrase's character range,
''' which the mouse handlers compare against the character under the pointer to switch the cursor or
''' raise DoOffline.
''' </summary>
Public Class NoConnectionFound

    Public Delegate Sub RetryEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Retry As RetryEventHandler

    Public Delegate Sub DoOfflineEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event DoOffline As DoOfflineEventHandler

    Public Delegate Sub ButtonCloseEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ButtonClose As ButtonCloseEventHandler

    ''' <summary>
    ''' Character range of the link phrase, set only in Load; when the offline sentence is not added
    ''' both stay 0, so the range tests in the mouse handlers never pass.
    ''' </summary>
    Private startIndex, endIndex As Integer
    Private Const LINK_PHONE As String = "Modalità telefonica."

    Private Sub NoConnectionFound_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If it.talderel.licensing.LicenseManager.instance.isLicenseOfflineManagable Then
            RichTextBoxSuggestion.AppendText(System.Environment.NewLine & "Se non hai a disposizione una connessione internet puoi procedere con la Modalità telefonica.")
            RichTextBoxSuggestion.SelectionStart = RichTextBoxSuggestion.Find(LINK_PHONE)

            startIndex = RichTextBoxSuggestion.Find(LINK_PHONE)
            endIndex = startIndex + LINK_PHONE.Length

            ' Selecting the phrase makes the color and underline font set next apply only to those
            ' characters.
            RichTextBoxSuggestion.Find(LINK_PHONE, startIndex, endIndex, RichTextBoxFinds.WholeWord)
            RichTextBoxSuggestion.SelectionColor = System.Drawing.Color.Blue
            RichTextBoxSuggestion.SelectionFont = New System.Drawing.Font(RichTextBoxSuggestion.SelectionFont, FontStyle.Underline)
            RichTextBoxSuggestion.AppendText(System.Environment.NewLine)
        End If

    End Sub

    Private Sub RichTextBoxSuggestion_MouseMove(sender As Object, e As MouseEventArgs) Handles RichTextBoxSuggestion.MouseMove

        Dim location As Integer
        location = RichTextBoxSuggestion.GetCharIndexFromPosition(e.Location)

        If location > startIndex And location < endIndex Then
            Cursor = Cursors.Hand
        Else
            Cursor = Cursors.Arrow
        End If

    End Sub

    Private Sub RichTextBoxSuggestion_MouseClick(sender As Object, e As MouseEventArgs) Handles RichTextBoxSuggestion.MouseClick

        Dim location As Integer
        location = RichTextBoxSuggestion.GetCharIndexFromPosition(e.Location)

        If location > startIndex And location < endIndex Then
            RaiseEvent DoOffline(Me, e)
        End If

    End Sub

    Private Sub ImageButtonClose_Click(sender As Object, e As EventArgs) Handles ImageButtonClose.Click
        RaiseEvent ButtonClose(Me, e)
    End Sub

    Private Sub ImageButton2_Click(sender As Object, e As EventArgs) Handles ImageButton2.Click
        ' Launches the Windows Internet options control panel applet so the user can check
        ' connection settings before pressing retry.
        Dim proc As New System.Diagnostics.Process()
        proc.StartInfo.Arguments = " ,4"
        proc.StartInfo.FileName = "Inetcpl.cpl"
        proc.Start()
    End Sub

    Private Sub ImageButton1_Click(sender As Object, e As EventArgs) Handles ImageButton1.Click
        RaiseEvent Retry(Me, e)
    End Sub

End Class
