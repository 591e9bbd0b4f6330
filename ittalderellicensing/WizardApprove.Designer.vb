<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardApprove
    Inherits WizardBase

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
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nella finestra di modifica del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizardApprove))
        Me.ImageButtonAccetto = New it.talderel.licensing.ImageButton()
        Me.ImageButtonNonAccetto = New it.talderel.licensing.ImageButton()
        Me.ImageButtonSu = New it.talderel.licensing.ImageButton()
        Me.ImageButton1 = New it.talderel.licensing.ImageButton()
        Me.ImageButtonClose = New it.talderel.licensing.ImageButton()
        Me.ImageScrollBar = New it.talderel.licensing.ImageScrollBar()
        Me.TextBoxLicense = New TextBoxExtended()
        Me.SuspendLayout()
        '
        'ImageButtonAccetto
        '
        Me.ImageButtonAccetto.BackColor = System.Drawing.Color.Transparent
        Me.ImageButtonAccetto.BackgroundImage = CType(resources.GetObject("ImageButtonAccetto.BackgroundImage"), System.Drawing.Image)
        Me.ImageButtonAccetto.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ImageButtonAccetto.imageName = "ACCETTO_TERMINI"
        Me.ImageButtonAccetto.Location = New System.Drawing.Point(67, 400)
        Me.ImageButtonAccetto.Name = "ImageButtonAccetto"
        Me.ImageButtonAccetto.Size = New System.Drawing.Size(198, 22)
        Me.ImageButtonAccetto.TabIndex = 49
        '
        'ImageButtonNonAccetto
        '
        Me.ImageButtonNonAccetto.BackColor = System.Drawing.Color.Transparent
        Me.ImageButtonNonAccetto.BackgroundImage = CType(resources.GetObject("ImageButtonNonAccetto.BackgroundImage"), System.Drawing.Image)
        Me.ImageButtonNonAccetto.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ImageButtonNonAccetto.imageName = "NON_ACCETTO_TERMINI"
        Me.ImageButtonNonAccetto.Location = New System.Drawing.Point(294, 400)
        Me.ImageButtonNonAccetto.Name = "ImageButtonNonAccetto"
        Me.ImageButtonNonAccetto.Size = New System.Drawing.Size(198, 22)
        Me.ImageButtonNonAccetto.TabIndex = 50
        '
        'ImageButtonSu
        '
        Me.ImageButtonSu.BackColor = System.Drawing.Color.Transparent
        Me.ImageButtonSu.BackgroundImage = CType(resources.GetObject("ImageButtonSu.BackgroundImage"), System.Drawing.Image)
        Me.ImageButtonSu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ImageButtonSu.imageName = "SU"
        Me.ImageButtonSu.Location = New System.Drawing.Point(521, 332)
        Me.ImageButtonSu.Name = "ImageButtonSu"
        Me.ImageButtonSu.Size = New System.Drawing.Size(32, 34)
        Me.ImageButtonSu.TabIndex = 51
        '
        'ImageButton1
        '
        Me.ImageButton1.BackColor = System.Drawing.Color.Transparent
        Me.ImageButton1.BackgroundImage = CType(resources.GetObject("ImageButton1.BackgroundImage"), System.Drawing.Image)
        Me.ImageButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ImageButton1.imageName = "GIU"
        Me.ImageButton1.Location = New System.Drawing.Point(521, 366)
        Me.ImageButton1.Name = "ImageButton1"
        Me.ImageButton1.Size = New System.Drawing.Size(32, 34)
        Me.ImageButton1.TabIndex = 52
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
        Me.ImageButtonClose.TabIndex = 54
        '
        'ImageScrollBar
        '
        Me.ImageScrollBar.BackColor = System.Drawing.Color.Transparent
        Me.ImageScrollBar.Location = New System.Drawing.Point(523, 171)
        Me.ImageScrollBar.Name = "ImageScrollBar"
        Me.ImageScrollBar.Size = New System.Drawing.Size(27, 158)
        Me.ImageScrollBar.TabIndex = 55
        Me.ImageScrollBar.value = 0!
        '
        'TextBoxLicense
        '
        Me.TextBoxLicense.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxLicense.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxLicense.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.TextBoxLicense.Location = New System.Drawing.Point(37, 178)
        Me.TextBoxLicense.Multiline = True
        Me.TextBoxLicense.Name = "TextBoxLicense"
        Me.TextBoxLicense.Size = New System.Drawing.Size(473, 208)
        Me.TextBoxLicense.TabIndex = 56
        Me.TextBoxLicense.Text = resources.GetString("TextBoxLicense.Text")
        '
        'WizardApprove
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.SFONDO_APPROVA_LICENZA
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Controls.Add(Me.ImageButton1)
        Me.Controls.Add(Me.ImageButtonClose)
        Me.Controls.Add(Me.TextBoxLicense)
        Me.Controls.Add(Me.ImageScrollBar)
        Me.Controls.Add(Me.ImageButtonSu)
        Me.Controls.Add(Me.ImageButtonNonAccetto)
        Me.Controls.Add(Me.ImageButtonAccetto)
        Me.Name = "WizardApprove"
        Me.Size = New System.Drawing.Size(580, 451)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageButtonAccetto As it.talderel.licensing.ImageButton
    Friend WithEvents ImageButtonNonAccetto As it.talderel.licensing.ImageButton
    Friend WithEvents ImageButtonSu As it.talderel.licensing.ImageButton
    Friend WithEvents ImageButton1 As it.talderel.licensing.ImageButton
    Friend WithEvents ImageButtonClose As it.talderel.licensing.ImageButton
    Friend WithEvents ImageScrollBar As it.talderel.licensing.ImageScrollBar
    Friend WithEvents TextBoxLicense As TextBoxExtended

End Class
