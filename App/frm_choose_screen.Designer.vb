<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_choose_screen
    Inherits frm_Base_form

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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.op2 = New System.Windows.Forms.RadioButton()
        Me.op1 = New System.Windows.Forms.RadioButton()
        Me.op0 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.op2)
        Me.GroupBox1.Controls.Add(Me.op1)
        Me.GroupBox1.Controls.Add(Me.op0)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 15)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(726, 262)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "SCEGLI"
        '
        'op2
        '
        Me.op2.AutoSize = True
        Me.op2.Location = New System.Drawing.Point(67, 108)
        Me.op2.Margin = New System.Windows.Forms.Padding(4)
        Me.op2.Name = "op2"
        Me.op2.Size = New System.Drawing.Size(90, 17)
        Me.op2.TabIndex = 2
        Me.op2.TabStop = True
        Me.op2.Text = "RadioButton3"
        Me.op2.UseVisualStyleBackColor = True
        '
        'op1
        '
        Me.op1.AutoSize = True
        Me.op1.Location = New System.Drawing.Point(67, 80)
        Me.op1.Margin = New System.Windows.Forms.Padding(4)
        Me.op1.Name = "op1"
        Me.op1.Size = New System.Drawing.Size(90, 17)
        Me.op1.TabIndex = 1
        Me.op1.TabStop = True
        Me.op1.Text = "RadioButton2"
        Me.op1.UseVisualStyleBackColor = True
        '
        'op0
        '
        Me.op0.AutoSize = True
        Me.op0.Location = New System.Drawing.Point(67, 52)
        Me.op0.Margin = New System.Windows.Forms.Padding(4)
        Me.op0.Name = "op0"
        Me.op0.Size = New System.Drawing.Size(90, 17)
        Me.op0.TabIndex = 0
        Me.op0.TabStop = True
        Me.op0.Text = "RadioButton1"
        Me.op0.UseVisualStyleBackColor = True
        '
        'frm_choose_screen
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(759, 290)
        Me.Controls.Add(Me.GroupBox1)
        Me.enable_previousButton = False
        Me.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.Name = "frm_choose_screen"
        Me.Text = "frm_choose_screen"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents op2 As System.Windows.Forms.RadioButton
    Friend WithEvents op1 As System.Windows.Forms.RadioButton
    Friend WithEvents op0 As System.Windows.Forms.RadioButton
End Class
