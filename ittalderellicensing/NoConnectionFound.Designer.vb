<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NoConnectionFound
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in  Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NoConnectionFound))
        Me.RichTextBoxSuggestion = New System.Windows.Forms.RichTextBox()
        Me.ImageButtonClose = New it.talderel.licensing.ImageButton()
        Me.ImageButton1 = New it.talderel.licensing.ImageButton()
        Me.ImageButton2 = New it.talderel.licensing.ImageButton()
        Me.SuspendLayout()
        '
        'RichTextBoxSuggestion
        '
        Me.RichTextBoxSuggestion.BackColor = System.Drawing.Color.White
        Me.RichTextBoxSuggestion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBoxSuggestion.Location = New System.Drawing.Point(55, 195)
        Me.RichTextBoxSuggestion.Name = "RichTextBoxSuggestion"
        Me.RichTextBoxSuggestion.ReadOnly = True
        Me.RichTextBoxSuggestion.Size = New System.Drawing.Size(464, 178)
        Me.RichTextBoxSuggestion.TabIndex = 1
        Me.RichTextBoxSuggestion.Text = resources.GetString("RichTextBoxSuggestion.Text")
        '
        'ImageButtonClose
        '
        Me.ImageButtonClose.BackColor = System.Drawing.Color.Transparent
        Me.ImageButtonClose.BackgroundImage = CType(resources.GetObject("ImageButtonClose.BackgroundImage"), System.Drawing.Image)
        Me.ImageButtonClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ImageButtonClose.imageName = "X"
        Me.ImageButtonClose.Location = New System.Drawing.Point(534, 14)
        Me.ImageButtonClose.Name = "ImageButtonClose"
        Me.ImageButtonClose.Size = New System.Drawing.Size(30, 30)
        Me.ImageButtonClose.TabIndex = 55
        '
        'ImageButton1
        '
        Me.ImageButton1.BackColor = System.Drawing.Color.Transparent
        Me.ImageButton1.BackgroundImage = CType(resources.GetObject("ImageButton1.BackgroundImage"), System.Drawing.Image)
        Me.ImageButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ImageButton1.imageName = "P_RIPROVA"
        Me.ImageButton1.Location = New System.Drawing.Point(195, 395)
        Me.ImageButton1.Name = "ImageButton1"
        Me.ImageButton1.Size = New System.Drawing.Size(198, 22)
        Me.ImageButton1.TabIndex = 56
        '
        'ImageButton2
        '
        Me.ImageButton2.BackColor = System.Drawing.Color.Transparent
        Me.ImageButton2.BackgroundImage = CType(resources.GetObject("ImageButton2.BackgroundImage"), System.Drawing.Image)
        Me.ImageButton2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ImageButton2.imageName = "P_CONFIGURAZIONE"
        Me.ImageButton2.Location = New System.Drawing.Point(40, 395)
        Me.ImageButton2.Name = "ImageButton2"
        Me.ImageButton2.Size = New System.Drawing.Size(62, 22)
        Me.ImageButton2.TabIndex = 57
        '
        'NoConnectionFound
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackgroundImage = Global.it.talderel.licensing.My.Resources.Resources.SFONDO_CONNESSIONE_ASSENTE
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Controls.Add(Me.ImageButton2)
        Me.Controls.Add(Me.ImageButton1)
        Me.Controls.Add(Me.ImageButtonClose)
        Me.Controls.Add(Me.RichTextBoxSuggestion)
        Me.DoubleBuffered = True
        Me.Name = "NoConnectionFound"
        Me.Size = New System.Drawing.Size(580, 451)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RichTextBoxSuggestion As System.Windows.Forms.RichTextBox
    Friend WithEvents ImageButtonClose As it.talderel.licensing.ImageButton
    Friend WithEvents ImageButton1 As it.talderel.licensing.ImageButton
    Friend WithEvents ImageButton2 As it.talderel.licensing.ImageButton

End Class
