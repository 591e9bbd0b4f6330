<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardDemoPeriod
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizardDemoPeriod))
        Me.LabelPeriod = New System.Windows.Forms.Label()
        Me.LabelDays = New System.Windows.Forms.Label()
        Me.ImageButtonClose = New it.talderel.licensing.ImageButton()
        Me.ImageButtonNewLicense = New it.talderel.licensing.ImageButton()
        Me.SuspendLayout()
        '
        'LabelPeriod
        '
        Me.LabelPeriod.BackColor = System.Drawing.Color.Transparent
        Me.LabelPeriod.Font = New System.Drawing.Font("Arial Black", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPeriod.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.LabelPeriod.Location = New System.Drawing.Point(133, 211)
        Me.LabelPeriod.Name = "LabelPeriod"
        Me.LabelPeriod.Size = New System.Drawing.Size(307, 40)
        Me.LabelPeriod.TabIndex = 0
        Me.LabelPeriod.Text = "01/01/2012"
        Me.LabelPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDays
        '
        Me.LabelDays.BackColor = System.Drawing.Color.Transparent
        Me.LabelDays.Font = New System.Drawing.Font("Arial Black", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDays.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.LabelDays.Location = New System.Drawing.Point(133, 297)
        Me.LabelDays.Name = "LabelDays"
        Me.LabelDays.Size = New System.Drawing.Size(307, 44)
        Me.LabelDays.TabIndex = 6
        Me.LabelDays.Text = "12"
        Me.LabelDays.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ImageButtonClose
        '
        Me.ImageButtonClose.BackColor = System.Drawing.Color.Transparent
        Me.ImageButtonClose.BackgroundImage = CType(resources.GetObject("ImageButtonClose.BackgroundImage"), System.Drawing.Image)
        Me.ImageButtonClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ImageButtonClose.imageName = "X"
        Me.ImageButtonClose.Location = New System.Drawing.Point(536, 11)
        Me.ImageButtonClose.Name = "ImageButtonClose"
        Me.ImageButtonClose.Size = New System.Drawing.Size(30, 30)
        Me.ImageButtonClose.TabIndex = 64
        '
        'ImageButtonNewLicense
        '
        Me.ImageButtonNewLicense.BackColor = System.Drawing.Color.Transparent
        Me.ImageButtonNewLicense.BackgroundImage = CType(resources.GetObject("ImageButtonNewLicense.BackgroundImage"), System.Drawing.Image)
        Me.ImageButtonNewLicense.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ImageButtonNewLicense.imageName = "P_ATTIVA_NUOVA_LICENZA"
        Me.ImageButtonNewLicense.Location = New System.Drawing.Point(192, 395)
        Me.ImageButtonNewLicense.Name = "ImageButtonNewLicense"
        Me.ImageButtonNewLicense.Size = New System.Drawing.Size(198, 22)
        Me.ImageButtonNewLicense.TabIndex = 65
        '
        'WizardDemoPeriod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.SFONDO_LICENZA_A_TEMPO
        Me.Controls.Add(Me.ImageButtonNewLicense)
        Me.Controls.Add(Me.ImageButtonClose)
        Me.Controls.Add(Me.LabelDays)
        Me.Controls.Add(Me.LabelPeriod)
        Me.Name = "WizardDemoPeriod"
        Me.Size = New System.Drawing.Size(580, 451)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelPeriod As System.Windows.Forms.Label
    Friend WithEvents LabelDays As System.Windows.Forms.Label
    Friend WithEvents ImageButtonClose As it.talderel.licensing.ImageButton
    Friend WithEvents ImageButtonNewLicense As it.talderel.licensing.ImageButton

End Class
