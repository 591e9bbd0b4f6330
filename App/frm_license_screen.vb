' Shows a license screen that fetches two RTF documents in parallel, one per background thread,
' when the form loads. It waits for both, then shows the license text or, if either fetch came
' back empty, an error message with every consent control disabled. The threads are created in the
' constructor and started in Load. They hand their text back through the shared fields. The Next
' button is enabled only when all three consent controls are set, and the second document opens in
' a modal dialog from the link.
Imports it.talderel.licensing.LicenseManager
Imports System.ComponentModel
Imports System.Threading

Public Class frm_license_screen
    ''' <summary>
    ''' Shared, so the downloaded text is held across instances. Load treats an empty value as a
    ''' failed download.
    ''' </summary>
    Private Shared _rtf As String = String.Empty
    Private Shared _rtfInformativa As String = String.Empty

    Dim _th As Thread = Nothing
    Dim _thInformativa As Thread = Nothing

    Public Sub New()
        InitializeComponent()

        ' Threads are only created here. Load starts each one once and then joins it.
        _th = New Thread(AddressOf licensedownload)
        _thInformativa = New Thread(AddressOf informativadownload)
        AddHandler TableLayoutPanel1.Paint, AddressOf borderPaint

    End Sub

    Private Sub licensedownload()
        ' URL is STARTURL & verPath & "/" & PRODOTTO & "/" & FILELICENZA.
        _rtf = New clsDownloadClient().getFileStringContent(constants.STARTURL & mCheck.verPath & "/" & constants.PRODOTTO & "/" & constants.FILELICENZA)
    End Sub

    Private Sub informativadownload()
        _rtfInformativa = New clsDownloadClient().getFileStringContent(constants.STARTURL & mCheck.verPath & "/" & constants.PRODOTTO & "/" & constants.FILEPRIVACY)
    End Sub

    Public ReadOnly Property response As clsWorkflowManager.eResponse
        Get
            ' Only rbtnAgree yields ACK. Every other state, including the rbtnNotAgree default
            ' that Load sets, yields CANCEL.
            If rbtnAgree.Checked Then
                Return clsWorkflowManager.eResponse.ACK
            Else
                Return clsWorkflowManager.eResponse.CANCEL
            End If
        End Get
    End Property

    Public Overrides Sub initControl()
        MyBase.initControl()

        RichTextBox1.Text = String.Empty
        RichTextBox1.ReadOnly = True
    End Sub

    Private Sub frmLicense_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both downloads run while the layout code below executes. The Join calls then block the
        ' UI thread until both finish.
        _th.Start()
        _thInformativa.Start()

        rbtnNotAgree.Checked = True
        rbtnNonApprovo.Checked = True
        rbtnNonApprovo.Location = New Point(rbtnNotAgree.Location.X, -2)

        lnkInformativa.Location = New Point(chkInformativa.Location.X + chkInformativa.Width + 10, -2)

        _th.Join()
        _thInformativa.Join()

        ' If either document is empty, consent controls are disabled, so the checks in
        ' chkAgree_CheckedChanged cannot all become true.
        If _rtf.Length = 0 Or _rtfInformativa.Length = 0 Then
            RichTextBox1.Text = vbNewLine & "Errore nel recupero delle informazioni"
            ' Selecting all text before setting SelectionAlignment centres the whole message.
            RichTextBox1.SelectAll()
            RichTextBox1.SelectionAlignment = HorizontalAlignment.Center
            RichTextBox1.DeselectAll()
            rbtnAgree.Enabled = False
            rbtnNotAgree.Enabled = False
            rbtnApprovo.Enabled = False
            rbtnNonApprovo.Enabled = False
            chkInformativa.Enabled = False
            lnkInformativa.Enabled = False
            lblArticoli.Enabled = False
        Else
            RichTextBox1.Rtf = _rtf
        End If

        lblArticoli.Font = New Font(DefaultFont.FontFamily, 8.5F, DefaultFont.Style, DefaultFont.Unit)
        ' Centres vertically in Panel3, for example a height of 30 and a control height of 16
        ' gives Y = 7.
        chkInformativa.Location = New Point(chkInformativa.Location.X, (Panel3.Height - chkInformativa.Height) / 2)
        lnkInformativa.Location = New Point(chkInformativa.Width + 2, (Panel3.Height - lnkInformativa.Height) / 2)
    End Sub

    Private Sub chkAgree_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnApprovo.CheckedChanged, rbtnAgree.CheckedChanged, rbtnNonApprovo.CheckedChanged, rbtnNotAgree.CheckedChanged, chkInformativa.CheckedChanged
        ' All three must be checked. Any one being unchecked disables Next.
        enable_nextButton = rbtnAgree.Checked And rbtnApprovo.Checked And chkInformativa.Checked
    End Sub

    Private Sub borderPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        ' sender is an Object, so Width and Height are late-bound. The lines drawn are the outer
        ' border plus separators just above lblArticoli and Panel3.
        e.Graphics.DrawRectangle(Pens.Gray, New Rectangle(0, 0, sender.Width - 1, sender.Height - 1))
        e.Graphics.DrawLine(Pens.Gray, New Point(0, lblArticoli.Top - 2), New Point(sender.Width - 1, lblArticoli.Top - 2))
        e.Graphics.DrawLine(Pens.Gray, New Point(0, Panel3.Top - 4), New Point(sender.Width - 1, Panel3.Top - 4))

    End Sub

    Private Sub lnkInformativa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkInformativa.Click
        Dim frmInfoPrivacy As frmInformativaPrivacy = New frmInformativaPrivacy()
        frmInfoPrivacy.RichTextBox1.Rtf = _rtfInformativa
        frmInfoPrivacy.ShowDialog()
        ' ShowDialog does not dispose the form, so it is disposed explicitly after it closes.
        frmInfoPrivacy.Dispose()
    End Sub
End Class
