<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardDeactivationFinidhsSuccess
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
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizardDeactivationFinidhsSuccess))
        Me.ImageButtonClose = New ImageButton()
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
        Me.ImageButtonClose.TabIndex = 65
        '
        'WizardDeactivationFinidhsSuccess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.it.talderel.licensing.My.Resources.Resources.SFONDO_DISATTIVAZIONE_COMPLETATA
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Controls.Add(Me.ImageButtonClose)
        Me.Name = "WizardDeactivationFinidhsSuccess"
        Me.Size = New System.Drawing.Size(580, 451)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageButtonClose As ImageButton
End Class
