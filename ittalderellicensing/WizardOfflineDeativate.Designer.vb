<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardOfflineDeativate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizardOfflineDeativate))
        Me.ImageButtonClose = New it.talderel.licensing.ImageButton()
        Me.TextBoxSerial = New it.talderel.licensing.TextBoxSerialUC()
        Me.TextBoxInstallationCode = New it.talderel.licensing.TextBoxSerialUC()
        Me.TextBoxDeactivationCode = New it.talderel.licensing.TextBoxSerialUC()
        Me.ImageButtonNext = New it.talderel.licensing.ImageButton()
        Me.SuspendLayout()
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
        Me.ImageButtonClose.TabIndex = 56
        '
        'TextBoxSerial
        '
        Me.TextBoxSerial.BackColor = System.Drawing.Color.Transparent
        Me.TextBoxSerial.Location = New System.Drawing.Point(92, 201)
        Me.TextBoxSerial.Name = "TextBoxSerial"
        Me.TextBoxSerial.RO = True
        Me.TextBoxSerial.Serial = ""
        Me.TextBoxSerial.Size = New System.Drawing.Size(388, 29)
        Me.TextBoxSerial.TabIndex = 57
        Me.TextBoxSerial.Tag = ""
        Me.TextBoxSerial.TbBackColor = System.Drawing.Color.White
        Me.TextBoxSerial.TextColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        '
        'TextBoxInstallationCode
        '
        Me.TextBoxInstallationCode.BackColor = System.Drawing.Color.Transparent
        Me.TextBoxInstallationCode.Location = New System.Drawing.Point(92, 254)
        Me.TextBoxInstallationCode.Name = "TextBoxInstallationCode"
        Me.TextBoxInstallationCode.RO = True
        Me.TextBoxInstallationCode.Serial = ""
        Me.TextBoxInstallationCode.Size = New System.Drawing.Size(388, 29)
        Me.TextBoxInstallationCode.TabIndex = 58
        Me.TextBoxInstallationCode.TbBackColor = System.Drawing.Color.White
        Me.TextBoxInstallationCode.TextColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(102, Byte), Integer))
        '
        'TextBoxDeactivationCode
        '
        Me.TextBoxDeactivationCode.BackColor = System.Drawing.Color.Transparent
        Me.TextBoxDeactivationCode.Location = New System.Drawing.Point(92, 350)
        Me.TextBoxDeactivationCode.Name = "TextBoxDeactivationCode"
        Me.TextBoxDeactivationCode.RO = False
        Me.TextBoxDeactivationCode.Serial = ""
        Me.TextBoxDeactivationCode.Size = New System.Drawing.Size(388, 29)
        Me.TextBoxDeactivationCode.TabIndex = 59
        Me.TextBoxDeactivationCode.TbBackColor = System.Drawing.Color.White
        Me.TextBoxDeactivationCode.TextColor = System.Drawing.Color.Black
        '
        'ImageButtonNext
        '
        Me.ImageButtonNext.BackColor = System.Drawing.Color.Transparent
        Me.ImageButtonNext.BackgroundImage = CType(resources.GetObject("ImageButtonNext.BackgroundImage"), System.Drawing.Image)
        Me.ImageButtonNext.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ImageButtonNext.imageName = "P_AVANTI"
        Me.ImageButtonNext.Location = New System.Drawing.Point(192, 396)
        Me.ImageButtonNext.Name = "ImageButtonNext"
        Me.ImageButtonNext.Size = New System.Drawing.Size(198, 22)
        Me.ImageButtonNext.TabIndex = 65
        '
        'WizardOfflineDeativate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.it.talderel.licensing.My.Resources.Resources.SFONDO_DISATTIVAZIONE_TELEFONICA
        Me.Controls.Add(Me.ImageButtonNext)
        Me.Controls.Add(Me.TextBoxDeactivationCode)
        Me.Controls.Add(Me.TextBoxInstallationCode)
        Me.Controls.Add(Me.TextBoxSerial)
        Me.Controls.Add(Me.ImageButtonClose)
        Me.Name = "WizardOfflineDeativate"
        Me.Size = New System.Drawing.Size(580, 451)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageButtonClose As it.talderel.licensing.ImageButton
    Friend WithEvents TextBoxSerial As it.talderel.licensing.TextBoxSerialUC
    Friend WithEvents TextBoxInstallationCode As it.talderel.licensing.TextBoxSerialUC
    Friend WithEvents TextBoxDeactivationCode As it.talderel.licensing.TextBoxSerialUC
    Friend WithEvents ImageButtonNext As it.talderel.licensing.ImageButton
End Class
