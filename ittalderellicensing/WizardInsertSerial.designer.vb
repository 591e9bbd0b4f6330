<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardInsertSerial
    Inherits it.talderel.licensing.WizardBase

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
    'Può essere modificata in Progettazione Windows Form  o in Progettazione provider.  
    'Non modificarla mediante l'editor del codice sorgente.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizardInsertSerial))
        Me.TextBoxCompany = New System.Windows.Forms.TextBox
        Me.TextBoxUser = New System.Windows.Forms.TextBox
        Me.TextBoxSurname = New System.Windows.Forms.TextBox
        Me.TextBoxEMail = New System.Windows.Forms.TextBox
        Me.ImageButtonClose = New it.talderel.licensing.ImageButton
        Me.ImageButtonNext = New it.talderel.licensing.ImageButton
        Me.TextBoxSerialCode = New it.talderel.licensing.TextBoxSerialUC
        Me.SuspendLayout()
        '
        'TextBoxCompany
        '
        Me.TextBoxCompany.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxCompany.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxCompany.Location = New System.Drawing.Point(92, 238)
        Me.TextBoxCompany.MaxLength = 100
        Me.TextBoxCompany.Name = "TextBoxCompany"
        Me.TextBoxCompany.Size = New System.Drawing.Size(392, 18)
        Me.TextBoxCompany.TabIndex = 30
        '
        'TextBoxUser
        '
        Me.TextBoxUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxUser.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxUser.Location = New System.Drawing.Point(91, 194)
        Me.TextBoxUser.MaxLength = 100
        Me.TextBoxUser.Name = "TextBoxUser"
        Me.TextBoxUser.Size = New System.Drawing.Size(181, 18)
        Me.TextBoxUser.TabIndex = 10
        '
        'TextBoxSurname
        '
        Me.TextBoxSurname.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxSurname.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxSurname.Location = New System.Drawing.Point(301, 194)
        Me.TextBoxSurname.MaxLength = 100
        Me.TextBoxSurname.Name = "TextBoxSurname"
        Me.TextBoxSurname.Size = New System.Drawing.Size(183, 18)
        Me.TextBoxSurname.TabIndex = 20
        '
        'TextBoxEMail
        '
        Me.TextBoxEMail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxEMail.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxEMail.Location = New System.Drawing.Point(92, 282)
        Me.TextBoxEMail.MaxLength = 100
        Me.TextBoxEMail.Name = "TextBoxEMail"
        Me.TextBoxEMail.Size = New System.Drawing.Size(391, 18)
        Me.TextBoxEMail.TabIndex = 40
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
        Me.ImageButtonClose.TabIndex = 61
        '
        'ImageButtonNext
        '
        Me.ImageButtonNext.BackColor = System.Drawing.Color.Transparent
        Me.ImageButtonNext.BackgroundImage = CType(resources.GetObject("ImageButtonNext.BackgroundImage"), System.Drawing.Image)
        Me.ImageButtonNext.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ImageButtonNext.imageName = "P_AVANTI"
        Me.ImageButtonNext.Location = New System.Drawing.Point(192, 395)
        Me.ImageButtonNext.Name = "ImageButtonNext"
        Me.ImageButtonNext.Size = New System.Drawing.Size(198, 22)
        Me.ImageButtonNext.TabIndex = 62
        '
        'TextBoxSerialCode
        '
        Me.TextBoxSerialCode.BackColor = System.Drawing.Color.Transparent
        Me.TextBoxSerialCode.Location = New System.Drawing.Point(92, 327)
        Me.TextBoxSerialCode.Name = "TextBoxSerialCode"
        Me.TextBoxSerialCode.RO = False
        Me.TextBoxSerialCode.Serial = ""
        Me.TextBoxSerialCode.Size = New System.Drawing.Size(388, 29)
        Me.TextBoxSerialCode.TabIndex = 50
        Me.TextBoxSerialCode.TbBackColor = System.Drawing.Color.White
        Me.TextBoxSerialCode.TextColor = System.Drawing.Color.Black
        '
        'WizardInsertSerial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.it.talderel.licensing.My.Resources.Resources.SFONDO_INSERISCI_CODICE
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Controls.Add(Me.TextBoxSerialCode)
        Me.Controls.Add(Me.ImageButtonNext)
        Me.Controls.Add(Me.ImageButtonClose)
        Me.Controls.Add(Me.TextBoxEMail)
        Me.Controls.Add(Me.TextBoxSurname)
        Me.Controls.Add(Me.TextBoxCompany)
        Me.Controls.Add(Me.TextBoxUser)
        Me.Name = "WizardInsertSerial"
        Me.Size = New System.Drawing.Size(580, 451)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxCompany As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxUser As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSurname As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxEMail As System.Windows.Forms.TextBox
    Friend WithEvents ImageButtonClose As it.talderel.licensing.ImageButton
    Friend WithEvents ImageButtonNext As it.talderel.licensing.ImageButton
    Friend WithEvents TextBoxSerialCode As it.talderel.licensing.TextBoxSerialUC
End Class
