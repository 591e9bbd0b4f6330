<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_checkversion_screen
    Inherits frm_Base_form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            If disposing Then _tmr.Dispose()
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MyProgressBar1 = New myProgressBar()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(231, 108)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Attendere verifica versione disponibile"
        '
        'MyProgressBar1
        '
        Me.MyProgressBar1.Location = New System.Drawing.Point(12, 163)
        Me.MyProgressBar1.Name = "MyProgressBar1"
        Me.MyProgressBar1.Size = New System.Drawing.Size(726, 30)
        Me.MyProgressBar1.TabIndex = 2
        Me.MyProgressBar1.txt = ""
        '
        'frm_checkversion_screen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(759, 290)
        Me.Controls.Add(Me.MyProgressBar1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frm_checkversion_screen"
        Me.Text = "frm_Wait"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MyProgressBar1 As myProgressBar
End Class
