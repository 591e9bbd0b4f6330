<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardOnlineDeactivate
    Inherits WizardBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'È possibile modificarla in  Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizardOnlineDeactivate))
        Me.ImageButtonClose = New it.talderel.licensing.ImageButton()
        Me.ImageAnimated1 = New it.talderel.licensing.ImageAnimated()
        Me.SuspendLayout()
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
        Me.ImageButtonClose.TabIndex = 57
        '
        'ImageAnimated1
        '
        Me.ImageAnimated1.BackColor = System.Drawing.Color.Transparent
        Me.ImageAnimated1.BackgroundImage = CType(resources.GetObject("ImageAnimated1.BackgroundImage"), System.Drawing.Image)
        Me.ImageAnimated1.ImageName = "rotella_f0"
        Me.ImageAnimated1.Interval = 200.0R
        Me.ImageAnimated1.Location = New System.Drawing.Point(268, 232)
        Me.ImageAnimated1.Name = "ImageAnimated1"
        Me.ImageAnimated1.Size = New System.Drawing.Size(37, 37)
        Me.ImageAnimated1.TabIndex = 65
        '
        'WizardOnlineDeactivate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.it.talderel.licensing.My.Resources.Resources.SFONDO_DISATTIVAZIONE_IN_CORSO
        Me.Controls.Add(Me.ImageAnimated1)
        Me.Controls.Add(Me.ImageButtonClose)
        Me.Name = "WizardOnlineDeactivate"
        Me.Size = New System.Drawing.Size(580, 451)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageButtonClose As it.talderel.licensing.ImageButton
    Friend WithEvents ImageAnimated1 As it.talderel.licensing.ImageAnimated
End Class
